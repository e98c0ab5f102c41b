''' <summary>
''' Holds per-user layout and preference settings and stores them in userProperties.xml, under the
''' local application-data folder plus a caller-supplied subdirectory. Defaults come from the
''' constructor and from field initializers. PopulateUserPropertiesFromFile then overwrites each
''' setting it can read, and SaveProperties writes them all back as children of a rootProperties
''' element. Each XML element is named after its setting, so the load and save lists must be changed
''' together. setUserLayoutProperties and getUserLayoutProperties give numeric-key access to the six
''' panel-content strings.
''' </summary>
Public Class UserProperties

    ' For TaskPaneLayout Persistence
    Public frmFindVariables As String
    ''' <summary>
    ''' These six strings name what each panel holds. By default the mid panel holds "frmComments",
    ''' the lower panel holds "frmRefFile", and the others are empty.
    ''' </summary>
    Public pnlTopRightUpperContents As String
    Public pnlTopRightMidContents As String
    Public pnlTopRightLowerContents As String
    Public pnlBottomLeftContents As String
    Public pnlBottomMidContents As String
    Public pnlBottomRightContents As String
    ''' <summary>
    ''' Splitter positions and the panel height are kept as text and never parsed in this class.
    ''' splitterGlobalsPos defaults to a fractional "0.6", while the others default to whole
    ''' numbers.
    ''' </summary>
    Public frmAlertMgrSplitterPos As String
    Public frmPKMainVerticalSplitterPos As String
    Public bottomPanelHeight As String
    Public splitterGlobalsPos As String
    ''' <summary>
    ''' Stored as an Integer and a Boolean here and converted with CInt and CBool when loaded from
    ''' XML.
    ''' </summary>
    Public CurrentTipIndex As Integer
    Public skipTip As Boolean
    Public datVersion As String
    Public toolbarLocations As String
    Public DataDictionaryDefault As String

    ''' <summary>
    ''' This also assigns properties declared further down. Members not set here keep their field
    ''' initializers (verifyFiles True, Arial, size 10) or the language defaults (0, False,
    ''' Nothing), for example CurrentTipIndex, datVersion and UrlDragAction.
    ''' </summary>
    Public Sub New()
        frmFindVariables = "0,0"
        pnlTopRightUpperContents = ""
        pnlTopRightMidContents = "frmComments"
        pnlTopRightLowerContents = "frmRefFile"
        pnlBottomLeftContents = ""
        pnlBottomMidContents = ""
        pnlBottomRightContents = ""
        frmAlertMgrSplitterPos = "100"
        frmPKMainVerticalSplitterPos = "0"
        bottomPanelHeight = "0"
        splitterGlobalsPos = "0.6"
        pathOutlookSaveLocation = ""
        skipPromptforOutlookLocation = False
        pathWebPageSaveLocation = ""
        skipPromptforWebPageLocation = False
    End Sub

    ''' <summary>
    ''' On Error Resume Next skips any failing statement, so a missing file, a missing element or a
    ''' bad conversion leaves that setting at its previous value. The other settings still load.
    ''' </summary>
    Public Sub PopulateUserPropertiesFromFile(ByVal KMApplicationDirectory As String)
        On Error Resume Next
        Dim objXMLFile As New System.Xml.XmlDocument()
        ' With no resolver, loading does not fetch external DTDs or entities.
        objXMLFile.XmlResolver = Nothing
        objXMLFile.Load(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & KMApplicationDirectory & "\userProperties.xml")
        Dim X As System.Xml.XmlElement

        ' If the file did not load or has no rootProperties root, this is Nothing and every lookup
        ' below fails silently.
        Dim nodelstProperties As System.Xml.XmlElement = DirectCast(objXMLFile.SelectSingleNode("rootProperties"), System.Xml.XmlElement)

        X = DirectCast(nodelstProperties.SelectSingleNode("frmFindVariables"), System.Xml.XmlElement)
        frmFindVariables = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("pnlTopRightUpperContents"), System.Xml.XmlElement)
        pnlTopRightUpperContents = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("pnlTopRightMidContents"), System.Xml.XmlElement)
        pnlTopRightMidContents = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("pnlTopRightLowerContents"), System.Xml.XmlElement)
        pnlTopRightLowerContents = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("pnlBottomLeftContents"), System.Xml.XmlElement)
        pnlBottomLeftContents = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("pnlBottomMidContents"), System.Xml.XmlElement)
        pnlBottomMidContents = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("pnlBottomRightContents"), System.Xml.XmlElement)
        pnlBottomRightContents = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("frmAlertMgrSplitterPos"), System.Xml.XmlElement)
        frmAlertMgrSplitterPos = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("frmPKMainVerticalSplitterPos"), System.Xml.XmlElement)
        frmPKMainVerticalSplitterPos = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("bottomPanelHeight"), System.Xml.XmlElement)
        bottomPanelHeight = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("splitterGlobalsPos"), System.Xml.XmlElement)
        splitterGlobalsPos = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("pathOutlookSaveLocation"), System.Xml.XmlElement)
        pathOutlookSaveLocation = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("skipPromptforOutlookLocation"), System.Xml.XmlElement)
        ' CBool accepts the "True"/"False" text written by SaveProperties. Any other text raises
        ' an error, and the old value is kept.
        skipPromptforOutlookLocation = CBool(X.InnerText)

        X = DirectCast(nodelstProperties.SelectSingleNode("pathWebPageSaveLocation"), System.Xml.XmlElement)
        pathWebPageSaveLocation = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("skipPromptforWebPageLocation"), System.Xml.XmlElement)
        skipPromptforWebPageLocation = CBool(X.InnerText)

        X = DirectCast(nodelstProperties.SelectSingleNode("CurrentTipIndex"), System.Xml.XmlElement)
        CurrentTipIndex = CInt(X.InnerText)
        'skipTip
        X = DirectCast(nodelstProperties.SelectSingleNode("skipTip"), System.Xml.XmlElement)
        skipTip = CBool(X.InnerText)

        X = DirectCast(nodelstProperties.SelectSingleNode("UrlDragAction"), System.Xml.XmlElement)
        ' The enum is stored as its integer value. CType does not check that the number is a
        ' defined member.
        UrlDragAction = CType(CInt(X.InnerText), WebArchive.WebArchiveType)

        X = DirectCast(nodelstProperties.SelectSingleNode("skipPromptforUrlDragAction"), System.Xml.XmlElement)
        skipPromptforUrlDragAction = CBool(X.InnerText)

        X = DirectCast(nodelstProperties.SelectSingleNode("defaultEditorFontName"), System.Xml.XmlElement)
        defaultEditorFontName = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("defaultEditorFontSize"), System.Xml.XmlElement)
        ' CSng parses using the current culture, matching CStr in SaveProperties. Example: 10.5
        ' saved as "10,5" under a comma-decimal culture reads back as 10.5 on that machine.
        defaultEditorFontSize = CSng(X.InnerText)

        X = DirectCast(nodelstProperties.SelectSingleNode("verifyFiles"), System.Xml.XmlElement)
        verifyFiles = CBool(X.InnerText)

        X = DirectCast(nodelstProperties.SelectSingleNode("datVersion"), System.Xml.XmlElement)
        datVersion = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("toolbarLocations"), System.Xml.XmlElement)
        toolbarLocations = X.InnerText

        X = DirectCast(nodelstProperties.SelectSingleNode("DataDictionaryDefault"), System.Xml.XmlElement)
        DataDictionaryDefault = X.InnerText
    End Sub

    ''' <summary>
    ''' Builds a new document from the current values and writes it over the file at the same path
    ''' rule as loading. On Error Resume Next makes any failure, including in Save, silent.
    ''' </summary>
    Public Sub SaveProperties(ByVal KMApplicationDirectory As String)
        On Error Resume Next
        Dim objXMLFile As New System.Xml.XmlDocument()
        Dim X As System.Xml.XmlElement

        Dim root As System.Xml.XmlElement = objXMLFile.CreateElement("rootProperties")
        objXMLFile.AppendChild(root)

        X = objXMLFile.CreateElement("frmFindVariables")
        X.InnerText = frmFindVariables
        root.AppendChild(X)

        X = objXMLFile.CreateElement("pnlTopRightUpperContents")
        X.InnerText = pnlTopRightUpperContents
        root.AppendChild(X)

        X = objXMLFile.CreateElement("pnlTopRightMidContents")
        X.InnerText = pnlTopRightMidContents
        root.AppendChild(X)

        X = objXMLFile.CreateElement("pnlTopRightLowerContents")
        X.InnerText = pnlTopRightLowerContents
        root.AppendChild(X)


        X = objXMLFile.CreateElement("pnlBottomLeftContents")
        X.InnerText = pnlBottomLeftContents
        root.AppendChild(X)


        X = objXMLFile.CreateElement("pnlBottomMidContents")
        X.InnerText = pnlBottomMidContents
        root.AppendChild(X)


        X = objXMLFile.CreateElement("pnlBottomRightContents")
        X.InnerText = pnlBottomRightContents
        root.AppendChild(X)


        X = objXMLFile.CreateElement("frmAlertMgrSplitterPos")
        X.InnerText = frmAlertMgrSplitterPos
        root.AppendChild(X)

        X = objXMLFile.CreateElement("frmPKMainVerticalSplitterPos")
        X.InnerText = frmPKMainVerticalSplitterPos
        root.AppendChild(X)


        X = objXMLFile.CreateElement("bottomPanelHeight")
        X.InnerText = bottomPanelHeight
        root.AppendChild(X)

        X = objXMLFile.CreateElement("splitterGlobalsPos")
        X.InnerText = splitterGlobalsPos
        root.AppendChild(X)

        X = objXMLFile.CreateElement("pathOutlookSaveLocation")
        X.InnerText = pathOutlookSaveLocation
        root.AppendChild(X)

        X = objXMLFile.CreateElement("skipPromptforOutlookLocation")
        ' CStr of a Boolean yields "True" or "False", which CBool reads back on load.
        X.InnerText = CStr(skipPromptforOutlookLocation)
        root.AppendChild(X)

        X = objXMLFile.CreateElement("pathWebPageSaveLocation")
        X.InnerText = pathWebPageSaveLocation
        root.AppendChild(X)

        X = objXMLFile.CreateElement("skipPromptforWebPageLocation")
        X.InnerText = CStr(skipPromptforWebPageLocation)
        root.AppendChild(X)

        X = objXMLFile.CreateElement("CurrentTipIndex")
        X.InnerText = CStr(CurrentTipIndex)
        root.AppendChild(X)
        'skipTip
        X = objXMLFile.CreateElement("skipTip")
        X.InnerText = CStr(skipTip)
        root.AppendChild(X)

        X = objXMLFile.CreateElement("UrlDragAction")
        ' Written as an integer so the load side can CInt it and cast it back to the enum.
        X.InnerText = CStr(CInt(UrlDragAction))
        root.AppendChild(X)

        X = objXMLFile.CreateElement("skipPromptforUrlDragAction")
        X.InnerText = CStr(skipPromptforUrlDragAction)
        root.AppendChild(X)

        X = objXMLFile.CreateElement("defaultEditorFontName")
        X.InnerText = defaultEditorFontName
        root.AppendChild(X)

        X = objXMLFile.CreateElement("defaultEditorFontSize")
        ' Formatted with the current culture. A file saved under one decimal separator may not
        ' parse under another, and that value then keeps its default.
        X.InnerText = CStr(defaultEditorFontSize)
        root.AppendChild(X)

        X = objXMLFile.CreateElement("verifyFiles")
        X.InnerText = CStr(verifyFiles)
        root.AppendChild(X)

        X = objXMLFile.CreateElement("datVersion")
        X.InnerText = datVersion
        root.AppendChild(X)

        X = objXMLFile.CreateElement("toolbarLocations")
        X.InnerText = toolbarLocations
        root.AppendChild(X)

        X = objXMLFile.CreateElement("DataDictionaryDefault")
        X.InnerText = DataDictionaryDefault
        root.AppendChild(X)


        ' A directory that does not exist makes Save fail, and the error is skipped.
        objXMLFile.Save(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & KMApplicationDirectory & "\userProperties.xml")
    End Sub


    ''' <summary>
    ''' Keys 119 to 124 map in order to TopRightUpper, TopRightMid, TopRightLower, BottomLeft,
    ''' BottomMid and BottomRight. Example: i = 121 sets pnlTopRightLowerContents. Any other key
    ''' does nothing.
    ''' </summary>
    Public Sub setUserLayoutProperties(ByVal i As Integer, ByVal val As String)
        Select Case i
            Case 119
                pnlTopRightUpperContents = val
            Case 120
                pnlTopRightMidContents = val
            Case 121
                pnlTopRightLowerContents = val
            Case 122
                pnlBottomLeftContents = val
            Case 123
                pnlBottomMidContents = val
            Case 124
                pnlBottomRightContents = val
        End Select
    End Sub

    ''' <summary>
    ''' Same key mapping as the setter. An unknown key returns "", which looks the same as an empty
    ''' panel.
    ''' </summary>
    Public Function getUserLayoutProperties(ByVal i As Integer) As String
        Select Case i
            Case 119
                Return pnlTopRightUpperContents
            Case 120
                Return pnlTopRightMidContents
            Case 121
                Return pnlTopRightLowerContents
            Case 122
                Return pnlBottomLeftContents
            Case 123
                Return pnlBottomMidContents
            Case 124
                Return pnlBottomRightContents
            Case Else
                Return ""
        End Select
    End Function

    Private _pathOutlookSaveLocation As String
    Public Property pathOutlookSaveLocation() As String
        Get
            Return Me._pathOutlookSaveLocation
        End Get
        Set(ByVal Value As String)
            Me._pathOutlookSaveLocation = Value
        End Set
    End Property

    Private _UrlDragAction As WebArchive.WebArchiveType
    Public Property UrlDragAction() As WebArchive.WebArchiveType
        Get
            Return Me._UrlDragAction
        End Get
        Set(ByVal Value As WebArchive.WebArchiveType)
            Me._UrlDragAction = Value
        End Set
    End Property

    Private _skipPromptforUrlDragAction As Boolean
    Public Property skipPromptforUrlDragAction() As Boolean
        Get
            Return Me._skipPromptforUrlDragAction
        End Get
        Set(ByVal Value As Boolean)
            Me._skipPromptforUrlDragAction = Value
        End Set
    End Property

    Private _pathWebPageSaveLocation As String
    Public Property pathWebPageSaveLocation() As String
        Get
            Return Me._pathWebPageSaveLocation
        End Get
        Set(ByVal Value As String)
            Me._pathWebPageSaveLocation = Value
        End Set
    End Property

    Private _skipPromptforOutlookLocation As Boolean
    Public Property skipPromptforOutlookLocation() As Boolean
        Get
            Return Me._skipPromptforOutlookLocation
        End Get
        Set(ByVal Value As Boolean)
            Me._skipPromptforOutlookLocation = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts True through the initializer, since the constructor does not set it. It is only
    ''' changed by loading or by the setter.
    ''' </summary>
    Private _verifyFiles As Boolean = True
    Public Property verifyFiles() As Boolean
        Get
            Return Me._verifyFiles
        End Get
        Set(ByVal Value As Boolean)
            Me._verifyFiles = Value
        End Set
    End Property

    Private _skipPromptforWebPageLocation As Boolean
    Public Property skipPromptforWebPageLocation() As Boolean
        Get
            Return Me._skipPromptforWebPageLocation
        End Get
        Set(ByVal Value As Boolean)
            Me._skipPromptforWebPageLocation = Value
        End Set
    End Property

    ''' <summary>
    ''' The Arial and size 10 defaults feed DefaultNoteFont until a loaded or assigned value
    ''' replaces them.
    ''' </summary>
    Private _defaultEditorFontName As String = "Arial"
    Public Property defaultEditorFontName() As String
        Get
            Return Me._defaultEditorFontName
        End Get
        Set(ByVal Value As String)
            Me._defaultEditorFontName = Value
        End Set
    End Property

    Private _defaultEditorFontSize As Single = 10
    Public Property defaultEditorFontSize() As Single
        Get
            Return Me._defaultEditorFontSize
        End Get
        Set(ByVal Value As Single)
            Me._defaultEditorFontSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Each Get builds a new Font. If the regular style cannot be created it retries with Italic,
    ''' and if that also fails the exception reaches the caller. The setter keeps only Name and
    ''' Size, so the style is not stored.
    ''' </summary>
    Public Property DefaultNoteFont() As Font
        Get
            Try
                Return New Font(defaultEditorFontName, defaultEditorFontSize, FontStyle.Regular, GraphicsUnit.Point)
            Catch ex As Exception
                Return New Font(defaultEditorFontName, defaultEditorFontSize, FontStyle.Italic, GraphicsUnit.Point)
            End Try
        End Get
        Set(ByVal Value As Font)
            Me._defaultEditorFontName = Value.Name
            Me._defaultEditorFontSize = Value.Size
        End Set
    End Property
End Class
