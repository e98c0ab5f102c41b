' Moves items around the tree and checks drag-and-drop targets; each node's Tag carries a
' `kmobject` that links it to the model item. MoveEntityNode and MoveTreeNodes first change the
' model. They then either rebind the existing nodes to the moved objects by UID or rebuild the
' drop node's children, and finally restore the selection. The DragOver handler tracks the node
' under the cursor in the shared fields `curNode`, `curObject` and `prevHighlightedNode`, and
' RestoreAndRemoveDragSelection later reads `curObject`. Range selection is held in
' `isRangeSelected`, `lowRangeNode` and `highRangeNode`, and both DragOver and MoveTreeNodes read
' it.
Option Strict Off
Option Explicit On

Imports ElbeVik
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Management
Imports brilaNo.GUIModules
Imports brilaNo.BrilaNoMailManager


Partial Public Class TreeViewWithControls
    Inherits TreeView

#Region "Properties and Variables"

#End Region

#Region "Moving Nodes"
    ' Move the given node; if direction == left, it becomes the sibling of the parent
    ' else adopts the previous node as a parent
    Public Function MoveEntityNode(ByVal Node As TreeNode, ByVal Direction As xDirection) As Boolean
        ' These locals hide the class-level `curObject` that DragOver sets, so this method leaves
        ' that field unchanged.
        Dim curObject, newObject As KMEntity
        Dim newTreeNode As TreeNode

        curObject = Node.Tag.kmobject
        If Direction = xDirection.Left Then
            ' A left move makes the node a sibling of its parent, so the parent is the anchor; a
            ' right move makes the previous sibling the new parent.
            newObject = curObject.MoveLeft
            newTreeNode = Node.Parent
        Else
            newObject = curObject.MoveRight
            newTreeNode = Node.PrevNode
        End If

        ' When the model refuses the move, the function ends with its default return value of
        ' False and the tree is left untouched.
        If newObject Is Nothing Then Exit Function
        ' `inMove` is True only while the node is detached and re-inserted, so other code that
        ' reads it can tell that this structural change is a move.
        inMove = True
        ' The node must leave its current collection before it is added elsewhere, because
        ' WinForms throws if a node that already belongs to a tree is added again.
        Node.Remove()

        If Direction = xDirection.Left Then
            ' Inserting at the parent's index plus one puts the node right after its former
            ' parent; for example, a parent at index 2 puts the node at index 3 in the
            ' grandparent's collection.
            newTreeNode.Parent.Nodes.Insert(newTreeNode.Index + 1, Node)
        Else
            ' The node becomes the last child of what was its previous sibling.
            newTreeNode.Nodes.Add(Node)
        End If

        ' The node still points at the old model object, so it is rebound to the moved copy before
        ' its descendants are rebound.
        Node.Tag.kmobject = newObject
        ReassignTags(Node)
        SelectedNode = Node
        inMove = False
        Return True
    End Function

    ' based on the movement of components within the tree -- traverse the new nodes and re-assign their tag kmobject
    Private Sub ReassignTags(ByVal Node As TreeNode)
        ' Each child of `Node` must have a UID that exists in the new entity's attribute or
        ' sub-entity list, because `First` throws when nothing matches.
        Dim curEnt As KMEntity = Node.Tag.kmobject
        Dim cList As KMEntityList = curEnt.SubEntityList
        Dim curNode As TreeNode

        ' The view filters may hide attributes and system-defined items, so each child node is
        ' rebound to the item of the moved copy that has its UID (the copy keeps the UIDs).
        For Each curNode In Node.Nodes
            ' The UID is read before the Tag is overwritten, because the old object is the only
            ' place it is known.
            Dim uid As String = curNode.Tag.kmobject.UID
            If TypeOf curNode.Tag.kmobject Is KMEntAttribute Then
                curNode.Tag.kmobject = curEnt.AttributeList.Cast(Of KMEntAttribute).First(Function(a) a.UID = uid)
            Else
                curNode.Tag.kmobject = cList.Cast(Of KMEntity).First(Function(x) x.UID = uid)
                ' Only entity children recurse, since attribute nodes have no child nodes of their
                ' own to rebind.
                ReassignTags(curNode)
            End If
        Next

    End Sub

    ' Updates the tag objects of the nodes being moved
    Private Sub MoveTreeNodes(ByVal DropNode As TreeNode, ByVal Data As IDataObject)
        ' The dragged node supplies the source parent, from which the moved nodes are later
        ' removed.
        Dim DragNode As TreeNode = Data.GetData("System.Windows.Forms.TreeNode")
        Dim DragParent As TreeNode = DragNode.Parent
        Dim MoveObject As Object
        Dim NewEntity As KMEntity
        Dim NewAttribute As KMEntAttribute
        Dim oldUID As String
        Dim highUID As String
        Dim oldSelected As Boolean

        ' Note: All items being moved must have their parent node specified
        If InSameBranch(DragNode, DropNode) Then
            MsgBox("Cannot move items within the same branch", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Save the undo state
        mainForm.saveInUndoStack()

        ' `GetType Is` compares exact types, so an object whose type is derived from one of these
        ' three types matches no branch.
        For Each kmObj As Object In Data.GetData("KMObjectList")
            If kmObj.GetType Is GetType(KMEntity) Then
                MoveObject = kmObj.Delete
                NewEntity = CType(DropNode.Tag.kmobject, KMEntity).AppendSubEntity(MoveObject)
            ElseIf kmObj.GetType Is GetType(KMEntAttribute) Then
                ' Attributes are appended whether or not a name clashes; a clash only adds a
                ' rename to a copy name that `GetAttCopyName` produces from the target and the
                ' original name.
                MoveObject = kmObj.delete
                If DropNode.Tag.kmobject.HasAttNamed(kmObj.name) Then
                    NewAttribute = CType(DropNode.Tag.kmobject, KMEntity).AppendAttribute(MoveObject)
                    NewAttribute.Name = frmPKMMain.GetAttCopyName(DropNode.Tag.kmobject, kmObj.name)
                Else
                    NewAttribute = CType(DropNode.Tag.kmobject, KMEntity).AppendAttribute(MoveObject)
                End If
            ElseIf kmObj.GetType Is GetType(KMReference) Then
                ' References are not deleted and recreated; the same object moves from the old
                ' parent attribute's local list to the drop attribute's list.
                CType(DragParent.Tag.kmobject, KMEntAttribute).RemoveLocalReference(kmObj)
                CType(DropNode.Tag.kmobject, KMEntAttribute).AppendLocalReference(kmObj)
                MoveObject = kmObj
            End If
            ' Only the first node whose Tag points to the moved object is removed. The range end
            ' nodes are removed here too, so their UIDs are saved for ReselectRange to find the
            ' rebuilt nodes.
            For Each ptNode As TreeNode In DragParent.Nodes
                If ptNode.Tag.kmobject Is kmObj Then
                    If ptNode Is lowRangeNode Then
                        oldUID = ptNode.Tag.kmobject.uid
                        oldSelected = ptNode.IsSelected
                    ElseIf ptNode Is highRangeNode Then
                        highUID = ptNode.Tag.kmobject.uid
                    End If
                    ptNode.Remove()
                    Exit For
                End If
            Next
        Next

        ' The removed nodes are not re-inserted; the drop node's children are rebuilt from the
        ' model instead, so the new nodes carry the new objects.
        UpdateNodeDisplay(DropNode)

        'Expand the destination node
        DropNode.Expand()
        If Not DropNode.IsVisible Then DropNode.EnsureVisible()

        ' With a range, the selection goes back to whichever end was selected before: the low end
        ' if it was selected, otherwise the high end.
        If isRangeSelected Then
            ReselectRange(DropNode, oldUID, highUID)
            highlightRange()
            If oldSelected Then
                Me.SelectedNode = lowRangeNode
            Else
                Me.SelectedNode = highRangeNode
            End If
        Else
            ' `MoveObject` holds the last item moved in the loop, so only that item's new node is
            ' selected.
            If MoveObject.GetType Is GetType(KMEntity) Then
                Me.SelectedNode = findTreeNode(DropNode, MoveObject)
            ElseIf MoveObject.GetType Is GetType(KMEntAttribute) Then
                ' Select the node representing the new location.attr (whether or not they happen to be
                ' assigned the same name
                FindAttributeNodeAndSelect(DropNode, MoveObject, False)
            ElseIf MoveObject.GetType Is GetType(KMReference) Then
                Me.FindVariableNodeAndSelect(DropNode, MoveObject, False)
            End If

        End If

        mainForm.MarkModified()

    End Sub

    'Reassigns highRangeNode and lowRangeNode on second MoveTreeNodes call
    Private Sub ReselectRange(ByVal ParentNode As TreeNode, ByVal LID As String, ByVal hID As String)
        ' The scan returns as soon as it finds the high UID, so `lowRangeNode` is only updated
        ' when the low item comes before the high item among the children.
        Dim child As TreeNode

        For Each child In ParentNode.Nodes
            If child.Tag.kmobject.uid = LID Then
                lowRangeNode = child
            ElseIf child.Tag.kmobject.uid = hID Then
                highRangeNode = child
                Return
            End If
        Next
    End Sub
#End Region


#Region "showing items"

    ' Displays the changes which occur after a paste operation 
    Private Sub UpdateNodeDisplay(ByVal DropNode As TreeNode)
        ' Entities and attributes are shown in separate Try blocks, so a failure while showing
        ' entities still lets the attributes appear; both errors are ignored.
        DropNode.Nodes.Clear()
        Try
            DisplayEntities(DropNode)
        Catch ex As Exception

        End Try

        Try
            DisplayAttributes(DropNode)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the icons and highlight of the drop node's subtree and can optionally make that
    ''' node the selection.
    ''' </summary>
    Private Sub ResetNodes(ByVal DropNode As TreeNode, ByVal PerformSelect As Boolean)
        'Clear the color of the node
        SetChildIcons(DropNode)
        clearNodeColor(DropNode)
        'Select the parent node
        If PerformSelect Then Me.SelectedNode = DropNode
    End Sub

    ''' <summary>
    ''' The grid's drag selection is restored first so that the Delete menu action removes exactly
    ''' the dragged items.
    ''' </summary>
    Private Sub RestoreAndRemoveDragSelection(ByVal Grid As pnlGrid)
        Grid.RestoreDragSelection()

        ' then delete the selected items
        frmPKMMain.CurrentTreeDV.isSaveUndoDisabled = True
        ' Undo saving is switched off around the delete, so the delete does not add an undo entry
        ' of its own.
        mainForm.MMDelete.PerformClick()
        frmPKMMain.CurrentTreeDV.isSaveUndoDisabled = False
        Grid.ClearDragSelection()
        ' select the last selected node if it exists (probably not the case if
        ' the user selected an equation AND a component, and then opened the AT)
        If Grid Is frmPKMMain.frmDerivation Then
            Dim att As KMEntAttribute
            Dim ref As KMReference

            ' The choice is made on the type name of `curObject`, the item under the cursor at the
            ' last DragOver; any other type skips the recalculation.
            Select Case curObject.GetType.Name
                Case "KMEntAttribute"
                    att = curObject
                    mainForm.calculateAttribueValue(currentPKM, att.ParentObject, att, False)
                    mainForm.updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value)

                Case "KMReference"
                    ref = curObject
                    mainForm.calculateAttribueValue(currentPKM, ref.EmbAttribute.ParentObject, ref.EmbAttribute, False)
                    mainForm.updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value)
            End Select
        End If
        If SelectedNode IsNot Nothing Then clearNodeColor(SelectedNode)
        ' Reassigning the same node would not change the selection; clearing it first makes the
        ' reassignment a real selection change.
        Dim s As TreeNode = SelectedNode
        SelectedNode = Nothing
        SelectedNode = s
        Me.Focus()
    End Sub


    ' Retrieves all messages and attachments and adds them to the proper spot on the 
    ' tree
    Private Sub AddMailItems(ByVal SelectedItem As Object, ByVal Data As System.Windows.Forms.IDataObject)
        ' The sources are tested in order and only the first that matches is imported; the files
        ' panel is reloaded in every case.
        If BrilaNoMailManager.OutlookDataPresent(Data) Then
            GetOutlookMessages(Data, SelectedItem)
        ElseIf OutlookExpressDataPresent(Data) Then
            GetOutlookExpressMessages(Data, SelectedItem)
        ElseIf WebmailDataPresent(Data) Then
            DownloadMailPages(Data, SelectedItem)
        End If
        ReloadFilesPanel(SelectedItem)
    End Sub

