' Brings a search hit into view in the main window. Each Select routine first makes sure the
' matching grid panel (locals, comments, reference files or derivations) is shown: in data view it
' is added to the current layout, otherwise a frmFloat is built and its inner pnlGrid is stored on
' frmPKMMain. It then refreshes that list and selects the matching row, counting list items from 1
' so the first item maps to grid row 1. The three scope check boxes keep CurrentPKM properties 17,
' 18 and 19 mutually exclusive and rebuild the match list, and EnableApplicationType rearranges
' the form's controls per frmPKMMain.AppType.
Imports ElbeVik

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Variables for code related to docking
    Private pnlTabControl As System.Windows.Forms.Panel

    'Local variable(s)

    Public WithEvents pnlHeader As System.Windows.Forms.ToolStrip

#Region "Form Initialization and Closure Code"

    ''' <summary>
    ''' Walks the parent's LocalReferenceList, counting positions from 1, until an entry's UID
    ''' equals lVar's. It then light-highlights the tree node, makes its kmObject the current node
    ''' object, refreshes the value display and selects that row in the locals grid if it exists.
    ''' With no UID match only the menu, layout and back colour changes happen.
    ''' </summary>
    Private Sub SelectLocal(ByVal LocalVarParent As Object, ByVal lVar As KMReference, Optional ByVal ForceGrid As Boolean = False)
        CurrentTree = frmPKMMain.TreeViewDataView
        Mainform.ViewLocalsToolStripMenuItem.Checked = True
        If Mainform.MMViewLocalVars.Checked = False Then
            ' ForceGrid only matters when the locals view is not yet shown; it adds frmLocal to
            ' the layout before the grid is looked up below.
            If ForceGrid = True Then Mainform.AddToCurrentLayout("frmLocal", True)
        End If
        Call UpdateBackcolor()
        Dim IndexVar As Integer
        Dim tKMEnt As KMEntAttribute
        ' Late-bound assignment from Object; LocalVarParent must be a KMEntAttribute or this line
        ' throws an InvalidCastException.
        tKMEnt = LocalVarParent
        IndexVar = 0
        Dim tLoc As KMReference
        For Each tLoc In tKMEnt.LocalReferenceList
            IndexVar = IndexVar + 1
            If tLoc.UID = lVar.UID Then

                Call clearTreeLightHighlighting()
                ' The search starts at the root node Nodes(0), so the tree must hold at least one
                ' node.
                CurrentTree.FindVariableNodeAndSelect(CurrentTree.Nodes(0), lVar, False)
                ' The node is remembered as previousLightHighlightedNode so a later
                ' clearTreeLightHighlighting call can reset it; SelectedNode must be set by the
                ' search or the following lines fail on Nothing.
                CurrentTree.previousLightHighlightedNode = CurrentTree.SelectedNode
                CurrentPKM.currentNodeTagObject = CurrentTree.previousLightHighlightedNode.Tag.kmObject
                CurrentTree.SelectedNode.BackColor = SystemColors.InactiveBorder
                Mainform.DisplayValues()

                If Not frmPKMMain.frmLocal Is Nothing Then
                    frmPKMMain.frmLocal.flexGrid.Focus()
                    ' Row IndexVar, column 1 is selected and made the current row; for example the
                    ' third local in the list becomes grid row 3.
                    frmPKMMain.frmLocal.flexGrid.Select(IndexVar, 1)
                    frmPKMMain.frmLocal.flexGrid.Row = IndexVar
                    frmPKMMain.frmLocal.flexGrid.Row = IndexVar
                    frmPKMMain.frmLocal.flexGrid.Select(IndexVar, 1)
                    frmPKMMain.frmLocal.flexGrid.Focus()
                End If

                Exit Sub

            End If

        Next

    End Sub

    ''' <summary>
    ''' Shows the comment grid, refreshes the comment list and selects row ind, column 1. The row is
    ''' valid only when ind is above 0 and below Rows.Count; for example ind=5 with five rows (0 to
    ''' 4) fails. Failed attempts retry silently twice, and from the third failure the user is asked
    ''' whether to retry.
    ''' </summary>
    Private Function SelectKMComment(ByVal ind As Integer) As Integer
        Dim tries As Integer = 0
        If Mainform.isDataView Then 'This is datact -may have more than one grid in right panel
            If Mainform.MMViewComments.Checked = False Then
                Mainform.AddToCurrentLayout("frmComments", False)
            End If
        Else
            If Mainform.MMViewComments.Checked = False Then
                ' The float form's first control is a panel whose first control is the grid;
                ' storing it as frmComments lets setCurrentCommentList and the loop below find it,
                ' and checking the menu item makes later calls reuse it.
                Dim frmFloat As Object = New frmFloat(Mainform, KMGridType.KMCommentGrid)
                Dim RightPanel As Object = frmFloat.Controls.Item(0)
                Dim DesiredPanel As pnlGrid = RightPanel.Controls.Item(0)
                frmPKMMain.frmComments = DesiredPanel
                Mainform.MMViewComments.Checked = True
            End If
        End If
        Call UpdateBackcolor()

        'Bring the list up to date.
        frmPKMMain.setCurrentCommentList()
        Do
            ' And does not short-circuit in VB, so all three conditions are evaluated; frmComments
            ' must already be set by the code above.
            If ind > 0 And frmPKMMain.frmComments.flexGrid.Rows.Count > 1 And frmPKMMain.frmComments.flexGrid.Rows.Count > ind Then
                frmPKMMain.frmComments.flexGrid.Select(ind, 1)
                Exit Function

            Else
                tries = tries + 1
                ' frmTopOff is called before any message box can appear, and frmTopOn restores the
                ' previous state on the silent retries.
                Mainform.frmTopOff()

                ' On the third failure the message reports ind and the current row count so the
                ' mismatch is visible.
                If tries > 2 Then
                    Dim Msg As String = "frmSearch_SelectKMComment.3: Index Range Error ind=" & ind & " Rows=" & frmPKMMain.frmComments.flexGrid.Rows.Count & vbCrLf & "Retry?"
                    Dim response As MsgBoxResult = MsgBox(Msg, MsgBoxStyle.YesNo, TextCust.GetMessageText("MessageHeader"))
                    If response <> MsgBoxResult.Yes Then
                        Exit Do
                    End If
                Else
                    Mainform.frmTopOn()
                End If
            End If
        Loop
        ' Reached only after the user declines a retry; the successful path leaves at Exit
        ' Function.
        Mainform.frmTopOn()
    End Function

    ''' <summary>
    ''' Same panel setup as SelectKMComment, but the row is found by text:
    ''' CommentParent.CommentList, accessed late-bound, is walked counting from 1 and the first
    ''' comment whose ToString equals CommentString is selected. With duplicate texts the first one
    ''' wins, and with no match no row is selected and 0 is returned.
    ''' </summary>
    Private Function SelectKMCommentByText(ByVal CommentParent As Object, ByVal CommentString As String) As Integer
        Dim tries As Integer = 0
        If Mainform.isDataView Then 'This is datact -may have more than one grid in right panel
            If Mainform.MMViewComments.Checked = False Then
                Mainform.AddToCurrentLayout("frmComments", False)
            End If
        Else
            If Mainform.MMViewComments.Checked = False Then
                Dim frmFloat As Object = New frmFloat(Mainform, KMGridType.KMCommentGrid)
                Dim RightPanel As Object = frmFloat.Controls.Item(0)
                Dim DesiredPanel As pnlGrid = RightPanel.Controls.Item(0)
                frmPKMMain.frmComments = DesiredPanel
                Mainform.MMViewComments.Checked = True
            End If
        End If
        Call UpdateBackcolor()

        'Bring the list up to date.
        frmPKMMain.setCurrentCommentList()
        Dim tKMCList As KMCommentList = CommentParent.CommentList
        Dim tKMC As KMComment
        Dim indexComment As Integer = 0
        For Each tKMC In tKMCList
            indexComment += 1
            If tKMC.ToString = CommentString Then
                ' A grid with only one row has no data rows, so selection is skipped.
                If frmPKMMain.frmComments.flexGrid.Rows.Count > 1 Then
                    frmPKMMain.frmComments.flexGrid.Focus()
                    frmPKMMain.frmComments.flexGrid.Select(indexComment, 1)
                    frmPKMMain.frmComments.flexGrid.Row = indexComment
                    frmPKMMain.frmComments.flexGrid.Select(indexComment, 1)
                    frmPKMMain.frmComments.flexGrid.Focus()
                End If
                Exit Function

            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Selects row ind, column 4 in the reference-file grid after refreshing it; the only guard is
    ''' that the grid has a data row, so ind must be a valid row index.
    ''' </summary>
    Private Sub SelectKMReferenceFileByIndex(ByVal ind As Integer)
        If Mainform.isDataView Then 'This is datact -may have more than one grid in right panel
            If Mainform.MMViewReferenceFile.Checked = False Then
                Mainform.AddToCurrentLayout("frmRefFile", False)
            End If
        Else
            If Mainform.MMViewReferenceFile.Checked = False Then
                Dim frmFloat As Object = New frmFloat(Mainform, KMGridType.KMRefFileGrid)
                Dim RightPanel As Object = frmFloat.Controls.Item(0)
                Dim DesiredPanel As pnlGrid = RightPanel.Controls.Item(0)
                frmPKMMain.frmRefFile = DesiredPanel
                Mainform.MMViewReferenceFile.Checked = True
            End If
        End If
        Call UpdateBackcolor()
        Call frmPKMMain.setCurrentRefFileList()
        If frmPKMMain.frmRefFile.flexGrid.Rows.Count > 1 Then
            frmPKMMain.frmRefFile.flexGrid.Focus()
            frmPKMMain.frmRefFile.flexGrid.Select(ind, 4)
            frmPKMMain.frmRefFile.flexGrid.Row = ind
            frmPKMMain.frmRefFile.flexGrid.Select(ind, 4)
            frmPKMMain.frmRefFile.flexGrid.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Finds the first entry in RefFileList whose Path equals RefFile, counting from 1, and selects
    ''' that row at column 4; the list must be in the same order as the grid rows for the index to
    ''' match.
    ''' </summary>
    Private Sub SelectKMReferenceFile(ByVal RefFileList As KMReferenceFileList, ByVal RefFile As String)
        If Mainform.isDataView Then 'This is datact -may have more than one grid in right panel
            If Mainform.MMViewReferenceFile.Checked = False Then
                Mainform.AddToCurrentLayout("frmRefFile", False)
            End If
        Else
            If Mainform.MMViewReferenceFile.Checked = False Then
                Dim frmFloat As Object = New frmFloat(Mainform, KMGridType.KMRefFileGrid)
                Dim RightPanel As Object = frmFloat.Controls.Item(0)
                Dim DesiredPanel As pnlGrid = RightPanel.Controls.Item(0)
                frmPKMMain.frmRefFile = DesiredPanel
                Mainform.MMViewReferenceFile.Checked = True
            End If
        End If
        Call UpdateBackcolor()
        Call frmPKMMain.setCurrentRefFileList()
        Dim tRef As KMReferenceFile
        Dim indexRef As Integer = 0
        For Each tRef In RefFileList
            indexRef += 1
            If tRef.Path = RefFile Then
                If frmPKMMain.frmRefFile.flexGrid.Rows.Count > 1 Then
                    frmPKMMain.frmRefFile.flexGrid.Focus()
                    frmPKMMain.frmRefFile.flexGrid.Select(indexRef, 4)
                    frmPKMMain.frmRefFile.flexGrid.Focus()
                End If
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Makes the target expression's parent the current derivation, then rewrites the derivation
    ''' grid from tKMDExpList: each expression gets its number in column 0 and its text in column 1
    ''' until the first one whose text matches tKMDExp, which is selected. Rows after the match are
    ''' not written.
    ''' </summary>
    Private Sub SelectKMDExp(ByVal tKMDExpList As KMAttDerivationExpressionList, ByVal tKMDExp As KMDExp)
        If Mainform.isDataView Then 'This is datact -may have more than one grid in right panel
            If Mainform.MMViewDerivation.Checked = False Then
                Mainform.AddToCurrentLayout("frmDerivation", False)
            End If
        Else
            If Mainform.MMViewDerivation.Checked = False Then
                Dim frmFloat As Object = New frmFloat(Mainform, KMGridType.KMDerivationGrid)
                Dim RightPanel As Object = frmFloat.Controls.Item(0)
                Dim DesiredPanel As pnlGrid = RightPanel.Controls.Item(0)
                frmPKMMain.frmDerivation = DesiredPanel
                Mainform.MMViewDerivation.Checked = True
            End If
        End If
        Call UpdateBackcolor()
        frmPKMMain.CurrentDerivation = tKMDExp.ParentObject
        Call frmPKMMain.setCurrentItem()

        Dim tKMDe As KMDExp
        Dim Ind As Integer = 0
        For Each tKMDe In tKMDExpList
            Ind = Ind + 1
            ' Grows the grid so row Ind exists; for example Ind=1 with Rows.Count=1 becomes 2
            ' rows, making row 1 writable.
            If frmPKMMain.frmDerivation.flexGrid.Rows.Count <= Ind + 1 Then
                frmPKMMain.frmDerivation.flexGrid.Rows.Count = Ind + 1
            End If
            frmPKMMain.frmDerivation.flexGrid.Item(Ind, 0) = Ind
            frmPKMMain.frmDerivation.flexGrid.Item(Ind, 1) = tKMDe.DExpression.ToString
            ' Matching is by expression text, so two expressions with equal text select the first.
            If tKMDe.DExpression.ToString = tKMDExp.DExpression.ToString Then
                If frmPKMMain.frmDerivation.flexGrid.Rows.Count > 1 Then
                    frmPKMMain.frmDerivation.flexGrid.Focus()
                    frmPKMMain.frmDerivation.flexGrid.Select(Ind, 1)
                    frmPKMMain.frmDerivation.flexGrid.Focus()
                End If
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears grid highlighting and the last comment selection before closing. A docked form closes
    ''' through cmdClose, otherwise both the host form and this form are closed.
    ''' </summary>
    Private Sub btnFTCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTCancel.Click
        unhighlightPanelGrids()
        ClearLastCommentSelection()
        Call UpdateBackcolor()
        If isDocked Then
            cmdClose.PerformClick()
        Else
            Me.ParentForm.Close()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' For brilaNo, evmeTra and brilaNoDrawing the variable, attribute and derivation options are
    ''' unchecked and disabled and the tab control is replaced by the find-text panels. Other types
    ''' wrap the tab control in a bordered panel that fills the form.
    ''' </summary>
    Private Sub EnableApplicationType()
        Select Case (frmPKMMain.AppType)
            Case ApplicationType.brilaNo, ApplicationType.evmeTra, ApplicationType.brilaNoDrawing
                ' Only evmeTra also unchecks cbxFTAtt; the other two types keep its check state
                ' but disable it.
                If frmPKMMain.AppType = ApplicationType.evmeTra Then cbxFTAtt.Checked = False
                cbxFTVars.Checked = False
                cbxFTAtt.Enabled = False
                cbxFTVars.Enabled = False
                cbxLIAttributes.Checked = False
                cbxLIGlobalVars.Checked = False
                cbxLILocalVars.Checked = False
                cbxLIAttributes.Enabled = False
                cbxLIGlobalVars.Enabled = False
                cbxLILocalVars.Enabled = False
                cbxLTDervExps.Checked = False
                cbxLTDervExps.Enabled = False
                Me.Controls.Remove(tctrlSearch)
                Me.Controls.Remove(pnlHeader)
                Me.Controls.Add(pnlFindTextBtns)
                Me.Controls.Add(gbxFindTextUpper)
                ' pnlHeader is removed and added again last, so it ends up last in the Controls
                ' collection, which WinForms docks first, and it keeps the outer edge.
                Me.Controls.Add(pnlHeader)
                AutoScroll = False
                SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
                cbxFTVars.Checked = False
            Case Else 'ApplicationType.brilaNoPro, ApplicationType.brilaNoWbs
                Me.Controls.Remove(tctrlSearch)
                Me.Controls.Remove(pnlHeader)

                ' The new panel is kept in pnlTabControl and fills the form with a fixed border
                ' around tctrlSearch.
                pnlTabControl = New System.Windows.Forms.Panel
                With pnlTabControl
                    .BackColor = System.Drawing.SystemColors.Window
                    .Dock = System.Windows.Forms.DockStyle.Fill
                    .Name = "pnlTabControl"
                    .Location = New System.Drawing.Point(tctrlSearch.Location.X, tctrlSearch.Location.Y)
                    .Size = New System.Drawing.Size(Width, Height)
                End With
                pnlTabControl.Controls.Add(tctrlSearch)
                pnlTabControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                Me.Controls.Add(pnlTabControl)
                Me.Controls.Add(pnlHeader)
        End Select

    End Sub

    ''' <summary>
    ''' The three scope boxes act as one exclusive choice stored as the strings "True"/"False" in
    ''' properties 17, 18 and 19. Checking this one unchecks the other two, whose own handlers then
    ''' write "False" to their properties; unchecking it leaves all three False. The match list is
    ''' rebuilt and the model marked modified either way.
    ''' </summary>
    Private Sub cbxFTAllEntsAtts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFTAllEntsAtts.CheckedChanged
        ' While flgNew is set, changes to the box are not written to the model.
        If flgNew Then Exit Sub

        If cbxFTAllEntsAtts.CheckState = CheckState.Checked Then
            cbxFTCurrentEntity.Checked = False
            cbxFTCurrentAttribute.Checked = False
            CurrentPKM.PropertyList(17).Value = "True"
            CurrentPKM.PropertyList(18).Value = "False"
            CurrentPKM.PropertyList(19).Value = "False"
        Else
            CurrentPKM.PropertyList(17).Value = "False"
        End If
        InitMatchList()
        Mainform.MarkModified()

    End Sub

    ''' <summary>
    ''' Same exclusive rule as cbxFTAllEntsAtts_CheckedChanged, with property 18 holding this box's
    ''' state.
    ''' </summary>
    Private Sub cbxFTCurrentEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFTCurrentEntity.CheckedChanged
        If flgNew Then Exit Sub

        If cbxFTCurrentEntity.CheckState = CheckState.Checked Then
            cbxFTAllEntsAtts.Checked = False
            cbxFTCurrentAttribute.Checked = False
            CurrentPKM.PropertyList(17).Value = "False"
            CurrentPKM.PropertyList(18).Value = "True"
            CurrentPKM.PropertyList(19).Value = "False"
        Else
            CurrentPKM.PropertyList(18).Value = "False"
        End If
        InitMatchList()
        Mainform.MarkModified()

    End Sub

    ''' <summary>
    ''' Same exclusive rule, with property 19 holding this box's state.
    ''' </summary>
    Private Sub cbxFTCurrentAttribute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFTCurrentAttribute.CheckedChanged
        If flgNew Then Exit Sub

        If cbxFTCurrentAttribute.CheckState = CheckState.Checked Then
            cbxFTAllEntsAtts.Checked = False
            cbxFTCurrentEntity.Checked = False
            CurrentPKM.PropertyList(17).Value = "False"
            CurrentPKM.PropertyList(18).Value = "False"
            CurrentPKM.PropertyList(19).Value = "True"
        Else
            CurrentPKM.PropertyList(19).Value = "False"
        End If
        InitMatchList()
        Mainform.MarkModified()

    End Sub
#End Region

End Class
