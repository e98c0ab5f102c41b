' Handles the full-text search options and Find Next/Previous buttons of the search form. Each
' option checkbox writes "True" or "False" into a numbered entry of CurrentPKM.PropertyList, then
' calls InitMatchList to discard the current matches and marks the document modified. The find
' buttons set Direction to 1 or -1, call FindWhat, start the popup and search-flag timers, and
' record the search text in a most-recently-used list of at most eight entries. MatchList,
' MatchIndex, MatchParent and Direction are shared between these handlers and
' MatchNextNodeFromSelection, which lines the match walk up with the selected tree node.
#Region " Imports "

Imports System.Data.SqlClient
Imports ElbeVik
Imports ElbeVik.RTFFormatRoutines
Imports ElbeVik.KMEntity.KMEntityTypes

#End Region

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region " Module Data "

    ''' <summary>
    ''' True only while MatchNextNodeFromSelection runs; it is set at the start and cleared at the
    ''' end.
    ''' </summary>
    Private Scanning As Boolean
    ''' <summary>
    ''' Together with lCommentIndex, names the comment and its grid row whose selection
    ''' ClearLastCommentSelection removes.
    ''' </summary>
    Private lComment As KMComment
    Private lCommentIndex As Integer

#End Region

    ''' <summary>
    ''' Set by CheckFTSelectAll around a programmatic uncheck of select-all, so that the select-all
    ''' handler exits early and does not also clear every option box.
    ''' </summary>
    Private flgAllItemsOff As Boolean


    Private Sub cbxFTSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxFTSelectAll.CheckedChanged
        ' Guards run before any property is written, so loading or initializing the form never
        ' changes the document.
        If flgNew Then Exit Sub
        If flgInitializing Then Exit Sub
        If flgAllItemsOff Then Exit Sub

        If cbxFTSelectAll.CheckState = CheckState.Checked Then
            ' In the episTree and episTreeU apps, checking select-all leaves the attribute and
            ' variable boxes and properties 21 and 24 unchanged. Unchecking it by hand clears all
            ' of them.
            Select Case frmPKMMain.AppType
                ' For these two app types the attribute and variable boxes and properties 21 and
                ' 24 are left as they are.
                Case ApplicationType.brilaNo, ApplicationType.evmeTra
                Case Else
                    cbxFTAtt.Checked = True
                    cbxFTVars.Checked = True
                    CurrentPKM.PropertyList(21).Value = "True"
                    CurrentPKM.PropertyList(24).Value = "True"
            End Select
            ' Setting Checked raises that box's own handler, which writes property 22 again and
            ' calls CheckFTSelectAll(True); that call does nothing here because select-all is
            ' already checked.
            cbxFTEntities.Checked = True


            ' Property 20 records select-all itself; CheckFTSelectAll writes the same entry when
            ' it changes the box in code.
            CurrentPKM.PropertyList(20).Value = "True"
            CurrentPKM.PropertyList(22).Value = "True"
            CurrentPKM.PropertyList(23).Value = "True"
            CurrentPKM.PropertyList(25).Value = "True"
            CurrentPKM.PropertyList(26).Value = "True"

        Else
            ' Each assignment raises the box's handler. CheckFTSelectAll(False) then finds
            ' select-all already unchecked and leaves it alone.
            cbxFTAtt.Checked = False
            cbxFTEntities.Checked = False
            cbxFTVars.Checked = False

            CurrentPKM.PropertyList(20).Value = "False"
            CurrentPKM.PropertyList(21).Value = "False"
            CurrentPKM.PropertyList(22).Value = "False"
            CurrentPKM.PropertyList(23).Value = "False"
            CurrentPKM.PropertyList(24).Value = "False"
            CurrentPKM.PropertyList(25).Value = "False"
            CurrentPKM.PropertyList(26).Value = "False"

        End If
        ' Changing the search scope makes earlier matches stale, so the list is rebuilt from
        ' scratch on the next find.
        InitMatchList()
        Mainform.MarkModified()

    End Sub
    Private Sub cbxFTAtt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxFTAtt.CheckedChanged
        ' Runs before the flgNew guard, so the read-only option follows the attribute box even
        ' while the form is being filled.
        cbxIgnoreReadOnly.Enabled = sender.checked
        If flgNew Then Exit Sub

        If cbxFTAtt.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(21).Value = "True"
        Else
            CurrentPKM.PropertyList(21).Value = "False"
        End If
        InitMatchList()
        Mainform.MarkModified()

    End Sub
    Private Sub cbxFTComments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxFTEntities.CheckedChanged
        If flgNew Then Exit Sub

        If cbxFTEntities.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(22).Value = "True"
            ' Only the entities box re-syncs select-all. Checking it sets select-all only when the
            ' attribute, entities and variable boxes are all checked.
            CheckFTSelectAll(True)

        Else
            CurrentPKM.PropertyList(22).Value = "False"
            CheckFTSelectAll(False)

        End If

        InitMatchList()
        Mainform.MarkModified()

    End Sub

    Private Sub cbxFTVars_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxFTVars.CheckedChanged
        If flgNew Then Exit Sub

        If cbxFTVars.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(24).Value = "True"
        Else
            CurrentPKM.PropertyList(24).Value = "False"
        End If

        InitMatchList()
        Mainform.MarkModified()

    End Sub

    ''' <summary>
    ''' With True, checks select-all once all three option boxes are checked. With False, unchecks
    ''' select-all without clearing the other boxes.
    ''' </summary>
    Private Sub CheckFTSelectAll(ByVal flgCheck As Boolean)
        If flgCheck Then
            ' Not binds tighter than And, so this reads as "select-all unchecked and all three
            ' boxes checked".
            If Not cbxFTSelectAll.Checked And cbxFTAtt.Checked And cbxFTEntities.Checked And cbxFTVars.Checked Then
                cbxFTSelectAll.Checked = True
                CurrentPKM.PropertyList(20).Value = "True"
            End If
        Else
            If cbxFTSelectAll.CheckState = CheckState.Checked Then
                ' The flag must be raised before Checked changes, because that assignment fires
                ' the select-all handler at once.
                flgAllItemsOff = True
                cbxFTSelectAll.Checked = False
                CurrentPKM.PropertyList(20).Value = "False"
                flgAllItemsOff = False

            End If
        End If
        Mainform.MarkModified()
    End Sub

    ''' <summary>
    ''' Holds MatchPtr items and is created fresh by InitMatchList; Clear below requires that
    ''' InitMatchList has already run.
    ''' </summary>
    Dim MatchList As Collection
    Dim MatchIndex As Integer
    Dim MatchParent As Object
    ''' <summary>
    ''' 1 for Find Next, -1 for Find Previous; MatchNextNodeFromSelection walks the tree list in
    ''' this direction.
    ''' </summary>
    Dim Direction As Integer

    Friend WithEvents tmrSearchPopup As Timer
    Friend WithEvents tmrSearchFlag As Timer
    Friend WithEvents cbxIgnoreReadOnly As CheckBox


    ''' <summary>
    ''' Resets the match state and removes every highlight left by an earlier search: panel grid
    ''' rows, the light-highlighted tree node's child control, and the tree's light highlighting.
    ''' </summary>
    Public Sub InitMatchList()
        MatchList = New Collection
        MatchIndex = 0
        unhighlightPanelGrids()

        If CurrentTree.previousLightHighlightedNode IsNot Nothing AndAlso CurrentTree.previousLightHighlightedNode.tag.childControl IsNot Nothing Then
            CurrentTree.previousLightHighlightedNode.tag.childControl.backcolor = SystemColors.Window
        End If

        clearTreeLightHighlighting()
        ' Cleared after its control's color is reset, so a later reset does not recolor a stale
        ' node.
        CurrentTree.previousLightHighlightedNode = Nothing
        CurrentPKM.currentNodeTagObject = Nothing

    End Sub

    Public Sub unhighlightPanelGrids()
        ' Each panel form may be Nothing when it is not open. Setting Row to -1 deselects the grid
        ' before its highlight is removed.
        If frmPKMMain.frmLocal IsNot Nothing Then
            frmPKMMain.frmLocal.flexGrid.Row = -1
            frmPKMMain.frmLocal.removehighlight()
        End If

        If frmPKMMain.frmGlobal IsNot Nothing Then
            frmPKMMain.frmGlobal.flexGrid.Row = -1
            frmPKMMain.frmGlobal.removehighlight()
        End If

        If frmPKMMain.frmComments IsNot Nothing Then
            frmPKMMain.frmComments.flexGrid.Row = -1
            frmPKMMain.frmComments.removehighlight()
        End If
        If frmPKMMain.frmRefFile IsNot Nothing Then
            frmPKMMain.frmRefFile.flexGrid.Row = -1
            frmPKMMain.frmRefFile.removehighlight()
        End If

        If frmPKMMain.frmDerivation IsNot Nothing Then
            frmPKMMain.frmDerivation.flexGrid.Row = -1
            frmPKMMain.frmDerivation.removehighlight()
        End If

    End Sub


    Private Sub EditableControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLTListText.Enter, cboFTFindWhat.Enter, cboFTReplaceWith.Enter
        Mainform.DisableEditMenus()
    End Sub

    Private Sub cboFTFindWhat_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cboFTFindWhat.Leave
        ' The search text may have been edited, so the old matches are dropped before the shared
        ' leave handling runs.
        InitMatchList()
        EditableControl_Leave(sender, e)
    End Sub


    Private Sub cboFTFindWhat_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboFTFindWhat.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Find Next adds the text as well; the presence check in AddToFindWhatList stops a
                ' duplicate entry.
                AddToFindWhatList()
                InitMatchList()
                btnFTFindNext.PerformClick()
        End Select
    End Sub

    Private Sub AddToFindWhatList()
        Dim flgPresent As Boolean
        Dim MRUString As String

        For Each MRUString In cboFTFindWhat.Items
            If cboFTFindWhat.Text = MRUString Then flgPresent = True
        Next
        If Not flgPresent Then
            ' Caps the list at eight. With eight items the oldest is dropped from both lists
            ' before the add, leaving eight. The combo is indexed from 0 and the Collection from
            ' 1, so both removals take the oldest entry.
            If cboFTFindWhat.Items.Count > 7 Then
                cboFTFindWhat.Items.Remove(cboFTFindWhat.Items(0))
                frmPKMMain.FindWhatList.Remove(1)
            End If
            cboFTFindWhat.Items.Add(cboFTFindWhat.Text)
            frmPKMMain.FindWhatList.Add(cboFTFindWhat.Text)
        End If
    End Sub
    Private Sub btnFTFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTFindNext.Click
        If CurrentPKM Is Nothing Then Exit Sub

        If CurrentTree.previousLightHighlightedNode IsNot Nothing AndAlso CurrentTree.previousLightHighlightedNode.tag.childControl IsNot Nothing Then
            CurrentTree.previousLightHighlightedNode.tag.childControl.backcolor = SystemColors.Window
        End If

        ' The Replace buttons are enabled only here; Find Previous does not enable them.
        Mainform.SearchFlag = True
        btnFTReplace.Enabled = True
        btnFTReplaceAll.Enabled = True
        Direction = 1
        Cursor = Cursors.WaitCursor
        FindWhat()
        Cursor = Cursors.Arrow
        If Not isDocked Then
            ' The popup timer runs only when the form floats. The search flag timer fires after
            ' 5000 ms in both cases.
            tmrSearchPopup.Enabled = True
            tmrSearchPopup.Interval = 1000
        End If
        tmrSearchFlag.Interval = 5000
        tmrSearchFlag.Enabled = True

        AddToFindWhatList()

    End Sub

    Private Sub btnFTFindPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTFindPrevious.Click
        If CurrentPKM Is Nothing Then Exit Sub

        ClearLastCommentSelection()
        If CurrentTree.previousLightHighlightedNode IsNot Nothing AndAlso CurrentTree.previousLightHighlightedNode.tag.childControl IsNot Nothing Then
            CurrentTree.previousLightHighlightedNode.tag.childControl.backcolor = SystemColors.Window
        End If

        Mainform.SearchFlag = True
        Direction = -1
        Cursor = Cursors.WaitCursor
        ' Going backwards rebuilds the matches from an empty list rather than reusing the forward
        ' list.
        MatchList.Clear()
        FindWhat()
        Cursor = Cursors.Arrow
        If Not isDocked Then
            tmrSearchPopup.Enabled = True
            tmrSearchPopup.Interval = 1000
        End If
        tmrSearchFlag.Interval = 5000
        tmrSearchFlag.Enabled = True
        AddToFindWhatList()

    End Sub

    Private Sub ClearLastCommentSelection()
        ' Any failure is swallowed, for example when no comment has been selected yet or the row
        ' index is out of range.
        Try
            lComment.ClearSelection()
            frmPKMMain.frmComments.flexGrid.Rows(lCommentIndex).UserData = Nothing
            frmPKMMain.frmComments.flexGrid.Rows(lCommentIndex).Invalidate()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MatchNextNodeFromSelection()

        Scanning = True
        Dim list As Global.System.Collections.Generic.LinkedList(Of Global.System.Windows.Forms.TreeNode)
        Dim node As Global.System.Collections.Generic.LinkedListNode(Of Global.System.Windows.Forms.TreeNode)

        ' The in-order list of tree nodes gives a linear order that can be walked forwards or
        ' backwards with wraparound.
        list = InOrderTreeList()
        MatchList.Clear()
        BuildMatchList(CType(frmPKMMain.CurrentTreeDV.Nodes(0).Tag.kmobject, KMEntity), True)
        InitMatchList()
        RetrieveNextMatch()

        node = list.First
        ' The selected node must be in the list, or this loop never ends.
        Do Until node.Value Is frmPKMMain.CurrentTreeDV.SelectedNode
            If node Is list.Last Then
                node = list.First
            Else
                node = node.Next
            End If
        Loop
        Dim startingnode As Global.System.Collections.Generic.LinkedListNode(Of Global.System.Windows.Forms.TreeNode)
        startingnode = node
        Dim notfound As Boolean = True
        ' Steps from the selected node in Direction, wrapping at either end, until a node owns a
        ' match or the walk returns to the start. Example: nodes A, B, C, D with B selected,
        ' Direction 1 and matches only under D: B and C fail and D is found. Exit While leaves
        ' both loops.
        While notfound
            Dim md As MatchPtr
            For Each md In MatchList
                If md.ParentTag Is node.Value.Tag.kmobject Then
                    notfound = False
                    Exit While
                End If
            Next
            If notfound Then
                If Direction > 0 Then
                    If node.Next Is Nothing Then
                        node = node.List.First
                    Else
                        node = node.Next
                    End If
                Else
                    If node.Previous Is Nothing Then
                        node = node.List.Last
                    Else
                        node = node.Previous
                    End If
                End If
            End If
            If node Is startingnode Then
                Exit While
            End If
        End While

        Dim item As MatchPtr
        ' Takes the first match owned by the chosen node and calls RetrieveNextMatch until
        ' MatchParent refers to that match's ParentTag; the inner loop ends only when that
        ' happens.
        For Each item In MatchList
            If item.ParentTag Is node.Value.Tag.kmobject Then
                While MatchParent IsNot item.ParentTag
                    RetrieveNextMatch()
                End While
                Exit For
            End If
        Next
        Scanning = False


    End Sub

End Class
