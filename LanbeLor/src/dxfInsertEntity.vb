''' <summary>
''' Builds one INSERT entity as a string of alternating code and value elements, with the Entities
''' table recorded as its owner.
''' </summary>
Public Class dxfInsertEntity
    Private UID As String
    Private storedBlockName As String
    Private TableOwnerName As String
    Private storedHandle As String
    ''' <summary>
    ''' Set once by createGroupData in the constructor, and no property setter changes it
    ''' afterwards.
    ''' </summary>
    Private groupData As String

    ''' <summary>
    ''' The group data is built here from the arguments alone, so later changes to pr_UID or
    ''' pr_TableOwnerName leave pr_GroupData unchanged.
    ''' </summary>
    Public Sub New(ByVal guid As String, ByVal blockname As String, ByVal handle As String, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        pr_UID = guid
        pr_TableOwnerName = "Entities"
        Me.createGroupData(blockname, handle, x, y, z)
    End Sub

    ''' <summary>
    ''' Group 2 names the inserted block and groups 10, 20 and 30 give its insertion point. The
    ''' owner handle 330 and layer "0" are fixed.
    ''' </summary>
    Private Sub createGroupData(ByVal blockname As String, ByVal handle As String, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        ' Each pair becomes a code element followed by a value element, all inside one
        ' InsertEntity element, in the order the entity's rows need.
        groupData = "<InsertEntity>"

        groupData += "<code>0</code>"
        groupData += "<value>INSERT</value>"

        groupData += "<code>5</code>"
        groupData += "<value>" & handle & "</value>"

        groupData += "<code>330</code>"
        groupData += "<value>23</value>"

        groupData += "<code>100</code>"
        groupData += "<value>AcDbEntity</value>"

        groupData += "<code>8</code>"
        groupData += "<value>0</value>"

        groupData += "<code>100</code>"
        groupData += "<value>AcDbBlockReference</value>"

        groupData += "<code>2</code>"
        groupData += "<value>" & blockname & "</value>"

        groupData += "<code>10</code>"
        ' The invariant culture keeps a dot as the decimal separator whatever the machine's
        ' locale, so 2.5 is written as "2.5" and not "2,5".
        groupData += "<value>" & x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "</value>"

        groupData += "<code>20</code>"
        groupData += "<value>" & y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "</value>"

        groupData += "<code>30</code>"
        groupData += "<value>" & z.ToString(System.Globalization.CultureInfo.InvariantCulture) & "</value>"

        groupData += "</InsertEntity>"

    End Sub
    Public Property pr_UID() As String
        Get
            Return UID
        End Get
        Set(ByVal value As String)
            UID = value
        End Set
    End Property

    Public Property pr_TableOwnerName() As String
        Get
            Return TableOwnerName
        End Get
        Set(ByVal value As String)
            TableOwnerName = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the text built at construction, including the handle and block name exactly as they
    ''' were passed in.
    ''' </summary>
    Public ReadOnly Property pr_GroupData() As String
        Get
            Return groupData
        End Get
    End Property

End Class
