Option Strict Off
Option Explicit On

Imports System.IO
Imports TXTextControl

Imports ElbeVik
Imports System.Drawing.Printing
Imports RapidSpell
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Windows.Forms

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form


    Private Sub MoveEntityDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMDown.Click, CMDown.Click
        Dim oldParent As TreeNode
        Dim kmr As KMReference


        ' The undo snapshot is taken before anything is moved, so undo brings back the order as it
        ' was before the move.
        saveInUndoStack()
        ' setCurrentItem refreshes CurrentItem, CurrentEntity, CurrentAttribute and
        ' CurrentGridType. All the branches below depend on these values.
        setCurrentItem()

        ' In the data view with no grid active, the move is done on the tree and its model lists.
        ' Otherwise it goes to the main tree or to the active grid.
        If isDataView And CurrentGridType = KMGridType.NoGrid Then
            'Move the global reference/Variable/TreeGLobals item down
            ' In the datView Tree there are four possibilities, Entity, Attribute, local Reference, 
            ' and global Reference (variables)

            'For multiple Selected items, move them all down, TreeViewDataView holds all the
            ' important data.
            Me.inMovingUpDown = True

            If isGlobalsTree Then
                If TreeViewDataViewGlobals Is Nothing Then Me.inMovingUpDown = False : Return
                If TreeViewDataViewGlobals.SelectedNode Is Nothing Then Me.inMovingUpDown = False : Return
                Dim tmrSelectedNode = TreeViewDataViewGlobals.SelectedNode
                If Not tmrSelectedNode.Parent Is Nothing Then
                    oldParent = tmrSelectedNode.Parent
                End If
                ' Every node in this tree is expected to carry an nTag. Nodes without a kmObject
                ' are not moved.
                Dim nTag As nTag = tmrSelectedNode.Tag

                Dim currentObjectType As Type
                If Not nTag.kmObject Is Nothing Then
                    currentObjectType = nTag.kmObject.GetType

                    ' Only KMReference is moved in the globals tree. Any other object type falls
                    ' through with no change.
                    Select Case currentObjectType.Name
                        Case "KMReference"
                            '** move a globalkmReference object down, the reference to
                            ' the kmVariable/Entity = item, the treeGlobals root = list
                            kmr = CType(nTag.kmObject, KMReference)
                            ' pr_SourceNode.NextSibling being Nothing means the reference is
                            ' already last, so the move is refused with a beep.
                            If kmr.pr_SourceNode.NextSibling Is Nothing Then
                                Beep()
                                Me.inMovingUpDown = False
                                Return
                            Else
                                '****** Post process treeviewdataview and framedata ************
                                ' move down

                                Dim atCount As Integer = 0
                                Dim hasEntered As Boolean = False
                                Dim kmrItem, kmrUp As KMReference
                                Dim foundit As Boolean = False
                                If TreeViewDataViewGlobals.isRangeSelected Then
                                    '** Get the number of nodes between the endpoints (part of selection)

                                    For Each kmrItem In CurrentPKM.GlobalReferenceList
                                        ' Worked example for this count: with the list A,B,C,D,E
                                        ' and the range B..D, the loop counts B, C and D (atCount
                                        ' = 3), picks E as kmrUp and leaves. The low end is tested
                                        ' before counting and the high end only after it, so both
                                        ' ends are counted and the item after the range is not.
                                        If kmrItem.UID = TreeViewDataViewGlobals.lowRangeNode.Tag.kmObject.uid Then
                                            hasEntered = True
                                        End If
                                        If foundit Then
                                            kmrUp = kmrItem
                                            GoTo getOnOutOfIt
                                        End If
                                        If hasEntered Then
                                            atCount += 1
                                        End If
                                        If kmrItem.UID = TreeViewDataViewGlobals.highRangeNode.Tag.kmObject.uid Then
                                            foundit = True
                                        End If

                                    Next
