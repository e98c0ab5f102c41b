''' <summary>
''' Builds one MTEXT entity as a flat list that alternates DXF group code and value. The constructor
''' stores the handle, owner, point, label and size, then fills the list once. The properties read
''' or replace the stored fields but never rebuild the list.
''' </summary>
Public Class dxfMText
    Private rowValues As New ArrayList
    Private handle As String
    Private ownerHandle As String
    Private insertionPoint As CartesianPoint
    Private fontSize As Double
    Private label As String


    ''' <summary>
    ''' fontSize defaults to 0.25 and is formatted with the invariant culture, so the height always
    ''' uses a dot as the decimal separator. insert must not be Nothing because its coordinates are
    ''' read right away.
    ''' </summary>
    Public Sub New(ByVal handle As String, ByVal ownerHandle As String, ByVal insert As CartesianPoint, ByVal label As String, Optional ByVal fontSize As Double = 0.25)
        'Start Date: June 13, 2005
        'End Date:   June 20, 2005
        'Assigns created values and calls on the function that builds the text definition
        insertionPoint = insert
        Me.handle = handle
        Me.ownerHandle = ownerHandle
        Me.label = label
        Me.fontSize = fontSize

        Call writeMTextDefinitionToArrayList(handle, ownerHandle, insertionPoint.pr_x, insertionPoint.pr_y, label, fontSize.ToString(System.Globalization.CultureInfo.InvariantCulture))
    End Sub
    ''' <summary>
    ''' fontSize arrives as text converted with the invariant culture, so group 40 holds its
    ''' string form, "0.25" by default.
    ''' </summary>
    Private Function writeMTextDefinitionToArrayList(ByVal handle As String, ByVal ownerHandle As String, ByVal x As Double, ByVal y As Double, _
                                                     ByVal label As String, ByVal fontSize As String)
        Try
            With Me.rowValues

                'add entity definition data to the file - first the Handle
                .Add("0")
                .Add("MTEXT")
                'then the Handle and Owner Handle
                .Add("5")
                .Add(handle)

                .Add("330")
                .Add(ownerHandle)

                .Add("100")
                .Add("AcDbEntity")
                .Add("8")
                .Add("0")

                .Add("100")
                .Add("AcDbMText")

                ' Unlike the other entries, the X and Y values are added as Double rather than
                ' strings. Groups 10, 20 and 30 form the insertion point, with Z fixed at 0.
                .Add("10")
                .Add(x)
                .Add("20")
                .Add(y)
                .Add("30")
                .Add("0")

                .Add("40")
                .Add(fontSize)
                ' Group 41 is the reference rectangle width, fixed at 2.0 whatever the label
                ' length.
                .Add("41")
                .Add("2.0")

                ' Group 71 sets the attachment point, 72 the drawing direction and 1 the label
                ' text. Groups 73 and 44 set the line spacing style and factor.
                .Add("71")
                .Add("1")
                .Add("72")
                .Add("5")
                .Add("1")
                .Add(label)
                .Add("73")
                .Add("1")
                .Add("44")
                .Add("1.0")

            End With
        Catch ex As Exception
            ' On error, the list keeps the entries added before the failure and the constructor
            ' still completes.
            MsgBox("Error in writeBlockDefinitionToArrayList()" + ControlChars.NewLine + ex.Message, MsgBoxStyle.OkOnly, "Error")
        End Try
    End Function

    Public Property pr_label() As String
        Get
            Return label
        End Get
        Set(ByVal value As String)
            label = value
        End Set
    End Property

    Public Property pr_handle() As String
        Get
            Return handle
        End Get
        Set(ByVal value As String)
            handle = value
        End Set
    End Property

    Public Property pr_ownerHandle() As String
        Get
            Return ownerHandle
        End Get
        Set(ByVal value As String)
            ownerHandle = value
        End Set
    End Property

    Public Property pr_insertionPoint() As CartesianPoint
        Get
            Return insertionPoint
        End Get
        Set(ByVal value As CartesianPoint)
            insertionPoint = value
        End Set
    End Property

    ''' <summary>
    ''' The field is a Double, so reads convert it to text and writes parse text using the current
    ''' culture, unlike the invariant formatting used to build the list.
    ''' </summary>
    Public Property pr_fontSize() As String
        Get
            Return fontSize
        End Get
        Set(ByVal value As String)
            fontSize = value
        End Set
    End Property

    Public ReadOnly Property pr_rowValues() As ArrayList
        Get
            Return rowValues
        End Get
    End Property
End Class
