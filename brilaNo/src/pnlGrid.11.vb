' Removes the selected grid rows together with the items they show in the loaded PKM, and keeps
' the rest of the screen in step. DeletePKMData picks the list that matches the grid type, removes
' each selected item, and records what it removed in the matching frmPKMMain Deleted* list. It
' then renumbers column 0 through reorderCol0, recalculates derivation values, and in the data
' view removes the matching tree nodes and clears or reloads the subordinate grids.
' RefreshRelevantGrids reloads those child grids on its own. Option Strict Off is what allows the
' late-bound Tag.kmObject and Tag.childcontrol calls on tree nodes.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports ElbeVik
Imports System.Math
Imports ReportBuilder
Imports ValueFormatLib


Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Deletes every selected row, always from the top row of the selection. Each pass reads the
    ''' model item at flexGrid.Row, records a copy, removes it from its list and then calls
    ''' DeleteRow(rownum). This relies on flexGrid.Row staying on rownum, so the same index then
    ''' points at the next selected item once the previous one has left the list. An empty list or a
    ''' Row of 0 ends the sub at once, and none of the later clean-up runs.
    ''' </summary>
    Public Sub DeletePKMData()
        ' deletes data from the datagrid and the PKM

        Dim i As Integer
        ' Top grid row of the selection. Every DeleteRow call uses this row, whichever way the
        ' selection was dragged.
        Dim rownum As Integer
        ' True when the selection runs downward (RowSel at or below Row). Later this decides
        ' whether tree-node removal walks to NextNode or to PrevNode.
        Dim showdelete As Boolean
        Dim selectedrows As Integer
        Dim colnum As Integer
        ' True when the selection reaches the grid edge in its own direction, so no row is left
        ' after it. When False, the loop runs one extra pass that records the surviving item
        ' instead of a Nothing terminator.
        Dim progress As Boolean
        Dim iProgress As Integer


        ' don't try to delete anything is the grid is empty
        If Me.flexGrid.Rows.Count = 1 Then Return

        ' determine where the selection is
        If Me.flexGrid.RowSel < Me.flexGrid.Row Then
            ' Upward selection. For example, Row=5 and RowSel=3 gives selectedrows=3 and rownum=3.
            ' Row is then moved to 3, so flexGrid.Row and rownum both point at the top of the
            ' block.
            showdelete = False
            selectedrows = Me.flexGrid.Row - Me.flexGrid.RowSel + 1
            rownum = Me.flexGrid.RowSel
            Me.flexGrid.RowSel = Me.flexGrid.Row
            Me.flexGrid.Row = rownum
        Else
            ' Downward selection. For example, Row=2 and RowSel=4 gives selectedrows=3 with
            ' rownum=2, so no swap is needed.
            showdelete = True
            selectedrows = Me.flexGrid.RowSel - Me.flexGrid.Row + 1
            rownum = Me.flexGrid.Row
        End If
        ' Keeps the start row from going negative, because rownum is later passed to DeleteRow.
        If rownum < 0 Then
            rownum = 0
        End If

        ' Column 0 holds the row numbers that reorderCol0 writes, so the working column is at
        ' least 1.
        colnum = Me.flexGrid.Col
        If colnum < 1 Then
            colnum = 1
        End If

        ' With 4 data rows and a downward selection of rows 3 to 4, RowSel equals Rows.Count-1.
        ' That gives i=2 and progress=True. A selection of rows 2 to 3 instead gives i=3 and
        ' progress=False, and the third pass only records the item that now sits at row 2.
        If (showdelete And Me.flexGrid.RowSel = Me.flexGrid.Rows.Count - 1) Or (Not showdelete And Me.flexGrid.RowSel = 1) Then
            i = selectedrows
            progress = True
        Else
            i = selectedrows + 1
            progress = False
        End If

        ' Passes 1 to selectedrows delete items. When progress is False, pass i only records and
        ' then leaves the loop before it deletes anything or calls DeleteRow.
        For iProgress = 1 To i
            ' Each grid type draws from its own model list. Derivation, comment, ref-file and
            ' local grids record into their frmPKMMain Deleted* list inside the loop. The global
            ' grid does not record anything here.
            Select Case Me.tKMGT
                Case KMGridType.KMDerivationGrid
                    Dim thisatt As KMEntAttribute
                    Dim thisderivationexplist As KMAttDerivationExpressionList
                    Dim thisexp As KMDExp

                    thisatt = Me.CurrentAttribute
                    thisderivationexplist = Me.CurrentDerivation.ExpressionList

                    ' On the extra recording pass the live item is kept, not a copy, because it
                    ' stays in the list. Items that are about to be deleted are stored as copies.
                    If (iProgress = i And Not progress) Then
                        If thisderivationexplist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thisexp = thisderivationexplist.Item(Me.flexGrid.Row)
                        Else
                            Exit Sub
                        End If
                    Else
                        If thisderivationexplist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thisexp = thisderivationexplist.Item(Me.flexGrid.Row).Copy
                        Else
                            Exit Sub
                        End If
                    End If
                    ' The owning attribute is recorded only once, on the first pass, ahead of the
                    ' copied expressions. That gives the sequence attribute, expression copies,
                    ' then a terminator.
                    If Not thisatt Is Nothing Then
                        If iProgress = 1 Then
                            frmPKMMain.DeletedDerivation.Add(thisatt)
                        End If
                        frmPKMMain.DeletedDerivation.Add(thisexp)
                    Else
                        ' With no current attribute nothing is recorded. Domain attribute values
                        ' are refreshed instead, using the value of the PKM's third property.
                        Me.updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList.Item(2).Value, True, True)
                    End If
                    If iProgress = i And Not progress Then Exit For
                    ' The expression deletes itself from the list, so the next pass finds the
                    ' following expression at the same Row.
                    thisderivationexplist.Item(Me.flexGrid.Row).Delete()

                Case KMGridType.KMCommentGrid
                    Dim thiscomlist As KMCommentList
                    Dim thiscomment As KMComment
                    Dim thisparentnode As Object
                    Dim ThisComListItem As KMComment


                    ' Recording follows the same pattern as the derivation case. The parent node
                    ' is recorded once, then one copy per deleted comment, and the list ends with
                    ' either the surviving item or Nothing.
                    thiscomlist = frmPKMMain.CurrentCommentList

                    If (iProgress = i And Not progress) Then
                        If thiscomlist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thiscomment = thiscomlist.Item(Me.flexGrid.Row)
                        Else
                            Exit Sub
                        End If
                    Else
                        If thiscomlist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thiscomment = thiscomlist.Item(Me.flexGrid.Row).Copy
                        Else
                            Exit Sub
                        End If
                    End If

                    ' The grandparent of the item's source node is recorded as the owner the
                    ' deleted comments came from.
                    thisparentnode = CType(thiscomlist.Item(Me.flexGrid.Row), KMListItem).pr_SourceNode.ParentNode.ParentNode
                    If iProgress = 1 Then
                        frmPKMMain.DeletedComment.Add(thisparentnode)
                    End If
                    frmPKMMain.DeletedComment.Add(thiscomment)

                    If iProgress = i And Not progress Then Exit For

                    ' The current comment list is rebuilt before each removal, so the item is
                    ' looked up in a fresh list that reflects the previous pass.
                    frmPKMMain.setCurrentCommentList()
                    thiscomlist = frmPKMMain.CurrentCommentList
                    ThisComListItem = thiscomlist.Item(Me.flexGrid.Row)
                    ' The item is released and then removed from the list that holds it.
                    ThisComListItem.Release()
                    thiscomlist.RemoveItem((ThisComListItem))


                Case KMGridType.KMRefFileGrid
                    Dim thisreffilelist As KMReferenceFileList
                    Dim thisreffile As KMReferenceFile
                    Dim thisparentnode As Object
                    Dim ThisRefFileListItem As KMReferenceFile
                    Dim i2 As Integer


                    ' Follows the comment case step for step, but works on reference files and
                    ' records into DeletedRefFile.
                    thisreffilelist = frmPKMMain.CurrentRefFileList

                    If (iProgress = i And Not progress) Then
                        If thisreffilelist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thisreffile = thisreffilelist.Item(Me.flexGrid.Row)
                        Else
                            Exit Sub
                        End If
                    Else
                        If thisreffilelist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thisreffile = thisreffilelist.Item(Me.flexGrid.Row).Copy
                        Else
                            Exit Sub
                        End If
                    End If

                    thisparentnode = CType(thisreffilelist.Item(Me.flexGrid.Row), KMListItem).pr_SourceNode.ParentNode.ParentNode
                    If iProgress = 1 Then
                        frmPKMMain.DeletedRefFile.Add(thisparentnode)
                    End If
                    frmPKMMain.DeletedRefFile.Add(thisreffile)

                    If iProgress = i And Not progress Then Exit For

                    frmPKMMain.setCurrentRefFileList()
                    thisreffilelist = frmPKMMain.CurrentRefFileList
                    ThisRefFileListItem = thisreffilelist.Item(Me.flexGrid.Row)
                    ThisRefFileListItem.Release()

                    thisreffilelist.RemoveItem(ThisRefFileListItem)

                    ' Once one file is removed, the highlighting of every remaining file is redone
                    ' in owner-draw mode with a new HighlightDisplayCommand. The list index runs
                    ' from 1 to the count, matching the grid rows.
                    Me.hdCommand = New HighlightDisplayCommand
                    Me.flexGrid.DrawMode = DrawModeEnum.OwnerDraw
                    i2 = 0
                    For Each ThisRefFileListItem In thisreffilelist
                        i2 = i2 + 1
                        Me.HighlightRefFile(i2)
                    Next

                Case KMGridType.KMGlobalGrid
                    Dim thisreflist As KMReferenceList
                    Dim thisref As KMReference
                    Dim ThisGlobalItem As KMReference

                    ' need to make sure we have references in list
                    If Me.CurrentPKM.GlobalReferenceList.Length < Me.flexGrid.Row Then Exit Select

                    ' If the guard above exits the Select because the list holds fewer than Row
                    ' items, no model change happens, but DeleteRow below still removes the grid
                    ' row.
                    thisreflist = Me.CurrentPKM.GlobalReferenceList
                    If (iProgress = i And Not progress) Then
                        If thisreflist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thisref = thisreflist.Item(Me.flexGrid.Row)
                        Else
                            Exit Sub
                        End If
                    Else
                        If thisreflist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thisref = thisreflist.Item(Me.flexGrid.Row).Copy
                        Else
                            Exit Sub
                        End If
                    End If

                    If iProgress = i And Not progress Then Exit For


                    ' The two updateDomainAttributeValues calls wrap the removal. The first passes
                    ' flags (True, False) before RemoveItem and the second passes (False, True)
                    ' after it.
                    ThisGlobalItem = thisreflist.Item(Me.flexGrid.Row)
                    ThisGlobalItem.Release()
                    Me.updateDomainAttributeValues(Me.CurrentPKM.PropertyList.Item(2).Value, True, False)
                    thisreflist = Me.CurrentPKM.GlobalReferenceList
                    thisreflist.RemoveItem(ThisGlobalItem)
                    Me.updateDomainAttributeValues(Me.CurrentPKM.PropertyList.Item(2).Value, False, True)
                    ' The item that moved up into the deleted position becomes the current
                    ' variable, but only while Row still falls within the shortened list.
                    If Me.flexGrid.Row > 0 And Me.flexGrid.Row <= thisreflist.Length Then
                        frmPKMMain.CurrentVariable = thisreflist.Item(Me.flexGrid.Row)

                    End If

                Case KMGridType.KMLocalGrid
                    Dim thisreflist As KMReferenceList
                    Dim thisref As KMReference
                    Dim ThisLocalItem As KMReference
                    Dim thisatt As KMEntAttribute
                    Dim aReferenceList As KMReferenceList

                    ' need to make sure we have references in list
                    If frmPKMMain.CurrentReferenceList.Length < Me.flexGrid.Row Then Exit Select
                    ' The length guard above reads frmPKMMain.CurrentReferenceList before this
                    ' call rebuilds it, so the guard checks the list as it stood on the previous
                    ' pass.
                    Me.setCurrentReferenceList()
                    thisatt = Me.CurrentAttribute
                    thisreflist = frmPKMMain.CurrentReferenceList
                    If (iProgress = i And Not progress) Then
                        If thisreflist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thisref = thisreflist.Item(Me.flexGrid.Row)
                        Else
                            Exit Sub
                        End If
                    Else
                        If thisreflist.Length > 0 And Me.flexGrid.Row > 0 Then
                            thisref = thisreflist.Item(Me.flexGrid.Row).Copy
                        Else
                            Exit Sub
                        End If
                    End If

                    ' Local deletions are recorded as the current attribute once, followed by one
                    ' reference copy per pass.
                    If iProgress = 1 Then
                        frmPKMMain.DeletedLocal.Add(thisatt)
                    End If
                    frmPKMMain.DeletedLocal.Add(thisref)

                    If iProgress = i And Not progress Then Exit For
                    ThisLocalItem = thisreflist.Item(Me.flexGrid.Row)
                    ThisLocalItem.Release()
                    Me.updateDomainAttributeValues(Me.CurrentPKM.PropertyList.Item(2).Value, True, False)
                    thisreflist = frmPKMMain.CurrentReferenceList
                    thisreflist.RemoveItem(ThisLocalItem)
                    Me.updateDomainAttributeValues(Me.CurrentPKM.PropertyList.Item(2).Value, False, True)
                    ' The new current variable is taken from the attribute's own local reference
                    ' list, at the row the deleted item used to hold.
                    aReferenceList = Me.CurrentAttribute.LocalReferenceList
                    If Me.flexGrid.Row > 0 And Me.flexGrid.Row <= aReferenceList.Length Then
                        frmPKMMain.CurrentVariable = aReferenceList.Item(Me.flexGrid.Row)
                    End If
            End Select


            Dim iskip As Boolean
            Try

                ' Any exception from DeleteRow is swallowed, so the remaining passes and the
                ' clean-up below still run.
                iskip = DeleteRow(rownum)
            Catch ex As Exception

            End Try

        Next

        ' Runs only when the deletion reached the grid edge. Here each Deleted* list gets Nothing
        ' as its terminator in place of a surviving item.
        If progress Then
            Select Case Me.tKMGT
                Case KMGridType.KMDerivationGrid
                    ' Rows.Count below 2 means only the header row is left. The current selection
                    ' is cleared and performClick(0) is fired.
                    If Me.flexGrid.Rows.Count < 2 Then
                        frmPKMMain.CurrentDExpression = Nothing
                        Me.performClick(0)
                    End If
                    frmPKMMain.DeletedDerivation.Add(Nothing)
                Case KMGridType.KMCommentGrid
                    frmPKMMain.DeletedComment.Add(Nothing)
                Case KMGridType.KMRefFileGrid
                    frmPKMMain.DeletedRefFile.Add(Nothing)

                Case KMGridType.KMGlobalGrid
                    frmPKMMain.DeletedGlobal.Add(Nothing)
                    ' The global grid records nothing except this terminator, and only in this
                    ' branch. When rows remain, the item at Row becomes current again.
                    If Me.flexGrid.Rows.Count < 2 Then
                        frmPKMMain.CurrentVariable = Nothing
                        Me.performClick(0)
                    Else
                        Dim theglobalrefs As KMReferenceList
                        theglobalrefs = frmPKMMain.CurrentPKM.GlobalReferenceList
                        frmPKMMain.CurrentVariable = theglobalrefs.Item(Me.flexGrid.Row)
                    End If

                Case KMGridType.KMLocalGrid
                    ' Once the local grid is empty, both the current variable and its saved copy
                    ' are cleared before performClick(0).
                    If Me.flexGrid.Rows.Count < 2 Then
                        frmPKMMain.CurrentVariable = Nothing
                        frmPKMMain.CurrentVariableSaved = Nothing
                        Me.performClick(0)
                    Else
                        Dim thelocalrefs As KMReferenceList
                        thelocalrefs = frmPKMMain.CurrentAttribute.LocalReferenceList
                        frmPKMMain.CurrentVariable = thelocalrefs.Item(Me.flexGrid.Row)
                    End If
                    frmPKMMain.DeletedLocal.Add(Nothing)
            End Select

        End If


        ' Row numbers in column 0 are rewritten after the deletions so they run without gaps
        ' again.
        Me.reorderCol0()

        ' After derivation expressions are removed, the attribute value is recalculated. The saved
        ' variable's embedded attribute is preferred over the current attribute.
        If tKMGT = KMGridType.KMDerivationGrid Then
            If Not Me.CurrentVariableSaved Is Nothing Then
                Me.calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, CurrentVariableSaved.EmbAttribute, True)
            ElseIf Not Me.CurrentAttribute Is Nothing And Me.CurrentVariableSaved Is Nothing Then
                ' MoveInProgressFlag is set only around this one calculation and is cleared
                ' straight after it.
                Me.MoveInProgressFlag = True
                Me.calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, Me.CurrentAttribute, True)
                Me.MoveInProgressFlag = False
            End If
            ' Domain values are refreshed with both flags True once the recalculation is done.
            Me.updateDomainAttributeValues(Me.CurrentPKM.PropertyList.Item(2).Value, True, True)
            If frmPKMMain.frmAtt IsNot Nothing Then
                Me.frmAtt.UpdateAttributeValues()
            End If
        End If


        ' Everything below runs only in the data view. It keeps the tree views, the subordinate
        ' grids, the buttons and the form headers in step with the grid.
        If tMainForm.isDataView Then
            If tKMGT = KMGridType.KMLocalGrid Then
                ' if moving the attribute, also delete all subordinate grids
                If Me.frmComments IsNot Nothing Then
                    ' The comment and reference-file grids showed data for the deleted rows, so
                    ' they are emptied.
                    GUIModules.RemoveAllRows(Me.frmComments.flexgrid)
                End If
                If Me.frmRefFile IsNot Nothing Then
                    GUIModules.RemoveAllRows(Me.frmRefFile.flexgrid)
                End If
                ' Within this branch tKMGT is always the local grid, so this test always passes
                ' and the derivation grid is cleared as well.
                If Not tKMGT = KMGridType.KMDerivationGrid Then
                    If Me.frmDerivation IsNot Nothing Then
                        GUIModules.RemoveAllRows(Me.frmDerivation.flexgrid)
                    End If
                End If
                ' The highlighted node's model type decides what gets removed. A reference node is
                ' removed itself, while an attribute node loses child nodes.
                If frmPKMMain.TreeViewDataView.previousLightHighlightedNode Is Nothing Then
                ElseIf frmPKMMain.TreeViewDataView.previousLightHighlightedNode.Tag.kmObject.GetType.ToString.EndsWith("KMReference") Then
                    Dim j As Integer
                    ' For one row, the highlighted node and its hosted child control are removed
                    ' directly.
                    If selectedrows = 1 Then
                        If frmPKMMain.TreeViewDataView.previousLightHighlightedNode IsNot Nothing Then
                            frmPKMMain.TreeViewDataView.Controls.Remove(frmPKMMain.TreeViewDataView.previousLightHighlightedNode.Tag.childcontrol)
                            frmPKMMain.TreeViewDataView.Nodes.Remove(frmPKMMain.TreeViewDataView.previousLightHighlightedNode)
                        End If
                    Else
                        For j = 1 To selectedrows
                            If frmPKMMain.TreeViewDataView.previousLightHighlightedNode IsNot Nothing Then
                                Dim tNode As System.Windows.Forms.TreeNode
                                ' The neighbour is captured before removal so that it becomes the
                                ' next node to remove. NextNode is used for a downward selection
                                ' and PrevNode for an upward one, once per selected row.
                                If showdelete Then
                                    tNode = frmPKMMain.TreeViewDataView.previousLightHighlightedNode.NextNode
                                Else
                                    tNode = frmPKMMain.TreeViewDataView.previousLightHighlightedNode.PrevNode
                                End If
                                frmPKMMain.TreeViewDataView.Controls.Remove(frmPKMMain.TreeViewDataView.previousLightHighlightedNode.Tag.childcontrol)
                                frmPKMMain.TreeViewDataView.Nodes.Remove(frmPKMMain.TreeViewDataView.previousLightHighlightedNode)
                                frmPKMMain.TreeViewDataView.previousLightHighlightedNode = tNode
                            End If
                        Next
                    End If
                ElseIf frmPKMMain.TreeViewDataView.previousLightHighlightedNode.Tag.kmObject.GetType.ToString.EndsWith("KMEntAttribute") Then
                    Dim firstchildnode As TreeNode
                    Dim j As Integer
                    For j = 1 To selectedrows
                        If frmPKMMain.TreeViewDataView.previousLightHighlightedNode IsNot Nothing Then
                            ' The highlighted attribute node stays in place, and its first child
                            ' is removed on each pass, so selectedrows children go in order from
                            ' the top. This assumes the node has at least that many children.
                            firstchildnode = frmPKMMain.TreeViewDataView.previousLightHighlightedNode.FirstNode
                            frmPKMMain.TreeViewDataView.Controls.Remove(firstchildnode.Tag.childcontrol)
                            frmPKMMain.TreeViewDataView.Nodes.Remove(firstchildnode)
                        End If
                    Next
                End If

                ' The tree has changed, so the displayed values are redrawn.
                tMainForm.DisplayValues()


            ElseIf tKMGT = KMGridType.KMDerivationGrid Then
                ' if moving the attribute, also delete all subordinate grids
                If Me.frmComments IsNot Nothing Then
                    ' When deleting derivations, only the comment and reference-file grids are
                    ' cleared. The derivation-grid test below cannot pass here.
                    GUIModules.RemoveAllRows(Me.frmComments.flexgrid)
                End If
                If Me.frmRefFile IsNot Nothing Then
                    GUIModules.RemoveAllRows(Me.frmRefFile.flexgrid)
                End If
                If tKMGT <> KMGridType.KMDerivationGrid Then
                    If Me.frmDerivation IsNot Nothing Then
                        GUIModules.RemoveAllRows(Me.frmDerivation.flexgrid)
                    End If
                End If


                If frmPKMMain.CurrentVariableSaved Is Nothing Then
                    If Me.tMainForm.isDataView Then
                    End If
                Else
                    ' When a saved variable exists and the globals box is checked, the globals
                    ' tree is rebuilt from the PKM instead of having nodes removed one by one.
                    If Me.tMainForm.isGlobalBoxChecked Then
                        frmPKMMain.TreeViewDataViewGlobals.loadGlobals(frmPKMMain.CurrentPKM)
                    End If

                End If


                tMainForm.DisplayValues()
            ElseIf tKMGT = KMGridType.KMGlobalGrid Then
                ' Nodes are removed the same way as in the local-grid branch, but in the globals
                ' tree. Here the child-removal branch is keyed on a String model object.
                If Me.tMainForm.isGlobalBoxChecked Then
                    If frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode Is Nothing Then
                    ElseIf frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode.Tag.kmObject.GetType.ToString.EndsWith("KMReference") Then
                        Dim j As Integer
                        If selectedrows = 1 Then
                            If frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode IsNot Nothing Then
                                frmPKMMain.TreeViewDataViewGlobals.Controls.Remove(frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode.Tag.childcontrol)
                                frmPKMMain.TreeViewDataViewGlobals.Nodes.Remove(frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode)
                            End If
                        Else
                            For j = 1 To selectedrows
                                If frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode IsNot Nothing Then
                                    Dim tNode As System.Windows.Forms.TreeNode
                                    If showdelete Then
                                        tNode = frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode.NextNode
                                    Else
                                        tNode = frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode.PrevNode
                                    End If
                                    frmPKMMain.TreeViewDataViewGlobals.Controls.Remove(frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode.Tag.childcontrol)
                                    frmPKMMain.TreeViewDataViewGlobals.Nodes.Remove(frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode)
                                    frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode = tNode
                                End If
                            Next
                        End If
                    ElseIf frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode.Tag.kmObject.GetType.ToString.EndsWith("String") Then
                        ' Each pass removes the current first child of the highlighted node, once
                        ' per selected row.
                        Dim firstchildnode As TreeNode
                        Dim j As Integer
                        For j = 1 To selectedrows
                            If frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode IsNot Nothing Then
                                firstchildnode = frmPKMMain.TreeViewDataViewGlobals.previousLightHighlightedNode.FirstNode
                                frmPKMMain.TreeViewDataViewGlobals.Controls.Remove(firstchildnode.Tag.childcontrol)
                                frmPKMMain.TreeViewDataViewGlobals.Nodes.Remove(firstchildnode)
                            End If
                        Next
                    End If
                End If

                ' Unlike the local branch, the subordinate grids are cleared after the values are
                ' redrawn, and the derivation grid is always included.
                tMainForm.DisplayValues()
                If Me.frmComments IsNot Nothing Then
                    GUIModules.RemoveAllRows(Me.frmComments.flexgrid)
                End If
                If Me.frmRefFile IsNot Nothing Then
                    GUIModules.RemoveAllRows(Me.frmRefFile.flexgrid)
                End If
                If frmDerivation IsNot Nothing Then
                    GUIModules.RemoveAllRows(Me.frmDerivation.flexgrid)
                End If

            End If


            ' Child grids are reloaded for whichever row is now current, but only when data rows
            ' remain.
            If Me.flexGrid.Rows.Count > 1 Then
                Me.UpdateSubordinateGrids(Me.flexGrid.Row)
            End If

            ' With only the header left there is nothing to open or replace, so the file buttons
            ' are disabled.
            If Me.flexGrid.Rows.Count < 2 Then
                Me.btnOpen.Enabled = False
                Me.btnOpenOptions.Enabled = False
                Me.btnReplace.Enabled = False
            End If

            ' The cursor is moved back to the number column, the headers are reset to no active
            ' grid, and the matching tree node is highlighted again.
            Me.flexGrid.Col = 0
            tMainForm.UpdateFormHeaders(KMGridType.NoGrid)
            lightHighlightTreeNode()

            Me.Focus()
        End If



    End Sub

    ''' <summary>
    ''' Redisplays the derivation, comment and reference-file grids for a global or local grid. The
    ''' matching owner form must exist. Any other grid type does nothing.
    ''' </summary>
    Public Sub RefreshRelevantGrids()

        'reload all child grids with new focus

        Select Case Me.tKMGT
            Case KMGridType.KMGlobalGrid
                If Me.frmGlobal Is Nothing Then Exit Sub
                If Me.frmDerivation IsNot Nothing Then
                    Me.frmDerivation.DisplayPKMData()
                End If
                If Me.frmComments IsNot Nothing Then
                    ' The current derivation expression is cleared before the comment grid is
                    ' redisplayed, and the same happens before the ref-file grid below.
                    Me.CurrentDExpression = Nothing
                    Me.frmComments.DisplayPKMData()
                End If
                If Me.frmRefFile IsNot Nothing Then
                    Me.CurrentDExpression = Nothing
                    Me.frmRefFile.DisplayPKMData()
                End If

            Case KMGridType.KMLocalGrid
                If Me.frmLocal Is Nothing Then Exit Sub
                If Me.frmDerivation IsNot Nothing Then
                    Me.frmDerivation.DisplayPKMData()
                End If
                If Me.frmComments IsNot Nothing Then
                    Me.CurrentDExpression = Nothing
                    Me.frmComments.DisplayPKMData()
                End If
                If Me.frmRefFile IsNot Nothing Then
                    Me.CurrentDExpression = Nothing
                    Me.frmRefFile.DisplayPKMData()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Writes the numbers 1 to n into column 0 of the n data rows. For example, after row 2 of 4 is
    ''' deleted, the three remaining rows read 1, 2, 3.
    ''' </summary>
    Public Sub reorderCol0()

        Dim i As Integer

        For i = 1 To Me.flexGrid.Rows.Count - 1
            ' SetData is called with coercion on, so the integer is converted to the column's data
            ' type.
            Me.flexGrid.SetData(i, 0, i, True)
        Next
    End Sub

End Class
