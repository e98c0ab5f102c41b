''' <summary>
''' Builds one LINE entity as a flat list alternating group code then value, to be written into the
''' Entities section in order.
''' </summary>
Public Class dxfLine
    Private rowValues As New ArrayList
    Private handle As String
    Private ownerHandle As String
    Private insertionPoint1 As CartesianPoint
    Private insertionPoint2 As CartesianPoint

    Public Sub New(ByVal handle As String, ByVal ownerHandle As String, ByVal insert1 As CartesianPoint, ByVal insert2 As CartesianPoint)
        'Start Date: June 13, 2005
        'End Date:   June 20, 2005
        'Assigns created values and calls on the function that builds the line definition
        Me.handle = handle
        Me.ownerHandle = ownerHandle
        insertionPoint1 = insert1
        insertionPoint2 = insert2

        Call writeLineDefinitionToArrayList(handle, ownerHandle, insertionPoint1.pr_x, insertionPoint1.pr_y, insertionPoint2.pr_x, insertionPoint2.pr_y)
    End Sub
    ''' <summary>
    ''' Codes 10, 20, 30 hold the start point and 11, 21, 31 the end point. Z is always zero, so the
    ''' line lies in the XY plane. Coordinates are added as Double while everything else is text, so
    ''' readers of pr_rowValues must convert each item.
    ''' </summary>
    Private Function writeLineDefinitionToArrayList(ByVal handle As String, ByVal ownerHandle As String, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        'Start Date: June 13, 2005
        'Writes text definition to be inserted into the dxf file
        Try
            'First add the Handles, Owner Handles and Base Point co-ordinate
            With Me.rowValues

                'add entity definition data to the file - first the Handle
                .Add("0")
                .Add("LINE")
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
                .Add("AcDbLine")


                'add start and end points of the line
                .Add("10")
                .Add(x1)
                .Add("20")
                .Add(y1)
                .Add("30")
                .Add("0")

                .Add("11")
                .Add(x2)
                .Add("21")
                .Add(y2)
                .Add("31")
                .Add("0.0")

            End With
        Catch ex As Exception
            ' Failures show a message box instead of throwing, leaving whatever pairs were already
            ' added.
            MsgBox("Error in writeBlockDefinitionToArrayList()" + ControlChars.NewLine + ex.Message, MsgBoxStyle.OkOnly, "Error")
        End Try
    End Function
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
    Public Property pr_insertionPoint1() As CartesianPoint
        Get
            Return insertionPoint1
        End Get
        Set(ByVal value As CartesianPoint)
            insertionPoint1 = value
        End Set
    End Property
    Public Property pr_insertionPoint2() As CartesianPoint
        Get
            Return insertionPoint2
        End Get
        Set(ByVal value As CartesianPoint)
            insertionPoint2 = value
        End Set
    End Property
    Public ReadOnly Property pr_rowValues() As ArrayList
        Get
            Return rowValues
        End Get
    End Property
End Class