#End Region


    Private Sub DragTarget_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        ' Drag coordinates are screen coordinates, so they are converted to client coordinates
        ' before the hit test.
        Dim pt As Point = CType(New Point(e.X, e.Y), Point)
        Dim target As TreeNode

        pt = PointToClient(pt)
        target = GetNodeAt(pt)

        If target Is Nothing Then
            e.Effect = DragDropEffects.None
            mainForm.IsOverItem = False
            curNode = Nothing
        Else
            ' The node tagged with the text "Global Variables" is never a drop target, and it
            ' clears the hover state just as empty space does.
            If target.Tag.kmObject Is "Global Variables" Then
                e.Effect = DragDropEffects.None
                mainForm.IsOverItem = False
                curNode = Nothing

                Exit Sub
            End If

            'Changing its backcolor removes the gradient effect
            If frmPKMMain.CurrentTreeDV.Name = Me.Name AndAlso Not SelectedNode Is Nothing Then
                ' Rows are compared by their Y position, so the selected node is dimmed only when
                ' it is not the row under the cursor.
                If Not SelectedNode.Bounds.Y = target.Bounds.Y Then
                    SelectedNode.BackColor = mainForm.lightSelectColor
                End If
            End If
            AllowDrop = True
            ' The effect starts as allowed. Every later rule can only set it to None, so one
            ' failed rule blocks the drop.
            e.Effect = e.AllowedEffect

            ' if the user is dragging within the range, dropping is not allowed.
            If isRangeSelected Then
                ' This walks the siblings from the low end to the high end, and the check after
                ' the loop also covers the high end itself.
                Dim curNode As TreeNode = lowRangeNode
                Do Until curNode Is highRangeNode
                    If target Is curNode Then e.Effect = DragDropEffects.None
                    curNode = curNode.NextNode
                Loop
                If target Is curNode Then
                    e.Effect = DragDropEffects.None
                End If
            End If


            ' A node may not be dropped on itself, on a node in the same branch, or on its own
            ' parent, because none of these would move it.
            If e.Data.GetDataPresent("System.Windows.Forms.TreeNode") Then
                ' moving a treenode:
                If e.Data.GetData("System.Windows.Forms.TreeNode") Is target Then
                    'Improvement-283:  Momentary 'light-up' if you drop an item on itself.  More appropriate visualized feedback would be good, but we are not going to do that just yet.
                    'Instead restricting.
                    e.Effect = DragDropEffects.None

                ElseIf InSameBranch(e.Data.GetData("System.Windows.Forms.TreeNode"), target) Then
                    e.Effect = DragDropEffects.None
                ElseIf e.Data.GetData("System.Windows.Forms.TreeNode").Parent Is target Then
                    e.Effect = DragDropEffects.None
                End If
            End If

            If e.Data.GetDataPresent("KMObjectList") Then
                ' The type of the element at index 1 stands for the whole list. System-defined
                ' attributes and composite primitive components make the whole drag refused.
                If e.Data.GetData("KMObjectList")(1).GetType Is GetType(KMEntAttribute) Then
                    For Each att As KMEntAttribute In e.Data.GetData("KMObjectList")
                        If att.SysDef Then
                            e.Effect = DragDropEffects.None
                            Exit For
                        End If
                    Next
                End If
                If e.Data.GetData("KMObjectList")(1).GetType Is GetType(KMEntity) Then
                    For Each ent As KMEntity In e.Data.GetData("KMObjectList")
                        If ent.IsCompositePrimitiveComponent() Then
                            e.Effect = DragDropEffects.None
                            Exit For
                        End If
                    Next
                End If

                ' References may be dropped only on attributes, and entities and attributes only
                ' on entities; nothing may be dropped on a reference.
                If target.Tag.kmobject.GetType Is GetType(KMEntAttribute) Then
                    If e.Data.GetData("KMObjectList")(1).GetType IsNot GetType(KMReference) Then
                        e.Effect = DragDropEffects.None
                    End If
                ElseIf target.Tag.kmobject.GetType Is GetType(KMEntity) Then
                    If e.Data.GetData("KMObjectList")(1).GetType Is GetType(KMReference) Then
                        e.Effect = DragDropEffects.None
                    End If
                ElseIf target.Tag.kmobject.GetType Is GetType(KMReference) Then
                    e.Effect = DragDropEffects.None
                End If

            ElseIf e.Data.GetDataPresent("GridDExpressionList") Then
                ' Grid expressions cannot go onto entities, and grid references can only go onto
                ' attributes.
                If target.Tag.kmobject.GetType Is GetType(KMEntity) Then
                    e.Effect = DragDropEffects.None
                End If

            ElseIf e.Data.GetDataPresent("GridReferenceList") Then
                If Not target.Tag.kmobject.GetType Is GetType(KMEntAttribute) Then
                    e.Effect = DragDropEffects.None
                End If
            End If

            mainForm.IsOverItem = True
            curNode = target
            ' The old highlight is cleared unless it is on the target's row or, in range mode,
            ' lies between the Y positions of the range ends.
            If Not prevHighlightedNode Is Nothing AndAlso prevHighlightedNode IsNot target Then
                If Not isRangeSelected Then 'range selection entails multiple items are selected.
                    If Not prevHighlightedNode.Bounds.Y = target.Bounds.Y Then
                        ' the previous target node is not visible in the tree; the user has scrolled and it is guaranteed that we will get the effect returning the tree to its original state
                        ' we have to restore the highlight manually.
                        clearNodeColor(prevHighlightedNode)
                    End If
                ElseIf isRangeSelected Then
                    If Not (prevHighlightedNode.Bounds.Y <= highRangeNode.Bounds.Y AndAlso prevHighlightedNode.Bounds.Y >= lowRangeNode.Bounds.Y) Then
                        clearNodeColor(prevHighlightedNode)
                    End If
                End If
            End If
            setNodeSpotlight(target)
            prevHighlightedNode = target

            If Not target.Tag Is Nothing Then
                ' `curObject` keeps the model item under the cursor for code that runs after the
                ' drop.
                curObject = target.Tag.kmobject
            End If
            checkTreeviewBoundaries(pt.Y)
        End If

    End Sub

    Public Sub finishGridEditing()
        ' Editing is committed only in whichever of the four grids is current; any other grid type
        ' is left as it is.
        If frmPKMMain.CurrentGridType = KMGridType.KMCommentGrid Then
            frmPKMMain.frmComments.flexGrid.FinishEditing()
        ElseIf frmPKMMain.CurrentGridType = KMGridType.KMRefFileGrid Then
            frmPKMMain.frmRefFile.flexGrid.FinishEditing()
        ElseIf frmPKMMain.CurrentGridType = KMGridType.KMLocalGrid Then
            frmPKMMain.frmLocal.flexGrid.FinishEditing()
        ElseIf frmPKMMain.CurrentGridType = KMGridType.KMGlobalGrid Then
            frmPKMMain.frmGlobal.flexGrid.FinishEditing()
        End If
    End Sub

    Private Sub MyBase_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave
        ' When the drag leaves the tree, the highlight is removed and the tracked node is
        ' forgotten, so a later drag starts clean.
        mainForm.IsOverItem = False 'False in all cases except the pastetarget_dragover
        If Not prevHighlightedNode Is Nothing Then
            clearNodeColor(prevHighlightedNode)
            prevHighlightedNode = Nothing
        End If
    End Sub


    Private Sub MyBase_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Me.BeforeLabelEdit
        ' Edit menus are disabled for every label edit, including the edit on the Global Variables
        ' node, which is then cancelled.
        mainForm.disableEditMenus()
        With e
            Dim curNode As TreeNode
            Dim nT As nTag
            curNode = .Node
            nT = curNode.Tag
            Select Case nT.kmObject.GetType.Name
                Case "String"
                    If nT.kmObject.ToString = "Global Variables" Then .CancelEdit = True
            End Select
        End With

    End Sub

End Class
