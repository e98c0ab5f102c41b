' Handles the delete command for the main form. The code reads CurrentGridType, the active tree
' and the current entity and attribute. It chooses between removing tree objects (an entity, an
' attribute, or a global or local reference, singly or as a contiguous range), passing a row
' delete to one of the grid child forms, and clearing selected grid cells. Guards run first and
' can leave without changing anything. After the dispatch, the tree paths re-select a neighbouring
' node and refresh the display. Every path that is not stopped early ends in MarkModified.
#Region "Imports"
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.IO.File
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Windows.Forms.Control
Imports System.Math
Imports System.Management
Imports ElbeVik.KMObjects
Imports C1.Win.C1FlexGrid
Imports Microsoft.Office.Interop.Word
Imports Keyoti.RapidSpell
Imports Enlicense
Imports System.Security.Permissions

#End Region

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region "Methods"

#Region "        delete"

    ''' <summary>
    ''' Deletes whatever the user has selected in the active view. The action depends on
    ''' CurrentGridType. NoGrid works on the data view trees. NoGrid_AlertManager and the grid types
    ''' work on their grid forms. In most grid types, the shape of the grid selection chooses
    ''' between deleting whole rows and clearing cell contents. Any Exit Sub before the final
    ''' MarkModified leaves the document unmarked.
    ''' </summary>
    Private Sub deleteDataviewObject()
        ' A missing tree stops the delete unless a global grid or the alert manager is active,
        ' because those two paths never touch the tree. The mix of And and AndAlso means each
        ' operand here is evaluated.
        If (CurrentTree Is Nothing) And Not (CurrentGridType = KMGridType.KMGlobalGrid) And Not (CurrentGridType = KMGridType.NoGrid_AlertManager) Then
            Exit Sub
        ElseIf Not (CurrentTree Is Nothing) AndAlso (CurrentTree.SelectedNode Is Nothing) And Not ((CurrentGridType = KMGridType.KMGlobalGrid)) And Not (CurrentGridType = KMGridType.NoGrid_AlertManager) Then
            Exit Sub
        End If
        ' The current attribute is captured before anything is removed. The local-reference branch
        ' later uses this snapshot to find the attribute's node again, after the deletion may have
        ' changed what CurrentAttribute returns.
        Dim currAttribute As KMEntAttribute = Me.CurrentAttribute
        ' Each grid type needs a current row of at least 1, or nothing is deleted. A Row value
        ' below 1 is taken to mean that no data row is selected.
        If CurrentGridType = KMGridType.KMAttGrid Then
            If frmAtt.flexGrid.Row < 1 Then
                Exit Sub
            End If
        ElseIf CurrentGridType = KMGridType.KMDerivationGrid Then
            If frmDerivation.flexGrid.Row < 1 Then
                Exit Sub
            End If
        ElseIf CurrentGridType = KMGridType.KMCommentGrid Then
            If frmComments.flexGrid.Row < 1 Then
                Exit Sub
            End If
        ElseIf CurrentGridType = KMGridType.KMRefFileGrid Then
            If frmRefFile.flexGrid.Row < 1 Then
                Exit Sub
            End If
        ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
            If frmGlobal.flexGrid.Row < 1 Then
                Exit Sub
            End If
        ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
            If frmLocal.flexGrid.Row < 1 Then
                Exit Sub
            End If
        ElseIf CurrentGridType = KMGridType.NoGrid_AlertManager Then
            If formAlertManager.C1FlexGrid1.Row < 1 Then
                Exit Sub
            End If
        End If

        ' currParent stays Nothing when there is no current entity. The entity branch relies on
        ' that to refuse deleting an entity that has no parent.
        Dim currParent As KMEntity = Nothing

        ' Outside the globals tree and the two grid-only modes, a current entity is required.
        ' Entities, attributes and local references are all reached through it.
        If Not (isGlobalsTree) And (Not (CurrentGridType = KMGridType.KMGlobalGrid)) And Not (CurrentGridType = KMGridType.NoGrid_AlertManager) Then
            If CurrentEntity Is Nothing Then
                Exit Sub
            End If
        End If
        If Not (CurrentEntity Is Nothing) Then
            currParent = CurrentEntity.ParentObject
        End If
        ' NoGrid means the tree itself has focus, so the selected tree node or range is deleted.
        ' Every other case acts on the grid form that matches the grid type.
        Select Case CurrentGridType
            Case KMGridType.NoGrid
                ' The flag is raised when the current node of whichever tree is active is being
                ' label-edited. Deleting during a rename is refused below.
                If isGlobalsTree Then
                    If Not (TreeViewDataViewGlobals.CurrentNode Is Nothing) Then
                        If TreeViewDataViewGlobals.CurrentNode.IsEditing Then
                            inLabelEdit = True
                        End If
                    End If
                Else
                    If Not (TreeViewDataView.CurrentNode Is Nothing) Then
                        If TreeViewDataView.CurrentNode.IsEditing Then
                            inLabelEdit = True
                        End If
                    End If
                End If

                ' Refuses the delete during a label edit. The flag is reset so the next attempt
                ' starts clean, and a localised message is shown between frmTopOff and frmTopOn.
                ' The method then exits without marking the document modified.
                If inLabelEdit = True Then
                    inLabelEdit = False
                    Beep()
                    Me.frmTopOff()
                    Dim msg, strTitle As String
                    msg = TextCust.GetMessageText("frmPKMMain.MMDelete_Click.1")
                    strTitle = TextCust.GetMessageText("MessageHeader")
                    MsgBox(msg, MsgBoxStyle.OkOnly, strTitle)
                    Me.frmTopOn()
                    Exit Sub

                End If
                ' Any exception in the tree branch is reported here. Execution then falls through
                ' to MarkModified, even if only part of a range was removed.
                Try
                    Dim currentNode As TreeNode
                    Dim currentTag As nTag
                    Dim selectedNodeBounds As Drawing.Point
                    ' When a range is selected, its low end serves as the anchor node and tag. Its
                    ' parent node is the container that the range loops below index into.
                    ' Otherwise the current node is used.
                    If isGlobalsTree Then
                        If TreeViewDataViewGlobals.isRangeSelected Then
                            currentNode = TreeViewDataViewGlobals.lowRangeNode
                            currentTag = CType(TreeViewDataViewGlobals.lowRangeNode.Tag, nTag)
                        Else
                            currentNode = TreeViewDataViewGlobals.CurrentNode
                            currentTag = CType(TreeViewDataViewGlobals.CurrentNode.Tag, nTag)
                        End If
                    Else
                        If TreeViewDataView.isRangeSelected Then
                            currentNode = TreeViewDataView.lowRangeNode
                            currentTag = CType(TreeViewDataView.lowRangeNode.Tag, nTag)
                        Else
                            currentNode = TreeViewDataView.CurrentNode
                            currentTag = CType(TreeViewDataView.CurrentNode.Tag, nTag)
                        End If
                    End If

                    selectedNodeBounds = currentNode.Bounds.Location
                    Dim currentObjectType As Type = currentTag.kmObject.GetType
                    ' Dispatches on the runtime type name of the object held in the node's nTag. A
                    ' name other than the three listed only beeps, and the method then falls
                    ' through to MarkModified.
                    Select Case currentObjectType.Name
                        Case "KMEntity"
                            ' An entity with no parent cannot be deleted. The method beeps and
                            ' leaves.
                            If currParent Is Nothing Then
                                Beep()
                                Exit Sub
                            End If
                            Dim oldRefEntity As KMEntity = CType(currentTag.kmObject, KMEntity)
                            Dim currentEntityOrigPosition As Integer = 0
                            Dim lastEntity As Boolean = False
                            ' parentEntity is the deleted entity's own parent. Its SubEntityList
                            ' is used for the position bookkeeping and for re-selection
                            ' afterwards.
                            Dim parentEntity As KMEntity = CType(oldRefEntity.ParentObject, KMEntity)
                            ' Compares against the item at index Length, which this code treats as
                            ' the last child. If they match, selection will move to the new last
                            ' node instead of a positional neighbour.
                            If oldRefEntity.UID = parentEntity.SubEntityList.Item(parentEntity.SubEntityList.Length).UID Then
                                lastEntity = True
                            Else
                                ' Counts the children before the deleted one, giving a zero-based
                                ' position. Example: with children A, B, C and B deleted, the
                                ' count stops at 1.
                                For Each parentEntityChild As KMEntity In parentEntity.SubEntityList
                                    If parentEntityChild.UID = oldRefEntity.UID Then
                                        Exit For
                                    End If
                                    currentEntityOrigPosition += 1
                                Next
                            End If

                            Dim isRangeDeselect As Boolean = False
                            Dim priorEntity As Boolean = False
                            Dim nextEntity As KMEntity
                            Dim CurrentEntity2 As KMEntity = CType(CurrentEntity.Copy, KMEntity)
                            For Each subEntity As KMEntity In currParent.SubEntityList
                                If isRangeDeselect Then
                                    nextEntity = subEntity
                                    priorEntity = True
                                    Exit For
                                End If
                                If subEntity.GUID = CurrentEntity2.GUID Then
                                    isRangeDeselect = True
                                End If
                            Next

                            ' A range can only be deleted when both ends share the same parent UID
                            ' and the same object type. Anything else beeps and exits with nothing
                            ' removed.
                            If TreeViewDataView.isRangeSelected Then
                                If (TreeViewDataView.lowRangeNode.Parent.Tag.kmObject.UID = TreeViewDataView.highRangeNode.Parent.Tag.kmObject.UID) And (TreeViewDataView.lowRangeNode.Tag.kmObject.GetType.ToString = TreeViewDataView.highRangeNode.Tag.kmObject.GetType.ToString) Then
                                    TreeViewDataView.clearRange()
                                Else
                                    Beep()
                                    Exit Sub
                                End If

                                ' If the high end of the range is the last child, the selection
                                ' afterwards goes to the new last node.
                                If TreeViewDataView.highRangeNode.Tag.kmObject.UID = parentEntity.SubEntityList.Item(parentEntity.SubEntityList.Length).UID Then
                                    lastEntity = True
                                End If
                                ' The range flag is cleared before any removal, so later selection
                                ' changes see a plain single selection.
                                TreeViewDataView.isRangeSelected = False

                                Try
                                    Dim currNode As TreeNode = TreeViewDataView.SelectedNode.Parent
                                    Dim deleteEntityFound As Boolean = False
                                    Dim lowEntity As KMEntity = TreeViewDataView.lowRangeNode.Tag.kmobject
                                    Dim highEntity As KMEntity = TreeViewDataView.highRangeNode.Tag.kmobject
                                    Dim parentNode As TreeNode = currentNode.Parent
                                    ' Child node indexes start at the attribute count because an
                                    ' entity's tree node lists its attribute nodes before its
                                    ' sub-entity nodes. Example: 2 attributes and sub-entities S1,
                                    ' S2, S3 with range S2..S3. S1 is at Nodes(2), so the index
                                    ' moves to 3. S2 is deleted at Nodes(3), S3 slides down into
                                    ' Nodes(3), and S3 is deleted there.
                                    Dim currentEntityPosition As Integer = parentEntity.AttributeList.Length
                                    For Each childEntity As KMEntity In parentEntity.SubEntityList
                                        ' The node at the running index is re-read on every pass.
                                        ' A removal shifts the following nodes down by one, so the
                                        ' index only advances past nodes that stay.
                                        currentNode = parentNode.Nodes(currentEntityPosition)
                                        If childEntity.UID = lowEntity.UID Then
                                            deleteEntityFound = True
                                            ' DeleteEntityAndNode reports success as a Boolean. On
                                            ' False the node is taken to be still in place, so the
                                            ' index moves past it.
                                            If Not DeleteEntityAndNode(childEntity, currentNode) Then currentEntityPosition += 1
                                        Else
                                            If childEntity.UID = highEntity.UID Then
                                                ' The high end is deleted whatever the call returns,
                                                ' and the walk stops there. Children after the range
                                                ' are not visited.
                                                DeleteEntityAndNode(childEntity, currentNode)
                                                Exit For
                                            End If
                                            ' Between the low and high ends every child is
                                            ' deleted. Before the low end, children are only
                                            ' skipped over.
                                            If deleteEntityFound Then
                                                If Not DeleteEntityAndNode(childEntity, currentNode) Then currentEntityPosition += 1
                                            Else
                                                currentEntityPosition += 1
                                            End If

                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            Else
                                ' Without a range, only the tagged entity and its node are
                                ' removed.
                                DeleteEntityAndNode(CType(currentTag.kmObject, KMEntity), currentNode)

                            End If

                            DisplayValues()
                            ' The parent's node is found again by searching from the root, since
                            ' the node references held earlier may have been removed.
                            Dim parentEntityNode As TreeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), parentEntity)
                            ' The new selection follows these rules. With no sub-entities left,
                            ' the parent is selected. When the last child went, the parent's last
                            ' node is selected. Otherwise the child now at index original position
                            ' plus 1 is selected. In the A, B, C example that is Item(2) of A, C,
                            ' which is C, the child that followed B.
                            If parentEntity.SubEntityList.Length = 0 Then
                                TreeViewDataView.SelectedNode = parentEntityNode
                            Else
                                If lastEntity Then
                                    TreeViewDataView.SelectedNode = parentEntityNode.LastNode
                                Else
                                    TreeViewDataView.SelectedNode = TreeViewDataView.findTreeNode(parentEntityNode, parentEntity.SubEntityList.Item(currentEntityOrigPosition + 1))
                                End If
                            End If
                            TreeViewDataView.Focus()
                            DisplayValues()
                        Case "KMEntAttribute"
                            ' An attribute is always looked up in CurrentEntity's AttributeList,
                            ' so the entity owning the selected attribute is expected to be the
                            ' current entity.
                            Dim oldRefAttribute As KMEntAttribute = CType(currentTag.kmObject, KMEntAttribute)
                            Dim currentAttributeOrigPosition As Integer = 0
                            Dim lastAttribute As Boolean = False
                            ' For the last attribute, the remembered position is Length minus 1.
                            ' That is its zero-based node index among the attribute nodes.
                            If oldRefAttribute.UID = CurrentEntity.AttributeList.Item(CurrentEntity.AttributeList.Length).UID Then
                                lastAttribute = True
                                currentAttributeOrigPosition = CurrentEntity.AttributeList.Length - 1
                            Else
                                For Each parentAttributeChild As KMEntAttribute In CurrentEntity.AttributeList
                                    If oldRefAttribute.UID = parentAttributeChild.UID Then
                                        Exit For
                                    End If
                                    currentAttributeOrigPosition += 1
                                Next
                            End If

                            If TreeViewDataView.isRangeSelected Then
                                If (TreeViewDataView.lowRangeNode.Parent.Tag.kmObject.UID = TreeViewDataView.highRangeNode.Parent.Tag.kmObject.UID) And (TreeViewDataView.lowRangeNode.Tag.kmObject.GetType.ToString = TreeViewDataView.highRangeNode.Tag.kmObject.GetType.ToString) Then
                                    TreeViewDataView.clearRange()
                                Else
                                    Beep()
                                    Exit Sub
                                End If

                                ' If the high end of the range is the entity's last attribute, the
                                ' last remaining attribute node is selected afterwards.
                                If TreeViewDataView.highRangeNode.Tag.kmObject.UID = CurrentEntity.AttributeList.Item(CurrentEntity.AttributeList.Length).UID Then
                                    lastAttribute = True
                                End If
                                TreeViewDataView.isRangeSelected = False

                                Try
                                    Dim deleteAttributeFound As Boolean = False
                                    Dim lowAttribute As KMEntAttribute = TreeViewDataView.lowRangeNode.Tag.kmobject
                                    Dim highAttribute As KMEntAttribute = TreeViewDataView.highRangeNode.Tag.kmobject
                                    Dim parentNode As TreeNode = currentNode.Parent
                                    ' Attribute indexes start at 0 because attribute nodes come
                                    ' first under the entity's node. Each removal shifts the
                                    ' following attribute nodes down into the same index.
                                    Dim currentAttributePosition As Integer = 0
                                    For Each childAttribute As KMEntAttribute In CurrentEntity.AttributeList
                                        currentNode = parentNode.Nodes(currentAttributePosition)
                                        If childAttribute.UID = lowAttribute.UID Then
                                            deleteAttributeFound = True
                                            ' As with entities, the index only advances when
                                            ' DeleteAttributeAndNode returns False and the node
                                            ' therefore stays.
                                            If Not DeleteAttributeAndNode(childAttribute, currentNode) Then currentAttributePosition += 1
                                        Else
                                            If childAttribute.UID = highAttribute.UID Then
                                                DeleteAttributeAndNode(childAttribute, currentNode)
                                                Exit For
                                            End If
                                            If deleteAttributeFound Then
                                                If Not DeleteAttributeAndNode(childAttribute, currentNode) Then currentAttributePosition += 1
                                            Else
                                                currentAttributePosition += 1
                                            End If

                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            Else
                                DeleteAttributeAndNode(CType(currentTag.kmObject, KMEntAttribute), currentNode)
                            End If

                            ' With no attributes left, the entity node is selected. For a
                            ' last-attribute delete, Nodes(Length - 1) is the new last attribute
                            ' node. Otherwise, Nodes at the remembered zero-based position is the
                            ' attribute that moved into the deleted slot. Example: attributes P,
                            ' Q, R with Q deleted gives position 1, so R is selected.
                            Dim parentAttributeNode As TreeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), CurrentEntity)
                            If CurrentEntity.AttributeList.Length = 0 Then
                                TreeViewDataView.SelectedNode = parentAttributeNode
                            Else
                                If lastAttribute Then
                                    TreeViewDataView.SelectedNode = parentAttributeNode.Nodes(CurrentEntity.AttributeList.Length - 1)
                                Else
                                    TreeViewDataView.SelectedNode = parentAttributeNode.Nodes(currentAttributeOrigPosition)
                                End If
                            End If
                            TreeViewDataView.Focus()
                            DisplayValues()
                        Case "KMReference"

                            ' References in the globals tree belong to
                            ' CurrentPKM.GlobalReferenceList. Elsewhere they belong to an
                            ' attribute's LocalReferenceList. The two branches share one pattern:
                            ' remember the position, remove, then re-select.
                            If isGlobalsTree Then
                                Dim oldRefReference As KMReference = CType(currentTag.kmObject, KMReference)
                                Dim currentGlobalRefOrigPosition As Integer = 0
                                Dim lastGlobal As Boolean = False
                                Dim onlyGlobal As Boolean = False
                                ' onlyGlobal is fixed before anything is removed. It records
                                ' whether this single reference was the whole list.
                                If CurrentPKM.GlobalReferenceList.Length = 1 Then
                                    onlyGlobal = True
                                End If
                                If oldRefReference.UID = CurrentPKM.GlobalReferenceList.Item(CurrentPKM.GlobalReferenceList.Length).UID Then
                                    lastGlobal = True
                                    currentGlobalRefOrigPosition = CurrentPKM.GlobalReferenceList.Length - 1
                                Else
                                    For Each parentRefFileChild As KMReference In CurrentPKM.GlobalReferenceList
                                        If parentRefFileChild.UID = oldRefReference.UID Then
                                            Exit For
                                        End If
                                        currentGlobalRefOrigPosition += 1
                                    Next
                                End If

                                If TreeViewDataViewGlobals.isRangeSelected Then
                                    ' In the globals tree the two range ends are matched by their
                                    ' parent node's full path, not by a parent object UID.
                                    If (TreeViewDataViewGlobals.lowRangeNode.Parent.FullPath = TreeViewDataViewGlobals.highRangeNode.Parent.FullPath) And (TreeViewDataViewGlobals.lowRangeNode.Tag.kmObject.GetType.ToString = TreeViewDataViewGlobals.highRangeNode.Tag.kmObject.GetType.ToString) Then
                                        TreeViewDataViewGlobals.clearRange()
                                    Else
                                        Beep()
                                        Exit Sub
                                    End If

                                    If TreeViewDataViewGlobals.highRangeNode.Tag.kmObject.UID = CurrentPKM.GlobalReferenceList.Item(CurrentPKM.GlobalReferenceList.Length).UID Then
                                        lastGlobal = True
                                    End If
                                    TreeViewDataViewGlobals.isRangeSelected = False

                                    Try
                                        Dim deleteReferenceFound As Boolean = False
                                        Dim lowReference As KMReference = TreeViewDataViewGlobals.lowRangeNode.Tag.kmobject
                                        Dim highReference As KMReference = TreeViewDataViewGlobals.highRangeNode.Tag.kmobject
                                        ' Reference nodes sit directly under the anchor's parent
                                        ' node. Their order is walked alongside
                                        ' CurrentPKM.GlobalReferenceList.
                                        Dim parentNode As TreeNode = currentNode.Parent
                                        Dim currentReferencePosition As Integer = 0
                                        For Each childReference As KMReference In CurrentPKM.GlobalReferenceList
                                            currentNode = parentNode.Nodes(currentReferencePosition)
                                            If childReference.UID = lowReference.UID Then
                                                deleteReferenceFound = True
                                                ' Each reference in range is removed in three steps:
                                                ' Release, remove from the list, then remove its
                                                ' node. Because the node always goes, the index is
                                                ' only advanced for references before the low end.
                                                childReference.Release()
                                                CurrentPKM.GlobalReferenceList.RemoveItem(childReference)
                                                parentNode.Nodes.Remove(currentNode)
                                            Else
                                                If childReference.UID = highReference.UID Then
                                                    childReference.Release()
                                                    CurrentPKM.GlobalReferenceList.RemoveItem(childReference)
                                                    parentNode.Nodes.Remove(currentNode)
                                                    Exit For
                                                End If
                                                If deleteReferenceFound Then
                                                    childReference.Release()
                                                    CurrentPKM.GlobalReferenceList.RemoveItem(childReference)
                                                    parentNode.Nodes.Remove(currentNode)
                                                Else
                                                    currentReferencePosition += 1
                                                End If

                                            End If
                                        Next
                                    Catch ex As Exception
                                    End Try
                                Else
                                    ' A single delete releases the reference, removes it from the
                                    ' global list and detaches its node from the parent.
                                    oldRefReference.Release()
                                    CurrentPKM.GlobalReferenceList.RemoveItem(oldRefReference)
                                    currentNode.Parent.Nodes.Remove(currentNode)

                                End If

                                ' With no globals left, the root node is selected. The global grid
                                ' is then refreshed from the PKM data if that form exists.
                                If CurrentPKM.GlobalReferenceList.Length = 0 Then
                                    TreeViewDataViewGlobals.SelectedNode = TreeViewDataViewGlobals.Nodes(0)
                                End If
                                If Not frmGlobal Is Nothing Then
                                    frmGlobal.DisplayPKMData()
                                End If
                                ' Global reference nodes are children of the root node. Selection
                                ' goes to the root when this was the only global, to the last node
                                ' when the last one was deleted, and otherwise to the node that
                                ' took the deleted one's index.
                                Dim refListParentNode As TreeNode = TreeViewDataViewGlobals.Nodes(0)
                                If onlyGlobal Then
                                    TreeViewDataViewGlobals.SelectedNode = refListParentNode
                                Else
                                    If lastGlobal Then
                                        TreeViewDataViewGlobals.SelectedNode = refListParentNode.LastNode
                                    Else
                                        TreeViewDataViewGlobals.SelectedNode = refListParentNode.Nodes(currentGlobalRefOrigPosition)
                                    End If
                                End If
                                ' No global reference remains for CurrentVariable to point at, so
                                ' it is cleared.
                                If CurrentPKM.GlobalReferenceList.Length < 1 Then
                                    CurrentVariable = Nothing
                                End If

                                ' The form headers are reset to the tree view state, and focus
                                ' returns to the globals tree before values are redisplayed.
                                UpdateFormHeaders(KMGridType.NoGrid)
                                TreeViewDataViewGlobals.Focus()
                                DisplayValues()


                            Else
                                Dim oldRefReference As KMReference = CType(currentTag.kmObject, KMReference)
                                Dim currentLocalRefOrigPosition As Integer = 0
                                Dim lastLocal As Boolean = False
                                Dim onlyLocal As Boolean = False
                                ' onlyLocal and the position bookkeeping are read from
                                ' CurrentAttribute's local list before anything is removed.
                                If CurrentAttribute.LocalReferenceList.Length = 1 Then
                                    onlyLocal = True
                                End If
                                If oldRefReference.UID = CurrentAttribute.LocalReferenceList.Item(CurrentAttribute.LocalReferenceList.Length).UID Then
                                    lastLocal = True
                                    currentLocalRefOrigPosition = CurrentAttribute.LocalReferenceList.Length - 1
                                Else
                                    For Each localRefChild As KMReference In CurrentAttribute.LocalReferenceList
                                        If localRefChild.UID = oldRefReference.UID Then
                                            Exit For
                                        End If
                                        currentLocalRefOrigPosition += 1
                                    Next
                                End If

                                ' The removals act on the attribute tagged on the selected
                                ' reference's parent node. The position and last-item flags above
                                ' were read from CurrentAttribute's list.
                                Dim tag As nTag = CType(TreeViewDataView.CurrentNode.Parent.Tag, nTag)
                                Dim attribRef As KMEntAttribute = CType(tag.kmObject, KMEntAttribute)
                                If TreeViewDataView.isRangeSelected Then
                                    If (TreeViewDataView.lowRangeNode.Parent.Tag.kmObject.UID = TreeViewDataView.highRangeNode.Parent.Tag.kmObject.UID) And (TreeViewDataView.lowRangeNode.Tag.kmObject.GetType.ToString = TreeViewDataView.highRangeNode.Tag.kmObject.GetType.ToString) Then
                                        TreeViewDataView.clearRange()
                                    Else
                                        Beep()
                                        Exit Sub
                                    End If

                                    If TreeViewDataView.highRangeNode.Tag.kmObject.UID = CurrentAttribute.LocalReferenceList.Item(CurrentAttribute.LocalReferenceList.Length).UID Then
                                        lastLocal = True
                                    End If
                                    TreeViewDataView.isRangeSelected = False

                                    Try
                                        Dim deleteReferenceFound As Boolean = False
                                        Dim lowReference As KMReference = TreeViewDataView.lowRangeNode.Tag.kmobject
                                        Dim highReference As KMReference = TreeViewDataView.highRangeNode.Tag.kmobject
                                        Dim currentReferencePosition As Integer = 0
                                        Dim parentNode As TreeNode = currentNode.Parent
                                        ' Local reference nodes are walked in list order under the
                                        ' anchor's parent node, with the same
                                        ' remove-and-keep-index scheme as the global list.
                                        For Each childReference As KMReference In attribRef.LocalReferenceList
                                            currentNode = parentNode.Nodes(currentReferencePosition)
                                            If childReference.UID = lowReference.UID Then
                                                deleteReferenceFound = True
                                                childReference.Release()
                                                attribRef.LocalReferenceList.RemoveItem(childReference)
                                                parentNode.Nodes.Remove(currentNode)
                                            Else
                                                If childReference.UID = highReference.UID Then
                                                    childReference.Release()
                                                    attribRef.LocalReferenceList.RemoveItem(childReference)
                                                    parentNode.Nodes.Remove(currentNode)
                                                    Exit For
                                                End If
                                                If deleteReferenceFound Then
                                                    childReference.Release()
                                                    attribRef.LocalReferenceList.RemoveItem(childReference)
                                                    parentNode.Nodes.Remove(currentNode)
                                                Else
                                                    currentReferencePosition += 1
                                                End If

                                            End If
                                        Next
                                    Catch ex As Exception
                                    End Try
                                Else
                                    ' A single delete releases the reference, removes it from the
                                    ' owning attribute's list and detaches its node.
                                    oldRefReference.Release()
                                    attribRef.LocalReferenceList.RemoveItem(oldRefReference)
                                    currentNode.Parent.Nodes.Remove(currentNode)

                                End If


                                ' The attribute's node is found again from the root, using the
                                ' entity and the attribute snapshot taken at the start. The
                                ' neighbour is chosen the same way as for globals: the attribute
                                ' node if this was the only reference, its last node for a
                                ' last-item delete, or otherwise the node at the remembered index.
                                Dim parentReferenceNode As TreeNode = TreeViewDataView.findTreeNodeAttribute(TreeViewDataView.Nodes(0), CurrentEntity, currAttribute)
                                If onlyLocal Then
                                    TreeViewDataView.SelectedNode = parentReferenceNode
                                Else
                                    If lastLocal Then
                                        TreeViewDataView.SelectedNode = parentReferenceNode.LastNode
                                    Else
                                        TreeViewDataView.SelectedNode = parentReferenceNode.Nodes(currentLocalRefOrigPosition)
                                    End If
                                End If
                                ' When the attribute has no local references left, its node is
                                ' selected again by a fresh lookup, overriding any neighbour
                                ' picked above.
                                If currAttribute.LocalReferenceList.Length = 0 Then
                                    TreeViewDataView.SelectedNode = TreeViewDataView.findTreeNodeAttribute(TreeViewDataView.Nodes(0), CurrentEntity, currAttribute)
                                End If
                                DisplayValues()
                                ' With no local references left, both CurrentVariable and
                                ' CurrentVariableSaved are cleared so nothing points at a released
                                ' reference.
                                If CurrentAttribute.LocalReferenceList.Length < 1 Then
                                    CurrentVariable = Nothing
                                    CurrentVariableSaved = Nothing
                                End If

                                UpdateFormHeaders(KMGridType.NoGrid)
                                TreeViewDataView.Focus()
                            End If
                        Case Else
                            Beep()
                    End Select

                Catch ex As Exception
                    ' The exception text is shown in the standard message box, bracketed by
                    ' frmTopOff and frmTopOn like the label-edit warning.
                    Me.frmTopOff()
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, TextCust.GetMessageText("MessageHeader"))
                    Me.frmTopOn()
                End Try
            Case KMGridType.NoGrid_AlertManager
                ' An alert is deleted only when the selection spans several columns or column 0 is
                ' current. A single data cell is left untouched here.
                If Not (formAlertManager.C1FlexGrid1.Col = formAlertManager.C1FlexGrid1.ColSel) Or formAlertManager.C1FlexGrid1.Col = 0 Then
                    formAlertManager.DeleteAlert()

                End If
            Case KMGridType.KMDerivationGrid
                ' A selection spanning several columns, or column 0, counts as a row delete. A
                ' single data column instead clears cell contents.
                If Not (frmDerivation.flexGrid.Col = frmDerivation.flexGrid.ColSel) Or frmDerivation.flexGrid.Col = 0 Then
                    If frmDerivation.flexGrid.Row > 0 Then
                        frmDerivation.DeletePKMData()
                    End If
                    ' Row is checked again after the delete because removing a row can move or
                    ' empty the cursor. Subordinate grids are refreshed for the row that is now
                    ' current, and that row is highlighted.
                    If frmDerivation.flexGrid.Row > 0 Then
                        frmDerivation.UpdateSubordinateGrids(frmDerivation.flexGrid.Row)
                        frmDerivation.flexGrid.Rows(frmDerivation.flexGrid.Row).Style = frmDerivation.flexGrid.Styles.Highlight
                    End If

                    ' The header label is set to gridSelectionColor and the grid takes focus
                    ' again, so keyboard input stays on the grid that was edited.
                    frmDerivation.lblHeader.BackColor = gridSelectionColor
                    frmDerivation.flexGrid.Focus()
                Else
                    ' With an editor open, only the selected text inside it is cleared. The editor
                    ' is cast to TextBox for this.
                    Dim editControl As System.Windows.Forms.Control = frmDerivation.flexGrid.Editor
                    If Not editControl Is Nothing Then
                        CType(editControl, System.Windows.Forms.TextBox).SelectedText = ""
                    ElseIf frmDerivation.flexGrid.Col > 0 Then
                        ' lastRow is the number of rows in the selection. Example: Row 3 and
                        ' RowSel 5 give 3. A selection made upward gives a value below 1, and the
                        ' method then leaves.
                        Dim lastRow As Integer = frmDerivation.flexGrid.RowSel - frmDerivation.flexGrid.Row + 1
                        If lastRow < 1 Then
                            Exit Sub
                        End If
                        ' The first cell is cleared, then StartEditing and FinishEditing put the
                        ' change through the grid's edit cycle, as an edit typed by the user would
                        ' be.
                        frmDerivation.flexGrid.SetData(frmDerivation.flexGrid.Row, frmDerivation.flexGrid.Col, Nothing)
                        frmDerivation.flexGrid.StartEditing(frmDerivation.flexGrid.Row, frmDerivation.flexGrid.Col)
                        frmDerivation.flexGrid.FinishEditing()
                        ' Each pass clears the row below the cursor and then selects it, so Row
                        ' moves down by one. With Row 3 and lastRow 3, rows 4 and 5 are cleared in
                        ' turn. lastRow was fixed before the loop because Select collapses RowSel.
                        For i As Integer = 2 To lastRow
                            Dim isubtract As Integer = i - 1
                            frmDerivation.flexGrid.SetData(frmDerivation.flexGrid.Row + 1, frmDerivation.flexGrid.Col, Nothing)
                            frmDerivation.flexGrid.Select(frmDerivation.flexGrid.Row + 1, frmDerivation.flexGrid.Col)
                            frmDerivation.flexGrid.StartEditing(frmDerivation.flexGrid.Row, frmDerivation.flexGrid.Col)
                            frmDerivation.flexGrid.FinishEditing()
                        Next
                    End If
                End If
            Case KMGridType.KMRefFileGrid
                ' A row delete is chosen the same way here. Unlike the derivation grid, no
                ' subordinate grids are refreshed, and only the surviving current row is
                ' highlighted.
                If Not (frmRefFile.flexGrid.Col = frmRefFile.flexGrid.ColSel) Or frmRefFile.flexGrid.Col = 0 Then
                    If frmRefFile.flexGrid.Row > 0 Then
                        frmRefFile.DeletePKMData()
                    End If
                    If frmRefFile.flexGrid.Row > 0 Then
                        frmRefFile.flexGrid.Rows(frmRefFile.flexGrid.Row).Style = frmRefFile.flexGrid.Styles.Highlight
                    End If
                    frmRefFile.lblHeader.BackColor = gridSelectionColor
                    frmRefFile.flexGrid.Focus()

                Else
                    ' The cell-clearing path is the same as the derivation grid's: clear the
                    ' editor's selected text, or clear lastRow cells down the current column
                    ' through the edit cycle.
                    Dim editControl As System.Windows.Forms.Control = frmRefFile.flexGrid.Editor
                    If Not editControl Is Nothing Then
                        CType(editControl, System.Windows.Forms.TextBox).SelectedText = ""
                    ElseIf frmRefFile.flexGrid.Col > 0 Then
                        Dim lastRow As Integer = frmRefFile.flexGrid.RowSel - frmRefFile.flexGrid.Row + 1
                        If lastRow < 1 Then
                            Exit Sub
                        End If
                        frmRefFile.flexGrid.SetData(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col, Nothing)
                        frmRefFile.flexGrid.StartEditing(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col)
                        frmRefFile.flexGrid.FinishEditing()
                        For i As Integer = 2 To lastRow
                            Dim isubtract As Integer = i - 1
                            frmRefFile.flexGrid.SetData(frmRefFile.flexGrid.Row + 1, frmRefFile.flexGrid.Col, Nothing)
                            frmRefFile.flexGrid.Select(frmRefFile.flexGrid.Row + 1, frmRefFile.flexGrid.Col)
                            frmRefFile.flexGrid.StartEditing(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col)
                            frmRefFile.flexGrid.FinishEditing()
                        Next
                    End If
                End If
            Case KMGridType.KMCommentGrid
                ' The comment grid has no cell-clearing mode. Delete always removes the current
                ' row when one is selected, then highlights the row that becomes current.
                If frmComments.flexGrid.Row > 0 Then
                    frmComments.DeletePKMData()
                End If
                If frmComments.flexGrid.Row > 0 Then
                    frmComments.flexGrid.Rows(frmComments.flexGrid.Row).Style = frmComments.flexGrid.Styles.Highlight
                End If

                frmComments.lblHeader.BackColor = gridSelectionColor
                frmComments.flexGrid.Focus()

            Case KMGridType.KMGlobalGrid
                ' The global grid's row delete does not check Row again, because the guard at the
                ' top already required a data row.
                If Not (frmGlobal.flexGrid.Col = frmGlobal.flexGrid.ColSel) Or frmGlobal.flexGrid.Col = 0 Then
                    frmGlobal.DeletePKMData()
                    ' When a row remains, it is highlighted. When none remains, the comment,
                    ' reference file and derivation grids are emptied because they have no global
                    ' to show.
                    If frmGlobal.flexGrid.Row > 0 Then
                        frmGlobal.flexGrid.Rows(frmGlobal.flexGrid.Row).Style = frmGlobal.flexGrid.Styles.Highlight
                    Else
                        If Not frmComments Is Nothing Then
                            RemoveAllRows(frmComments.flexGrid)
                        End If
                        If Not frmRefFile Is Nothing Then
                            RemoveAllRows(frmRefFile.flexGrid)
                        End If

                        If Not frmDerivation Is Nothing Then
                            RemoveAllRows(frmDerivation.flexGrid)
                        End If
                    End If
                    frmGlobal.lblHeader.BackColor = gridSelectionColor
                    frmGlobal.flexGrid.Focus()

                Else
                    ' Column 2 is excluded from cell clearing, so pressing delete there changes
                    ' nothing. The method still reaches MarkModified.
                    If Not frmGlobal.flexGrid.Col = 2 Then
                        Dim editControl As System.Windows.Forms.Control = frmGlobal.flexGrid.Editor
                        If Not editControl Is Nothing Then
                            CType(editControl, System.Windows.Forms.TextBox).SelectedText = ""
                        ElseIf frmGlobal.flexGrid.Col > 0 Then
                            Dim lastRow As Integer = frmGlobal.flexGrid.RowSel - frmGlobal.flexGrid.Row + 1
                            If lastRow < 1 Then
                                Exit Sub
                            End If
                            ' Column 1 cannot be cleared. The method beeps and leaves before
                            ' touching any cell. This check follows the editor check, so the
                            ' selected text in an open editor on column 1 is still cleared.
                            If frmGlobal.flexGrid.Col = 1 Then
                                Beep()
                                Exit Sub
                            End If

                            frmGlobal.flexGrid.SetData(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col, Nothing)
                            frmGlobal.flexGrid.StartEditing(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col)
                            frmGlobal.flexGrid.FinishEditing()
                            For i As Integer = 2 To lastRow
                                Dim isubtract As Integer = i - 1
                                frmGlobal.flexGrid.SetData(frmGlobal.flexGrid.Row + 1, frmGlobal.flexGrid.Col, Nothing)
                                frmGlobal.flexGrid.Select(frmGlobal.flexGrid.Row + 1, frmGlobal.flexGrid.Col)
                                frmGlobal.flexGrid.StartEditing(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col)
                                frmGlobal.flexGrid.FinishEditing()
                            Next
                        End If
                    End If
                End If
            Case KMGridType.KMLocalGrid
                ' The local grid follows the global grid's rules: a row delete with highlighting
                ' of the new current row, but no subordinate grids to empty.
                If Not (frmLocal.flexGrid.Col = frmLocal.flexGrid.ColSel) Or frmLocal.flexGrid.Col = 0 Then
                    frmLocal.DeletePKMData()
                    If frmLocal.flexGrid.Row > 0 Then
                        frmLocal.flexGrid.Rows(frmLocal.flexGrid.Row).Style = frmLocal.flexGrid.Styles.Highlight
                    End If
                    frmLocal.lblHeader.BackColor = gridSelectionColor
                    frmLocal.flexGrid.Focus()

                Else
                    ' As in the global grid, column 2 is left alone and column 1 only beeps. Other
                    ' columns are cleared row by row through the edit cycle.
                    If Not frmLocal.flexGrid.Col = 2 Then
                        Dim editControl As System.Windows.Forms.Control = frmLocal.flexGrid.Editor
                        If Not editControl Is Nothing Then
                            CType(editControl, System.Windows.Forms.TextBox).SelectedText = ""
                        ElseIf frmLocal.flexGrid.Col > 0 Then
                            Dim lastRow As Integer = frmLocal.flexGrid.RowSel - frmLocal.flexGrid.Row + 1
                            If lastRow < 1 Then
                                Exit Sub
                            End If
                            If frmLocal.flexGrid.Col = 1 Then
                                Beep()
                                Exit Sub
                            End If

                            frmLocal.flexGrid.SetData(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col, Nothing)
                            frmLocal.flexGrid.StartEditing(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col)
                            frmLocal.flexGrid.FinishEditing()
                            For i As Integer = 2 To lastRow
                                Dim isubtract As Integer = i - 1
                                frmLocal.flexGrid.SetData(frmLocal.flexGrid.Row + 1, frmLocal.flexGrid.Col, Nothing)
                                frmLocal.flexGrid.Select(frmLocal.flexGrid.Row + 1, frmLocal.flexGrid.Col)
                                frmLocal.flexGrid.StartEditing(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col)
                                frmLocal.flexGrid.FinishEditing()
                            Next
                        End If
                    End If
                End If


        End Select
        ' This runs on every path that does not Exit Sub. That includes a cell delete that changed
        ' nothing and a tree branch that ended in a reported exception. The early exits (guards,
        ' beeps, label edit) leave the document unmarked.
        MarkModified()

    End Sub


#End Region 'delete

#End Region 'Methods


End Class 'frmPKMMain