getOnOutOfIt:
                                    ' atCount stays 0 when the loop leaves without reaching the
                                    ' low end of the range. Nothing is moved in that case.
                                    If atCount = 0 Then     '--- 0 is the default STart value in the frmFormating Form, the entity may be
                                        Beep()
                                        Me.inMovingUpDown = False
                                        '--- already at the end of the list done this way so no misses.
                                        Return
                                    End If

                                    ' kmrUp is Nothing when the high end of the range is the last
                                    ' item in the list. There is nothing below the range to move
                                    ' it past.
                                    If Not kmrUp Is Nothing Then
                                        'kmrUp.Move up the number of items in the selection
                                        'before the start of the selection, essentially this moves
                                        ' this item to be above these items, but because the range
                                        ' is there, the highlighting doesn't change but the pkm
                                        ' will have moved all the items    
                                        kmrUp.MoveUp(atCount)
                                    Else
                                        Beep()
                                        Me.inMovingUpDown = False
                                        Return
                                    End If

                                    '** Record the bottom node of a selection
                                    Dim theHighRangeTreeNode As TreeNode = TreeViewDataViewGlobals.highRangeNode.NextNode
                                    '** remove the node above it (it's parent is __TreeGlobals Node)
                                    oldParent.Nodes.Remove(theHighRangeTreeNode)
                                    '** get the index of the up node
                                    Dim upNodeIndex = TreeViewDataViewGlobals.lowRangeNode.Index
                                    '** add the dyunamic node below the Not
                                    oldParent.Nodes.Insert(upNodeIndex, theHighRangeTreeNode)


                                    ' DisplayValues is called after the tree has been reordered,
                                    ' so it shows the new order.
                                    DisplayValues()


                                    ''' '' '' ''The only thing you've changed is the order list, which 
                                    ''' '' '' ''matters in the global Reference lists of Variables 
                                    ''' '' '' ''Entities.... reorder them


                                    ' get the new low level of the range (new UP Node)
                                    kmr = CType(TreeViewDataViewGlobals.lowRangeNode.Tag.kmObject, KMReference)
                                    ' FindVariableNode returns its result through CurrentNode
                                    ' rather than as a return value. CurrentNode must be read
                                    ' right after the call.
                                    TreeViewDataViewGlobals.FindVariableNode(TreeViewDataViewGlobals.Nodes(0), kmr)
                                    TreeViewDataViewGlobals.lowRangeNode = TreeViewDataViewGlobals.CurrentNode

                                    ' get the new highlevel of the range (new DOwn Node)
                                    kmr = CType(TreeViewDataViewGlobals.highRangeNode.Tag.kmObject, KMReference)
                                    TreeViewDataViewGlobals.FindVariableNode(TreeViewDataViewGlobals.Nodes(0), kmr)
                                    TreeViewDataViewGlobals.highRangeNode = TreeViewDataViewGlobals.CurrentNode


                                    ' rehilight the range
                                    TreeViewDataViewGlobals.highlightRange()

                                Else    '--- not rangeSelected
                                    '** move One down, by direct swap with next item in the LIST
                                    kmr.MoveDown(1)

                                    '** swap order of UP and Down node in the treeViewDataVIew,
                                    ' Now you have to modify the order of the treeViewDataView,
                                    ' the up node becomes the down node, just reverse them
                                    Dim theNextNode As TreeNode = TreeViewDataViewGlobals.SelectedNode.NextNode
                                    '** remove the node above it
                                    oldParent.Nodes.Remove(theNextNode)
                                    '** add the dyunamic node below the Not
                                    Dim index = TreeViewDataViewGlobals.SelectedNode.Index
                                    oldParent.Nodes.Insert(index, theNextNode)


                                    DisplayValues()

                                    If Not TreeViewDataViewGlobals.SelectedNode Is Nothing Then
                                        TreeViewDataViewGlobals.highlightNode()
                                    End If


                                End If

                                ' the kmReference move down immediatrly changed the order of the list in 
                                ' the entity, so you have to modify the grid, and the treeDataViewGEnerated in frmData
                                ' by reorders. 
                                ' if you do this you should make a formLoad for the grid if the user 
                                ' doesn't want to change the order.

                                MarkModified()

                                If Not frmGlobal Is Nothing Then
                                    ' The global reference grid shows GlobalReferenceList, which
                                    ' MoveUp and MoveDown have just reordered, so it is redrawn.
                                    frmGlobal.DisplayPKMData()
                                End If


                            End If
                    End Select

                End If

            Else
                If TreeViewDataView Is Nothing Then Me.inMovingUpDown = False : Return
                If TreeViewDataView.SelectedNode Is Nothing Then Me.inMovingUpDown = False : Return
                If Not TreeViewDataView.SelectedNode.Parent Is Nothing Then
                    oldParent = TreeViewDataView.SelectedNode.Parent
                End If

                Dim moveNode As TreeNode
                If TreeViewDataView.isRangeSelected Then
                    ' A range can only be moved when both ends share the same parent object,
                    ' matched by uid and by type. The move works on one sibling list, so a range
                    ' that spans parents beeps and changes nothing.
                    If TreeViewDataView.lowRangeNode.Parent.Tag.kmobject.uid <> TreeViewDataView.highRangeNode.Parent.Tag.kmobject.uid Then
                        Beep()
                        Me.inMovingUpDown = False
                        Return
                    End If
                    If TreeViewDataView.lowRangeNode.Parent.Tag.kmobject.GetType.ToString <> TreeViewDataView.highRangeNode.Parent.Tag.kmobject.GetType.ToString Then
                        Beep()
                        Me.inMovingUpDown = False
                        Return
                    End If
                    ' For a range, the low end decides the object type and therefore which list
                    ' the range is moved in.
                    moveNode = TreeViewDataView.lowRangeNode
                Else
                    moveNode = TreeViewDataView.SelectedNode
                End If
                Dim lowNodeTag As nTag = moveNode.Tag
                Dim currentObjectType As Type
                If Not lowNodeTag.kmObject Is Nothing Then
                    currentObjectType = lowNodeTag.kmObject.GetType

                    ' The object type of the selected node decides which list is reordered: the
                    ' parent's SubEntityList, the current entity's AttributeList or the current
                    ' attribute's LocalReferenceList.
                    Select Case currentObjectType.Name
                        Case "KMEntity"
                            '** move a global/Variable/treeGlobals item down
                            Dim kme As KMEntity = lowNodeTag.kmObject
                            ' An entity can only move down when it has a parent, whose
                            ' SubEntityList holds the order, and a next sibling. A root entity or
                            ' the last entity beeps.
                            If Not kme.ParentObject Is Nothing And Not kme.pr_SourceNode.NextSibling Is Nothing Then
                                '****** Post process treeviewdataview and framedata ************
                                ' move down

                                Dim atCount As Integer = 0
                                Dim hasEntered As Boolean = False
                                Dim kmeAt, kmeUp As KMEntity
                                Dim atKME As Boolean = False
                                Dim parent = CType(kme.ParentObject, KMEntity)
                                If TreeViewDataView.isRangeSelected Then
                                    '*****************

                                    For Each kmeAt In parent.SubEntityList
                                        If kmeAt.UID = TreeViewDataView.lowRangeNode.Tag.kmObject.uid Then
                                            hasEntered = True
                                        End If
                                        If atKME Then
                                            kmeUp = kmeAt
                                            GoTo Found2
                                        End If
                                        If hasEntered Then
                                            atCount += 1
                                        End If
                                        If kmeAt.UID = TreeViewDataView.highRangeNode.Tag.kmObject.uid Then
                                            atKME = True
                                        End If
                                    Next
Found2:
                                    If atCount = 0 Then
                                        Beep()
                                        Me.inMovingUpDown = False
                                        Return
                                    End If

                                    If Not kmeUp Is Nothing Then
                                        kmeUp.MoveUp(atCount)
                                    Else
                                        Beep()
                                        Me.inMovingUpDown = False
                                        Return
                                        ' we've run out of options.
                                    End If

                                    Dim theHighRangeTreeNode As TreeNode = TreeViewDataView.highRangeNode.NextNode
                                    '** remove the node above it
                                    oldParent.Nodes.Remove(theHighRangeTreeNode)
                                    '** get the index of the up node
                                    Dim upNodeIndex = TreeViewDataView.lowRangeNode.Index
                                    '** add the dyunamic node below the Not
                                    oldParent.Nodes.Insert(upNodeIndex, theHighRangeTreeNode)


                                    ' findTreeNode returns the node directly, unlike
                                    ' FindVariableNode and FindAttributeNode, which set
                                    ' CurrentNode.
                                    kme = CType(TreeViewDataView.lowRangeNode.Tag.kmObject, KMEntity)
                                    TreeViewDataView.lowRangeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), kme)

                                    kme = CType(TreeViewDataView.highRangeNode.Tag.kmObject, KMEntity)
                                    TreeViewDataView.highRangeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), kme)
                                    TreeViewDataView.highlightRange()


                                    DisplayValues()
                                    '*******************************


                                Else
                                    kme.MoveDown(1)
                                    Dim theNextNode As TreeNode = TreeViewDataView.SelectedNode.NextNode
                                    '** remove the node above it
                                    oldParent.Nodes.Remove(theNextNode)
                                    '** add the dyunamic node below the Not
                                    Dim index = TreeViewDataView.SelectedNode.Index
                                    oldParent.Nodes.Insert(index, theNextNode)

                                    ' SelectedNode is cleared first so that the new assignment is
                                    ' a real selection change, even when findTreeNode returns the
                                    ' node that was already selected.
                                    TreeViewDataView.SelectedNode = Nothing
                                    Dim selNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), kme)
                                    TreeViewDataView.SelectedNode = selNode

                                    DisplayValues()

                                    ' Only the design and drawing applications keep a DXF order
                                    ' that follows the entity order. The call goes through CObj
                                    ' and is resolved at run time, which Option Strict Off allows.
                                    If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
                                        CObj(MainForm).handleDxfChangeOrder(TreeViewDataView.SelectedNode)
                                    End If

                                End If

                                MarkModified()

                            Else
                                Beep()
                                Me.inMovingUpDown = False
                                Return
                            End If
                        Case "KMEntAttribute"
                            '** move a kmAttribute object down
                            Dim kmA As KMEntAttribute = lowNodeTag.kmObject

                            ' The last attribute under its entity cannot move down.
                            If kmA.pr_SourceNode.NextSibling Is Nothing Then
                                Beep()
                                Me.inMovingUpDown = False
                                Return
                            Else
                                '****** Post process treeviewdataview and framedata ************
                                ' move down

                                Dim atCount As Integer = 0
                                Dim hasEntered As Boolean = False
                                Dim kmeAt, kmeUp As KMEntAttribute
                                Dim foundit As Boolean = False
                                If TreeViewDataView.isRangeSelected Then
                                    '** Get the number of nodes between the endpoints (part of selection)

                                    For Each kmeAt In CurrentEntity.AttributeList
                                        If kmeAt.UID = TreeViewDataView.lowRangeNode.Tag.kmObject.uid Then
                                            hasEntered = True
                                        End If
                                        If foundit Then
                                            kmeUp = kmeAt
                                            GoTo getOnOutOfIt2
                                        End If
                                        If hasEntered Then
                                            atCount += 1
                                        End If
                                        If kmeAt.UID = TreeViewDataView.highRangeNode.Tag.kmObject.uid Then
                                            foundit = True
                                        End If

                                    Next
getOnOutOfIt2:
                                    If atCount = 0 Then
                                        Beep()
                                        Me.inMovingUpDown = False
                                        Return
                                    End If
                                    If Not kmeUp Is Nothing Then
                                        kmeUp.MoveUp(atCount)
                                    Else
                                        Beep()
                                        Me.inMovingUpDown = False
                                        Return
                                        ' we've run out of options.
                                    End If

                                    '** Record the bottom node of a selection
                                    Dim theHighRangeTreeNode As TreeNode = TreeViewDataView.highRangeNode.NextNode
                                    If theHighRangeTreeNode Is Nothing Then
                                        Return
                                    End If
                                    '** remove the node above it
                                    oldParent.Nodes.Remove(theHighRangeTreeNode)
                                    '** get the index of the up node
                                    Dim upNodeIndex = TreeViewDataView.lowRangeNode.Index
                                    '** add the dyunamic node below the Not
                                    oldParent.Nodes.Insert(upNodeIndex, theHighRangeTreeNode)
                                    DisplayValues()
                                    ''  ''The only thing you've changed is the order list, which
                                    ''  ''matters in the Attribute lists of the Entity. So no need
                                    ''  ''to recalculate the treeView as only the order under 
                                    ''  ''the entity/variable list matters...


                                    kmA = CType(TreeViewDataView.lowRangeNode.Tag.kmObject, KMEntAttribute)
                                    TreeViewDataView.FindAttributeNode(TreeViewDataView.Nodes(0), kmA)
                                    TreeViewDataView.lowRangeNode = TreeViewDataView.CurrentNode

                                    kmA = CType(TreeViewDataView.highRangeNode.Tag.kmObject, KMEntAttribute)
                                    TreeViewDataView.FindAttributeNode(TreeViewDataView.Nodes(0), kmA)
                                    TreeViewDataView.highRangeNode = TreeViewDataView.CurrentNode
                                    TreeViewDataView.highlightRange()

                                    '    '*******************************

                                Else
                                    kmA.MoveDown(1)
                                    Dim theNextNode As TreeNode = TreeViewDataView.SelectedNode.NextNode
                                    If theNextNode Is Nothing Then
                                        Return
                                    End If
                                    '** remove the node above it
                                    oldParent.Nodes.Remove(theNextNode)
                                    '** add the dyunamic node below the Not
                                    Dim index = TreeViewDataView.SelectedNode.Index
                                    oldParent.Nodes.Insert(index, theNextNode)

                                    ' After the swap, the attribute is selected again by searching
                                    ' from the root node for kmA, so the selection follows the
                                    ' moved attribute.
                                    moveNode = TreeViewDataView.Nodes(0)
                                    TreeViewDataView.FindAttributeNodeAndSelect(moveNode, kmA, False)

                                    DisplayValues()
                                    If Not TreeViewDataView.SelectedNode Is Nothing Then
                                        TreeViewDataView.highlightNode()
                                    End If

                                End If

                                MarkModified()

                                '** if you are porting this function over, keep teh call, it needs to be made
                                '** as well. It call for an update of the Attribute grid 
                                '**
                                If Not frmAtt Is Nothing Then

                                    ' The attribute grid shows the same AttributeList, so it has
                                    ' to be redrawn to show the new order.
                                    frmAtt.DisplayPKMData()
                                End If

                            End If
                        Case "KMReference"
                            '** move a local kmReference object down
                            kmr = DirectCast(lowNodeTag.kmObject, KMReference)

                            ' The last local reference under its attribute cannot move down.
                            If kmr.pr_SourceNode.NextSibling Is Nothing Then
                                Beep()
                                Me.inMovingUpDown = False
                                Return
                            Else
                                '****** Post process treeviewdataview and framedata ************
                                ' move down

                                Dim atCount As Integer = 0
                                Dim hasEntered As Boolean = False
                                Dim kmrItem, kmrUp As KMReference
                                Dim foundit As Boolean = False
                                If TreeViewDataView.isRangeSelected Then
                                    '** Get the number of nodes between the endpoints (part of selection)

                                    If Not CurrentAttribute Is Nothing Then
                                        '** count down the mount of syblings of kmr
                                        For Each kmrItem In CurrentAttribute.LocalReferenceList
                                            If kmrItem.UID = TreeViewDataView.lowRangeNode.Tag.kmObject.uid Then
                                                hasEntered = True
                                            End If
                                            If foundit Then
                                                kmrUp = kmrItem
                                                GoTo getOnOutOfIt3
                                            End If
                                            If hasEntered Then
                                                atCount += 1
                                            End If
                                            If kmrItem.UID = TreeViewDataView.highRangeNode.Tag.kmObject.uid Then
                                                foundit = True
                                            End If

                                        Next
getOnOutOfIt3:
                                        If atCount = 0 Then
                                            Beep()
                                            Me.inMovingUpDown = False
                                            Return
                                        End If
                                        If Not kmrUp Is Nothing Then
                                            kmrUp.MoveUp(atCount)
                                        Else
                                            Beep()
                                            Me.inMovingUpDown = False
                                            Return
                                            ' we've run out of options.
                                        End If

                                        '** you don't need to refresh the treeViewDataview, the change of
                                        ' order in the localReferencelist will automatically be represented
                                        ' in the treeviewDataview localreference branches.
                                    End If
                                    '** except that you'll need to move the nodes in the
                                    ' treeview
                                    '** Record the bottom node of a selection
                                    Dim theHighRangeTreeNode As TreeNode = TreeViewDataView.highRangeNode.NextNode
                                    '** remove the node above it
                                    oldParent.Nodes.Remove(theHighRangeTreeNode)
                                    '** get the index of the up node
                                    Dim upNodeIndex = TreeViewDataView.lowRangeNode.Index
                                    '** add the dyunamic node below the Not
                                    oldParent.Nodes.Insert(upNodeIndex, theHighRangeTreeNode)


                                    MainForm.DisplayValues()

                                    ' get the new low level of the range (new UP Node)
                                    kmr = CType(TreeViewDataView.lowRangeNode.Tag.kmObject, KMReference)
                                    TreeViewDataView.FindVariableNode(TreeViewDataView.Nodes(0), kmr)
                                    TreeViewDataView.lowRangeNode = TreeViewDataView.CurrentNode

                                    ' get the new highlevel of the range (new DOwn Node)
                                    kmr = CType(TreeViewDataView.highRangeNode.Tag.kmObject, KMReference)
                                    TreeViewDataView.FindVariableNode(TreeViewDataView.Nodes(0), kmr)
                                    TreeViewDataView.highRangeNode = TreeViewDataView.CurrentNode


                                    ' rehilight the range
                                    TreeViewDataView.highlightRange()

                                Else
                                    kmr.MoveDown(1)

                                    '** swap order of UP and Down node in the treeViewDataVIew,
                                    ' Now you have to modify the order of the treeViewDataView,
                                    ' the up node becomes the down node, just reverse them
                                    Dim theNextNode As TreeNode = TreeViewDataView.SelectedNode.NextNode
                                    '** remove the node above it
                                    oldParent.Nodes.Remove(theNextNode)
                                    '** add the dyunamic node below the Not
                                    Dim index = TreeViewDataView.SelectedNode.Index
                                    oldParent.Nodes.Insert(index, theNextNode)


                                    DisplayValues()

                                    If Not TreeViewDataView.SelectedNode Is Nothing Then
                                        TreeViewDataView.highlightNode()
                                    End If


                                End If

                                MarkModified()
                                '*******************************
                                If Not frmLocal Is Nothing Then

                                    ' The local reference grid shows the same list and is redrawn
                                    ' to show the new order.
                                    frmLocal.DisplayPKMData()
                                End If
                                ' end post process of treeView for Kmr reference.
                            End If
                    End Select
                End If

            End If

            ' Reset once the move is finished. The refused-move paths above reset the flag
            ' themselves before returning.
            Me.inMovingUpDown = False
        Else

            If CurrentTree Is Nothing Then Return
            If CurrentTree.SelectedNode Is Nothing Then Return
            If (CurrentItem = ItemType.Entity And CurrentGridType = KMGridType.NoGrid) Then
                'Move the node associated with current entity, down 1
                MoveTreeNode(-1)
            ElseIf CurrentGridType = KMGridType.KMAttGrid Then
                ' move the attribute down by calling it's flex grid
                ' flex grid interceptor routine.
                If frmAtt.flexGrid.Row < 1 Then
                    Exit Sub
                End If
                ' When only one row is selected and no move is running, the selection is stretched
                ' from column 1 to the last column, so the key handler sees a whole row. While a
                ' move is in progress, the grid's own selection is left alone.
                If frmAtt.flexGrid.Row = frmAtt.flexGrid.RowSel And Not frmAtt.MoveInProgressFlag Then
                    frmAtt.flexGrid.Col = 1
                    frmAtt.flexGrid.ColSel = frmAtt.flexGrid.Cols.Count - 1
                End If
                ' The move is done by the grid's own Down-key handler, so the grid and its list
                ' follow one path whether the move comes from the keyboard or the menu. The
                ' handler is called with a string as sender and Nothing as the event args.
                frmAtt.flexGrid_KeyDown("Down", Nothing)
            ElseIf CurrentGridType = KMGridType.KMDerivationGrid Then
                ' move the DerivationAssumption down by calling it's flex grid
                ' flex grid interceptor routine.
                If frmDerivation.flexGrid.Row < 1 Then
                    Exit Sub
                End If
                If frmDerivation.flexGrid.Row = frmDerivation.flexGrid.RowSel And Not frmDerivation.MoveInProgressFlag Then
                    frmDerivation.flexGrid.Col = 1
                    frmDerivation.flexGrid.ColSel = frmDerivation.flexGrid.Cols.Count - 1
                End If
                frmDerivation.flexGrid_KeyDown("Down", Nothing)

            ElseIf CurrentGridType = KMGridType.KMCommentGrid Then
                ' move the Enitty comnment down by calling it's flex grid
                ' flex grid interceptor routine.
                If frmComments.flexGrid.Row < 1 Then
                    Exit Sub
                End If
                If frmComments.flexGrid.Row = frmComments.flexGrid.RowSel And Not frmComments.MoveInProgressFlag Then
                    frmComments.flexGrid.Col = 1
                    frmComments.flexGrid.ColSel = frmComments.flexGrid.Cols.Count - 1
                End If
                frmComments.flexGrid_KeyDown("Down", Nothing)
            ElseIf CurrentGridType = KMGridType.KMRefFileGrid Then
                ' move the file reference down
                If frmRefFile.flexGrid.Row < 1 Then
                    Exit Sub
                End If
                If frmRefFile.flexGrid.Row = frmRefFile.flexGrid.RowSel And Not frmRefFile.MoveInProgressFlag Then
                    frmRefFile.flexGrid.Col = 1
                    frmRefFile.flexGrid.ColSel = frmRefFile.flexGrid.Cols.Count - 1
                End If
                frmRefFile.flexGrid_KeyDown("Down", Nothing)
            ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
                If frmGlobal.flexGrid.Row < 1 Then
                    Exit Sub
                End If
                If frmGlobal.flexGrid.Row = frmGlobal.flexGrid.RowSel And Not frmGlobal.MoveInProgressFlag Then
                    frmGlobal.flexGrid.Col = 1
                    frmGlobal.flexGrid.ColSel = frmGlobal.flexGrid.Cols.Count - 1
                End If
                frmGlobal.flexGrid_KeyDown("Down", Nothing)

            ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
                If frmLocal.flexGrid.Row < 1 Then
                    Exit Sub
                End If
                If frmLocal.flexGrid.Row = frmLocal.flexGrid.RowSel And Not frmLocal.MoveInProgressFlag Then
                    frmLocal.flexGrid.Col = 1
                    frmLocal.flexGrid.ColSel = frmLocal.flexGrid.Cols.Count - 1
                End If
                frmLocal.flexGrid_KeyDown("Down", Nothing)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Menu and context-menu handler: inserts a KMEntity through InsertItem.
    ''' </summary>
    Private Sub InsertEntity(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMInsertEntity.Click, MMInsertEntity.Click
        Me.InsertItem(GetType(KMEntity), False)


    End Sub
    ''' <summary>
    ''' Inserts a KMEntAttribute through InsertItem. In the design and drawing applications it also
    ''' starts the notes-and-files timer.
    ''' </summary>
    Private Sub InsertAttr(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMInsertAttribute.Click, MMInsertAttribute.Click

        Me.InsertItem(GetType(KMEntAttribute), False)


        If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then

            ' Late bound through CObj. The setup runs before the timer is started, so the first
            ' tick finds it ready.
            CObj(Me).tmrGetNotesAndFilesSetup()
            CObj(Me).tmrGetNotesAndFiles.Start()
        End If

    End Sub


    ''' <summary>
    ''' Passing Nothing as the type leaves the choice of item type to InsertItem.
    ''' </summary>
    Private Sub MMInsertItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMInsertItem.Click, CMInsertItem.Click
        ' insert the smallest primary item within the items...
        Me.InsertItem(Nothing, False)

    End Sub

End Class
