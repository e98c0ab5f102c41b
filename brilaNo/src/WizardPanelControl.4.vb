' Handles the wizard panel's OK, Back, Skip and Enter-key events for the two modes held in wState,
' QuickStart and ModelBuilder, and writes entities, attributes, comments and reference files into
' the model. OK handlers copy the panel's input into shared fields such as tAtt, tAttType,
' tRefAlias, tRefNote and tRefFile, may call an Add method, then advance with IncrementPhase. Back
' handlers use DecrementPhase in QuickStart or jump with SetPhase otherwise. The Add methods
' follow a similar order: push an undo snapshot outside QuickStart, change the model, make the
' matching view visible, refresh the tree, select the node and mark the document modified.
Imports ElbeVik

Partial Public Class WizardPanelControl
    Inherits System.Windows.Forms.UserControl

    Private Sub lnkRefFileOK_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRefFileOK.LinkClicked
        Dim s As String
        ' In QuickStart an empty file name is not an error: the user is asked whether to browse,
        ' where Yes opens the file dialog and No skips the reference-file step. Otherwise the
        ' typed name is resolved first.
        If wState = TutorState.QuickStart AndAlso txtRefFileName.Text = "" Then
            s = TextCust.GetMessageText("WizardPanel.lnkRefFileOK_LinkClicked.1")
            If MsgBox(s, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, TextCust.GetMessageText("MessageHeader")) = MsgBoxResult.Yes Then
                lnkBrowseRefFile_LinkClicked(lnkBrowseRefFile, Nothing)
            Else : lnkSkip_LinkClicked(lnkSkip, Nothing)
            End If
        Else
            ResolveRefFileName()
            ' ResolveRefFileName is relied on to fill tRefFile, and an empty result keeps the
            ' wizard on this phase. Only the message text differs by mode, and the phase advances
            ' only when a file was resolved.
            If tRefFile = "" Then
                If wState = TutorState.ModelBuilder Then
                    s = TextCust.GetMessageText("WizardPanel.lnkRefFileOK_LinkClicked.2")
                    MsgBox(s, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                Else
                    s = TextCust.GetMessageText("WizardPanel.lnkRefFileOK_LinkClicked.3")
                    MsgBox(s, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                End If
            Else
                IncrementPhase()
            End If
        End If
    End Sub

    Private Sub lnkCommentOK_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCommentOK.LinkClicked
        Dim s As String
        ' An empty comment is refused outright in ModelBuilder. In QuickStart a Yes/No prompt
        ' appears, where No skips the comment step and Yes returns focus to the text box for
        ' typing.
        If txtCommentText.Text = "" Then
            If (wState = TutorState.ModelBuilder) Then
                s = TextCust.GetMessageText("WizardPanel.lnkCommentOK_LinkClicked.1")
                MsgBox(s, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
            Else
                s = TextCust.GetMessageText("WizardPanel.lnkCommentOK_LinkClicked.2")
                If MsgBox(s, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, TextCust.GetMessageText("MessageHeader")) = MsgBoxResult.No Then
                    lnkSkip_LinkClicked(lnkSkip, Nothing)
                Else
                    txtCommentText.Focus()
                End If
            End If
        Else
            ' QuickStart attaches the comment straight away to nEnt, the entity created earlier in
            ' the tour, and bumps bPhase once before IncrementPhase, so the wizard moves on by one
            ' phase more than in ModelBuilder.
            If wState = TutorState.QuickStart Then
                AddComment(nEnt)
                bPhase += 1
            End If
            IncrementPhase()
        End If
    End Sub

    ''' <summary>
    ''' Loops until the name is accepted, and each prompt starts from the last value of tAtt. The
    ''' duplicate check runs before the numeric check. An empty entry, which is also what InputBox
    ''' returns on Cancel, passes both tests because IsNumeric("") is False, so the loop ends with
    ''' tAtt = "".
    ''' </summary>
    Private Sub RecordAttNameforModelBuilder()
        'prompt the user for a name of an attribute
        Do
            tAtt = InputBox("Enter attribute name", TextCust.GetMessageText("MessageHeader"), tAtt)
            If tAtt <> "" AndAlso SelectedEntity.HasAttNamed(tAtt) Then
                MsgBox("The attribute name entered is already being used by another" + vbCrLf + "attribute of the current entity. Please enter a different name.", MsgBoxStyle.Exclamation, "Duplicate attribute name")
            ElseIf IsNumeric(tAtt) Then
                Dim msg As String = TextCust.GetMessageText("pnlGrid.NumAtt")
                ' Falls back to built-in text when no customised message is found for this key.
                If msg = "" Then msg = "Attributes may not have purely numeric names."
                Dim t As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(msg, MsgBoxStyle.Exclamation, t)
            Else
                Exit Do
            End If
        Loop
    End Sub

    Private Sub AddAttribute(ByVal Parent As KMEntity, ByVal tAttValue As Object)
        ' Undo snapshots are taken only outside QuickStart, so tutorial additions are not pushed
        ' onto the undo stack. The same rule appears in the other Add methods.
        If wState <> TutorState.QuickStart Then
            Main.saveInUndoStack()
        End If
        Dim nAtt As KMEntAttribute = Parent.AppendAttribute(tAtt, Main.GenerateGUID("A"))
        ' For list attributes tAttValue is indexed as a collection: element 0 becomes the shown
        ' value, and the whole list goes through BuildAttValues to form the derivation expression.
        ' For other types the single value serves as both value and expression.
        If tAttType = AttValueType.List Then
            nAtt.Value = tAttValue(0)
            nAtt.Derivation.AppendExpression(BuildAttValues(tAttValue), frmPKMMain.MainForm.GenerateGUID("D"))
        Else
            nAtt.Value = tAttValue
            nAtt.Derivation.AppendExpression(tAttValue, frmPKMMain.MainForm.GenerateGUID("D"))
        End If
        ' The attributes view is switched on before the reload so the new attribute has a tree
        ' node for findTreeNodeAttribute to find and scroll into view.
        frmPKMMain.MainForm.ViewAttributesToolStripMenuItem.Checked = True
        Main.reloadDataView()
        Dim tn As TreeNode = frmPKMMain.CurrentTreeDV.findTreeNodeAttribute(frmPKMMain.CurrentTreeDV.Nodes(0), Parent, nAtt)
        If Not tn.IsVisible Then tn.EnsureVisible()
        frmPKMMain.MainForm.DisplayValues()
        frmPKMMain.MainForm.MarkModified()
    End Sub

    Private Sub AddEntity(ByVal Parent As KMEntity)
        If wState <> TutorState.QuickStart Then
            Main.saveInUndoStack()
        End If
        'create the current entity
        nEnt = Parent.AppendSubEntity(tEnt, frmPKMMain.MainForm.GenerateGUID("E"))
        Dim tn As TreeNode = frmPKMMain.CurrentTreeDV.findTreeNode(frmPKMMain.CurrentTreeDV.Nodes(0), Parent)
        Dim tc As TreeNode = tn.Nodes.Add(nEnt.Name)
        ' The nTag wrapping nEnt is prepared here but attached only after DisplayEntities has run,
        ' because that call replaces the node's tag.
        Dim nt As New nTag
        nt.kmObject = nEnt
        tc.Tag = nEnt
        Main.DisplayEntities(tc) 'here the nTag will again be set
        tc.Tag = nt 'restore the tag destroyed by DisplayEntities
        frmPKMMain.CurrentTreeDV.SelectedNode = tn
        tn.Expand()
        frmPKMMain.CurrentTreeDV.HideSelection = False
        frmPKMMain.MainForm.MarkModified()
    End Sub

    Private Sub AddComment(ByVal Parent As KMEntity)
        If wState <> TutorState.QuickStart Then
            Main.saveInUndoStack()
        End If
        Parent.AppendComment(txtCommentText.Text)
        ' PerformClick is used only when the menu item is unchecked, because clicking it when
        ' already checked would turn the comments view off and the reload would not show the new
        ' comment.
        If Not Main.MMViewComments.Checked Then Main.MMViewComments.PerformClick()
        Main.reloadDataView()
        frmPKMMain.CurrentTreeDV.SelectedNode = frmPKMMain.CurrentTreeDV.findTreeNode(frmPKMMain.CurrentTreeDV.Nodes(0), Parent)
        frmPKMMain.CurrentTreeDV.HideSelection = False
        frmPKMMain.MainForm.MarkModified()
    End Sub

    Private Sub RecordRefFileforModelBuilder()
        ' Cancelling the dialog sends the ModelBuilder flow back to choosing the reference file's
        ' parent.
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then
            SetPhase(ModelPhase.RequestRefFileParent)
            Exit Sub
        End If
        ' Setting Text raises txtRefFileName_TextChanged, which passes the bare file name to
        ' SetRefFileEdit. The next line then calls SetRefFileEdit again with the full path, so it
        ' must come after the Text assignment to keep the full path.
        txtRefFileName.Text = System.IO.Path.GetFileName(OpenFileDialog1.FileName)
        SetRefFileEdit(OpenFileDialog1.FileName)
        txtRefFileName.Focus()
        ResolveRefFileName()
    End Sub

    Private Sub AddRefFile(ByVal Parent As KMEntity)
        If wState <> TutorState.QuickStart Then
            Main.saveInUndoStack()
        End If
        Parent.AppendReferenceFile(tRefFile, , tRefAlias)
        ' The entry at index Length is treated as the file appended on the line above, so its
        ' notes can be set after it is created.
        Dim bRefFile As KMReferenceFile = Parent.ReferenceFileList(Parent.ReferenceFileList.Length)
        bRefFile.Notes = tRefNote
        If Not Main.MMViewReferenceFile.Checked Then Main.MMViewReferenceFile.PerformClick()
        Main.reloadDataView()
        frmPKMMain.CurrentTreeDV.SelectedNode = frmPKMMain.CurrentTreeDV.findTreeNode(frmPKMMain.CurrentTreeDV.Nodes(0), Parent)
        frmPKMMain.CurrentTreeDV.HideSelection = False
        frmPKMMain.MainForm.MarkModified()
    End Sub

    Private Sub lnkRefNotesOK_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRefNotesOK.LinkClicked
        tRefAlias = txtAlias.Text
        tRefNote = txtRefNotes.Text
        ' QuickStart adds the file to nEnt and bumps bPhase once more, as lnkCommentOK does.
        ' ModelBuilder adds it to whichever entity is selected.
        If wState = TutorState.QuickStart Then
            AddRefFile(nEnt)
            bPhase += 1
        Else
            AddRefFile(SelectedEntity)
        End If
        IncrementPhase()
    End Sub

    Private Sub lnkAttTypeOK_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAttTypeOK.LinkClicked
        tAttType = GetSelectedAttType()
        IncrementPhase()
    End Sub

    Private Function GetSelectedAttType() As AttValueType
        For Each rb As Object In pnlIntAttType.Controls
            ' The test matches the RadioButton type exactly, so subclasses are ignored, and
            ' Checked and Tag are read late-bound. The first checked button's Tag is returned as
            ' the type. If none is checked, the function ends without Return and yields
            ' AttValueType's default value.
            If rb.GetType Is GetType(System.Windows.Forms.RadioButton) AndAlso rb.Checked Then Return rb.Tag
        Next
    End Function

    Private Sub lnkAliasOK_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAliasOK.LinkClicked
        tRefAlias = txtAlias.Text
        IncrementPhase()
    End Sub

    Private Sub lnkBrowseRefFile_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBrowseRefFile.LinkClicked
        ' invoke the open file dialog box'
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then
            lnkBrowseRefFile.Focus()
        Else : txtRefFileName.Text = System.IO.Path.GetFileName(OpenFileDialog1.FileName)
            SetRefFileEdit(OpenFileDialog1.FileName)
            txtRefFileName.Focus()
        End If
    End Sub

    Private Sub lnkSkip_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSkip.LinkClicked
        'Prepare current phase for being re-entered
        If bPhase = ModelPhase.RequestCommentText Then
            txtCommentText.Clear()
            bPhase = ModelPhase.RequestCommentParent
        ElseIf bPhase = ModelPhase.RequestRefFileName Then
            ' The edit is reset first. Clear then raises TextChanged, which calls
            ' SetRefFileEdit("") again, and the Tag is dropped so no earlier file information is
            ' kept.
            SetRefFileEdit("")
            txtRefFileName.Clear()
            txtRefFileName.Tag = Nothing
            bPhase = ModelPhase.RequestRefFileParent
        ElseIf bPhase = ModelPhase.RequestAttName Then
            bPhase = ModelPhase.RequestAttParent
        End If
        IncrementPhase()
    End Sub

    Private Sub txtAttValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAttValue.Validating
        ' Only Number attributes are checked. The value is rejected when it is non-empty and not
        ' numeric, so "12.5" and "" pass while "abc" is refused. On rejection the box is cleared
        ' and focused again, so the user re-enters the value from empty.
        If tAttType = AttValueType.Number Then e.Cancel = Not IsNumeric(sender.text) AndAlso Not sender.text = ""
        If e.Cancel Then
            Dim s As String = TextCust.GetMessageText("WizardPanel.txtAttValue_Validating.1")
            MsgBox(s, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
            sender.clear()
            sender.focus()
        End If
    End Sub

    Private Sub MainPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainPanel.Resize
        ' Panel layout is recalculated whenever the main panel changes size.
        ResizePanels()
    End Sub

    Private Sub txtRefFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRefFileName.KeyPress
        ' Character code 13 is the Enter key, which acts as the panel's OK link. Focus moves to
        ' the link before the handler is called directly, and every other key is left to the text
        ' box. The other KeyPress handlers below use the same pattern.
        If Asc(e.KeyChar) <> 13 Then Exit Sub
        lnkRefFileOK.Focus()
        lnkRefFileOK_LinkClicked(lnkRefFileOK, Nothing)
    End Sub

    Private Sub txtRefNotes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRefNotes.KeyPress
        If Asc(e.KeyChar) <> 13 Then Exit Sub
        lnkRefNotesOK.Focus()
        lnkRefNotesOK_LinkClicked(lnkRefNotesOK, Nothing)
    End Sub

    Private Sub txtEntityName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEntityName.KeyPress
        If Asc(e.KeyChar) <> 13 Then Exit Sub
        lnkEntityOK.Focus()
        lnkEntityOK_LinkClicked(lnkEntityOK, Nothing)
    End Sub

    Private Sub txtAlias_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAlias.KeyPress
        If Asc(e.KeyChar) <> 13 Then Exit Sub
        lnkAliasOK.Focus()
        lnkAliasOK_LinkClicked(lnkAliasOK, Nothing)
    End Sub

    Private Sub txtAttName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAttName.KeyPress
        If Asc(e.KeyChar) <> 13 Then Exit Sub
        lnkAttOK.Focus()
        lnkAttOK_LinkClicked(lnkAttOK, Nothing)
    End Sub

    Private Sub txtAttValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAttValue.KeyPress
        If Asc(e.KeyChar) <> 13 Then Exit Sub
        lnkAttValueOK.Focus()
        lnkAttValueOK_LinkClicked(lnkAttValueOK, Nothing)
    End Sub

    Private Sub Main_MRU_Changed(ByVal RecentFiles() As String) Handles Main.MRU_Changed
        ' The recent-files labels are rebuilt from the full list each time it changes.
        AddMRULabels(RecentFiles)
    End Sub

    Private Sub lblMsg_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles lblMsg.LinkClicked, lblQsCompleted.LinkClicked
        ' Both message labels share this handler. Link text is compared in lower case, so
        ' capitalisation does not matter, and text that matches none of the three names is
        ' ignored.
        Dim s As String = e.LinkText.ToLower
        If s = "open" Then
            lnkOpen_LinkClicked(lnkOpen, Nothing)
        ElseIf s = "tree builder" Then
            lnkModelBuilder_LinkClicked(lnkModelBuilder, Nothing)
        ElseIf s = "quick start" Then
            lnkQuickStart_LinkClicked(lnkQuickStart, Nothing)
        End If
    End Sub

    Private Sub lnkAttTypeBack_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAttTypeBack.LinkClicked
        'Back for AttributeType panel
        If wState = TutorState.QuickStart Then
            ' QuickStart steps back one phase in sequence, while ModelBuilder jumps to a fixed
            ' phase: here the attribute's parent choice, for the list and value panels below the
            ' type choice, and for the reference-file panels the alias or parent choice.
            DecrementPhase()
        Else : SetPhase(ModelPhase.RequestAttParent)
        End If
    End Sub

    Private Sub lnkAttListBack_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAttListBack.LinkClicked
        'Back for AttributeList panel
        If wState = TutorState.QuickStart Then
            DecrementPhase()
        Else : SetPhase(ModelPhase.RequestAttType)
        End If
    End Sub

    Private Sub lnkAttValueBack_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAttValueBack.LinkClicked
        'Back for AttributeValue panel
        If wState = TutorState.QuickStart Then
            DecrementPhase()
        Else : SetPhase(ModelPhase.RequestAttType)
        End If
    End Sub

    Private Sub lnkRefNotesBack_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRefNotesBack.LinkClicked
        'Back for RefNote panel
        If wState = TutorState.QuickStart Then
            DecrementPhase()
        Else : SetPhase(ModelPhase.RequestRefFileAlias)
        End If
    End Sub

    Private Sub lnkRefAliasBack_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRefAliasBack.LinkClicked
        'Back for RefAlias panel
        If wState = TutorState.QuickStart Then
            DecrementPhase()
        Else : SetPhase(ModelPhase.RequestRefFileParent)
        End If
    End Sub

    Private Sub txtRefFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRefFileName.TextChanged
        ' Every change, whether typed or set in code, is passed to SetRefFileEdit, so the Text
        ' assignments in the browse code above also pass through here.
        SetRefFileEdit(sender.text)
    End Sub

End Class
