' Moves the selected item one place up, either in the data-view trees or in whichever editing grid
' is active, and is run by both the context-menu and main-menu Up commands. In the data view, the
' model object behind the selected tree node is moved first through its own MoveUp or MoveDown.
' The tree nodes are then rearranged by hand to match, the display and any open grid form are
' refreshed, and the document is marked modified. A contiguous range selection is moved up by
' taking the item just above the range and moving it down past the range, which leaves the range
' one place higher. Outside the data view, the work is handed to MoveTreeNode or to the active
' grid's own Up-key handler, with the undo snapshot taken first in every case.
#Region " Imports "

Imports System.Windows.Forms
Imports System.Drawing

#End Region


Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region "Application Level Properties"


#End Region


#Region "Move up or down"

    'Moves a PKM node up in the tree
    Private Sub MoveEntityUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMUP.Click, MMUp.Click
        ' The undo snapshot is taken before any check, so it is recorded even when the move later
        ' beeps and aborts.
        saveInUndoStack()
        Dim sourceParentNode As TreeNode = Nothing

        'Get current ITEM and GRID
        setCurrentItem()

        ' The tree-based path runs only in the data view with no grid active; every other
        ' combination goes to the Else branch, which hands off to MoveTreeNode or to a grid form.
        If isDataView And CurrentGridType = KMGridType.NoGrid Then
            ' inMovingUpDown stays True while the data-view move runs; it is cleared before the
            ' beep exits and again at the end of this branch.
            inMovingUpDown = True
            If isGlobalsTree Then
                ' A missing globals tree or selection leaves nothing to move, so the flag is
                ' cleared and the handler returns silently, without a beep.
                If TreeViewDataViewGlobals Is Nothing Then inMovingUpDown = False : Exit Sub
                If TreeViewDataViewGlobals.SelectedNode Is Nothing Then inMovingUpDown = False : Exit Sub
                Dim sourceNode As TreeNode = TreeViewDataViewGlobals.SelectedNode
                ' sourceParentNode is the node whose Nodes collection is rearranged below; it
                ' stays Nothing when the selected node is at root level.
                If sourceNode.Parent IsNot Nothing Then
                    sourceParentNode = sourceNode.Parent
                End If
                ' The node's Tag is an nTag whose kmObject is the model object. In the globals
                ' tree only a KMReference is moved; any other type falls through to the end of the
                ' branch with nothing changed.
                Dim currentTag As nTag = sourceNode.Tag()
                If currentTag.kmObject IsNot Nothing Then
                    Dim oTypeCheck As Type = currentTag.kmObject.GetType()
                    Select Case oTypeCheck.Name
                        Case "KMReference"
                            Dim currentKMEntity As ElbeVik.KMReference = CType(currentTag.kmObject, ElbeVik.KMReference)
                            ' When the model object's pr_SourceNode has no previous sibling, the
                            ' item is already first, so the Else branch beeps and aborts.
                            If currentKMEntity.pr_SourceNode.PreviousSibling IsNot Nothing Then
                                ' A range is checked for movability through the selected node's
                                ' object only, and the rest of the range work is driven by
                                ' lowRangeNode and highRangeNode.
                                If TreeViewDataViewGlobals.isRangeSelected Then
                                    Dim boundaryEntity As ElbeVik.KMReference = Nothing
                                    Dim movementFactor As Integer = 0
                                    Dim boundaryReached As Boolean = False
                                    ' Walks the global list in order. boundaryEntity ends as the
                                    ' last item before the low end, and movementFactor counts the
                                    ' items from low to high inclusive. For references A,B,C,D,E
                                    ' with C..D selected, boundaryEntity is B and movementFactor
                                    ' is 2.
                                    For Each subEnty As ElbeVik.KMReference In CurrentPKM.GlobalReferenceList
                                        If subEnty.UID = TreeViewDataViewGlobals.lowRangeNode.Tag.kmObject.uid Then
                                            boundaryReached = True
                                        End If
                                        ' The high check comes after the low check, so a range
                                        ' whose low and high are the same item still gives
                                        ' movementFactor 1 before the loop stops.
                                        If subEnty.UID = TreeViewDataViewGlobals.highRangeNode.Tag.kmObject.uid Then
                                            movementFactor = movementFactor + 1
                                            Exit For
                                        Else
                                            If boundaryReached Then
                                                movementFactor = movementFactor + 1
                                            Else
                                                boundaryEntity = subEnty
                                            End If
                                        End If
                                    Next
                                    ' movementFactor stays 0 only when the high end's object is
                                    ' never found in the list, and in that case nothing is moved.
                                    If movementFactor = 0 Then
                                        Beep()
                                        inMovingUpDown = False
                                        Exit Sub
                                    Else
                                        ' With no item before the range, the range already starts
                                        ' at the top and the move is refused. Otherwise, in the
                                        ' example, B.MoveDown(2) reorders the list to A,C,D,B,E.
                                        If boundaryEntity IsNot Nothing Then
                                            boundaryEntity.MoveDown(movementFactor)
                                        Else
                                            Beep()
                                            inMovingUpDown = False
                                            Exit Sub
                                        End If
                                    End If
                                    ' The tree is made to match by hand: the node above the range
                                    ' is removed and reinserted just after the high node. In tree
                                    ' A,B,C,D,E, removing B moves D to Index 2, so B is inserted
                                    ' at 3, giving A,C,D,B,E.
                                    Dim prevNode As TreeNode = TreeViewDataViewGlobals.lowRangeNode.PrevNode
                                    sourceParentNode.Nodes.Remove(prevNode)
                                    Dim newIndex As Integer = TreeViewDataViewGlobals.highRangeNode.Index
                                    sourceParentNode.Nodes.Insert(newIndex + 1, prevNode)
                                    DisplayValues()
                                    ' After DisplayValues, the low and high markers are looked up
                                    ' again by their model objects through FindVariableNode, which
                                    ' leaves each match in CurrentNode. The range is highlighted
                                    ' again only after both ends have been reassigned.
                                    currentKMEntity = CType(TreeViewDataViewGlobals.lowRangeNode.Tag.kmObject, ElbeVik.KMReference)
                                    TreeViewDataViewGlobals.FindVariableNode(TreeViewDataViewGlobals.Nodes(0), currentKMEntity)
                                    TreeViewDataViewGlobals.lowRangeNode = TreeViewDataViewGlobals.CurrentNode
                                    currentKMEntity = CType(TreeViewDataViewGlobals.highRangeNode.Tag.kmObject, ElbeVik.KMReference)
                                    TreeViewDataViewGlobals.FindVariableNode(TreeViewDataViewGlobals.Nodes(0), currentKMEntity)
                                    TreeViewDataViewGlobals.highRangeNode = TreeViewDataViewGlobals.CurrentNode
                                    TreeViewDataViewGlobals.highlightRange()
                                    MarkModified()
                                Else
                                    ' Single selection: the model object moves up one place. Then
                                    ' the node above is taken out and reinserted just after the
                                    ' selected node, which swaps the two. With the selection at
                                    ' index 3, the node at 2 is removed, the selection drops to 2,
                                    ' and the removed node goes back in at 3.
                                    currentKMEntity.MoveUp(1)
                                    Dim prevNode As TreeNode = TreeViewDataViewGlobals.SelectedNode.PrevNode
                                    sourceParentNode.Nodes.Remove(prevNode)
                                    Dim newIndex As Integer = TreeViewDataViewGlobals.SelectedNode.Index
                                    sourceParentNode.Nodes.Insert(newIndex + 1, prevNode)
                                    MainForm.DisplayValues()
                                    ' The highlight is redrawn only if a node is still selected
                                    ' after the refresh.
                                    If TreeViewDataViewGlobals.SelectedNode IsNot Nothing Then
                                        TreeViewDataViewGlobals.highlightNode()
                                    End If
                                End If
                                'The following line of code updates the GridDisplay
                                If frmGlobal IsNot Nothing Then
                                    frmGlobal.DisplayPKMData()
                                End If
                                MarkModified()
                            Else
                                ' Reached when the reference is already first: the handler beeps,
                                ' clears the flag and skips MarkModified and the grid refresh.
                                Beep()
                                inMovingUpDown = False
                                Exit Sub
                            End If
                    End Select
                End If
            Else
                ' As in the globals tree, a missing tree or selection ends the handler quietly
                ' after clearing the flag.
                If TreeViewDataView Is Nothing Then inMovingUpDown = False : Exit Sub
                If TreeViewDataView.SelectedNode Is Nothing Then inMovingUpDown = False : Exit Sub
                If TreeViewDataView.SelectedNode.Parent IsNot Nothing Then
                    sourceParentNode = TreeViewDataView.SelectedNode.Parent
                End If
                Dim sourceNode As TreeNode
                ' For a range, both ends must sit under the same parent before anything moves. The
                ' low end then serves as the node whose type and position are checked.
                If TreeViewDataView.isRangeSelected Then
                    ' Both ends' parents must have the same uid and the same runtime type; if
                    ' either differs, the handler beeps and aborts.
                    If TreeViewDataView.lowRangeNode.Parent.Tag.kmobject.uid <> TreeViewDataView.highRangeNode.Parent.Tag.kmobject.uid Then
                        Beep()
                        inMovingUpDown = False
                        Exit Sub
                    End If
                    If TreeViewDataView.lowRangeNode.Parent.Tag.kmobject.GetType().ToString <> TreeViewDataView.highRangeNode.Parent.Tag.kmobject.GetType().ToString Then
                        Beep()
                        inMovingUpDown = False
                        Exit Sub
                    End If
                    ' The low end decides which Case runs and whether the range can move at all.
                    sourceNode = TreeViewDataView.lowRangeNode
                Else
                    sourceNode = TreeViewDataView.SelectedNode
                End If
                Dim currentTag As nTag = sourceNode.Tag
                If currentTag.kmObject IsNot Nothing Then
                    Dim oTypeCheck As Type = currentTag.kmObject.GetType()
                    Select Case oTypeCheck.Name
                        Case "KMEntity"
                            Dim currentKMEntity As ElbeVik.KMEntity = CType(currentTag.kmObject, ElbeVik.KMEntity)
                            ' An entity moves only when it has a parent object and a previous
                            ' sibling; a root entity or a first child beeps and aborts.
                            If currentKMEntity.ParentObject IsNot Nothing And currentKMEntity.pr_SourceNode.PreviousSibling IsNot Nothing Then
                                If TreeViewDataView.isRangeSelected Then
                                    Dim boundaryEntity As ElbeVik.KMEntity
                                    Dim movementFactor As Integer = 0
                                    Dim boundaryReached As Boolean = False
                                    Dim boundaryEntityNotFound As Boolean = False
                                    Dim parentEntity As ElbeVik.KMEntity = currentKMEntity.ParentObject
                                    ' This is the same boundary scan as for global references, but
                                    ' it runs over the parent's SubEntityList. boundaryEntity
                                    ' starts as Nothing and is set only when an item before the
                                    ' range is seen.
                                    For Each subEnty As ElbeVik.KMEntity In parentEntity.SubEntityList
                                        If subEnty.UID = TreeViewDataView.lowRangeNode.Tag.kmObject.uid Then
                                            boundaryReached = True
                                        End If
                                        If subEnty.UID = TreeViewDataView.highRangeNode.Tag.kmObject.uid Then
                                            movementFactor = movementFactor + 1
                                            Exit For
                                        Else
                                            If boundaryReached Then
                                                movementFactor = movementFactor + 1
                                            Else
                                                boundaryEntity = subEnty
                                            End If
                                        End If
                                    Next
                                    ' A zero count means the high end was not found among the
                                    ' siblings, so the move is refused.
                                    If movementFactor = 0 Then
                                        Beep()
                                        inMovingUpDown = False
                                        Exit Sub
                                    Else
                                        ' With no sibling above the range, the range is already at
                                        ' the top and the handler beeps instead of moving.
                                        If boundaryEntity IsNot Nothing Then
                                            boundaryEntity.MoveDown(movementFactor)
                                        Else
                                            Beep()
                                            inMovingUpDown = False
                                            Exit Sub
                                        End If
                                    End If
                                    ' This swaps the tree nodes the same way as in the globals
                                    ' case: the node above the low end goes back in just after the
                                    ' high end.
                                    Dim prevNode As TreeNode = TreeViewDataView.lowRangeNode.PrevNode
                                    sourceParentNode.Nodes.Remove(prevNode)
                                    Dim newIndex As Integer = TreeViewDataView.highRangeNode.Index
                                    sourceParentNode.Nodes.Insert(newIndex + 1, prevNode)
                                    ' boundaryEntity is reused only to hold each end's model
                                    ' object. findTreeNode searches from the root and returns the
                                    ' matching node, which becomes the new range marker.
                                    boundaryEntity = TreeViewDataView.lowRangeNode.Tag.kmObject
                                    TreeViewDataView.lowRangeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), boundaryEntity)
                                    boundaryEntity = TreeViewDataView.highRangeNode.Tag.kmObject
                                    TreeViewDataView.highRangeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), boundaryEntity)
                                    TreeViewDataView.highlightRange()
                                    DisplayValues()
                                Else
                                    ' Single entity: the model moves up one place, and the
                                    ' selected node trades places with the node above it.
                                    currentKMEntity.MoveUp(1)
                                    Dim prevNode As TreeNode = TreeViewDataView.SelectedNode.PrevNode
                                    sourceParentNode.Nodes.Remove(prevNode)
                                    Dim newIndex As Integer = TreeViewDataView.SelectedNode.Index
                                    sourceParentNode.Nodes.Insert(newIndex + 1, prevNode)
                                    ' SelectedNode is cleared and then set to the node found for
                                    ' the moved entity, so the selection is set afresh on the
                                    ' entity's node after the swap.
                                    TreeViewDataView.SelectedNode = Nothing
                                    Dim foundNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), currentKMEntity)
                                    TreeViewDataView.SelectedNode = foundNode
                                    DisplayValues()
                                    ' Only the design and drawing application types also reorder
                                    ' the drawing. The call goes through CObj, so
                                    ' handleDxfChangeOrder is resolved on MainForm at run time.
                                    If (AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing) Then
                                        CObj(MainForm).handleDxfChangeOrder(TreeViewDataView.SelectedNode)
                                    End If
                                End If
                                MarkModified()
                            Else
                                Beep()
                                inMovingUpDown = False
                                Exit Sub
                            End If
                        ' An attribute moves when its pr_SourceNode has a previous sibling; unlike
                        ' an entity, it needs no parent object.
                        Case "KMEntAttribute"
                            Dim kmAttribute As ElbeVik.KMEntAttribute = CType(currentTag.kmObject, ElbeVik.KMEntAttribute)
                            If kmAttribute.pr_SourceNode.PreviousSibling IsNot Nothing Then
                                If TreeViewDataView.isRangeSelected Then
                                    Dim boundaryEntity As ElbeVik.KMEntAttribute = Nothing
                                    Dim movementFactor As Integer = 0
                                    Dim boundaryReached As Boolean = False
                                    ' The boundary scan here runs over
                                    ' CurrentEntity.AttributeList, counting from the low end to
                                    ' the high end as in the other cases.
                                    For Each subEnty As ElbeVik.KMEntAttribute In CurrentEntity.AttributeList
                                        If subEnty.UID = TreeViewDataView.lowRangeNode.Tag.kmObject.uid Then
                                            boundaryReached = True
                                        End If
                                        If subEnty.UID = TreeViewDataView.highRangeNode.Tag.kmObject.uid Then
                                            movementFactor = movementFactor + 1
                                            Exit For
                                        Else
                                            If boundaryReached Then
                                                movementFactor = movementFactor + 1
                                            Else
                                                boundaryEntity = subEnty
                                            End If
                                        End If
                                    Next
                                    ' When boundaryEntity is Nothing, the model order is left as
                                    ' it is.
                                    If boundaryEntity IsNot Nothing Then
                                        boundaryEntity.MoveDown(movementFactor)
                                    End If
                                    Dim prevNode As TreeNode = TreeViewDataView.lowRangeNode.PrevNode
                                    ' With no node above the low end, the handler returns at once,
                                    ' before any redisplay, highlight or MarkModified.
                                    If prevNode Is Nothing Then Exit Sub
                                    sourceParentNode.Nodes.Remove(prevNode)
                                    Dim newIndex As Integer = TreeViewDataView.highRangeNode.Index
                                    sourceParentNode.Nodes.Insert(newIndex + 1, prevNode)
                                    DisplayValues()
                                    ' FindAttributeNode leaves its match in CurrentNode, which
                                    ' then becomes first the new low marker and then the new high
                                    ' marker.
                                    boundaryEntity = TreeViewDataView.lowRangeNode.Tag.kmObject
                                    TreeViewDataView.FindAttributeNode(TreeViewDataView.Nodes(0), boundaryEntity)
                                    TreeViewDataView.lowRangeNode = TreeViewDataView.CurrentNode
                                    boundaryEntity = TreeViewDataView.highRangeNode.Tag.kmObject
                                    TreeViewDataView.FindAttributeNode(TreeViewDataView.Nodes(0), boundaryEntity)
                                    TreeViewDataView.highRangeNode = TreeViewDataView.CurrentNode
                                    TreeViewDataView.highlightRange()
                                Else
                                    ' Single attribute: the model moves up one place, and then the
                                    ' tree nodes are swapped, as long as a node exists above the
                                    ' selection.
                                    kmAttribute.MoveUp(1)
                                    Dim prevNode As TreeNode = TreeViewDataView.SelectedNode.PrevNode
                                    If prevNode Is Nothing Then Exit Sub
                                    sourceParentNode.Nodes.Remove(prevNode)
                                    Dim newIndex As Integer = TreeViewDataView.SelectedNode.Index
                                    sourceParentNode.Nodes.Insert(newIndex + 1, prevNode)
                                    ' Select the Attribute node from the Tree
                                    sourceNode = TreeViewDataView.Nodes(0)
                                    ' The moved attribute's node is found from the root and
                                    ' selected through FindAttributeNodeAndSelect before the
                                    ' values are redisplayed.
                                    TreeViewDataView.FindAttributeNodeAndSelect(sourceNode, kmAttribute, False)
                                    DisplayValues()
                                    If TreeViewDataView.SelectedNode IsNot Nothing Then
                                        TreeViewDataView.highlightNode()
                                    End If
                                End If
                                MarkModified()
                                'The following line of code updates the GridDisplay
                                If frmAtt IsNot Nothing Then
                                    ' The open attribute grid form is redrawn so its rows follow
                                    ' the new order.
                                    frmAtt.DisplayPKMData()
                                End If
                            Else
                                Beep()
                                inMovingUpDown = False
                                Exit Sub
                            End If
                        ' A local reference is moved within the current attribute's
                        ' LocalReferenceList, while global references are handled in the globals
                        ' tree above.
                        Case "KMReference"
                            Dim currentKMEntity As ElbeVik.KMReference = CType(currentTag.kmObject, ElbeVik.KMReference)
                            If currentKMEntity.pr_SourceNode.PreviousSibling IsNot Nothing Then
                                If TreeViewDataView.isRangeSelected Then
                                    Dim boundaryEntity As ElbeVik.KMReference = Nothing
                                    Dim movementFactor As Integer = 0
                                    Dim boundaryReached As Boolean = False
                                    ' The model part of the range move runs only when
                                    ' CurrentAttribute is set. Without it, no model object moves,
                                    ' but the tree nodes below are still rearranged.
                                    If CurrentAttribute IsNot Nothing Then
                                        For Each subEnty As ElbeVik.KMReference In CurrentAttribute.LocalReferenceList
                                            If subEnty.UID = TreeViewDataView.lowRangeNode.Tag.kmObject.uid Then
                                                boundaryReached = True
                                            End If
                                            If subEnty.UID = TreeViewDataView.highRangeNode.Tag.kmObject.uid Then
                                                movementFactor = movementFactor + 1
                                                Exit For
                                            Else
                                                If boundaryReached Then
                                                    movementFactor = movementFactor + 1
                                                Else
                                                    boundaryEntity = subEnty
                                                End If
                                            End If
                                        Next
                                        ' MoveDown runs only when an item was found above the
                                        ' range; a range that starts at the top leaves the model
                                        ' unchanged.
                                        If boundaryEntity IsNot Nothing Then
                                            boundaryEntity.MoveDown(movementFactor)
                                        End If
                                    End If
                                    ' The node above the low end is moved to just after the high
                                    ' end, and the markers are then refreshed through
                                    ' FindVariableNode and CurrentNode.
                                    Dim prevNode As TreeNode = TreeViewDataView.lowRangeNode.PrevNode
                                    sourceParentNode.Nodes.Remove(prevNode)
                                    Dim newIndex As Integer = TreeViewDataView.highRangeNode.Index
                                    sourceParentNode.Nodes.Insert(newIndex + 1, prevNode)
                                    DisplayValues()
                                    currentKMEntity = CType(TreeViewDataView.lowRangeNode.Tag.kmObject, ElbeVik.KMReference)
                                    TreeViewDataView.FindVariableNode(TreeViewDataView.Nodes(0), currentKMEntity)
                                    TreeViewDataView.lowRangeNode = TreeViewDataView.CurrentNode
                                    currentKMEntity = CType(TreeViewDataView.highRangeNode.Tag.kmObject, ElbeVik.KMReference)
                                    TreeViewDataView.FindVariableNode(TreeViewDataView.Nodes(0), currentKMEntity)
                                    TreeViewDataView.highRangeNode = TreeViewDataView.CurrentNode
                                    TreeViewDataView.highlightRange()
                                Else
                                    ' Single local reference: the model moves up one place, then
                                    ' the selected node and the node above it are swapped.
                                    currentKMEntity.MoveUp(1)
                                    Dim prevNode As TreeNode = TreeViewDataView.SelectedNode.PrevNode
                                    sourceParentNode.Nodes.Remove(prevNode)
                                    Dim newIndex As Integer = TreeViewDataView.SelectedNode.Index
                                    sourceParentNode.Nodes.Insert(newIndex + 1, prevNode)
                                    DisplayValues()
                                    If TreeViewDataView.SelectedNode IsNot Nothing Then
                                        TreeViewDataView.highlightNode()
                                    End If
                                End If
                                MarkModified()
                                ' The open local-reference grid form is redrawn so it shows the
                                ' new order.
                                If frmLocal IsNot Nothing Then
                                    frmLocal.DisplayPKMData()
                                End If
                            Else
                                Beep()
                                inMovingUpDown = False
                                Exit Sub
                            End If
                    End Select
                End If
            End If
            ' This is reached after a completed data-view move or an object type with no Case, and
            ' it clears the flag raised at the start.
            inMovingUpDown = False
        Else
            ' Outside the tree path, the guards exit without a beep, and inMovingUpDown is not
            ' touched in this branch.
            If CurrentTree Is Nothing Then Exit Sub
            If CurrentTree.SelectedNode Is Nothing Then Exit Sub
            ' An entity is sent to MoveTreeNode only when no grid is active; any other item with
            ' no grid active does nothing here.
            If CurrentItem = ItemType.Entity And CurrentGridType = KMGridType.NoGrid Then
                MoveTreeNode(1)
            ElseIf CurrentGridType = KMGridType.KMAttGrid Then
                ' Every grid branch follows one pattern: row 0 is refused, a single-row selection
                ' is widened to whole rows, and the grid's own KeyDown handler performs the move.
                If frmAtt.flexGrid.Row < 1 Then Exit Sub
                ' When only one row is selected and no move is already under way, the selection is
                ' widened from column 1 to the last column. This way the key handler receives the
                ' whole row.
                If frmAtt.flexGrid.Row = frmAtt.flexGrid.RowSel And Not frmAtt.MoveInProgressFlag Then
                    frmAtt.flexGrid.Col = 1
                    frmAtt.flexGrid.ColSel = frmAtt.flexGrid.Cols.Count - 1
                End If
                ' The string "Up" is passed in the sender slot and Nothing in place of event args,
                ' so the direction reaches the handler through sender.
                frmAtt.flexGrid_KeyDown("Up", Nothing)
            ElseIf CurrentGridType = KMGridType.KMDerivationGrid Then
                ' The derivation grid follows the same row check, row widening and Up-key hand-off
                ' as the attribute grid.
                If frmDerivation.flexGrid.Row < 1 Then Exit Sub
                If frmDerivation.flexGrid.Row = frmDerivation.flexGrid.RowSel And Not frmDerivation.MoveInProgressFlag Then
                    frmDerivation.flexGrid.Col = 1
                    frmDerivation.flexGrid.ColSel = frmDerivation.flexGrid.Cols.Count - 1
                End If
                frmDerivation.flexGrid_KeyDown("Up", Nothing)
            ElseIf CurrentGridType = KMGridType.KMCommentGrid Then
                ' The comment grid uses the same pattern: row 0 is refused, a single row is
                ' widened, then "Up" is sent to its handler.
                If frmComments.flexGrid.Row < 1 Then Exit Sub
                If frmComments.flexGrid.Row = frmComments.flexGrid.RowSel And Not frmComments.MoveInProgressFlag Then
                    frmComments.flexGrid.Col = 1
                    frmComments.flexGrid.ColSel = frmComments.flexGrid.Cols.Count - 1
                End If
                frmComments.flexGrid_KeyDown("Up", Nothing)
            ElseIf CurrentGridType = KMGridType.KMRefFileGrid Then
                ' The reference-file grid repeats the pattern through its own flexGrid and
                ' MoveInProgressFlag.
                If frmRefFile.flexGrid.Row < 1 Then Exit Sub
                If frmRefFile.flexGrid.Row = frmRefFile.flexGrid.RowSel And Not frmRefFile.MoveInProgressFlag Then
                    frmRefFile.flexGrid.Col = 1
                    frmRefFile.flexGrid.ColSel = frmRefFile.flexGrid.Cols.Count - 1
                End If
                frmRefFile.flexGrid_KeyDown("Up", Nothing)
            ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
                ' The global grid repeats the pattern through frmGlobal's flexGrid and key
                ' handler.
                If frmGlobal.flexGrid.Row < 1 Then Exit Sub
                If frmGlobal.flexGrid.Row = frmGlobal.flexGrid.RowSel And Not frmGlobal.MoveInProgressFlag Then
                    frmGlobal.flexGrid.Col = 1
                    frmGlobal.flexGrid.ColSel = frmGlobal.flexGrid.Cols.Count - 1
                End If
                frmGlobal.flexGrid_KeyDown("Up", Nothing)
            ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
                ' The local grid repeats the pattern last; any other grid type leaves the handler
                ' with nothing done.
                If frmLocal.flexGrid.Row < 1 Then Exit Sub
                If frmLocal.flexGrid.Row = frmLocal.flexGrid.RowSel And Not frmLocal.MoveInProgressFlag Then
                    frmLocal.flexGrid.Col = 1
                    frmLocal.flexGrid.ColSel = frmLocal.flexGrid.Cols.Count - 1
                End If
                frmLocal.flexGrid_KeyDown("Up", Nothing)
            End If
        End If
    End Sub
#End Region

End Class
