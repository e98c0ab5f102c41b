Imports ElbeVik

Imports System.Drawing.Printing
Imports System.Collections.ObjectModel

Imports System.ComponentModel.Design

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region "--------------PROPERTIES----------------------"

#End Region

#Region "--------------PUBLIC METHODS-----------------"

    Private Sub MoveEntityRight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMRight.Click, MMRight.Click

        Dim nodeIn As TreeNode
        Dim kmObjIn As KMEntity
        Dim sourceParentNode As TreeNode
        Dim targetIndex As Integer
        Dim currentIndex As Integer

        If isGlobalsTree = True Then
            Beep()
            Exit Sub
        ElseIf TreeViewDataView Is Nothing Then
            Exit Sub

        ElseIf TreeViewDataView.isRangeSelected Then

            'case of a range of nodes being selected
            If TreeViewDataView.isRangeSelected Then

                ' A range can be indented only when both ends share one parent, checked by UID
                ' here and by type below.
                If TreeViewDataView.lowRangeNode.Parent.Tag.kmobject.uid <> TreeViewDataView.highRangeNode.Parent.Tag.kmobject.uid Then
                    Beep()
                    Exit Sub

                ElseIf TreeViewDataView.lowRangeNode.Parent.Tag.kmobject.GetType.ToString <> TreeViewDataView.highRangeNode.Parent.Tag.kmobject.GetType.ToString Then
                    Beep()
                    Exit Sub
                End If
            End If

            nodeIn = TreeViewDataView.lowRangeNode

        Else
            If TreeViewDataView.SelectedNode Is Nothing Then Exit Sub
            nodeIn = TreeViewDataView.SelectedNode
        End If

        ' get the kmObject for the node selected

        Try
            kmObjIn = CType(nodeIn.Tag.kmObject, KMEntity)

        Catch ex As Exception

            Beep()                          ' this operation when the tree is a miltiple selection tree
            Exit Sub

        End Try

        'in order to have an undo, first save this node in the undo stack

        saveInUndoStack()

        If TreeViewDataView.isRangeSelected = True Then
            ' find the lowest node in the range selected that the parent is the same
            Dim KMEObj As KMEntity
            Dim myKmObj As KMEntity

            Dim currentIndex2 As Integer = 0
            Dim targetIndex3 As Integer = 0
            Dim listLength As Integer
            Dim targetEdge As Boolean = False
            Dim searchedForBottomEdge As Boolean = False

            Dim testKmObj As KMEntity
            testKmObj = CType(kmObjIn.ParentObject, KMEntity)
            ' Gives targetIndex3, the 1-based position of the low node, and currentIndex2, the
            ' count from low to high inclusive. Example: with siblings A to E, low B and high D,
            ' these are 2 and 3.
            For Each KMEObj In testKmObj.SubEntityList
                If targetEdge = False Then
                    targetIndex3 += 1
                End If
                If KMEObj.UID = TreeViewDataView.lowRangeNode.Tag.kmObject.uid Then
                    targetEdge = True
                End If
                If searchedForBottomEdge Then Exit For
                If targetEdge Then
                    currentIndex2 += 1
                End If
                If KMEObj.UID = TreeViewDataView.highRangeNode.Tag.kmObject.uid Then
                    searchedForBottomEdge = True
                End If
            Next

            sourceParentNode = nodeIn.Parent
            currentIndex = TreeViewDataView.lowRangeNode.Index

            For targetIndex = 0 To currentIndex2 - 1

                ' Each pass takes the node at the same index, because once a node moves under the
                ' sibling above, the next node of the range slides into its slot. A refused move
                ' ends the loop, and the range is narrowed to the nodes already moved.
                If Not TreeViewDataView.MoveEntityNode(sourceParentNode.Nodes(currentIndex), xDirection.Right) Then
                    Beep()
                    If targetIndex = 0 Then Exit Sub
                    currentIndex2 = targetIndex
                    Exit For
                End If

            Next


            ' The sibling just above the low node, which is the new parent of the whole run.
            myKmObj = testKmObj.SubEntityList.Item(targetIndex3 - 1)
            listLength = myKmObj.SubEntityList.Length
            ' Item is read as 1-based here, Item(listLength) being the last child, and the moved
            ' run as the final currentIndex2 children. Example: the new parent had 2 children and
            ' 3 were moved, so listLength is 5 and the run is items 3 to 5.
            KMEObj = myKmObj.SubEntityList.Item(listLength - currentIndex2 + 1)
            TreeViewDataView.lowRangeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), KMEObj)
            KMEObj = myKmObj.SubEntityList.Item(listLength)
            TreeViewDataView.highRangeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), KMEObj)
            ''recalculate the range again
            TreeViewDataView.highlightRange()
            TreeViewDataView.SelectedNode = TreeViewDataView.highRangeNode


        Else

            ' Skips the move but still goes on to MarkModified.
            If kmObjIn Is Nothing Then GoTo endmove
            If TreeViewDataView.MoveEntityNode(nodeIn, xDirection.Right) = False Then Beep() : Exit Sub

        End If

