' Applies localized captions to the report-options form and handles two small form events.
' LoadfrmReportOptionsControls looks up one text entry per control through GetControlText, using
' keys built as "frmReportOptions.<name>.Text". It writes an entry only when the lookup returns
' text, so controls without an entry keep their designer captions. It then disables some summary
' groups depending on frmPKMMain.AppType. The Load handler only calls initializeReportOptions; the
' captions are not set there, so LoadfrmReportOptionsControls must be called separately for
' translations to appear.
Partial Public Class frmReportOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls Focus on the clicked header panel through late binding, because sender is typed as
    ''' Object. Keyboard focus therefore moves off whichever input control held it. This late-bound
    ''' call compiles only while Option Strict is Off; turning it on requires a cast to Control
    ''' first.
    ''' </summary>
    Private Sub pnlHeader_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHeader.MouseClick
        sender.focus()
    End Sub
    ''' <summary>
    ''' Every step has the same shape: fetch the text for a key, then assign it only if it is
    ''' non-empty. For example, if the lookup for "frmReportOptions.btnReport.Text" returns
    ''' "Rapport", the button shows "Rapport". If it returns a zero-length string, the button keeps
    ''' its designer caption. The steps do not depend on each other, so adding a control means
    ''' adding one more block with its own key. Calling the method again reapplies the same lookups,
    ''' and the App Specifics block at the end disables groups again.
    ''' </summary>
    Public Sub LoadfrmReportOptionsControls()
        ' One buffer is reused for every lookup. Each block overwrites it before testing it, so no
        ' text carries over from one control to the next.
        Dim stTemp As String

        ' The Length test means an empty lookup result counts as "no translation". A translation
        ' can therefore never blank out a caption. To hide a caption, the control itself must be
        ' changed instead.
        stTemp = GetControlText("frmReportOptions.btnReport.Text")
        If stTemp.Length > 0 Then
            btnReport.Text = stTemp
        End If
        ' Tab pages take their caption from Text, so this key renames the tab header shown for the
        ' global options page.
        stTemp = GetControlText("frmReportOptions.tpgGlobalOptions.Text")
        If stTemp.Length > 0 Then
            tpgGlobalOptions.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnCloseForm.Text")
        If stTemp.Length > 0 Then
            btnCloseForm.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpGOItemScope.Text")
        If stTemp.Length > 0 Then
            grpGOItemScope.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.rbnGOCurrentEntity.Text")
        If stTemp.Length > 0 Then
            rbnGOCurrentEntity.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.rbnGOCurrentBranch.Text")
        If stTemp.Length > 0 Then
            rbnGOCurrentBranch.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.rbnGOAllItems.Text")
        If stTemp.Length > 0 Then
            rbnGOAllItems.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpGOFontSpecs.Text")
        If stTemp.Length > 0 Then
            grpGOFontSpecs.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblCompanyLogo.Text")
        If stTemp.Length > 0 Then
            lblCompanyLogo.Text = stTemp
        End If
        ' Generic designer names such as Label13 are part of the lookup key as written. Renaming
        ' the control in the designer breaks the match, and the label then falls back to its
        ' designer text without any error.
        stTemp = GetControlText("frmReportOptions.Label13.Text")
        If stTemp.Length > 0 Then
            Label13.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.Label12.Text")
        If stTemp.Length > 0 Then
            Label12.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.Label11.Text")
        If stTemp.Length > 0 Then
            Label11.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.Label10.Text")
        If stTemp.Length > 0 Then
            Label10.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblPageNumber.Text")
        If stTemp.Length > 0 Then
            lblPageNumber.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblKnowledgeModelName.Text")
        If stTemp.Length > 0 Then
            lblKnowledgeModelName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblCellTitles.Text")
        If stTemp.Length > 0 Then
            lblCellTitles.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblReportBody.Text")
        If stTemp.Length > 0 Then
            lblReportBody.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblReportTitle.Text")
        If stTemp.Length > 0 Then
            lblReportTitle.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblCompanyName.Text")
        If stTemp.Length > 0 Then
            lblCompanyName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnGOCTFont.Text")
        If stTemp.Length > 0 Then
            btnGOCTFont.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnGOPNFont.Text")
        If stTemp.Length > 0 Then
            btnGOPNFont.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnGOKMNFont.Text")
        If stTemp.Length > 0 Then
            btnGOKMNFont.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnGORBFont.Text")
        If stTemp.Length > 0 Then
            btnGORBFont.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnGORTFont.Text")
        If stTemp.Length > 0 Then
            btnGORTFont.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnGOCNFont.Text")
        If stTemp.Length > 0 Then
            btnGOCNFont.Text = stTemp
        End If
        ' Label7 to Label9 follow the same pattern. Their keys must match these exact control
        ' names for a translated caption to appear.
        stTemp = GetControlText("frmReportOptions.Label7.Text")
        If stTemp.Length > 0 Then
            Label7.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.Label8.Text")
        If stTemp.Length > 0 Then
            Label8.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.Label9.Text")
        If stTemp.Length > 0 Then
            Label9.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpGOOutputFormat.Text")
        If stTemp.Length > 0 Then
            grpGOOutputFormat.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.rbnGOpdfFormat.Text")
        If stTemp.Length > 0 Then
            rbnGOpdfFormat.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.rbnGOdocFormat.Text")
        If stTemp.Length > 0 Then
            rbnGOdocFormat.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.rbnGOhtmlFormat.Text")
        If stTemp.Length > 0 Then
            rbnGOhtmlFormat.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpGOCompany.Text")
        If stTemp.Length > 0 Then
            grpGOCompany.Text = stTemp
        End If
        ' For a check box, Text is the caption beside the box. Setting it here has no effect on
        ' the checked state, which is handled elsewhere.
        stTemp = GetControlText("frmReportOptions.cbxGOShowGridLines.Text")
        If stTemp.Length > 0 Then
            cbxGOShowGridLines.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnGOOutputFileBrowse.Text")
        If stTemp.Length > 0 Then
            btnGOOutputFileBrowse.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblOutputFile.Text")
        If stTemp.Length > 0 Then
            lblOutputFile.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnGOLogoBrowse.Text")
        If stTemp.Length > 0 Then
            btnGOLogoBrowse.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblGOLogoFile.Text")
        If stTemp.Length > 0 Then
            lblGOLogoFile.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblOtherCompanyName.Text")
        If stTemp.Length > 0 Then
            lblOtherCompanyName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.tpgReportProperties.Text")
        If stTemp.Length > 0 Then
            tpgReportProperties.Text = stTemp
        End If
        ' btnCloseForm1 has its own key, separate from btnCloseForm. Each similarly named button
        ' needs its own entry, or only one of them gets translated.
        stTemp = GetControlText("frmReportOptions.btnCloseForm1.Text")
        If stTemp.Length > 0 Then
            btnCloseForm1.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpEntitySum.Text")
        If stTemp.Length > 0 Then
            grpEntitySum.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxEntSumAttributes.Text")
        If stTemp.Length > 0 Then
            cbxEntSumAttributes.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxEntSumComments.Text")
        If stTemp.Length > 0 Then
            cbxEntSumComments.Text = stTemp
        End If
        ' The key uses cbsEntSumRefFiles, spelled exactly as the control is named. Any text source
        ' must use that same spelling.
        stTemp = GetControlText("frmReportOptions.cbsEntSumRefFiles.Text")
        If stTemp.Length > 0 Then
            cbsEntSumRefFiles.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblEntSumTitle.Text")
        If stTemp.Length > 0 Then
            lblEntSumTitle.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpLocalSum.Text")
        If stTemp.Length > 0 Then
            grpLocalSum.Text = stTemp
        End If
        ' The RPLV check boxes and, further down, the RPGV ones form parallel sets. Each set is in
        ' a group that the App Specifics block may disable later, but captions are applied either
        ' way.
        stTemp = GetControlText("frmReportOptions.cbxRPLVSourceModel.Text")
        If stTemp.Length > 0 Then
            cbxRPLVSourceModel.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPLVSourceAttribute.Text")
        If stTemp.Length > 0 Then
            cbxRPLVSourceAttribute.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPLVSourceEntity.Text")
        If stTemp.Length > 0 Then
            cbxRPLVSourceEntity.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPLVLocalName.Text")
        If stTemp.Length > 0 Then
            cbxRPLVLocalName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblRPLVSTitle.Text")
        If stTemp.Length > 0 Then
            lblRPLVSTitle.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpAttDExpSum.Text")
        If stTemp.Length > 0 Then
            grpAttDExpSum.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSDExpComments.Text")
        If stTemp.Length > 0 Then
            cbxRPADSDExpComments.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSDExpRefFiles.Text")
        If stTemp.Length > 0 Then
            cbxRPADSDExpRefFiles.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSDExp.Text")
        If stTemp.Length > 0 Then
            cbxRPADSDExp.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSDExpNumber.Text")
        If stTemp.Length > 0 Then
            cbxRPADSDExpNumber.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSAttLocalVars.Text")
        If stTemp.Length > 0 Then
            cbxRPADSAttLocalVars.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSAttributeComments.Text")
        If stTemp.Length > 0 Then
            cbxRPADSAttributeComments.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSAttRefFiles.Text")
        If stTemp.Length > 0 Then
            cbxRPADSAttRefFiles.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSAttributeValue.Text")
        If stTemp.Length > 0 Then
            cbxRPADSAttributeValue.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSAttributeName.Text")
        If stTemp.Length > 0 Then
            cbxRPADSAttributeName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPADSParentName.Text")
        If stTemp.Length > 0 Then
            cbxRPADSParentName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblRPADSTitle.Text")
        If stTemp.Length > 0 Then
            lblRPADSTitle.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpGlobalSum.Text")
        If stTemp.Length > 0 Then
            grpGlobalSum.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPGVSourceModel.Text")
        If stTemp.Length > 0 Then
            cbxRPGVSourceModel.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPGVSourceAttribute.Text")
        If stTemp.Length > 0 Then
            cbxRPGVSourceAttribute.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPGVSourceEntity.Text")
        If stTemp.Length > 0 Then
            cbxRPGVSourceEntity.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPGVGlobalName.Text")
        If stTemp.Length > 0 Then
            cbxRPGVGlobalName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblRPGVSTitle.Text")
        If stTemp.Length > 0 Then
            lblRPGVSTitle.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpRefFileSum.Text")
        If stTemp.Length > 0 Then
            grpRefFileSum.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPRFSParentItem.Text")
        If stTemp.Length > 0 Then
            cbxRPRFSParentItem.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPRFSNotes.Text")
        If stTemp.Length > 0 Then
            cbxRPRFSNotes.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPRFSFullPath.Text")
        If stTemp.Length > 0 Then
            cbxRPRFSFullPath.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPRFSAlias.Text")
        If stTemp.Length > 0 Then
            cbxRPRFSAlias.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPRFSRefFilename.Text")
        If stTemp.Length > 0 Then
            cbxRPRFSRefFilename.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblRPRFSTitle.Text")
        If stTemp.Length > 0 Then
            lblRPRFSTitle.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpEntityTree.Text")
        If stTemp.Length > 0 Then
            grpEntityTree.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPETPartNumber.Text")
        If stTemp.Length > 0 Then
            cbxRPETPartNumber.Text = stTemp
        End If
        ' Here the key and the target differ. The key says cbxEntities, while the text is written
        ' to cbxRPETEntities. A text entry must use the key exactly as written in this line, not
        ' the control's name.
        stTemp = GetControlText("frmReportOptions.cbxEntities.Text")
        If stTemp.Length > 0 Then
            cbxRPETEntities.Text = stTemp
        End If
        ' The same key-to-control mismatch applies to attributes, locals and globals in the entity
        ' tree group. Keys cbxAttributes, cbxLocals and cbxGlobals feed cbxRPETAttributes,
        ' cbxRPETLocals and cbxRPETGlobals.
        stTemp = GetControlText("frmReportOptions.cbxAttributes.Text")
        If stTemp.Length > 0 Then
            cbxRPETAttributes.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxLocals.Text")
        If stTemp.Length > 0 Then
            cbxRPETLocals.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxGlobals.Text")
        If stTemp.Length > 0 Then
            cbxRPETGlobals.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblRPETTitle.Text")
        If stTemp.Length > 0 Then
            lblRPETTitle.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.grpAttSum.Text")
        If stTemp.Length > 0 Then
            grpAttSum.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPASAttLocalVars.Text")
        If stTemp.Length > 0 Then
            cbxRPASAttLocalVars.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPASAttributeComments.Text")
        If stTemp.Length > 0 Then
            cbxRPASAttributeComments.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPASAttRefFiles.Text")
        If stTemp.Length > 0 Then
            cbxRPASAttRefFiles.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPASAttributeValue.Text")
        If stTemp.Length > 0 Then
            cbxRPASAttributeValue.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPASAttributeName.Text")
        If stTemp.Length > 0 Then
            cbxRPASAttributeName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.cbxRPASParentName.Text")
        If stTemp.Length > 0 Then
            cbxRPASParentName.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblRPASTitle.Text")
        If stTemp.Length > 0 Then
            lblRPASTitle.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.btnReport1.Text")
        If stTemp.Length > 0 Then
            btnReport1.Text = stTemp
        End If
        ' File dialogs are components with a Title rather than a caption on the form. The key
        ' still ends in ".Text", but the value becomes the dialog's window title, shown when the
        ' logo browse dialog opens.
        stTemp = GetControlText("frmReportOptions.LogoOpenFileDialog.Text")
        If stTemp.Length > 0 Then
            LogoOpenFileDialog.Title = stTemp
        End If
        ' The output file dialog follows the same rule: a ".Text" key sets Title.
        stTemp = GetControlText("frmReportOptions.OutputFileDialog.Text")
        If stTemp.Length > 0 Then
            OutputFileDialog.Title = stTemp
        End If
        ' The key refers to btnClose, but the text is written to cmdClose. An entry under
        ' "frmReportOptions.btnClose.Text" is what renames this button.
        stTemp = GetControlText("frmReportOptions.btnClose.Text")
        If stTemp.Length > 0 Then
            cmdClose.Text = stTemp
        End If
        stTemp = GetControlText("frmReportOptions.lblHeader.Text")
        If stTemp.Length > 0 Then
            lblHeader.Text = stTemp
        End If
        ' Me.Text is the form's own window caption, looked up under the form name plus ".Text"
        ' with no control part.
        stTemp = GetControlText("frmReportOptions.Text")
        If stTemp.Length > 0 Then
            Me.Text = stTemp
        End If

        'App Specifics
        Select Case frmPKMMain.AppType
            ' Groups are only ever set to disabled here, never re-enabled. Disabling a GroupBox
            ' also disables every check box inside it, so the user cannot change those report
            ' options. For evmeTra, four groups are disabled: attribute-with-expression,
            ' attribute, global and local summaries.
            Case ApplicationType.evmeTra
                grpAttDExpSum.Enabled = False
                grpAttSum.Enabled = False
                grpGlobalSum.Enabled = False
                grpLocalSum.Enabled = False
            ' For brilaNo, the same groups are disabled except grpAttSum, which stays usable. Any
            ' AppType not listed in this Select Case leaves every group as the designer and
            ' earlier code set it.
            Case ApplicationType.brilaNo
                grpAttDExpSum.Enabled = False
                grpGlobalSum.Enabled = False
                grpLocalSum.Enabled = False
        End Select


    End Sub

    ''' <summary>
    ''' Although named after the report properties tab page, this handler is bound to MyBase.Load,
    ''' so it runs when the form itself loads, before it is first shown. It delegates all option
    ''' setup to initializeReportOptions and applies no captions.
    ''' </summary>
    Private Sub tpgReportPropertiesfrmReportOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initializeReportOptions()
    End Sub
End Class
