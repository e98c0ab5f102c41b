''' <summary>
''' Holds a DXF drawing as a DataSet in which each table keeps one section as ordered
''' group-code/value rows. It also holds fixed group-code templates for block records, block
''' suffixes, the {BLKREFS boundary and the table and section terminators. The constructor creates
''' the tables and fills the templates, and callers read the templates through the read-only
''' properties. Handles are managed in the Header table: getNextHandle reads the first group 5 value
''' and incrementNextHandle advances it in hex. insertBlkRefInTables adds a 331 reference row to the
''' Tables section at the index chosen by getNewRowPosition, which asks getBlockRefRowPosition for
''' the block's {BLKREFS marker.
''' </summary>
Public Class dxfDrawing
    Inherits DataSet

    Private lastBlockHandle As String

    'Sections of the drawing
    Private headerSection As DataTable = New DataTable("Header")
    Private classesSection As DataTable = New DataTable("Classes")
    Private tablesSection As DataTable = New DataTable("Tables")
    Private equipmentBlockRefs As DataTable = New DataTable("EquipmentBlockRefs")
    Private cableBlockRefs As DataTable = New DataTable("CableBlockRefs")
    Private blocksSection As DataTable = New DataTable("Blocks")
    Private entitiesSection As DataTable = New DataTable("Entities")
    Private objectsSection As DataTable = New DataTable("Objects")
    Private entitiesLocations As DataTable = New DataTable("EntitiesLocations")

    'ArrayLists that carry the content of drawing section tables
    Private equipmentBlockPrefix As ArrayList = New ArrayList
    Private cableBlockPrefix As ArrayList = New ArrayList
    Private blockSuffix As ArrayList = New ArrayList
    ''' <summary>
    ''' endTable and endSection each hold one code/value pair, with the code in column 0 and the
    ''' value in column 1.
    ''' </summary>
    Private endTable(0, 1) As String
    Private endSection(0, 1) As String
    ''' <summary>
    ''' Holds two pairs: row 0 opens the block-reference list with 102/{BLKREFS and row 1 closes it
    ''' with 102/}. getBlockRefRowPosition searches for the same opening pair.
    ''' </summary>
    Private blockBoundary(1, 1) As String


    Public Sub New()
        Me.DataSetName = "dxfDataset"
        Me.addTables()
        Me.fillArrayLists()
    End Sub

    ''' <summary>
    ''' The six section tables get the two-column pair layout, and EntitiesLocations alone gets the
    ''' name/X/Y layout.
    ''' </summary>
    Private Sub addTables()
        Tables.Add(headerSection)
        Tables.Add(classesSection)
        Tables.Add(tablesSection)
        Tables.Add(blocksSection)
        Tables.Add(entitiesSection)
        Tables.Add(objectsSection)
        Tables.Add(entitiesLocations)

        Me.addColumns(Tables("Header"))
        Me.addColumns(Tables("Classes"))
        Me.addColumns(Tables("Tables"))
        Me.addColumns(Tables("Blocks"))
        Me.addColumns(Tables("Entities"))
        Me.addColumns(Tables("Objects"))
        Me.addColumnsToLocations(Tables("EntitiesLocations"))

    End Sub

    ''' <summary>
    ''' Row order within a table is the order of the groups in the section, so code that inserts
    ''' rows must choose the index carefully. Both columns are strings and reject DBNull.
    ''' </summary>
    Private Sub addColumns(ByRef dt As DataTable)
        ' Create GroupCode and GroupValue columns  
        Dim temp1 As DataColumn = New DataColumn
        Dim temp2 As DataColumn = New DataColumn

        ' Set column GroupCode properties.
        temp1.DataType = System.Type.GetType("System.String")
        temp1.AllowDBNull = False
        temp1.Caption = "GroupCode"
        temp1.ColumnName = "GroupCode"

        ' Set column GroupValue properties. 
        temp2.DataType = System.Type.GetType("System.String")
        temp2.AllowDBNull = False
        temp2.Caption = "GroupValue"
        temp2.ColumnName = "GroupValue"

        'Add columns to the passed in datatable
        dt.Columns.Add(temp1)
        dt.Columns.Add(temp2)
    End Sub

    ''' <summary>
    ''' Coordinates are stored as strings, not numbers. EntityName is unique, so adding a second row
    ''' with the same name raises a constraint error.
    ''' </summary>
    Private Sub addColumnsToLocations(ByRef dt As DataTable)
        ' Create three columns named EntityName, X and Y  
        Dim temp1 As DataColumn = New DataColumn
        Dim temp2 As DataColumn = New DataColumn
        Dim temp3 As DataColumn = New DataColumn

        ' Set column EntityName name and type.
        temp1.DataType = System.Type.GetType("System.String")
        temp1.AllowDBNull = False
        temp1.Caption = "EntityName"
        temp1.ColumnName = "EntityName"
        temp1.Unique = True

        ' Set column X name and type. 
        temp2.DataType = System.Type.GetType("System.String")
        temp2.AllowDBNull = False
        temp2.Caption = "X"
        temp2.ColumnName = "X"

        ' Set column Y name and type. 
        temp3.DataType = System.Type.GetType("System.String")
        temp3.AllowDBNull = False
        temp3.Caption = "Y"
        temp3.ColumnName = "Y"

        'Add columns to the passed in datatable
        dt.Columns.Add(temp1)
        dt.Columns.Add(temp2)
        dt.Columns.Add(temp3)

        ' Make column temp1 PrimaryKey.
        Dim pk(1) As DataColumn
        pk(0) = dt.Columns("EntityName")
        dt.PrimaryKey = pk
    End Sub

    ''' <summary>
    ''' Builds the fixed code/value templates once per instance. The two block-record prefixes
    ''' differ only in their group 5 and group 2 values.
    ''' </summary>
    Private Function fillArrayLists() As Boolean
        With Me.equipmentBlockPrefix
            .Add("0")
            .Add("BLOCK_RECORD")
            .Add("5")
            .Add("12F")
            .Add("330")
            .Add("1")
            .Add("100")
            .Add("AcDbSymbolTableRecord")
            .Add("100")
            .Add("AcDbBlockTableRecord")
            .Add("2")
            .Add("Equipment")
            .Add("340")
            .Add("0")
        End With

        With Me.cableBlockPrefix
            .Add("0")
            .Add("BLOCK_RECORD")
            .Add("5")
            .Add("145")
            .Add("330")
            .Add("1")
            .Add("100")
            .Add("AcDbSymbolTableRecord")
            .Add("100")
            .Add("AcDbBlockTableRecord")
            .Add("2")
            .Add("Cable")
            .Add("340")
            .Add("0")
        End With

        With Me.blockSuffix
            .Add("1001")
            .Add("ACAD")
            .Add("1000")
            .Add("DesignCenter Data")
            .Add("1002")
            .Add("{")
            .Add("1070")
            .Add("1")
            .Add("1070")
            .Add("1")
            .Add("1002")
            .Add("}")
        End With

        With Me.blockBoundary
            .SetValue("102", 0, 0)
            .SetValue("{BLKREFS", 0, 1)
            .SetValue("102", 1, 0)
            .SetValue("}", 1, 1)
        End With

        With Me.endTable
            .SetValue("0", 0, 0)
            .SetValue("ENDTAB", 0, 1)
        End With

        With Me.endSection
            .SetValue("0", 0, 0)
            .SetValue("ENDSEC", 0, 1)
        End With

    End Function

    ''' <summary>
    ''' Inserts a group 331 row holding the handle into the Tables section, either after the block's
    ''' existing 331 rows or two rows past its name row. It returns False, with the table unchanged,
    ''' when the position is 0 or any step throws.
    ''' </summary>
    Public Function insertBlkRefInTables(ByVal blockName As String, ByVal handle As String) As Boolean
        Dim rowIndex As Integer

        Try
            rowIndex = Me.getNewRowPosition("Tables", "2", blockName)
            ' Position 0 is never used as an insertion point here, because getNewRowPosition
            ' returns 0 when the name is missing or a lookup throws.
            If rowIndex = 0 Then Return False
            Dim blkRefRow As DataRow = Tables("Tables").NewRow
            blkRefRow("GroupCode") = "331"
            blkRefRow("GroupValue") = handle
            Tables("Tables").Rows.InsertAt(blkRefRow, rowIndex)
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' For example, a name row at index 10 with 102/{BLKREFS at 12 and 331 rows at 13 and 14 gives
    ''' 15. With no marker at 12 it gives 12, two rows past the name row. The marker search always
    ''' reads the Tables table, whatever tableName is.
    ''' </summary>
    Private Function getNewRowPosition(ByVal tableName As String, ByVal groupCode As String, ByVal blockName As String) As Integer
        Dim blkRefRow As DataRow
        Dim newStartPositionforInsert As Integer = 0
        Dim rowPos As Integer
        Dim found As Boolean = True

        Try
            rowPos = Me.getBlockRefRowPosition(blockName)
            Dim dt As DataTable = Me.Tables(tableName)

            If rowPos <> -1 Then
                'Found position of blkRef for blockname
                newStartPositionforInsert = rowPos + 1

                'deal with cable refs that would follow
                Do
                    ' Scanning stops at the first row that is not 331. If the 331 run reaches the
                    ' end of the table, the row access throws, the catch swallows it and 0 is
                    ' returned.
                    If dt.Rows(newStartPositionforInsert)("GroupCode") = "331" Then
                        newStartPositionforInsert = newStartPositionforInsert + 1
                    Else
                        found = False
                    End If
                Loop While found = True
                Return newStartPositionforInsert

            Else
                ' Only the first row whose code is 2 and whose value equals blockName counts, and
                ' the counter holds that row's index.
                For Each blkRefRow In dt.Rows
                    If blkRefRow("GroupCode") = "2" And blkRefRow("GroupValue") = blockName Then
                        Return newStartPositionforInsert + 2
                    Else
                        newStartPositionforInsert = newStartPositionforInsert + 1
                    End If
                Next
            End If

            dt = Nothing

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Returns the index two rows past the first group 2 row equal to blockName when that row is
    ''' the 102/{BLKREFS pair, and -1 otherwise. For example, a name at 4 and the marker at 6 gives
    ''' 6. A later row with the same name is never examined.
    ''' </summary>
    Private Function getBlockRefRowPosition(ByVal blockName As String) As Integer
        Dim currentRow As DataRow
        Dim currentPos As Integer = 0
        Dim finishGroupValue As Integer = 0

        Try
            Dim dt As DataTable = Me.Tables("Tables")

            'Search for the Block within the Block table
            For Each currentRow In dt.Rows
                If currentRow("GroupCode") = "2" And currentRow("GroupValue") = blockName Then
                    'Found position of block start
                    finishGroupValue = currentPos + 2

                    'Search for block refs return position
                    If dt.Rows(finishGroupValue)("GroupCode") = "102" And dt.Rows(finishGroupValue)("GroupValue") = "{BLKREFS" Then
                        Return finishGroupValue
                    Else
                        'did not find the block ref for the block - return -1
                        Return -1
                    End If


                Else
                    currentPos += 1
                End If

            Next
            'If you've cycled through without finding the block return -1
            Return -1

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Returns the value of the first Header row whose code is 5 without changing it. It returns
    ''' Nothing if no such row exists or any lookup throws. Call incrementNextHandle after using the
    ''' value so that the next read gets a new one.
    ''' </summary>
    Public Function getNextHandle() As String
        Dim blockRowCount As Integer
        Dim handleList As New ArrayList
        Dim dt As DataTable
        Dim temp As String

        Try
            'Get the Header Section and look for the next Available Handle value 
            'which should be positioned under the "9 value = $HANDLESEED" group value
            dt = Me.Tables("Header")

            For blockRowCount = 0 To dt.Rows.Count
                If dt.Rows(blockRowCount)("GroupCode") = "5" Then
                    temp = dt.Rows(blockRowCount)("GroupValue")
                    Return temp
                End If
            Next

            dt = Nothing

            'return null if nothing was found
            Return Nothing

        Catch ex As Exception
            'Return no handle
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Advances the same row that getNextHandle reads: the value is parsed as hex, one is added,
    ''' and the result is written back as uppercase hex. For example, 1A becomes 1B and FF becomes
    ''' 100. Returns False when no code 5 row exists or the value is not valid hex.
    ''' </summary>
    Public Function incrementNextHandle() As Boolean
        Dim blockRowCount As Integer
        Dim temp As String
        Dim dt As DataTable


        Try

            'Get the Header Section and look for the next Available Handle value 
            'which should be positioned under the "9 value = $HANDLESEED" group value

            dt = Me.Tables("Header")

            For blockRowCount = 0 To dt.Rows.Count
                If dt.Rows(blockRowCount)("GroupCode") = "5" Then
                    temp = CStr(dt.Rows(blockRowCount)("GroupValue"))
                    'increment by 1
                    temp = Hex(CInt("&H" & temp) + 1)
                    dt.Rows(blockRowCount)("GroupValue") = temp
                    Return True
                End If
            Next

            dt = Nothing

            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' These properties hand out the instance's own lists and arrays, so a caller that changes them
    ''' changes the templates for every later use on this drawing.
    ''' </summary>
    Public ReadOnly Property pr_equipmentBlockPrefix() As ArrayList
        Get
            Return equipmentBlockPrefix
        End Get
    End Property

    Public ReadOnly Property pr_cableBlockPrefix() As ArrayList
        Get
            Return cableBlockPrefix
        End Get
    End Property

    Public ReadOnly Property pr_blockSuffix() As ArrayList
        Get
            Return blockSuffix
        End Get
    End Property

    ''' <summary>
    ''' Returned as Array, this is a 2x2 grid indexed by (row, column), with the code in column 0
    ''' and the value in column 1.
    ''' </summary>
    Public ReadOnly Property pr_blockBoundary() As Array
        Get
            Return blockBoundary
        End Get
    End Property

    Public ReadOnly Property pr_endTable() As Array
        Get
            Return endTable
        End Get
    End Property
    Public ReadOnly Property pr_endSection() As Array
        Get
            Return endSection
        End Get
    End Property


End Class
