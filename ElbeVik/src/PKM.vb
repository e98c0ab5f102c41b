' Wraps one model document whose root element is PKM and keeps typed lists (properties, global
' references, system and user alerts, drafts, format templates) in step with that XML. Each list
' holds wrapper objects that point at their XML nodes; the Fill methods rebuild a list from the
' XML, and the Append methods write a new node to the XML and add its wrapper to the list at the
' same position. The three constructors load a file, adopt an in-memory document together with
' existing undo arrays, or build a fresh document, and then all run the same Fill sequence. Group
' names live in a Group-Names element and in pipe-delimited Groups attributes on the entity tree,
' and the rename methods keep the two matched. The shared Create methods build detached elements
' in the caller's document for other code to insert.
Imports System.Xml
Public Class PKM
    Public numVisible As Integer
    ''' <summary>
    ''' Starts at -1 until other code assigns it.
    ''' </summary>
    Public savedVerticalSize As Double = -1
    Public savedEyeVectorX As Single
    Public savedEyeVectorY As Single
    ''' <summary>
    ''' These undo arrays are parallel, indexed together by undoPointer. The bound is
    ''' UNDOSTACKLENGTH, so each array has 21 slots (0 to 20), but pushUndoPointer and
    ''' popUndoPointer keep the pointer within 0 to 19.
    ''' </summary>
    Public undoDxfPairsStack(UNDOSTACKLENGTH) As Object
    Public undodxfEntityStack(UNDOSTACKLENGTH) As Object
    Public undoDxfShapesStack(UNDOSTACKLENGTH) As Object
    Public undoDxfBuffersStack(UNDOSTACKLENGTH) As Object
    Public undoDxfBlocksStack(UNDOSTACKLENGTH) As Object
    ''' <summary>
    ''' A constant can be used in the array bounds above even though it is declared after them,
    ''' because its value is fixed at compile time.
    ''' </summary>
    Public Const UNDOSTACKLENGTH = 20
    Public undoDocumentStack(UNDOSTACKLENGTH) As XmlDocument
    Public undoSourceStack(UNDOSTACKLENGTH) As XmlElement
    Public undoSelectedNodeStack(UNDOSTACKLENGTH) As Object
    Public undoIsGlobalTree(UNDOSTACKLENGTH) As Boolean
    ''' <summary>
    ''' The current slot in the circular undo arrays; only pushUndoPointer and popUndoPointer move
    ''' it.
    ''' </summary>
    Public undoPointer As Integer
    Private _Shadow As PKM
    ''' <summary>
    ''' Set only when the file-loading constructor is asked for read-write, or when the rebuilding
    ''' constructor is passed a stream; this class never closes it.
    ''' </summary>
    Public fs As System.IO.FileStream
    Public currentNodeTagObject As Object
    ''' <summary>
    ''' The model's whole XML document. The rebuilding constructor replaces it with the caller's
    ''' document, so in that case both share one instance.
    ''' </summary>
    Public pr_SourceDOC As New XmlDocument
    Public pr_SourceNode As XmlElement
    ''' <summary>
    ''' Name of the active group. It is kept in step by renameGroup and deleteGroup, but it is not
    ''' written to the XML.
    ''' </summary>
    Public currentGroup As String
    Public pr_RootEntity As KMEntity
    Private pr_Properties As KMPropertyList
    Public pr_GlobalReferences As ElbeVik.KMReferenceList
    Private pr_SystemAlerts As ElbeVik.KMAlertList
    Private pr_UserAlerts As ElbeVik.KMAlertList
    Private pr_Drafts As ElbeVik.KMDraftList
    Private pr_FormatTemplates As ElbeVik.KMFormatTemplateList
    Public isCheckedReference As Boolean
    Public pr_URI As Uri
    Private referencedPKMs As String
    Private _UID As String = ""
    ''' <summary>
    ''' Returns the stored ID when one was passed to the rebuilding constructor. Otherwise the first
    ''' read makes a new GUID, which is kept for later reads.
    ''' </summary>
    ReadOnly Property UID() As String
        Get
            If _UID = "" Then
                _UID = Guid.NewGuid.ToString
                Return _UID
            Else
                Return _UID
            End If
        End Get
    End Property
    Private _Shapes As Collection
    Private _Styles As Collection
    Private _Blocks As Collection
    Private _Buffers As Collection
    Private _DxfPairs As KeyValuePair(Of Integer, String)()
    

    ''' <summary>
    ''' Loads the model from a file path. The undo slots are cleared, the XML is parsed, and the
    ''' root entity and all of the typed lists are built from it.
    ''' </summary>
    Sub New(ByVal SourcePath As String, Optional ByVal forReadWrite As Boolean = False)
        undoPointer = 0
        Dim i As Integer
        For i = 0 To UNDOSTACKLENGTH - 1
            undoDocumentStack(i) = Nothing
            undoSourceStack(i) = Nothing
            undoSelectedNodeStack(i) = Nothing
            undoIsGlobalTree(i) = Nothing
        Next i

        ' With no resolver, XmlDocument does not fetch external resources such as DTDs referenced
        ' by the file.
        pr_SourceDOC.XmlResolver = Nothing
        If forReadWrite Then
            ' The file is read with FileShare.ReadWrite so that other writers can keep it open.
            ' The stream is stored in fs and left open after loading.
            Dim currentFs As New System.IO.FileStream(SourcePath, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            pr_SourceDOC.Load(currentFs)
            fs = currentFs
        Else
            pr_SourceDOC.Load(SourcePath)
        End If
        ' The Uri is built from the path as given, and the parameterless Save writes back to its
        ' LocalPath.
        pr_URI = New Uri(SourcePath)
        ' This assumes that the document element is named PKM and that it contains a KM-Entity;
        ' otherwise the KMEntity constructor receives Nothing.
        pr_SourceNode = pr_SourceDOC.SelectSingleNode("PKM")
        pr_RootEntity = New KMEntity(Nothing, pr_SourceNode.SelectSingleNode("KM-Entity"), Me)
        referencedPKModels = ""
        FillProperties()
        ' Older files may lack Group-Names. In that case one group named Group1 is created and
        ' made current; if Group-Names exists but is empty, currentGroup becomes "".
        If Not pr_SourceNode.SelectSingleNode("Group-Names") Is Nothing Then
            currentGroup = If(pr_SourceNode.SelectSingleNode("Group-Names").FirstChild Is Nothing, "", pr_SourceNode.SelectSingleNode("Group-Names").FirstChild.InnerText)
        Else
            Dim groupNames As Xml.XmlElement = pr_SourceDOC.CreateElement("Group-Names")
            Dim tgroupName As Xml.XmlElement = pr_SourceDOC.CreateElement("Group-Name")
            tgroupName.InnerText = "Group1"
            groupNames.AppendChild(tgroupName)
            ' InsertBefore with a Nothing reference node appends at the end, so this still works
            ' when there is no Property-List element.
            pr_SourceNode.InsertBefore(groupNames, pr_SourceNode.SelectSingleNode("Property-List"))
            currentGroup = "Group1"
        End If
        ' The length checks keep a model with too few properties from failing. Entry 2 receives
        ' the source path and entry 3 the text "Saved".
        If PropertyList.Length > 2 Then PropertyList(2).Value = SourcePath
        If PropertyList.Length > 3 Then PropertyList(3).Value = "Saved"
        ' References, alerts and templates are built after the group fix-up, so they read the same
        ' XML that the fix-up changed. Drafts are not built here; DraftList fills them on first
        ' use.
        FillReferences()
        FillSystemAlerts()
        FillUserAlerts()
        FillTemplates()
    End Sub
    ''' <summary>
    ''' Compares UIDs through late binding on obj.uid, so obj must expose a member of that name, and
    ''' passing Nothing throws. Reading UID on either side may create a new GUID for that object.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return UID = obj.uid

    End Function
    ''' <summary>
    ''' Rebuilds a model from a document held in memory, keeping the caller's undo state. It sets no
    ''' defaults for the undo slots and instead adopts the arrays it is given.
    ''' </summary>
    Sub New(ByVal SourcePath As String, ByVal currentFs As System.IO.FileStream, ByVal memoryXML As Xml.XmlNode, ByVal xmlDoc As Xml.XmlDocument, ByVal savedStatus As String, _
        ByVal xmlDocStack() As XmlDocument, ByVal xmlSourceStack() As XmlElement, ByVal selectedStack() As Object, ByVal isGlobStack() As Boolean, _
        ByVal DxfPairsStack As Object(), ByVal dxfEntityStack As Object(), ByVal DxfShapesStack As Object(), ByVal DxfBuffersStack As Object(), ByVal DxfBlocksStack As Object(), _
        ByVal pointer As Integer, ByVal ID As String)
        ' Setting _UID here means the UID property returns this ID rather than making a new GUID.
        _UID = ID
        pr_SourceDOC = New XmlDocument
        fs = currentFs
        undoPointer = pointer

        ' Arrays are reference types, so these assignments share the caller's arrays, and writes
        ' through either object are seen by both.
        undoDxfPairsStack = DxfPairsStack
        undodxfEntityStack = dxfEntityStack
        undoDxfShapesStack = DxfShapesStack
        undoDxfBuffersStack = DxfBuffersStack
        undoDxfBlocksStack = DxfBlocksStack

        undoDocumentStack = xmlDocStack
        undoSourceStack = xmlSourceStack
        undoSelectedNodeStack = selectedStack
        undoIsGlobalTree = isGlobStack

        Dim nreader As New Xml.XmlNodeReader(memoryXML)

        ' From here on the model works directly on xmlDoc, so the group fix-up below changes the
        ' caller's document.
        pr_SourceDOC = xmlDoc

        ' An invalid SourcePath is ignored and pr_URI keeps its prior value, which is Nothing for
        ' a new object. The parameterless Save then needs a path set through Save(path).
        Try
            pr_URI = New Uri(SourcePath)
        Catch ex As Exception

        End Try

        pr_SourceNode = xmlDoc.SelectSingleNode("PKM")
        pr_RootEntity = New KMEntity(Nothing, pr_SourceNode.SelectSingleNode("KM-Entity"), Me)
        referencedPKModels = ""

        FillProperties()
        ' Entry 3 takes the status passed in rather than "Saved", so an unsaved state survives the
        ' rebuild.
        If PropertyList.Length > 3 Then PropertyList(3).Value = savedStatus
        If Not pr_SourceNode.SelectSingleNode("Group-Names") Is Nothing Then
            currentGroup = If(pr_SourceNode.SelectSingleNode("Group-Names").FirstChild Is Nothing, "", pr_SourceNode.SelectSingleNode("Group-Names").FirstChild.InnerText)
        Else
            Dim groupNames As Xml.XmlElement = pr_SourceDOC.CreateElement("Group-Names")
            Dim tgroupName As Xml.XmlElement = pr_SourceDOC.CreateElement("Group-Name")
            tgroupName.InnerText = "Group1"
            groupNames.AppendChild(tgroupName)
            pr_SourceNode.InsertBefore(groupNames, pr_SourceNode.SelectSingleNode("Property-List"))
            currentGroup = "Group1"
        End If
        If PropertyList.Length > 2 Then PropertyList(2).Value = SourcePath
        If PropertyList.Length > 3 Then PropertyList(3).Value = savedStatus
        FillReferences()
        FillSystemAlerts()
        FillUserAlerts()
        FillTemplates()
    End Sub
    ''' <summary>
    ''' Moves to the next slot and wraps from 19 back to 0, so only the last 20 positions can be
    ''' reached.
    ''' </summary>
    Public Sub pushUndoPointer()
        If Not (undoPointer >= UNDOSTACKLENGTH - 1) Then
            undoPointer += 1
        Else
            undoPointer = 0
        End If
    End Sub
    ''' <summary>
    ''' Inverse of pushUndoPointer: it steps back one slot and wraps from 0 to 19.
    ''' </summary>
    Public Sub popUndoPointer()
        If Not (undoPointer <= 0) Then
            undoPointer -= 1
        Else
            undoPointer = UNDOSTACKLENGTH - 1
        End If
    End Sub
    ''' <summary>
    ''' Builds a new, empty model in memory, with one group named Group1, empty section lists, and a
    ''' root entity with the given name and UID.
    ''' </summary>
    Sub New(ByVal Name As String, ByVal UID As String)
        pr_SourceDOC = New XmlDocument
        ' The UID is placed in the root's UID attribute by string concatenation. _UID is not set,
        ' so the UID property still makes its own GUID on first read.
        pr_SourceDOC.LoadXml("<PKM UID='" & UID & "'><Group-Names><Group-Name>Group1</Group-Name></Group-Names><Property-List/><Global-Reference-List/>" & _
            "<System-Alert-List/><User-Alert-List/></PKM>")
        currentGroup = "Group1"
        pr_SourceNode = pr_SourceDOC.SelectSingleNode("PKM")
        ' The entity element is appended after the list elements, so KM-Entity is the last child
        ' of PKM.
        Dim Entity As Xml.XmlElement = CreateEntityNode(pr_SourceNode, Name, UID)
        pr_SourceNode.AppendChild(Entity)
        pr_RootEntity = New KMEntity(Nothing, Entity, Me)
        referencedPKModels = ""
        ' pr_URI is not set here, so the parameterless Save cannot write until Save(path) has
        ' given the model a location.
        FillProperties()
        FillReferences()
        FillSystemAlerts()
        FillUserAlerts()
        FillTemplates()
    End Sub
    ''' <summary>
    ''' Tests whether targetFile appears anywhere in the combined text of myPKM's root, so a match
    ''' inside any longer text also counts. The method uses only its arguments and not this
    ''' instance.
    ''' </summary>
    Function FindRefFile(ByVal myPKM As PKM, ByVal targetFile As String) As Boolean
        If myPKM.pr_SourceNode.InnerText.IndexOf(targetFile) > -1 Then
            Return True
        Else
            Return False
        End If

    End Function
    Sub RenameAll(ByVal SourceNode As Xml.XmlElement, ByVal oldGroupname As String, ByVal newGroupname As String)
       
        ' The Groups attribute is a list of group names joined by pipes, e.g. "|G1|G2|". Renaming
        ' G1 to X only rewrites "|G1|", so this gives "|X|G2|".
        Dim viewingGroup As String = SourceNode.GetAttribute("Groups")
        ' String.Replace does not overlap its matches. For example, "|A|A|" with A renamed to B
        ' gives "|B|A|", because the second "|A|" shares its leading pipe with the first match.
        If viewingGroup <> "" Then SourceNode.SetAttribute("Groups", viewingGroup.Replace("|" & oldGroupname & "|", "|" & newGroupname & "|"))
        ' An attribute left as a lone pipe is removed rather than kept.
        If SourceNode.GetAttribute("Groups") = "|" Then
            SourceNode.Attributes.Remove(SourceNode.Attributes("Groups"))
        End If
        Dim curNode As Object
        ' Recursion happens only when the first child itself has children. It visits element
        ' children only, which are told apart by their type name.
        If SourceNode.HasChildNodes AndAlso SourceNode.FirstChild.HasChildNodes Then
            For Each curNode In SourceNode.ChildNodes
                If curNode.GetType.ToString.Equals("System.Xml.XmlElement") Then RenameAll(curNode, oldGroupname, newGroupname)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Performs the same pipe-delimited replacement as RenameAll, with the parameters in the
    ''' opposite order, but it never removes the attribute.
    ''' </summary>
    Sub ReselectAll(ByVal SourceNode As Xml.XmlElement, ByVal newGroupname As String, ByVal oldGroupname As String)
        Dim viewingGroup As String = SourceNode.GetAttribute("Groups")
        If viewingGroup <> "" Then
            SourceNode.SetAttribute("Groups", viewingGroup.Replace("|" & oldGroupname & "|", "|" & newGroupname & "|"))
        End If
       
        Dim curNode As Object
        If SourceNode.HasChildNodes AndAlso SourceNode.FirstChild.HasChildNodes Then
            For Each curNode In SourceNode.ChildNodes
                If curNode.GetType.ToString.Equals("System.Xml.XmlElement") Then ReselectAll(curNode, newGroupname, oldGroupname)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Walks the entity tree depth first and returns the backslash-joined text of each entity's
    ''' first child, down to the entity that has UID sUID or owns an Ent-Attribute with it. For
    ''' example, with ".\" passed in, root "Car" and child "Engine" holding that attribute, the
    ''' result is ".\Car\Engine". It returns "" when nothing matches.
    ''' </summary>
    Shared Function BuildEntityPathFromSourceUID(ByVal StartEnt As Xml.XmlElement, ByVal sUID As String, ByVal retString As String) As String
        If StartEnt.GetAttribute("UID") = sUID Then
            Return retString & StartEnt.FirstChild.InnerText
        Else
            For Each ent As Xml.XmlElement In StartEnt.SelectNodes("Attribute-List/Ent-Attribute")
                If ent.GetAttribute("UID") = sUID Then
                    Return retString & StartEnt.FirstChild.InnerText
                End If
            Next
            ' A leaf entity with no match returns "" at once. A branch returns "" only after every
            ' sub-entity has failed.
            If StartEnt.SelectNodes("Sub-Entity-List/KM-Entity").Count > 0 Then
                For Each ent As Xml.XmlElement In StartEnt.SelectNodes("Sub-Entity-List/KM-Entity")
                    Dim tmpResult As String = BuildEntityPathFromSourceUID(ent, sUID, retString & StartEnt.FirstChild.InnerText & "\")
                    If tmpResult <> "" Then
                        Return tmpResult
                    End If
                Next
            Else

                Return ""
            End If
            Return ""
        End If
    End Function
    ''' <summary>
    ''' This assumes the document's first child is the PKM element. If an XML declaration comes
    ''' first, the select runs on that node instead and finds nothing.
    ''' </summary>
    Shared Function getRootEntity(ByVal StartDoc As Xml.XmlDocument) As Xml.XmlElement
        Return StartDoc.FirstChild.SelectSingleNode("KM-Entity")

    End Function
    ReadOnly Property URI() As Uri
        Get
            Return pr_URI
        End Get
    End Property
    ''' <summary>
    ''' Writes the whole document to pr_URI's local path.
    ''' </summary>
    Sub Save()
        Try
            pr_SourceDOC.Save(pr_URI.LocalPath)
        Catch ex As Exception

            ' Any failure, including a missing pr_URI, is rethrown as a plain Exception without
            ' the original as its inner exception.
            Throw New Exception
        End Try

    End Sub
    ''' <summary>
    ''' pr_URI is updated before writing, so the parameterless Save targets the new path even if
    ''' this save fails.
    ''' </summary>
    Sub Save(ByVal SavePath As String)
        pr_URI = New Uri(SavePath)
        pr_SourceDOC.Save(SavePath)
    End Sub
    Property RootEntity() As KMEntity
        Get
            Return pr_RootEntity
        End Get
        Set(ByVal value As KMEntity)
            pr_RootEntity = value
        End Set
    End Property
    ''' <summary>
    ''' Both accessors create the CurrentPicturePath element if it is missing, so even a read
    ''' changes the document.
    ''' </summary>
    Property CurrentPicturePath() As String
        Get
            If pr_SourceNode.SelectSingleNode("CurrentPicturePath") Is Nothing Then
                pr_SourceNode.AppendChild(Me.pr_SourceNode.OwnerDocument.CreateElement("CurrentPicturePath"))
            End If

            Return pr_SourceNode.SelectSingleNode("CurrentPicturePath").InnerText
        End Get
        Set(ByVal value As String)
            If pr_SourceNode.SelectSingleNode("CurrentPicturePath") Is Nothing Then
                pr_SourceNode.AppendChild(Me.pr_SourceNode.OwnerDocument.CreateElement("CurrentPicturePath"))
            End If
            pr_SourceNode.SelectSingleNode("CurrentPicturePath").InnerText = value
        End Set
    End Property

    Property DxfShapes() As Collection
        Get
            Return _Shapes
        End Get
        Set(value As Collection)
            _Shapes = value
        End Set
    End Property

    Property DxfStyles() As Collection
        Get
            Return _Styles
        End Get
        Set(value As Collection)
            _Styles = value
        End Set
    End Property

    Property DxfBlocks() As Collection
        Get
            Return _Blocks
        End Get
        Set(value As Collection)
            _Blocks = value
        End Set
    End Property

    Property DxfBuffers() As Collection
        Get
            Return _Buffers
        End Get
        Set(value As Collection)
            _Buffers = value
        End Set
    End Property

    Property DxfPairs() As KeyValuePair(Of Integer, String)()
        Get
            Return _DxfPairs
        End Get
        Set(value As KeyValuePair(Of Integer, String)())
            _DxfPairs = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new Collection on every call, in document order and 1-based as VB Collections are.
    ''' Changing it does not change the XML.
    ''' </summary>
    ReadOnly Property GroupList() As Collection
        Get
            Dim retColl As Collection = New Collection
            Dim groupNames As Xml.XmlElement = pr_SourceNode.SelectSingleNode("Group-Names")
            If groupNames Is Nothing = False Then
                For Each gName As Xml.XmlElement In groupNames.SelectNodes("Group-Name")
                    retColl.Add(gName.InnerText)
                Next
            End If
            Return retColl

        End Get
    End Property
    ''' <summary>
    ''' Removes only the first Group-Name whose text matches, and it leaves Groups attributes on
    ''' entities untouched.
    ''' </summary>
    Sub deleteGroup(ByVal groupName As String)
        Dim groupNames As Xml.XmlElement = pr_SourceNode.SelectSingleNode("Group-Names")
        If groupNames Is Nothing = False Then
            For Each gName As Xml.XmlElement In groupNames
                If gName.InnerText.Equals(groupName) Then
                    ' The loop exits right after the removal, so enumeration does not continue
                    ' over the changed child list.
                    groupNames.RemoveChild(gName)
                    If currentGroup.Equals(groupName) Then
                        If Me.GroupList.Count > 0 Then
                            ' The current group falls back to the first remaining name. If no
                            ' names remain, currentGroup keeps the deleted name.
                            currentGroup = GroupList(1)
                        End If
                    End If
                    Exit For
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Uses the same lazy-create pattern as CurrentPicturePath, so reading it also adds the
    ''' element.
    ''' </summary>
    Property CheckOutPath() As String
        Get
            If pr_SourceNode.SelectSingleNode("CheckOutPath") Is Nothing Then
                pr_SourceNode.AppendChild(Me.pr_SourceNode.OwnerDocument.CreateElement("CheckOutPath"))
            End If

            Return pr_SourceNode.SelectSingleNode("CheckOutPath").InnerText
        End Get
        Set(ByVal value As String)
            If pr_SourceNode.SelectSingleNode("CheckOutPath") Is Nothing Then
                pr_SourceNode.AppendChild(Me.pr_SourceNode.OwnerDocument.CreateElement("CheckOutPath"))
            End If
            pr_SourceNode.SelectSingleNode("CheckOutPath").InnerText = value
        End Set
    End Property

    ''' <summary>
    ''' Places the new name before the entry whose text is oldGroupName and appends it when there is
    ''' no such entry. It does nothing if Group-Names is missing.
    ''' </summary>
    Sub addGroup(ByVal newGroupName As String, ByVal oldGroupName As String)
        Dim groupNames As Xml.XmlElement = pr_SourceNode.SelectSingleNode("Group-Names")
        If groupNames Is Nothing = False Then
            Dim newGroup As Xml.XmlElement = pr_SourceDOC.CreateElement("Group-Name")
            newGroup.InnerText = newGroupName
            Dim placed As Boolean = False
            For Each gName As Xml.XmlElement In groupNames
                If gName.InnerText.Equals(oldGroupName) Then
                    placed = True
                    groupNames.InsertBefore(newGroup, gName)
                End If
            Next
            If Not placed Then groupNames.AppendChild(newGroup)
        End If
    End Sub
    ''' <summary>
    ''' Renames the first matching Group-Name and the current group, then rewrites every matching
    ''' Groups attribute beneath the root entity through RenameAll.
    ''' </summary>
    Sub renameGroup(ByVal newGroupName As String, ByVal oldGroupName As String)
        Dim groupNames As Xml.XmlElement = pr_SourceNode.SelectSingleNode("Group-Names")
        If groupNames Is Nothing = False Then
            For Each gName As Xml.XmlElement In groupNames
                If gName.InnerText.Equals(oldGroupName) Then
                    gName.InnerText = newGroupName
                    If currentGroup.Equals(oldGroupName) Then
                        currentGroup = newGroupName
                    End If
                    Me.RenameAll(RootEntity.pr_SourceNode, oldGroupName, newGroupName)
                    Exit For
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Only the PKM element is serialised, so any XML declaration in the document is not part of
    ''' the string.
    ''' </summary>
    ReadOnly Property xmlString() As String
        Get

            Return pr_SourceNode.OuterXml
        End Get
    End Property
    ''' <summary>
    ''' Declared with Overloads rather than Overrides, this version runs only through a reference
    ''' typed as PKM; through Object, the base ToString runs. The exception messages below use it.
    ''' </summary>
    Public Overloads Function ToString() As String
        Return "PKM"
    End Function

    ''' <summary>
    ''' Drafts are built on first read, because the constructors do not call FillDrafts.
    ''' </summary>
    Public ReadOnly Property DraftList() As ElbeVik.KMDraftList
        Get
            If pr_Drafts Is Nothing Then FillDrafts()
            Return pr_Drafts
        End Get
    End Property

    ''' <summary>
    ''' The constructors already fill templates, so the lazy fill runs only after the list has been
    ''' set to Nothing.
    ''' </summary>
    Public Property FormatTemplateList() As ElbeVik.KMFormatTemplateList
        Get
            If pr_FormatTemplates Is Nothing Then FillTemplates()
            Return pr_FormatTemplates
        End Get
        Set(ByVal value As ElbeVik.KMFormatTemplateList)
            pr_FormatTemplates = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the running application's version and not the stored value. The setter
    ''' writes to an AppVersion element, creating it if needed.
    ''' </summary>
    Public Property AppVersion() As Version
        Get
            Return My.Application.Info.Version

        End Get
        Set(ByVal Value As Version)
            If pr_SourceNode.SelectSingleNode("AppVersion") Is Nothing Then
                pr_SourceNode.AppendChild(Me.pr_SourceNode.OwnerDocument.CreateElement("AppVersion"))
            End If
            pr_SourceNode.SelectSingleNode("AppVersion").InnerText = Value.ToString
        End Set
    End Property

    Public ReadOnly Property PropertyList() As ElbeVik.KMPropertyList
        Get
            Return pr_Properties
        End Get
    End Property

    Public ReadOnly Property GlobalReferenceList() As ElbeVik.KMReferenceList
        Get
            Return pr_GlobalReferences
        End Get
    End Property

    Public ReadOnly Property SystemAlertList() As ElbeVik.KMAlertList
        Get
            Return pr_SystemAlerts
        End Get
    End Property

    Public ReadOnly Property UserAlertList() As ElbeVik.KMAlertList
        Get
            Return pr_UserAlerts
        End Get
    End Property


    ''' <summary>
    ''' Adds a property to the XML and to pr_Properties at the same position, keeping both in the
    ''' same order. The value and the name are escaped first.
    ''' </summary>
    Public Sub AppendProperty(ByVal PropertyName As String, ByVal PropertyValue As String, Optional ByVal Before As ElbeVik.KMProperty = Nothing)
        Dim node As Xml.XmlElement = pr_SourceDOC.CreateElement("Property")
        node.InnerXml = "<Name>" & parseStringForXML(PropertyName) & "</Name>" & "<Value>" & parseStringForXML(PropertyValue) & "</Value>"
        Dim Index As Integer
        ' Index must fall between 1 and Length; any other value is treated as meaning Before is
        ' not in the list, and nothing is changed before the throw.
        If Not Before Is Nothing Then
            Index = pr_Properties.Index(Before)
            If ((Index <= 0) Or (Index > pr_Properties.Length)) Then
                Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the properties of " & ToString)
            Else
                PropertiesNode.InsertBefore(node, Before.SourceNode)
                pr_Properties.Insert(New ElbeVik.KMProperty(node, pr_Properties), Index)
            End If
        Else
            PropertiesNode.AppendChild(node)
            pr_Properties.Add(New ElbeVik.KMProperty(node, pr_Properties))
        End If

    End Sub


    ''' <summary>
    ''' Creates a new Reference element holding the source UID and an empty Source-PKM. This and the
    ''' other reference overloads need Global-Reference-List to exist, because SelectSingleNode
    ''' returns Nothing without it.
    ''' </summary>
    Public Sub AppendGlobalReference(ByVal UID As String, ByVal SourceUID As String, Optional ByVal isSystemNamed As Boolean = False, Optional ByVal Before As KMReference = Nothing)
        Dim node As Xml.XmlElement = CreateReferenceNode(Me.pr_SourceNode, UID, SourceUID, isSystemNamed)
        Dim Index As Integer
        If Not Before Is Nothing Then
            Index = pr_GlobalReferences.Index(Before)
            If ((Index <= 0) Or (Index > pr_GlobalReferences.Length)) Then
                Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the global references of " & ToString)
            Else
                pr_SourceNode.SelectSingleNode("Global-Reference-List").InsertBefore(node, Before.SourceNode)
                pr_GlobalReferences.Insert(New KMReference(node, pr_GlobalReferences), Index)
            End If
        Else
            pr_SourceNode.SelectSingleNode("Global-Reference-List").AppendChild(node)
            pr_GlobalReferences.Add(New KMReference(node, pr_GlobalReferences))
        End If
    End Sub
    ''' <summary>
    ''' Wraps ref's existing node in a new KMReference tied to this list. Appending or inserting
    ''' that node moves it from its current parent, so it must belong to this model's document.
    ''' </summary>
    Public Sub AppendGlobalReference(ByVal ref As KMReference, Optional ByVal Before As KMReference = Nothing)
        Dim Index As Integer
        Dim node As New KMReference(CType(ref.SourceNode, Xml.XmlElement), pr_GlobalReferences)
        If Not Before Is Nothing Then
            Index = pr_GlobalReferences.Index(Before)
            If ((Index <= 0) Or (Index > pr_GlobalReferences.Length)) Then
                Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the global variables of this model document")
            Else
                pr_SourceNode.SelectSingleNode("Global-Reference-List").InsertBefore(node.SourceNode, Before.SourceNode)
                pr_GlobalReferences.Insert(node, Index)
            End If
        Else
            pr_SourceNode.SelectSingleNode("Global-Reference-List").AppendChild(node.SourceNode)
            pr_GlobalReferences.Add(node)
        End If
    End Sub
    ''' <summary>
    ''' Used for paste: InnerXml is used verbatim as the reference's content and must be a
    ''' well-formed fragment. Paste only selects this overload.
    ''' </summary>
    Public Sub AppendGlobalReference(ByVal Paste As Boolean, ByVal InnerXml As String, ByVal UID As String, _
        ByVal isSystemNamed As Boolean, Optional ByVal Before As KMReference = Nothing)
        Dim node As Xml.XmlElement = CreateReferenceNode(True, pr_SourceNode, InnerXml, UID, isSystemNamed)
        Dim Index As Integer
        If Not Before Is Nothing Then
            Index = pr_GlobalReferences.Index(Before)
            If ((Index <= 0) Or (Index > pr_GlobalReferences.Length)) Then
                Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the global references of " & ToString)
            Else
                pr_SourceNode.SelectSingleNode("Global-Reference-List").InsertBefore(node, Before.SourceNode)
                pr_GlobalReferences.Insert(New KMReference(node, pr_GlobalReferences), Index)
            End If
        Else
            pr_SourceNode.SelectSingleNode("Global-Reference-List").AppendChild(node)
            pr_GlobalReferences.Add(New KMReference(node, pr_GlobalReferences))
        End If
    End Sub

    ''' <summary>
    ''' The new alert starts with status Active and empty subject, text and recipient.
    ''' </summary>
    Public Sub AppendSystemAlert(ByVal Name As String, ByVal fromAddress As String, Optional ByVal Before As ElbeVik.KMAlert = Nothing)
        Dim node As Xml.XmlElement = CreateAlertNode(Me.pr_SourceNode, Name, fromAddress)
        Dim Index As Integer
        If Not Before Is Nothing Then
            Index = pr_SystemAlerts.Index(Before)
            If ((Index <= 0) Or (Index > pr_SystemAlerts.Length)) Then
                Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the system alerts of " & ToString)
            Else
                pr_SourceNode.SelectSingleNode("System-Alert-List").InsertBefore(node, Before.SourceNode)
                pr_SystemAlerts.Insert(New ElbeVik.KMAlert(node, pr_SystemAlerts), Index)
            End If
        Else
            pr_SourceNode.SelectSingleNode("System-Alert-List").AppendChild(node)
            pr_SystemAlerts.Add(New ElbeVik.KMAlert(node, pr_SystemAlerts))
        End If

    End Sub
    ''' <summary>
    ''' Gives the draft a new GUID, adds it to DraftList (which fills the list first if needed),
    ''' then attaches its node under Draft-List, creating that element if it is missing.
    ''' </summary>
    Public Function AppendDraft() As KMDraft
        Dim node As Xml.XmlElement = Me.pr_SourceNode.OwnerDocument.CreateElement("Draft")
        Dim draft As KMDraft = New KMDraft(node, pr_Drafts, Guid.NewGuid.ToString, Me)
        DraftList.Add(draft)
        DraftsNode.AppendChild(node)
        Return draft

    End Function
    ''' <summary>
    ''' Adds the template wrapper before appending its node under FormatTemplate-List, which is
    ''' created if missing.
    ''' </summary>
    Public Function AppendFormatTemplate() As KMFormatTemplate
        Dim node As Xml.XmlElement = Me.pr_SourceNode.OwnerDocument.CreateElement("FormatTemplate")
        Dim fmtTemplate As KMFormatTemplate = New KMFormatTemplate(node, pr_FormatTemplates)
        FormatTemplateList.Add(fmtTemplate)
        TemplatesNode.AppendChild(node)
        Return fmtTemplate
    End Function

    Public Sub AppendUserAlert(ByVal Name As String, ByVal fromAddress As String, Optional ByVal Before As ElbeVik.KMAlert = Nothing)
        Dim node As Xml.XmlElement = CreateAlertNode(Me.pr_SourceNode, Name, fromAddress)
        Dim Index As Integer
        If Not Before Is Nothing Then
            Index = pr_UserAlerts.Index(Before)
            If ((Index <= 0) Or (Index > pr_UserAlerts.Length)) Then
                Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the user alerts of " & ToString)
            Else
                pr_SourceNode.SelectSingleNode("User-Alert-List").InsertBefore(node, Before.SourceNode)
                pr_UserAlerts.Insert(New ElbeVik.KMAlert(node, pr_UserAlerts), Index)
            End If
        Else
            ' If appending fails, for example when User-Alert-List is missing, the list element is
            ' created before the first KM-Entity and the append is retried once.
            Try
                pr_SourceNode.SelectSingleNode("User-Alert-List").AppendChild(node)
                pr_UserAlerts.Add(New ElbeVik.KMAlert(node, pr_UserAlerts))
            Catch ex As Exception
                pr_SourceNode.InsertBefore(pr_SourceDOC.CreateElement("User-Alert-List"), pr_SourceNode.SelectSingleNode("KM-Entity"))
                pr_SourceNode.SelectSingleNode("User-Alert-List").AppendChild(node)
                pr_UserAlerts.Add(New ElbeVik.KMAlert(node, pr_UserAlerts))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Releases the property first and then deletes it from the list, so the wrapper is still
    ''' present in the list during Release.
    ''' </summary>
    Public Sub RemoveProperty(ByVal tProperty As ElbeVik.KMProperty)
        tProperty.Release()
        PropertyList.Delete(tProperty)
    End Sub
    Public Sub RemoveGlobalReference(ByVal tReference As ElbeVik.KMReference)
        tReference.Release()
        GlobalReferenceList.Delete(tReference)
    End Sub
    ''' <summary>
    ''' Each section getter creates its element on first use; AppendChild returns the element it
    ''' added, so the caller always receives a node.
    ''' </summary>
    Private ReadOnly Property PropertiesNode() As Xml.XmlNode
        Get
            If pr_SourceNode.SelectSingleNode("Property-List") Is Nothing Then
                Return pr_SourceNode.AppendChild(pr_SourceDOC.CreateElement("Property-List"))
            Else
                Return pr_SourceNode.SelectSingleNode("Property-List")
            End If
        End Get
    End Property

    Private ReadOnly Property DraftsNode() As Xml.XmlNode
        Get
            If pr_SourceNode.SelectSingleNode("Draft-List") Is Nothing Then
                Return pr_SourceNode.AppendChild(pr_SourceDOC.CreateElement("Draft-List"))
            Else
                Return pr_SourceNode.SelectSingleNode("Draft-List")
            End If
        End Get
    End Property
    Private ReadOnly Property TemplatesNode() As Xml.XmlNode
        Get
            If pr_SourceNode.SelectSingleNode("FormatTemplate-List") Is Nothing Then
                Return pr_SourceNode.AppendChild(pr_SourceDOC.CreateElement("FormatTemplate-List"))
            Else
                Return pr_SourceNode.SelectSingleNode("FormatTemplate-List")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Each Fill method discards the previous list and makes new wrappers, so wrappers held from
    ''' before a refill are no longer members of the list.
    ''' </summary>
    Protected Friend Sub FillTemplates()
        pr_FormatTemplates = New KMFormatTemplateList
        Dim node As Xml.XmlElement
        For Each node In TemplatesNode.SelectNodes("FormatTemplate")

            pr_FormatTemplates.Add(New KMFormatTemplate(node, pr_FormatTemplates))
        Next
    End Sub
    Protected Friend Sub FillDrafts()
        pr_Drafts = New KMDraftList
        Dim node As Xml.XmlElement
        For Each node In DraftsNode.SelectNodes("Draft")

            pr_Drafts.Add(New KMDraft(node, pr_Drafts, Me))
        Next
    End Sub
    Protected Friend Sub FillProperties()
        pr_Properties = New KMPropertyList
        Dim node As Xml.XmlElement
        For Each node In PropertiesNode.SelectNodes("Property")

            pr_Properties.Add(New KMProperty(node, pr_Properties))
        Next
    End Sub
    Protected Friend Sub FillSystemAlerts()
        pr_SystemAlerts = New KMAlertList
        For Each node As Xml.XmlElement In pr_SourceNode.SelectNodes("System-Alert-List/Alert")
            pr_SystemAlerts.Add(New KMAlert(node, pr_SystemAlerts))
        Next
    End Sub

    Protected Friend Sub FillUserAlerts()
        pr_UserAlerts = New KMAlertList
        For Each node As Xml.XmlElement In pr_SourceNode.SelectNodes("User-Alert-List/Alert")
            pr_UserAlerts.Add(New KMAlert(node, pr_UserAlerts))
        Next
    End Sub

    Protected Friend Sub FillReferences()
        pr_GlobalReferences = New KMReferenceList
        For Each node As Xml.XmlElement In pr_SourceNode.SelectNodes("Global-Reference-List/Reference")

            ' This is necessary to correct for both legacy projects that did not use a source
            ' PKM file and defective reference elements created during the rename process.
            If node.SelectSingleNode("Source-PKM") Is Nothing Then
                Dim defPath As String = Nothing

                ' The Reference's whole inner text is used as the UID to search for. A path is
                ' found only when that text matches an entity or attribute UID exactly.
                defPath = BuildEntityPathFromSourceUID(getRootEntity(pr_SourceDOC), node.InnerText, ".\")

                Dim nodeS As Xml.XmlElement = node.AppendChild(pr_SourceNode.OwnerDocument.CreateElement("Source-PKM"))
                ' The search returns "" rather than Nothing when it fails, so Source-PKM is then
                ' added with empty text.
                If Not defPath Is Nothing Then nodeS.InnerText = defPath
            End If

            ' for reference import / export / copy / paste
            If node.SelectSingleNode("Ent-Attribute") Is Nothing Then
                ' The default embedded attribute has value 0 and no UID attribute, unlike the
                ' nodes built by CreateAttributeNode.
                Dim sNode As String = "<Att-Name>EmbededAttribute</Att-Name>" & _
                            " <Att-Value>0</Att-Value>" & _
                            " <Att-Description/>" & _
                            " <Att-Derivation><Att-Derivation-Expression-List/></Att-Derivation>" & _
                             "<Att-Local-Reference-List/>"

                Dim sDoc As Xml.XmlDocument = pr_SourceNode.OwnerDocument
                Dim n_sNode As Xml.XmlElement
                n_sNode = sDoc.CreateElement("Ent-Attribute")
                n_sNode.InnerXml = sNode
                node.AppendChild(n_sNode)
            End If
            pr_GlobalReferences.Add(New KMReference(node, pr_GlobalReferences))
        Next
    End Sub

    ''' <summary>
    ''' Builds a detached Ent-Attribute in SourceNode's document with an escaped name, empty value,
    ''' description, derivation and local references, and Expanded set to True.
    ''' </summary>
    Friend Shared Function CreateAttributeNode(ByVal SourceNode As Xml.XmlElement, ByVal Name As String, ByVal UID As String) As Xml.XmlElement
        Dim retNode As Xml.XmlElement
        Dim tdoc As Xml.XmlDocument
        Dim sNode As String = "<Att-Name>" & parseStringForXML(Name) & "</Att-Name>" & _
            "<Att-Value/><Att-Description/><Att-Derivation><Att-Derivation-Expression-List/></Att-Derivation>" & _
            "<Att-Local-Reference-List/>"

        tdoc = SourceNode.OwnerDocument

        retNode = tdoc.CreateElement("Ent-Attribute")
        retNode.InnerXml = sNode
        ' Setting an attribute's Value stores raw text, and the serializer escapes it on output,
        ' so UID needs no parseStringForXML.
        retNode.Attributes.Append(tdoc.CreateAttribute("UID")).Value = UID
        retNode.Attributes.Append(tdoc.CreateAttribute("Expanded")).Value = "True"
        Return retNode
    End Function
    ''' <summary>
    ''' Returns an empty, detached Handle element owned by SourceNode's document.
    ''' </summary>
    Friend Shared Function CreateHandleNode(ByVal SourceNode As Xml.XmlElement) As Xml.XmlElement
        Dim tdoc As Xml.XmlDocument
        tdoc = SourceNode.OwnerDocument

        Return tdoc.CreateElement("Handle")
    End Function
    ''' <summary>
    ''' The paste variant takes InnerXml verbatim, so malformed markup raises an XmlException when
    ''' InnerXml is set.
    ''' </summary>
    Friend Shared Function CreateAttributeNode(ByVal Paste As Boolean, ByVal SourceNode As Xml.XmlElement, ByVal InnerXml As String, ByVal UID As String) As Xml.XmlElement
        Dim retNode As Xml.XmlElement
        Dim tdoc As Xml.XmlDocument
        tdoc = SourceNode.OwnerDocument

        retNode = tdoc.CreateElement("Ent-Attribute")
        retNode.InnerXml = InnerXml
        retNode.Attributes.Append(tdoc.CreateAttribute("UID")).Value = UID
        retNode.Attributes.Append(tdoc.CreateAttribute("Expanded")).Value = "True"
        Return retNode
    End Function
    ''' <summary>
    ''' Escapes text for placement inside markup built by string concatenation. The ampersand is
    ''' replaced first so that the entities added later are not escaped again: "a&lt;b&amp;c"
    ''' becomes "a&lt;b&amp;amp;c" and then "a&amp;lt;b&amp;amp;c".
    ''' </summary>
    Public Shared Function parseStringForXML(ByVal str As String) As String
        str = str.Replace("&", "&amp;")
        str = str.Replace("'", "&apos;")
        str = str.Replace(">", "&gt;")
        str = str.Replace("<", "&lt;")
        str = str.Replace(Chr(34), "&quot;")
        Return str
    End Function
    ''' <summary>
    ''' Builds a DExp element with the escaped expression and an empty method and data table, tagged
    ''' with the given UID.
    ''' </summary>
    Friend Shared Function CreateDerivationExpressionNode(ByVal SourceNode As Xml.XmlElement, ByVal Expr As String, ByVal UID As String) As Xml.XmlElement
        Dim retNode As Xml.XmlElement
        Dim tdoc As Xml.XmlDocument
        Dim sNode As String = "<Att-Derivation-Expression>" & parseStringForXML(Expr) & "</Att-Derivation-Expression>" & _
            "<Att-Derivation-Method/><Att-Derivation-Data-Table/>"

        tdoc = SourceNode.OwnerDocument
        retNode = tdoc.CreateElement("DExp")
        retNode.InnerXml = sNode
        retNode.Attributes.Append(tdoc.CreateAttribute("UID")).Value = UID

        Return retNode
    End Function
    Friend Shared Function CreateDerivationExpressionNode(ByVal Paste As Boolean, ByVal SourceNode As Xml.XmlElement, ByVal Innerxml As String, ByVal UID As String) As Xml.XmlElement
        Dim retNode As Xml.XmlElement
        Dim tdoc As Xml.XmlDocument

        tdoc = SourceNode.OwnerDocument
        retNode = tdoc.CreateElement("DExp")
        retNode.InnerXml = Innerxml
        retNode.Attributes.Append(tdoc.CreateAttribute("UID")).Value = UID

        Return retNode
    End Function

    ''' <summary>
    ''' Builds a detached KM-Entity with all of its empty child lists, with Ent-Name first so that
    ''' BuildEntityPathFromSourceUID reads the name from FirstChild.
    ''' </summary>
    Public Shared Function CreateEntityNode(ByVal SourceNode As Xml.XmlElement, ByVal Name As String, ByVal UID As String) As Xml.XmlElement
        Dim retNode As Xml.XmlElement
        Dim tdoc As Xml.XmlDocument
        Dim sNode As String = "<Ent-Name/><Sub-Entity-List/><Attribute-List/>" & _
            "<Att-Local-Reference-List/><Handle-List/><Reference-File-List/><Comment-List/>"

        tdoc = SourceNode.OwnerDocument

        retNode = tdoc.CreateElement("KM-Entity")
        retNode.InnerXml = sNode
        retNode.Attributes.Append(tdoc.CreateAttribute("UID")).Value = UID
        retNode.Attributes.Append(tdoc.CreateAttribute("Expanded")).Value = "True"
        ' Setting InnerText escapes the name itself, so it is not passed through
        ' parseStringForXML.
        retNode.SelectSingleNode("Ent-Name").InnerText = Name

        Return retNode
    End Function
    ''' <summary>
    ''' Assigning the Boolean to the attribute Value converts it to the text "True" or "False".
    ''' </summary>
    Public Shared Function CreateEntityNode(ByVal SourceNode As Xml.XmlElement, ByVal InnerXml As String, ByVal UID As String, ByVal Expanded As Boolean) As Xml.XmlElement
        Dim retNode As Xml.XmlElement
        Dim tdoc As Xml.XmlDocument
        tdoc = SourceNode.OwnerDocument

        retNode = tdoc.CreateElement("KM-Entity")
        retNode.InnerXml = InnerXml
        retNode.Attributes.Append(tdoc.CreateAttribute("UID")).Value = UID
        retNode.Attributes.Append(tdoc.CreateAttribute("Expanded")).Value = Expanded

        Return retNode
    End Function
    ''' <summary>
    ''' Parses a KM-Entity fragment inside a throwaway dummy element that is never added to the
    ''' document. The returned node still belongs to this document, so it can be inserted later.
    ''' </summary>
    Public Shared Function CreateEntityNodeForimport(ByVal SourceNode As Xml.XmlElement, ByVal InnerXml As String) As Xml.XmlElement
        Dim retNode As Xml.XmlElement
        Dim tdoc As Xml.XmlDocument
        tdoc = SourceNode.OwnerDocument

        retNode = tdoc.CreateElement("dummy")
        retNode.InnerXml = InnerXml

        Return retNode.SelectSingleNode("/KM-Entity")
    End Function

    ''' <summary>
    ''' The sender address is written into the markup as given, while the name is set as an
    ''' attribute value.
    ''' </summary>
    Friend Shared Function CreateAlertNode(ByVal SourceNode As Xml.XmlElement, ByVal Name As String, ByVal fromAddress As String) As Xml.XmlElement

        Dim retNode As Xml.XmlElement = SourceNode.OwnerDocument.CreateElement("Alert")
        retNode.InnerXml = "<Alert-Subject/><Alert-Text/><Alert-Email-To/><Alert-Email-From>" & fromAddress & "</Alert-Email-From>"
        retNode.Attributes.Append(SourceNode.OwnerDocument.CreateAttribute("Name")).Value = Name
        retNode.Attributes.Append(SourceNode.OwnerDocument.CreateAttribute("Status")).Value = "Active"

        Return retNode
    End Function

    ''' <summary>
    ''' Builds a detached Reference with the source UID as text and an empty Source-PKM, so
    ''' FillReferences does not need to repair it.
    ''' </summary>
    Friend Shared Function CreateReferenceNode(ByVal SourceNode As Xml.XmlElement, ByVal UID As String, ByVal SourceUID As String, ByVal isSystemNamed As Boolean) As Xml.XmlElement
        Dim retNode As Xml.XmlElement = SourceNode.OwnerDocument.CreateElement("Reference")
        retNode.InnerXml = "<Source-UID>" & SourceUID & "</Source-UID><Source-PKM/>"
        retNode.Attributes.Append(SourceNode.OwnerDocument.CreateAttribute("UID")).Value = UID
        ' The Boolean is stored as the text "True" or "False".
        retNode.Attributes.Append(SourceNode.OwnerDocument.CreateAttribute("SystemNamed")).Value = isSystemNamed
        Return retNode
    End Function
    Friend Shared Function CreateReferenceNode(ByVal paste As Boolean, ByVal SourceNode As Xml.XmlElement, ByVal InnerXml As String, ByVal UID As String, ByVal isSystemNamed As Boolean) As Xml.XmlElement
        Dim retNode As Xml.XmlElement = SourceNode.OwnerDocument.CreateElement("Reference")
        retNode.InnerXml = InnerXml
        retNode.Attributes.Append(SourceNode.OwnerDocument.CreateAttribute("UID")).Value = UID
        retNode.Attributes.Append(SourceNode.OwnerDocument.CreateAttribute("SystemNamed")).Value = isSystemNamed

        Return retNode
    End Function

    ''' <summary>
    ''' A plain string holder that each constructor resets to "".
    ''' </summary>
    Public Property referencedPKModels() As String
        Get
            Return referencedPKMs
        End Get
        Set(ByVal value As String)
            referencedPKMs = value
        End Set
    End Property
    Private _dxfEntity As DXFEntity

    ''' <summary>
    ''' A DXFEntity tied to this model is created on first read when none has been set.
    ''' </summary>
    Public Property dxfEntity() As DXFEntity
        Get
            If _dxfEntity Is Nothing Then
                _dxfEntity = New DXFEntity(Nothing, Me)
            End If
            Return _dxfEntity
        End Get
        Set(ByVal value As DXFEntity)
            _dxfEntity = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the DXF-Entity element under the document element, creating and appending it on
    ''' first call, so repeated calls return the same node.
    ''' </summary>
    Public Function getDXFEntityNode() As Xml.XmlElement
        Dim temp As Xml.XmlElement = pr_SourceDOC.DocumentElement.SelectSingleNode("DXF-Entity")
        If temp Is Nothing Then
            temp = pr_SourceDOC.CreateElement("DXF-Entity")
            pr_SourceDOC.DocumentElement.AppendChild(temp)
        End If
        Return temp
    End Function

End Class
