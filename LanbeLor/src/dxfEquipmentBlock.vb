''' <summary>
''' Lays out one block. An equipment block is sized and its connectors are placed down its left and
''' right edges. A cable block takes its plug points and midpoint from its two connectors.
''' </summary>
Public Class dxfEquipmentBlock
    Private Name As String
    Private Label As String
    Private BlockType As String
    Private ConnectorsList As dxfConnectorsCollection

    Private InsertionPoint As CartesianPoint
    Private LabelPoint As CartesianPoint
    Private RightJack As CartesianPoint
    Private LeftJack As CartesianPoint
    Private RightPlug As CartesianPoint
    Private LeftPlug As CartesianPoint
    Private CableMidPoint As CartesianPoint
    'each block inherits from equipment the height only. Width default is 4 and if there is a diameter do not
    'calculate otherwise the blocks will not line up
    Private Width As Double = 4
    Private Height As Double
    Private ConnectorsVerticalSpacing As Double = -0.5
    Private LeftConnectorsCount As Integer
    Private RightConnectorsCount As Integer
    Private MaxSideCount As Integer


    Const LabelXoffset As Double = 1
    Const LabelYoffset As Double = -0.2
    Const CableLabelXoffset As Double = 0.5
    Const CableLabelYoffset As Double = 0.5
    Const rightConnectorXoffset As Double = -0.6
    Const rightConnectorYoffset As Double = -0.6
    Const leftConnectorXoffset As Double = 0.15
    Const leftConnectorYoffset As Double = -0.6
    'The bottom of the block is always X lower than the insert point and X higher than the lowest connectors
    'so we calculate and add and we always draw the block above the horizontal line of its insert point
    Const BlockBottomMargin As Double = 0.2

    ''' <summary>
    ''' blkType must not be Nothing and is compared case-insensitively; any other type leaves height
    ''' and points unset. The insert point is copied, so later changes to it do not move this block,
    ''' and without one the block sits at the origin.
    ''' </summary>
    Public Sub New(ByVal blockName As String, ByVal blockLabel As String, ByVal Connectors As dxfConnectorsCollection, ByVal insertPoint As CartesianPoint, ByVal blkType As String)
        Name = blockName
        Label = blockLabel
        BlockType = blkType
        'Selected cableends already have insert points given from AutoCAD.
        If insertPoint Is Nothing = False Then
            'equipmentBlockRefs have to be given invented insert points similar to all other new blocks.
            InsertionPoint = New CartesianPoint(insertPoint.pr_x, insertPoint.pr_y)
        Else
            InsertionPoint = New CartesianPoint(0, 0)
        End If
        ' An empty collection is not kept, so ConnectorsList stays Nothing.
        If Connectors Is Nothing = False AndAlso Connectors.Count <> 0 Then
            ConnectorsList = Connectors
        End If

        ' calculateBlockHeight also sets MaxSideCount, which setBlockDimensions needs, so it must
        ' run first.
        If blkType.ToUpper = "EQUIPMENT" Then
            'The height has to be calculated after the equipment and the firstrow labels of its blocks have been added to the
            'dxf file.
            Height = Me.calculateBlockHeight
            Width = 4
            Me.calcInsertionPoints()
        ElseIf blkType.ToUpper = "CABLE" Then
            Me.calcCablePoints()
        End If
    End Sub

    ''' <summary>
    ''' Height only grows, and a larger one spreads the busiest side over it. For example, height 3
    ''' with at most 2 connectors per side gives spacing -3 / 2.5 = -1.2. Width is always replaced
    ''' and all points are recomputed.
    ''' </summary>
    Public Sub setBlockDimensions(ByVal inHeight As Double, ByVal inWidth As Double)
        If inHeight > Height Then
            Height = inHeight
            ConnectorsVerticalSpacing = -inHeight / (MaxSideCount + 0.5)
        End If
        Width = inWidth
        Me.calcInsertionPoints()
    End Sub

    'Brings together the end point of each line that carries a label and adds the label at that point
    Private Function calcInsertionPoints() As Boolean
        ' With insertion (0, 0) and width 4, the first right connector is inserted at (3.4, -0.6)
        ' and connects at (4, -0.525). The first left connector is inserted at (0.15, -0.6) and
        ' connects at (0, -0.525). Each further connector on a side moves down by
        ' ConnectorsVerticalSpacing.
        Dim temConnectorPoint, temInsertionPoint As CartesianPoint
        Dim tempConnector As dxfConnector
        Dim tempX, tempY As Double

        Try
            'The label for non cable blocks is always the same based on the insert point
            LabelPoint = New CartesianPoint(InsertionPoint.pr_x + LabelXoffset, InsertionPoint.pr_y + LabelYoffset)

            Dim rightPoint As New CartesianPoint(InsertionPoint.pr_x + Width + rightConnectorXoffset, InsertionPoint.pr_y + rightConnectorYoffset)
            Dim leftPoint As New CartesianPoint(InsertionPoint.pr_x + leftConnectorXoffset, InsertionPoint.pr_y + leftConnectorYoffset)


            'Identify which of the points belong to each connector
            For Each tempConnector In ConnectorsList
                Select Case tempConnector.pr_RelativePlacement.ToUpper
                    Case "RIGHT"
                        'Right blocks points
                        tempX = rightPoint.pr_x
                        tempY = rightPoint.pr_y
                        ' Adding 0.6 cancels rightConnectorXoffset, so the connection point lies
                        ' on the right edge.
                        temConnectorPoint = New CartesianPoint(tempX - rightConnectorXoffset, tempY + 0.075)
                        tempConnector.pr_ConnectionPoint = temConnectorPoint
                        'increase the rightPoint y by the ConnectorsVerticalSpacing which is determined after the number of connectors on each side
                        rightPoint.pr_y = rightPoint.pr_y + ConnectorsVerticalSpacing
                    Case "LEFT"
                        'Left block points
                        'calculate insertion
                        tempX = leftPoint.pr_x
                        tempY = leftPoint.pr_y
                        'calculate connection point
                        temConnectorPoint = New CartesianPoint(tempX - leftConnectorXoffset, tempY + 0.075)
                        tempConnector.pr_ConnectionPoint = temConnectorPoint
                        'increase the leftPoint y by the ConnectorsVerticalSpacing which is determined after the number of connectors on each side
                        leftPoint.pr_y = leftPoint.pr_y + ConnectorsVerticalSpacing
                    Case Else
                        Continue For
                End Select
                temInsertionPoint = New CartesianPoint(tempX, tempY)
                tempConnector.pr_InsertionPoint = temInsertionPoint
            Next

        Catch ex As Exception
            Return False
        End Try
    End Function

    'Add the equipment and cable block heights to calculate the height of equipment block that contains them, 
    'Then the cable block takes the insertPoint of the equipment; changes it and cables it back to what it was  
    Private Function calculateBlockHeight() As Double

        ' Height is the larger estimate plus the 0.2 margin. A 16-character label gives 16 / 8 *
        ' 0.7 + 0.2 = 1.6. Three connectors on one side give 3 * 0.48 + 0.6 = 2.04, so the height
        ' is 2.24. Returns -1 when Label is Nothing.
        Try

            'assume approximate 0.7 character width for 12 points text 
            Dim labelHeight As Double = Me.Label.Length / 8 * 0.7 + Math.Abs(LabelYoffset) '=12-8=4 cc=width,  cc/4=x    ====>x=cc*0.7/4 + label cell margins  
            Dim connectorsHeight As Double

            connectorsHeight = Me.getConnectorsHeight + Math.Abs(rightConnectorYoffset)

            'the block height should not be less than the equipBlock height nor less than the cable block height nor less than the label's one

            If labelHeight >= connectorsHeight Then
                Return labelHeight + BlockBottomMargin
            End If

            'right connectors plus the offset
            If connectorsHeight > labelHeight Then
                Return connectorsHeight + BlockBottomMargin
            End If
        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Placements other than RIGHT or LEFT are not counted. The result is 0 when neither side has
    ''' connectors.
    ''' </summary>
    Private Function getConnectorsHeight() As Double
        Dim tempConnector As dxfConnector
        Dim rightCount As Short = 0
        Dim leftCount As Short = 0

        Try
            'loop and calculate each side times 0.48 as spacing
            'The height of the block is calculated from the side that has the most connectors
            For Each tempConnector In ConnectorsList
                Select Case tempConnector.pr_RelativePlacement.ToUpper
                    Case "RIGHT"
                        rightCount += 1
                    Case "LEFT"
                        leftCount += 1
                End Select
            Next
            Me.LeftConnectorsCount = leftCount
            Me.RightConnectorsCount = rightCount
            Me.MaxSideCount = Math.Max(LeftConnectorsCount, RightConnectorsCount)
            If rightCount >= leftCount Then
                Return rightCount * 0.48
            ElseIf leftCount > rightCount Then
                Return leftCount * 0.48
            End If
            Return 0
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Needs exactly two connectors with connection points already set; otherwise the plugs and
    ''' midpoint stay Nothing. The smaller x becomes the left plug, and on equal x the first
    ''' connector is the right plug. For example, (2, 1) and (6, 3) give midpoint (4, 2) and label
    ''' point (3.75, 2.25).
    ''' </summary>
    Private Function calcCablePoints()
        'Calculate the points of a cable block
        Dim X, Y As Double

        'Find the coldend connector (always left) and set left jack points
        'Find the hotend connector (always right) and set right jack points
        'check if there are more or less than 2 connectors

        'For Now do not deal with more than 2
        If ConnectorsList Is Nothing = False AndAlso ConnectorsList.Count = 2 Then
            'If the first connection x is less than the second one, then assign the left plug 
            'to the first connector, otherwise assign the right plug to the first connector
            If ConnectorsList(0).pr_ConnectionPoint.pr_x < ConnectorsList(1).pr_ConnectionPoint.pr_x Then
                LeftPlug = New CartesianPoint(ConnectorsList(0).pr_ConnectionPoint.pr_x, ConnectorsList(0).pr_ConnectionPoint.pr_y)
                RightPlug = New CartesianPoint(ConnectorsList(1).pr_ConnectionPoint.pr_x, ConnectorsList(1).pr_ConnectionPoint.pr_y)
                'Points to be used for cable label and blockRefs
                X = (LeftPlug.pr_x + RightPlug.pr_x) / 2
                Y = (LeftPlug.pr_y + RightPlug.pr_y) / 2
                CableMidPoint = New CartesianPoint(X, Y)
                LabelPoint = New CartesianPoint(X - 0.25, Y + 0.25)
            Else
                LeftPlug = New CartesianPoint(ConnectorsList(1).pr_ConnectionPoint.pr_x, ConnectorsList(1).pr_ConnectionPoint.pr_y)
                RightPlug = New CartesianPoint(ConnectorsList(0).pr_ConnectionPoint.pr_x, ConnectorsList(0).pr_ConnectionPoint.pr_y)
                'Points to be used for cable label and blockRefs
                X = (LeftPlug.pr_x + RightPlug.pr_x) / 2
                Y = (LeftPlug.pr_y + RightPlug.pr_y) / 2
                CableMidPoint = New CartesianPoint(X, Y)
                LabelPoint = New CartesianPoint(X - 0.25, Y + 0.25)
            End If
        End If
    End Function


    Public Property pr_Name() As String
        Get
            Return Name
        End Get
        Set(ByVal value As String)
            Name = value
        End Set
    End Property
    Public Property pr_BlockType() As String
        Get
            Return BlockType
        End Get
        Set(ByVal value As String)
            BlockType = value
        End Set
    End Property

    Public Property pr_Label() As String
        Get
            Return Label
        End Get
        Set(ByVal value As String)
            Label = value
        End Set
    End Property

    Public ReadOnly Property pr_InsertionPoint() As CartesianPoint
        Get
            Return InsertionPoint
        End Get
    End Property

    Public ReadOnly Property pr_LabelPoint() As CartesianPoint
        Get
            Return LabelPoint
        End Get
    End Property


    Public ReadOnly Property pr_height() As Double
        Get
            Return Height
        End Get
    End Property
    Public ReadOnly Property pr_width() As Double
        Get
            Return Width
        End Get
    End Property

    Public ReadOnly Property pr_connectorsList() As dxfConnectorsCollection
        Get
            Return ConnectorsList
        End Get
    End Property

    Public ReadOnly Property pr_RightPlugPoint() As CartesianPoint
        Get
            Return RightPlug
        End Get
    End Property

    Public ReadOnly Property pr_LeftPlugPoint() As CartesianPoint
        Get
            Return LeftPlug
        End Get
    End Property
    Public ReadOnly Property pr_CableMidPoint() As CartesianPoint
        Get
            Return CableMidPoint
        End Get
    End Property

End Class