endmove:

        MarkModified()

    End Sub


    Private Sub Undo(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMUndo.Click, CMUndo.Click
        MainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' An empty slot at the pointer means there is nothing to undo.
        If CurrentPKM.undoSourceStack(CurrentPKM.undoPointer) Is Nothing Then
            MainForm.Cursor = System.Windows.Forms.Cursors.Arrow
            Beep()
            Exit Sub

        Else
            ' The undo stacks and pointer are passed into the new PKM, so the history survives the
            ' rebuild.
            CurrentPKM = New PKM(CurrentPKM.PropertyList(2).Value, CurrentPKM.fs, _
                                          CurrentPKM.undoSourceStack(CurrentPKM.undoPointer), _
                                          CurrentPKM.undoDocumentStack(CurrentPKM.undoPointer), _
                                          CurrentPKM.PropertyList(3).Value, CurrentPKM.undoDocumentStack, CurrentPKM.undoSourceStack, _
                                          CurrentPKM.undoSelectedNodeStack, CurrentPKM.undoIsGlobalTree, _
                                          CurrentPKM.undoDxfPairsStack, CurrentPKM.undodxfEntityStack, _
                                          CurrentPKM.undoDxfShapesStack, CurrentPKM.undoDxfBuffersStack, _
                                          CurrentPKM.undoDxfBlocksStack, CurrentPKM.undoPointer, CurrentPKM.UID)
            ' Set after construction, so the restored document starts as saved.
            CurrentPKM.PropertyList(3).Value = "Saved"

            populateLocalVariablesWithSourceAttributes(CurrentPKM.RootEntity, CurrentPKM)
            populateGlobalVariablesWithSourceAttributes(CurrentPKM)

            ' Read the selection snapshot before the source slot is cleared, which marks this undo
            ' step as used.
            CurrentPKM.currentNodeTagObject = CurrentPKM.undoSelectedNodeStack(CurrentPKM.undoPointer)
            CurrentPKM.undoSourceStack(CurrentPKM.undoPointer) = Nothing
            If CurrentPKM.undoIsGlobalTree(CurrentPKM.undoPointer) = True Then
                TreeViewDataViewGlobals.Focus()
                isGlobalsTree = True
            Else
                TreeViewDataView.Focus()
                isGlobalsTree = False

            End If

            'save currentPKM in PKM list item and reload currentPKM

            If PKMIndex <> 0 Then
                ' Only when PKMIndex is not 0 is the list entry replaced by the rebuilt PKM.
                PKMList.RemoveItem(PKMList(PKMIndex))
                PKMList.Insert(CurrentPKM, PKMIndex)
            End If

            CurrentEntity = Nothing
            ' displayDataView can replace currentNodeTagObject, so it is kept and put back before
            ' reselectNode.
            Dim currentNodeTagObject As Object = CurrentPKM.currentNodeTagObject
            displayDataView()
            CurrentPKM.currentNodeTagObject = currentNodeTagObject
            CurrentTreeDV.reselectNode()

            If CurrentTreeDV.Nodes.Count > 0 Then
                If CurrentTreeDV.SelectedNode Is CurrentTreeDV.Nodes(0) Then
                    'frig to work around bug where hithing up arrow on first node does not pick up latest object children
                    Dim tempNode As TreeNode = CurrentTreeDV.SelectedNode
                    CurrentTreeDV.SelectedNode = Nothing
                    CurrentTreeDV.SelectedNode = tempNode
                End If
            End If

            CurrentTreeDV.Focus()

            ' set DXF properties from undo view

            CurrentPKM.DxfPairs = CType(CurrentPKM.undoDxfPairsStack(CurrentPKM.undoPointer), KeyValuePair(Of Integer, String)())
            CurrentPKM.dxfEntity = CType(CurrentPKM.undodxfEntityStack(CurrentPKM.undoPointer), DXFEntity)
            CurrentPKM.DxfShapes = CType(CurrentPKM.undoDxfShapesStack(CurrentPKM.undoPointer), Collection)
            CurrentPKM.DxfBuffers = CType(CurrentPKM.undoDxfBuffersStack(CurrentPKM.undoPointer), Collection)
            CurrentPKM.DxfBlocks = CType(CurrentPKM.undoDxfBlocksStack(CurrentPKM.undoPointer), Collection)

            CurrentPKM.popUndoPointer()

            ' make undo menu align with stack
            setUndoMenu()

            ' reloads alerts
            If Not formAlertManager Is Nothing Then
                formAlertManager.initializeAlerts()
            End If

        End If

        ' Reached only after a successful undo, since the empty-stack case exits above.
        CurrentTreeDV.tmrKeyScroll.Start()
        MainForm.Cursor = System.Windows.Forms.Cursors.Arrow
        MainForm.MarkModified()

        Try
            ' A failed report reload is ignored so the undo still completes.
            pr_RBPanel.Reload()
        Catch ex As Exception
        Finally
            If osInfo.OsName.ToString.Contains("Vista") = False Then
                ' Runs whether or not Reload throws; a system that refuses the working-set change is ignored.
                Try
                    Process.GetCurrentProcess.MinWorkingSet = CType(1, IntPtr) ' Application Mimization
                Catch ex As Exception
                End Try
            End If
        End Try

        ' handles change order
        ' this code detects that a node is being moved in a Dxf view which opens the change boarders panel
        If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
            If Not DxfViewer Is Nothing Then
                handleDxfChangeOrder(CurrentTreeDV.CurrentNode)
                CurrentTreeDV.CurrentNode.BackColor = lightSelectColor
                Exit Sub
            End If
        End If

    End Sub

#End Region

End Class
