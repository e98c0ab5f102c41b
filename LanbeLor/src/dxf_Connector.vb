''' <summary>
''' Builds the DXF text rows for one block definition, plus the circle entity and connector data the
''' block drawing uses. The dxfBlockDefinition constructor fills a flat list of alternating group
''' codes and values: a BLOCK header, then the equipment or cable geometry chosen by block type,
''' then an ENDBLK record. Each entity takes a fresh handle from the shared dxfDrawing by reading
''' getNextHandle and then calling incrementNextHandle, so these two calls must stay paired to keep
''' handles distinct. Rows produced by dxfLine, dxfMText, dxfText and dxfCircle are copied into the
''' block's list in drawing order. dxfConnector carries the label and points of each jack, and
''' dxfConnectorsCollection stores them with lookup by label.
''' </summary>
Public Class dxfBlockDefinition
    ''' <summary>
    ''' Flat list in which each group code entry is followed by its value entry; every entity of the
    ''' block is appended here in the order it is drawn, and callers read it through pr_rowValues.
    ''' </summary>
    Private rowValues As ArrayList

#Region " Constructor "
    ''' <summary>
    ''' The whole block is built during construction, so the object is complete when New returns;
    ''' the drawing's handle counter advances once for each entity written, including ENDBLK.
    ''' </summary>
    Public Sub New(ByVal handle As String, ByVal ownerHandle As String, _
                ByVal BlockName As String, ByVal dxfBlock As dxfEquipmentBlock, _
                ByRef dxfDrawingDataset As dxfDrawing)
        rowValues = New ArrayList
        writeBlockDefinitionToArraylist(handle, ownerHandle, BlockName, dxfBlock, dxfDrawingDataset)
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' The order is fixed: header, then body, then end record. ENDBLK must come last so that every
    ''' entity row sits between BLOCK and ENDBLK.
    ''' </summary>
    Private Sub writeBlockDefinitionToArraylist(ByVal handle As String, ByVal ownerHandle As String, _
            ByVal BlockName As String, ByVal dxfBlock As dxfEquipmentBlock, ByRef dxfDrawingDataset As dxfDrawing)

        Try
            ' A Nothing insertion point or block type throws here before any row is written; the
            ' Catch below then leaves the list empty.
            buildBlockHeaderData(handle, ownerHandle, BlockName, _
                        dxfBlock.pr_InsertionPoint.pr_x, dxfBlock.pr_InsertionPoint.pr_y)
            ' The type is compared in upper case, so "cable" and "Cable" both match. Any other
            ' type, or an empty one, gets only the header and end record, which gives a block with
            ' no entities.
            Select Case dxfBlock.pr_BlockType.ToUpper
                Case "EQUIPMENT"
                    'write equipment definition
                    buildEquipmentBlock(dxfBlock, ownerHandle, dxfDrawingDataset)

                Case "CABLE"
                    buildCableBlock(dxfBlock, ownerHandle, dxfDrawingDataset)

            End Select
            ' The end record reuses the block's owner handle but draws a new handle of its own.
            buildBlockEndData(ownerHandle, dxfDrawingDataset)
        Catch ex As Exception
            MsgBox("Error in writeBlockDefinitionToArraylist()" & vbCrLf & ex.Message, , "Error")
        End Try

    End Sub
    ''' <summary>
    ''' Writes the BLOCK record: 0 entity type, 5 handle, 330 owner, 100 subclass markers, 8 layer
    ''' "0", 2 and 3 block name, 70 flags of zero, 10/20/30 base point and 1 an empty path.
    ''' </summary>
    Private Sub buildBlockHeaderData(ByVal handle As String, ByVal ownerHandle As String, _
                ByVal blockName As String, ByVal basePointX As Double, ByVal basePointY As Double)

        Try
            rowValues.Add("0")
            rowValues.Add("BLOCK")
            rowValues.Add("5")
            rowValues.Add(handle)
            rowValues.Add("330")
            rowValues.Add(ownerHandle)
            rowValues.Add("100")
            rowValues.Add("AcDbEntity")
            rowValues.Add("8")
            rowValues.Add("0")
            rowValues.Add("100")
            rowValues.Add("AcDbBlockBegin")
            rowValues.Add("2")
            rowValues.Add(blockName)
            rowValues.Add("70")
            rowValues.Add("0")
            rowValues.Add("10")
            ' The coordinates are added as Double values and not as strings, so the list holds
            ' both types and whatever writes it out must convert each entry.
            rowValues.Add(basePointX)
            rowValues.Add("20")
            rowValues.Add(basePointY)
            rowValues.Add("30")
            rowValues.Add("0.0")
            rowValues.Add("3")
            rowValues.Add(blockName)
            rowValues.Add("1")
            rowValues.Add("")
        Catch ex As Exception
            MsgBox("Error in buildBlockHeaderData()" & vbCrLf & ex.Message, , "Error")
        End Try

    End Sub
    Private Sub buildBlockEndData(ByVal ownerHandle As String, ByRef dxfDrawingDataset As dxfDrawing)
        Dim handle As String

        ' The handle is taken outside the Try, so a failure here goes to the caller's Catch and
        ' not to the message below.
        handle = dxfDrawingDataset.getNextHandle
        dxfDrawingDataset.incrementNextHandle()
        Try
            rowValues.Add("0")
            rowValues.Add("ENDBLK")
            rowValues.Add("5")
            rowValues.Add(handle)
            rowValues.Add("330")
            rowValues.Add(ownerHandle)
            rowValues.Add("100")
            rowValues.Add("AcDbEntity")
            rowValues.Add("8")
            rowValues.Add("0")
            rowValues.Add("100")
            rowValues.Add("AcDbBlockEnd")
        Catch ex As Exception
            MsgBox("Error in buildBlockEndData()" & vbCrLf & ex.Message, , "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Draws the equipment outline as a rectangle hanging down and to the right of the insertion
    ''' point, then the main label, then three entities for each connector. Example: insertion
    ''' (1,5), width 2, height 1 gives corners (1,5), (3,5), (3,4), (1,4), visited clockwise.
    ''' </summary>
    Private Sub buildEquipmentBlock(ByVal dxfBlock As dxfEquipmentBlock, ByVal ownerHandle As String, _
                ByRef dxfDrawingDataset As dxfDrawing)
        Const MTEXT_HT As Double = 0.2
        Const CONNECTOR_LABEL_HT As Double = 0.12
        Const NUM_CORNER_POINTS As Short = 4
        Dim cornerPoint(NUM_CORNER_POINTS - 1) As CartesianPoint
        Dim element(NUM_CORNER_POINTS - 1) As ArrayList
        Dim rowEntry As String
        Dim mTextRows As ArrayList
        Dim lineRows As ArrayList
        Dim circleRows As ArrayList
        Dim textRows As ArrayList
        Dim cornerIndex As Short
        Dim connectorPoint As CartesianPoint
        Dim connectorHandle As String
        Dim circleConnector As dxfConnector
        Dim cp1, cp2 As CartesianPoint

        Try
            'write outline of block begin with label point at upper left
            cornerPoint(0) = dxfBlock.pr_InsertionPoint
            Trace.WriteLine("cp0:" & cornerPoint(0).pr_x & "," & cornerPoint(0).pr_y)
            cornerPoint(1) = New CartesianPoint(cornerPoint(0).pr_x + dxfBlock.pr_width, _
                                    cornerPoint(0).pr_y)
            cornerPoint(2) = New CartesianPoint(cornerPoint(1).pr_x, _
                                    cornerPoint(1).pr_y - dxfBlock.pr_height)
            cornerPoint(3) = New CartesianPoint(cornerPoint(0).pr_x, _
                                    cornerPoint(0).pr_y - dxfBlock.pr_height)
            'write outline of block and label
            For cornerIndex = 0 To NUM_CORNER_POINTS - 1
                'write the lines for each of the four sides of the block
                connectorHandle = dxfDrawingDataset.getNextHandle()
                dxfDrawingDataset.incrementNextHandle()
                ' The last side joins corner 3 back to corner 0, which closes the rectangle with
                ' four separate LINE entities and four handles.
                If cornerIndex = (NUM_CORNER_POINTS - 1) Then
                    element(cornerIndex) = New dxfLine(connectorHandle, ownerHandle, _
                                            cornerPoint(cornerIndex), cornerPoint(0)).pr_rowValues
                Else
                    element(cornerIndex) = New dxfLine(connectorHandle, ownerHandle, _
                                            cornerPoint(cornerIndex), cornerPoint(cornerIndex + 1)).pr_rowValues
                End If
                For Each rowEntry In element(cornerIndex)
                    rowValues.Add(rowEntry)
                Next
            Next

            'write Label
            connectorHandle = dxfDrawingDataset.getNextHandle
            dxfDrawingDataset.incrementNextHandle()
            ' The main label is MTEXT of height 0.2 at the block's own label point and does not
            ' depend on the rectangle.
            mTextRows = New dxfMText(connectorHandle, ownerHandle, dxfBlock.pr_LabelPoint, _
                        dxfBlock.pr_Label, MTEXT_HT).pr_rowValues

            For Each rowEntry In mTextRows
                rowValues.Add(rowEntry)
            Next

            ' A block without a connector list gets only its outline and label. Each connector
            ' uses three handles: text, circle, then line.
            If Not (dxfBlock.pr_connectorsList Is Nothing) Then
                For Each circleConnector In dxfBlock.pr_connectorsList
                    'write label for connector
                    connectorHandle = dxfDrawingDataset.getNextHandle()
                    dxfDrawingDataset.incrementNextHandle()
                    ' The connector text sits 0.15 above the connector's InsertionPoint, while the
                    ' circle and bar further down use its ConnectionPoint, so both points must be
                    ' set.
                    connectorPoint = New CartesianPoint(circleConnector.pr_InsertionPoint.pr_x, _
                                            circleConnector.pr_InsertionPoint.pr_y + 0.15)
                    textRows = New dxfText(connectorHandle, ownerHandle, _
                            connectorPoint, circleConnector.pr_Label, CONNECTOR_LABEL_HT).pr_rowValues
                    For Each rowEntry In textRows
                        rowValues.Add(rowEntry)
                    Next

                    'write circle for connector point
                    connectorHandle = dxfDrawingDataset.getNextHandle()
                    dxfDrawingDataset.incrementNextHandle()
                    ' dxfCircle always writes a radius of 0.0775, so the circle's diameter equals
                    ' the bar drawn next.
                    circleRows = New dxfCircle(connectorHandle, ownerHandle, _
                                    circleConnector.pr_ConnectionPoint).pr_rowValues

                    For Each rowEntry In circleRows
                        rowValues.Add(rowEntry)
                    Next

                    'write line on connector insertion side
                    connectorHandle = dxfDrawingDataset.getNextHandle
                    dxfDrawingDataset.incrementNextHandle()
                    ' The bar spans one radius either side of the circle centre, so it runs
                    ' horizontally through the circle. Example: connection point (4, 4.5) gives a
                    ' line from (3.9225, 4.5) to (4.0775, 4.5).
                    cp1 = New CartesianPoint(circleConnector.pr_ConnectionPoint.pr_x - 0.0775, _
                                            circleConnector.pr_ConnectionPoint.pr_y)
                    cp2 = New CartesianPoint(circleConnector.pr_ConnectionPoint.pr_x + 0.0775, _
                                            circleConnector.pr_ConnectionPoint.pr_y)
                    lineRows = New dxfLine(connectorHandle, ownerHandle, _
                            cp1, cp2).pr_rowValues
                    For Each rowEntry In lineRows
                        rowValues.Add(rowEntry)
                    Next
                Next
            End If
        Catch ex As Exception
            MsgBox("Error in  buildEquipmentBlock()" & vbCrLf & ex.Message, , "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Draws a cable as a path between its left and right plug points, an open rectangle at each
    ''' plug, a main label and a label for each end. Connector labels here use MTEXT of height 0.12,
    ''' where equipment uses TEXT.
    ''' </summary>
    Private Sub buildCableBlock(ByVal dxfBlock As dxfEquipmentBlock, ByVal ownerHandle As String, _
            ByRef dxfDrawingDataset As dxfDrawing)
        Const MTEXT_HT As Double = 0.2
        Const CONNECTOR_LABEL_HT As Double = 0.12
        Const RECT_HALFWIDTH As Double = 0.0775
        Const RECT_HALFHEIGHT As Double = 0.03875
        Const NUM_CORNER_RECT As Short = 4
        Dim connectorPoint(2) As CartesianPoint
        Dim cornerPoint(NUM_CORNER_RECT - 1) As CartesianPoint
        Dim element(NUM_CORNER_RECT - 1) As ArrayList
        Dim cornerIndex As Short
        Dim rowEntry As String
        Dim connectorHandle As String
        Dim mTextRows As ArrayList
        Dim connectorLeftTextRows As ArrayList
        Dim connectorRightTextRows As ArrayList

        Try
            'write outline of block
            If Math.Abs(dxfBlock.pr_LeftPlugPoint.pr_y - dxfBlock.pr_RightPlugPoint.pr_y) > 0.01 Then
                '3 line sections for cable
                cornerPoint(0) = dxfBlock.pr_LeftPlugPoint
                Trace.WriteLine("cp0:" & cornerPoint(0).pr_x & "," & cornerPoint(0).pr_y)
                cornerPoint(1) = New CartesianPoint(dxfBlock.pr_CableMidPoint.pr_x, _
                                        cornerPoint(0).pr_y)
                cornerPoint(2) = New CartesianPoint(cornerPoint(1).pr_x, _
                                        dxfBlock.pr_RightPlugPoint.pr_y)
                cornerPoint(3) = dxfBlock.pr_RightPlugPoint

                For cornerIndex = 0 To 2
                    connectorHandle = dxfDrawingDataset.getNextHandle()
                    dxfDrawingDataset.incrementNextHandle()
                    element(cornerIndex) = New dxfLine(connectorHandle, ownerHandle, _
                                            cornerPoint(cornerIndex), cornerPoint(cornerIndex + 1)).pr_rowValues
                    For Each rowEntry In element(cornerIndex)
                        rowValues.Add(rowEntry)
                    Next
                Next
            Else
                'single line for cable
                cornerPoint(0) = dxfBlock.pr_LeftPlugPoint
                Trace.WriteLine("cp0:" & cornerPoint(0).pr_x & "," & cornerPoint(0).pr_y)
                cornerPoint(1) = dxfBlock.pr_RightPlugPoint
                connectorHandle = dxfDrawingDataset.getNextHandle()
                dxfDrawingDataset.incrementNextHandle()
                cornerIndex = 0
                element(cornerIndex) = New dxfLine(connectorHandle, ownerHandle, _
                                        cornerPoint(cornerIndex), cornerPoint(cornerIndex + 1)).pr_rowValues
                For Each rowEntry In element(cornerIndex)
                    rowValues.Add(rowEntry)
                Next
            End If


            'build left plug rectangle
            cornerPoint(0) = _
                New CartesianPoint(dxfBlock.pr_LeftPlugPoint.pr_x + RECT_HALFWIDTH, _
                    dxfBlock.pr_LeftPlugPoint.pr_y + RECT_HALFHEIGHT)
            ' The left plug rectangle runs from 0.0775 to 0.2325 to the right of the plug point
            ' and 0.03875 above and below it. Example: plug (0,1) gives (0.0775,1.03875),
            ' (0.2325,1.03875), (0.2325,0.96125), (0.0775,0.96125).
            cornerPoint(1) = _
                New CartesianPoint(dxfBlock.pr_LeftPlugPoint.pr_x + 3 * RECT_HALFWIDTH, _
                    dxfBlock.pr_LeftPlugPoint.pr_y + RECT_HALFHEIGHT)
            cornerPoint(2) = _
                New CartesianPoint(dxfBlock.pr_LeftPlugPoint.pr_x + 3 * RECT_HALFWIDTH, _
                    dxfBlock.pr_LeftPlugPoint.pr_y - RECT_HALFHEIGHT)
            cornerPoint(3) = _
                New CartesianPoint(dxfBlock.pr_LeftPlugPoint.pr_x + RECT_HALFWIDTH, _
                    dxfBlock.pr_LeftPlugPoint.pr_y - RECT_HALFHEIGHT)
            ' Only three sides are drawn: top, far end and bottom. The side nearest the plug
            ' point, from corner 3 back to corner 0, is left open.
            For cornerIndex = 0 To 2
                connectorHandle = dxfDrawingDataset.getNextHandle()
                dxfDrawingDataset.incrementNextHandle()
                element(cornerIndex) = New dxfLine(connectorHandle, ownerHandle, _
                                        cornerPoint(cornerIndex), cornerPoint(cornerIndex + 1)).pr_rowValues
                For Each rowEntry In element(cornerIndex)
                    rowValues.Add(rowEntry)
                Next
            Next

            'build right plug rectangle
            cornerPoint(0) = _
                New CartesianPoint(dxfBlock.pr_RightPlugPoint.pr_x - RECT_HALFWIDTH, _
                    dxfBlock.pr_RightPlugPoint.pr_y + RECT_HALFHEIGHT)
            ' This mirrors the left plug toward negative x, so the rectangle extends 0.0775 to
            ' 0.2325 left of the right plug point and is again open on the side facing the plug.
            cornerPoint(1) = _
                New CartesianPoint(dxfBlock.pr_RightPlugPoint.pr_x - 3 * RECT_HALFWIDTH, _
                    dxfBlock.pr_RightPlugPoint.pr_y + RECT_HALFHEIGHT)
            cornerPoint(2) = _
                New CartesianPoint(dxfBlock.pr_RightPlugPoint.pr_x - 3 * RECT_HALFWIDTH, _
                    dxfBlock.pr_RightPlugPoint.pr_y - RECT_HALFHEIGHT)
            cornerPoint(3) = _
                New CartesianPoint(dxfBlock.pr_RightPlugPoint.pr_x - RECT_HALFWIDTH, _
                    dxfBlock.pr_RightPlugPoint.pr_y - RECT_HALFHEIGHT)
            For cornerIndex = 0 To 2
                connectorHandle = dxfDrawingDataset.getNextHandle()
                dxfDrawingDataset.incrementNextHandle()
                element(cornerIndex) = New dxfLine(connectorHandle, ownerHandle, _
                                        cornerPoint(cornerIndex), cornerPoint(cornerIndex + 1)).pr_rowValues
                For Each rowEntry In element(cornerIndex)
                    rowValues.Add(rowEntry)
                Next
            Next

            'write main label
            connectorHandle = dxfDrawingDataset.getNextHandle
            dxfDrawingDataset.incrementNextHandle()
            mTextRows = New dxfMText(connectorHandle, ownerHandle, _
                            dxfBlock.pr_LabelPoint, _
                            dxfBlock.pr_Label, MTEXT_HT).pr_rowValues

            For Each rowEntry In mTextRows
                rowValues.Add(rowEntry)
            Next

            'write left connector Label (no column connector data just write one label 
            connectorHandle = dxfDrawingDataset.getNextHandle()
            dxfDrawingDataset.incrementNextHandle()
            ' The left label sits 0.3 right of and 0.1 below the left plug and takes its text from
            ' the first connector in the list.
            connectorPoint(0) = New CartesianPoint(dxfBlock.pr_LeftPlugPoint.pr_x + 0.3, _
                            dxfBlock.pr_LeftPlugPoint.pr_y - 0.1)
            ' This needs a connector list with at least two entries. If there are fewer, Item
            ' throws after the handle has already been consumed, and the Catch leaves the rows
            ' written so far in place.
            connectorLeftTextRows = New dxfMText(connectorHandle, ownerHandle, _
                connectorPoint(0), dxfBlock.pr_connectorsList.Item(0).pr_Label, _
                        CONNECTOR_LABEL_HT).pr_rowValues

            For Each rowEntry In connectorLeftTextRows
                rowValues.Add(rowEntry)
            Next

            'write right connector label
            connectorHandle = dxfDrawingDataset.getNextHandle()
            dxfDrawingDataset.incrementNextHandle()
            ' The right label sits 0.4 left of and 0.1 below the right plug and takes its text
            ' from the second connector in the list.
            connectorPoint(1) = New CartesianPoint(dxfBlock.pr_RightPlugPoint.pr_x - 0.4, _
                        dxfBlock.pr_RightPlugPoint.pr_y - 0.1)
            connectorRightTextRows = New dxfMText(connectorHandle, ownerHandle, _
                    connectorPoint(1), dxfBlock.pr_connectorsList.Item(1).pr_Label, _
                    CONNECTOR_LABEL_HT).pr_rowValues

            For Each rowEntry In connectorRightTextRows
                rowValues.Add(rowEntry)
            Next

        Catch ex As Exception
            MsgBox("Error in  buildCableBlock()" & vbCrLf & ex.Message, , "Error")
        End Try

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the live list itself, so any change a caller makes to it changes this block's
    ''' output.
    ''' </summary>
    Public ReadOnly Property pr_rowValues() As ArrayList
        Get
            Return rowValues
        End Get
    End Property
#End Region

End Class


''' <summary>
''' Holds the DXF rows for a single CIRCLE entity at a given centre, built once when the object is
''' created.
''' </summary>
Public Class dxfCircle

#Region " Class Member Variables "
    Private rowValues As ArrayList

    Private handle As String
    Private ownerHandle As String
    Private insertionPoint As CartesianPoint
#End Region

#Region "Constructor "
    ''' <summary>
    ''' The rows are generated here from the constructor arguments, so later changes made through
    ''' pr_handle, pr_ownerHandle or pr_insertionPoint do not change pr_rowValues.
    ''' </summary>
    Public Sub New(ByVal handle As String, ByVal ownerHandle As String, _
            ByVal insert As CartesianPoint)
        rowValues = New ArrayList

        Me.handle = handle
        Me.ownerHandle = ownerHandle
        Me.insertionPoint = insert
        writeCircleDefinitionToArrayList(handle, ownerHandle, _
                            insertionPoint.pr_x, insertionPoint.pr_y)

    End Sub

#End Region

#Region "Methods "
    ''' <summary>
    ''' Writes 0 CIRCLE, 5 handle, 330 owner, 8 layer "0", 10/20 centre with z of 0, and 40 a fixed
    ''' radius that no caller can set.
    ''' </summary>
    Private Function writeCircleDefinitionToArrayList(ByVal handle As String, ByVal ownerHandle As String,
            ByVal x As Double, ByVal y As Double)
        Try
            'build Circle definition
            rowValues.Add("0")
            rowValues.Add("CIRCLE")
            rowValues.Add("5")
            rowValues.Add(handle)
            rowValues.Add("330")
            rowValues.Add(ownerHandle)
            rowValues.Add("100")
            rowValues.Add("AcDbEntity")
            rowValues.Add("8")
            rowValues.Add("0")
            rowValues.Add("100")
            rowValues.Add("AcDbCircle")
            rowValues.Add("10")
            ' The centre values are added as Double, as in the block header, while the z value and
            ' radius are strings.
            rowValues.Add(x)
            rowValues.Add("20")
            rowValues.Add(y)
            rowValues.Add("30")
            rowValues.Add("0")
            rowValues.Add("40")
            rowValues.Add("0.0775")


        Catch ex As Exception
            MsgBox("Error in writeCircleDefinitionToArrayList()" & vbCrLf & ex.Message, , "Error")
        End Try
    End Function


#End Region

#Region "Properies"

    Public Property pr_handle() As String
        Get
            Return handle
        End Get
        Set(ByVal Value As String)
            handle = Value
        End Set
    End Property
    Public Property pr_ownerHandle() As String
        Get
            Return ownerHandle
        End Get
        Set(ByVal Value As String)
            ownerHandle = Value
        End Set
    End Property
    Public Property pr_insertionPoint() As CartesianPoint
        Get
            Return insertionPoint
        End Get
        Set(ByVal Value As CartesianPoint)
            insertionPoint = Value
        End Set
    End Property


    Public ReadOnly Property pr_rowValues() As ArrayList
        Get
            Return rowValues
        End Get
    End Property

#End Region
End Class

''' <summary>
''' Plain data holder for one jack on a block. The drawing code reads its label, its InsertionPoint
''' for text placement and its ConnectionPoint for the circle and bar.
''' </summary>
Public Class dxfConnector
    '*** A connector has been added to the collection and to AutoCAD
    'as a BLOCK
#Region "Member Variables"
    Private UID As String
    Private Name As String
    Private Label As String
    Private InsertionPoint As CartesianPoint
    Private ConnectionPoint As CartesianPoint
    ''' <summary>
    ''' The default placement is "Right", so calcInsertPt offsets to the right unless a caller
    ''' changes this value.
    ''' </summary>
    Private RelativePlacement As String = "Right"
    Private Connected_to As String = ""
    Private Connected_to_Pointer As String = ""

#End Region

#Region "Methods"
    ''' <summary>
    ''' Derives the InsertionPoint by shifting ConnectionPoint 0.7 along x at the same y. Example:
    ''' connection (5,2) gives (5.7,2) for "Right" in any letter case, and (4.3,2) for any other
    ''' value. ConnectionPoint must be set before this call.
    ''' </summary>
    Public Sub calcInsertPt()
        'This sub will calculate the InsertionPoint from the ConnectionPoint based
        'on the Relative Placement of the conectionPoint
        If RelativePlacement.ToUpper = "RIGHT" Then
            InsertionPoint = New CartesianPoint(ConnectionPoint.pr_x + 0.7, _
                        ConnectionPoint.pr_y)
        Else
            InsertionPoint = New CartesianPoint(ConnectionPoint.pr_x - 0.7, _
                        ConnectionPoint.pr_y)
        End If


    End Sub

#End Region

#Region "Properties"
    Property pr_UID() As String
        Get
            Return UID
        End Get
        Set(ByVal Value As String)
            UID = Value
        End Set
    End Property
    Property pr_Name() As String
        Get
            Return Name
        End Get
        Set(ByVal Value As String)
            Name = Value
        End Set
    End Property
    Property pr_Label() As String
        Get
            Return Label
        End Get
        Set(ByVal Value As String)
            Label = Value
        End Set
    End Property
    Property pr_InsertionPoint() As CartesianPoint
        Get
            Return InsertionPoint
        End Get
        Set(ByVal Value As CartesianPoint)
            InsertionPoint = Value
        End Set
    End Property
    Property pr_ConnectionPoint() As CartesianPoint
        Get
            Return ConnectionPoint
        End Get
        Set(ByVal Value As CartesianPoint)
            ConnectionPoint = Value
        End Set
    End Property
    Property pr_RelativePlacement() As String
        Get
            Return RelativePlacement
        End Get
        Set(ByVal Value As String)
            RelativePlacement = Value
        End Set
    End Property
    Property pr_Connected_to() As String
        Get
            Return Connected_to
        End Get
        Set(ByVal Value As String)
            Connected_to = Value
        End Set
    End Property
    Property pr_Connected_to_Pointer() As String
        Get
            Return Connected_to_Pointer
        End Get
        Set(ByVal Value As String)
            Connected_to_Pointer = Value
        End Set
    End Property

#End Region
End Class

''' <summary>
''' Typed wrapper over CollectionBase, so that members read back from it are dxfConnector values.
''' </summary>
Public Class dxfConnectorsCollection
    Inherits CollectionBase

    Public Sub Add(ByVal item As dxfConnector)
        List.Add(item)
    End Sub
    ''' <summary>
    ''' Returns the first connector whose pr_Label equals the name. It matches on the label and not
    ''' on pr_Name, and it returns Nothing when no entry matches or the list is empty.
    ''' </summary>
    Public Function Find(ByVal JackName As String) As dxfConnector
        Dim entry As dxfConnector

        For Each entry In List
            If entry.pr_Label = JackName Then
                Find = entry
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' This is the default property, so collection(0) works as well as Item(0). An index outside
    ''' the list throws from the underlying list.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As dxfConnector
        Get
            Return CType(List(index), dxfConnector)
        End Get
        Set(ByVal Value As dxfConnector)
            List(index) = Value
        End Set
    End Property

End Class
