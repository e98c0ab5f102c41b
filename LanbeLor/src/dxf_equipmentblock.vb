''' <summary>
''' dxfSpaceManager hands out insertion points row by row, three blocks to a row, 12 units apart in
''' x from the base point. Each next row begins 1 unit below the lowest block bottom seen so far.
''' Callers read pr_nextInsertionCoordinates, then pass that block's height to adjustRowYvalue
''' before the next read. dxfTablesBlockRecordEntry and dxfText build, at construction, a
''' BLOCK_RECORD table entry and a TEXT entity as a flat ArrayList of alternating DXF group codes
''' and values.
''' </summary>
Public Class dxfSpaceManager
    Private WCSbasePoint As CartesianPoint
    ''' <summary>
    ''' Number of blocks already placed in the current row, from 0 up to totalBlocksPerRow.
    ''' </summary>
    Private rowBlockCount As Integer = 0
    Private Const xMarginSpace As Integer = 12
    Private Const yMarginSpace As Double = 1
    Private Const totalBlocksPerRow = 3
    Private currentX As Double
    Private currentY As Double
    Private nextRowY As Double

    Public Sub New(ByVal WCSbasePointX As Double, ByVal WCSbasePointY As Double)
        WCSbasePoint = New CartesianPoint(WCSbasePointX, WCSbasePointY)
        currentX = WCSbasePoint.pr_x
        currentY = WCSbasePoint.pr_y
        nextRowY = WCSbasePoint.pr_y
    End Sub

    ''' <summary>
    ''' Each call uses up one slot. With base (0,0), successive calls give (0,0), (12,0) and (24,0),
    ''' then (0, nextRowY - 1). If an exception occurs, the method shows a message box and returns
    ''' Nothing.
    ''' </summary>
    Private Function getNextInsertionCoordinates() As CartesianPoint
        Try
            Dim newX, newY As Double

            ' Integer division is 0 while the count is below three, so the block stays in the
            ' current row. The fourth call falls through to the new-row branch.
            If rowBlockCount \ totalBlocksPerRow = 0 Then
                newX = currentX + (rowBlockCount * xMarginSpace)
                newY = currentY
            Else
                rowBlockCount = 0
                ' currentX never changes, so each row starts again at the base x.
                currentY = nextRowY - yMarginSpace
                newX = currentX + (rowBlockCount * xMarginSpace)
                newY = currentY
            End If
            Dim nextPoint As New CartesianPoint(newX, newY)
            rowBlockCount += 1
            Return nextPoint
        Catch ex As Exception
            MsgBox("Error in getNextInsertionCoordinates()" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Keeps nextRowY at the lowest block bottom in the current row. With currentY = 0 and heights
    ''' of 3 and then 5, nextRowY ends at -5 and the next row starts at y = -6.
    ''' </summary>
    Public Sub adjustRowYvalue(ByVal blockHeight As Double)
        Try
            If (currentY - blockHeight) < nextRowY Then
                nextRowY = (currentY - blockHeight)
            End If
        Catch ex As Exception
            MsgBox("Error in adjustRowYvalue()" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reading this property changes the layout state, so reading it twice without placing a block
    ''' skips a slot.
    ''' </summary>
    ReadOnly Property pr_nextInsertionCoordinates() As CartesianPoint
        Get
            Return getNextInsertionCoordinates()
        End Get
    End Property

    Property pr_nextRowY() As Double
        Get
            Return nextRowY
        End Get
        Set(ByVal value As Double)
            nextRowY = value
        End Set

    End Property
End Class

Public Class dxfTablesBlockRecordEntry

    Private rowValues As New ArrayList
    Sub New(ByVal Block_RecordHandle As String, ByVal BlockName As String, ByVal InsertEntityHandle As String)
        writeBlockRecordToArraylist(Block_RecordHandle, BlockName, InsertEntityHandle)
    End Sub

    ''' <summary>
    ''' Returns True once all pairs are added. If an exception occurs, it shows a message box and
    ''' returns False. Calling it again appends a second record to the same list.
    ''' </summary>
    Public Function writeBlockRecordToArraylist(ByVal Block_RecordHandle As String, ByVal BlockName As String, ByVal InsertEntityHandle As String) As Boolean
        Try

            ' Even indexes hold group codes and odd indexes hold their values, so any addition
            ' must keep each code next to its value.
            rowValues.Add("0")
            rowValues.Add("BLOCK_RECORD")
            rowValues.Add("5")
            rowValues.Add(Block_RecordHandle)
            rowValues.Add("330")
            rowValues.Add("1")
            rowValues.Add("100")
            rowValues.Add("AcDbSymbolTableRecord")
            rowValues.Add("100")
            rowValues.Add("AcDbBlockTableRecord")

            rowValues.Add("2")
            rowValues.Add(BlockName)
            rowValues.Add("340")
            rowValues.Add("0")
            rowValues.Add("102")
            rowValues.Add("{BLKREFS")
            rowValues.Add("331")
            rowValues.Add(InsertEntityHandle)
            rowValues.Add("102")
            rowValues.Add("}")

            rowValues.Add("1001")
            rowValues.Add("ACAD")
            rowValues.Add("1000")
            rowValues.Add("DesignCenter Data")
            rowValues.Add("1002")
            rowValues.Add("{")
            rowValues.Add("1070")
            rowValues.Add("1")
            rowValues.Add("1070")
            rowValues.Add("1")
            rowValues.Add("1002")
            rowValues.Add("}")
            Return True

        Catch ex As Exception
            MsgBox("Error in writeBlockRecordToArraylist()" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error")
        End Try
    End Function
    ReadOnly Property pr_rowValues() As ArrayList
        Get
            Return rowValues
        End Get
    End Property
End Class

Public Class dxfText

    Private rowValues As New ArrayList
    Private handle, ownerHandle As String
    Private insertionPoint As CartesianPoint
    Private fontSize As Double
    Private label As String
    ''' <summary>
    ''' fontSize defaults to 0.15 and is turned into invariant-culture text, so it always uses '.'.
    ''' The x and y values go into the list as Double objects, not as text.
    ''' </summary>
    Sub New(ByVal handle As String, ByVal ownerHandle As String, ByVal insert As CartesianPoint, ByVal label As String, Optional ByVal fontSize As Double = 0.15)
        insertionPoint = insert
        Me.handle = handle
        Me.ownerHandle = ownerHandle
        Me.label = label
        Me.fontSize = fontSize
        ' The rows are built only here, so later changes to the label, handle or point through
        ' properties do not rebuild pr_rowValues.
        writeTextDefinitionToArrayList(handle, ownerHandle, insertionPoint.pr_x, insertionPoint.pr_y, label, fontSize.ToString(System.Globalization.CultureInfo.InvariantCulture))
    End Sub

    Private Function writeTextDefinitionToArrayList(ByVal handle As String, ByVal ownerHandle As String, ByVal x As Double, ByVal y As Double, ByVal label As String, ByVal fontSize As String)
        Try

            rowValues.Add("0")
            rowValues.Add("TEXT")
            rowValues.Add("5")
            rowValues.Add(handle)
            rowValues.Add("330")
            rowValues.Add(ownerHandle)
            rowValues.Add("100")
            rowValues.Add("AcDbEntity")
            rowValues.Add("8")
            rowValues.Add("0")
            rowValues.Add("100")
            rowValues.Add("AcDbText")
            rowValues.Add("10")
            rowValues.Add(x)
            rowValues.Add("20")
            rowValues.Add(y)
            rowValues.Add("30")
            rowValues.Add("0")
            rowValues.Add("40")
            rowValues.Add(fontSize)
            rowValues.Add("1")
            rowValues.Add(label)
            rowValues.Add("100")
            rowValues.Add("AcDbText")

        Catch ex As Exception
            MsgBox("Error in writeBlockDefinitionToArrayList()" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error")
        End Try
    End Function


    Property pr_label() As String
        Get
            Return label
        End Get

        Set(ByVal value As String)
            label = value
        End Set
    End Property
    Property pr_handle() As String
        Get
            Return handle
        End Get

        Set(ByVal value As String)
            handle = value
        End Set
    End Property
    Property pr_ownerHandle() As String
        Get
            Return ownerHandle
        End Get

        Set(ByVal value As String)
            ownerHandle = value
        End Set
    End Property

    Property pr_insertionPoint() As CartesianPoint
        Get
            Return insertionPoint
        End Get
        Set(ByVal value As CartesianPoint)
            insertionPoint = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as String over a Double field, so both the getter and the setter convert using the
    ''' current culture, unlike the invariant text written into the rows.
    ''' </summary>
    Property pr_fontSize() As String
        Get
            Return fontSize
        End Get
        Set(ByVal value As String)
            fontSize = value
        End Set
    End Property

    ReadOnly Property pr_rowValues() As ArrayList
        Get
            Return rowValues
        End Get
    End Property
End Class
