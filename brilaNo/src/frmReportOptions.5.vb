' Holds the event handlers of a report-options form, plus a small FontItem class that stores a
' font description as a comma-separated string. Every checkbox, text box and radio button writes
' to a fixed index of frmPKMMain.CurrentPKM.PropertyList as soon as it changes. Booleans are
' stored as the strings "True" and "False", so there is no separate save step. The report buttons
' call updateModelReportPropeties and then generateReport. Each report section has an on/off
' checkbox that writes its own flag and enables or disables that section's detail controls. The
' isDocked flag decides whether closing and disposal go through the docked-panel path or the
' floating-window path.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports C1.Win.C1FlexGrid

Partial Public Class frmReportOptions
    Inherits System.Windows.Forms.Form

#Region "General Report Properties"

    ''' <summary>
    ''' Handles Closing but does nothing, so closing is never cancelled here; teardown happens in
    ''' the close buttons and the Disposed handler.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object,
                            ByVal e As System.ComponentModel.CancelEventArgs) _
                            Handles Me.Closing

    End Sub

    ''' <summary>
    ''' When a floating instance is disposed, the main window's panel property for this form is
    ''' cleared here. The docked path clears the same property in btnClose_Click instead.
    ''' </summary>
    Private Sub frmReportOptions_Disposed(ByVal sender As Object,
                                          ByVal e As System.EventArgs) Handles Me.Disposed
        If Not isDocked Then
            tMainForm.clearPanelProp("frmReportOptions")
        End If
    End Sub

#End Region

#Region "Button Handlers"
    ''' <summary>
    ''' Detaches the options pane from the main window. It closes docked forms through
    ''' CloseDockedForms, unchecks the report-options menu item and re-enables report editing, so
    ''' the menu shows the pane as gone.
    ''' </summary>
    Private Sub btnClose_Click(ByVal eventSender As System.Object,
                               ByVal eventArgs As System.EventArgs) _
                       Handles cmdClose.Click
        Dim newparent As Panel = Me.Parent

        CloseDockedForms(Me)
        tMainForm.MMReportOpts.Checked = False
        tMainForm.MMEditReports.Enabled = True

        ' Only a docked instance occupies the main window's panel and the
        ' frmPKMMain.formReportOpts reference. So only then is the panel property cleared, tree
        ' focus and layout restored, and the reference dropped.
        If isDocked Then
            tMainForm.clearPanelProp("frmReportOptions")
            tMainForm.restoreTreeFocus()
            tMainForm.resizeMainForm()
            frmPKMMain.formReportOpts = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Moves the options into a floating window. Docked forms are closed and a frmFloat is built
    ''' for the main form with the NoGrid_ReportOpts grid type. isDocked is then set False so the
    ''' close buttons and the Disposed handler take the floating path.
    ''' </summary>
    Private Sub btnUndock_Click(ByVal eventSender As System.Object,
                               ByVal eventArgs As System.EventArgs) _
                           Handles cmdUndock.Click
        ' Declared as Object, so with Option Strict Off the Width and Height assignments below are
        ' resolved at run time rather than checked at compile time.
        Dim tempFloatForm As Object

        CloseDockedForms(Me)

        tempFloatForm = New frmFloat(tMainForm, KMGridType.NoGrid_ReportOpts)
        isDocked = False
        ' The float window gets a fixed 748 by 600 size whatever the docked panel's size was.
        tempFloatForm.Width = 748
        tempFloatForm.Height = 600
        ' With the pane gone from the main window, tree focus is restored and the main form is
        ' laid out again without it.
        tMainForm.restoreTreeFocus()
        tMainForm.resizeMainForm()
    End Sub
#End Region

#Region "Core Logo Settings"

    ''' <summary>
    ''' The three logo-alignment radio buttons share property 118. CheckedChanged fires both for the
    ''' button being cleared and for the one being set, so only the handler whose button is now
    ''' checked writes. For example, moving from Left to Center fires Left's handler, which writes
    ''' nothing, and Center's, which writes "Center".
    ''' </summary>
    Private Sub rbnCLleft_CheckedChanged(sender As Object, e As EventArgs) Handles rbnCLleft.CheckedChanged
        If rbnCLleft.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(118).Value = "Left"
        End If
        ' The font preview label is cleared on every change, whether the button became checked or
        ' unchecked.
        lblGOFontPreview.Text = ""
    End Sub

    Private Sub rbnCLCenter_CheckedChanged(sender As Object, e As EventArgs) _
        Handles rbnCLCenter.CheckedChanged

        If rbnCLCenter.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(118).Value = "Center"
        End If
        lblGOFontPreview.Text = ""
    End Sub

    Private Sub rbnCLRight_CheckedChanged(sender As Object, e As EventArgs) _
        Handles rbnCLRight.CheckedChanged
        lblGOFontPreview.Text = ""
        If rbnCLRight.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(118).Value = "Right"
        End If

    End Sub

    ''' <summary>
    ''' Pushes the form state into the model through updateModelReportPropeties before
    ''' generateReport reads it, and shows a wait cursor while the report is built.
    ''' </summary>
    Private Sub btnReport1_Click_1(ByVal eventSender As System.Object,
                              ByVal eventArgs As System.EventArgs) _
                     Handles btnReport1.Click
        updateModelReportPropeties()
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' VB's And evaluates both operands, so generateReport runs whether or not the form is
        ' docked. The If has no body, so its Boolean result changes nothing here.
        If generateReport(ReportType.SelectedCombination, tMainForm, Me.GetType.Assembly) And Not isDocked Then
        End If
        ' Puts the normal cursor back once generateReport returns.
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Clicking the logo label only clears the font preview text; no property is written.
    ''' </summary>
    Private Sub lblCompanyLogo_Click(sender As Object, e As EventArgs) Handles lblCompanyLogo.Click
        lblGOFontPreview.Text = ""

    End Sub

#End Region
#Region "Assumption Summary Report"
    ''' <summary>
    ''' Master switch for the assumption summary. It writes property 76 and enables or disables the
    ''' title box and the seven column checkboxes together. Disabling leaves their checked states,
    ''' and the values they stored at 77 to 84 and 138, unchanged, so re-enabling shows the earlier
    ''' choices again.
    ''' </summary>
    Private Sub cbxASOnOff_CheckedChanged(ByVal eventSender As System.Object,
                                    ByVal eventArgs As System.EventArgs) _
                            Handles cbxASOnOff.CheckedChanged
        ' Any state other than Checked, including Indeterminate, falls into the off branch.
        Select Case cbxASOnOff.CheckState
            Case CheckState.Checked
                frmPKMMain.CurrentPKM.PropertyList(76).Value = "True"
                txtRPASTitle.Enabled = True
                cbxRPASParentName.Enabled = True
                cbxRPASParentNumber.Enabled = True
                cbxRPASAttributeName.Enabled = True
                cbxRPASAttributeValue.Enabled = True
                cbxRPASAttRefFiles.Enabled = True
                cbxRPASAttributeComments.Enabled = True
                cbxRPASAttLocalVars.Enabled = True

            Case Else 'Not checked
                frmPKMMain.CurrentPKM.PropertyList(76).Value = "False"
                txtRPASTitle.Enabled = False
                cbxRPASParentName.Enabled = False
                cbxRPASParentNumber.Enabled = False
                cbxRPASAttributeName.Enabled = False
                cbxRPASAttributeValue.Enabled = False
                cbxRPASAttRefFiles.Enabled = False
                cbxRPASAttributeComments.Enabled = False
                cbxRPASAttLocalVars.Enabled = False

        End Select
    End Sub

    ''' <summary>
    ''' Writes the title on every text change, so property 77 matches the box after each edit,
    ''' including an empty string when the box is cleared.
    ''' </summary>
    Private Sub txtRPASTitle_TextChanged(ByVal eventSender As System.Object,
                                         ByVal eventArgs As System.EventArgs) _
                                 Handles txtRPASTitle.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(77).Value = txtRPASTitle.Text

    End Sub


    ''' <summary>
    ''' Each column checkbox follows the same pattern: Checked writes "True" to the handler's index,
    ''' and any other state writes "False".
    ''' </summary>
    Private Sub cbxRPASParentName_CheckedChanged(ByVal eventSender As System.Object,
                                           ByVal eventArgs As System.EventArgs) _
                                    Handles cbxRPASParentName.CheckedChanged
        If cbxRPASParentName.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(78).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(78).Value = "False"
        End If
    End Sub

    ''' <summary>
    ''' The parent number goes to 138, outside the 76 to 84 block that the rest of this section
    ''' uses.
    ''' </summary>
    Private Sub cbxRPASParentNumber_CheckedChanged(ByVal eventSender As System.Object,
                                           ByVal eventArgs As System.EventArgs) _
                                    Handles cbxRPASParentNumber.CheckedChanged
        If cbxRPASParentNumber.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(138).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(138).Value = "False"
        End If
    End Sub

    Private Sub cbxRPASAttributeName_CheckedChanged(ByVal eventSender As System.Object,
                                           ByVal eventArgs As System.EventArgs) _
                                    Handles cbxRPASAttributeName.CheckedChanged
        If cbxRPASAttributeName.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(79).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(79).Value = "False"
        End If
    End Sub

    Private Sub cbxRPASAttributeValue_CheckedChanged(ByVal eventSender As System.Object,
                                           ByVal eventArgs As System.EventArgs) _
                                    Handles cbxRPASAttributeValue.CheckedChanged
        If cbxRPASAttributeValue.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(80).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(80).Value = "False"
        End If
    End Sub

    ''' <summary>
    ''' Reference files write 82; no handler in this section writes 81.
    ''' </summary>
    Private Sub cbxRPASAttRefFiles_CheckedChanged(ByVal eventSender As System.Object,
                                           ByVal eventArgs As System.EventArgs) _
                                    Handles cbxRPASAttRefFiles.CheckedChanged
        If cbxRPASAttRefFiles.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(82).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(82).Value = "False"
        End If
    End Sub

    Private Sub cbxRPASAttributeComments_CheckedChanged(ByVal eventSender As System.Object,
                                           ByVal eventArgs As System.EventArgs) _
                                    Handles cbxRPASAttributeComments.CheckedChanged
        If cbxRPASAttributeComments.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(83).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(83).Value = "False"
        End If
    End Sub

    Private Sub cbxRPASAttLocalVars_CheckedChanged(ByVal eventSender As System.Object,
                                           ByVal eventArgs As System.EventArgs) _
                                    Handles cbxRPASAttLocalVars.CheckedChanged
        If cbxRPASAttLocalVars.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(84).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(84).Value = "False"
        End If
    End Sub
#End Region
#Region "DataSource Summary Report"
    ''' <summary>
    ''' Master switch for the data-source summary. It writes property 85 and toggles the title box
    ''' and ten detail checkboxes. Their handlers write 86 to 97, and none of them writes 90. Unlike
    ''' the assumption summary, this section has no parent-number checkbox.
    ''' </summary>
    Private Sub cbxADSOnOff_CheckedChanged(ByVal eventSender As System.Object,
                                     ByVal eventArgs As System.EventArgs) _
                                        Handles cbxADSOnOff.CheckedChanged
        ' As in the other sections, Indeterminate is treated as off.
        Select Case cbxADSOnOff.CheckState
            Case CheckState.Checked
                frmPKMMain.CurrentPKM.PropertyList(85).Value = "True"
                txtRPADSTitle.Enabled = True
                cbxRPADSParentName.Enabled = True
                cbxRPADSAttributeName.Enabled = True
                cbxRPADSAttributeValue.Enabled = True
                cbxRPADSAttRefFiles.Enabled = True
                cbxRPADSAttributeComments.Enabled = True
                cbxRPADSAttLocalVars.Enabled = True
                cbxRPADSDExpNumber.Enabled = True
                cbxRPADSDExp.Enabled = True
                cbxRPADSDExpRefFiles.Enabled = True
                cbxRPADSDExpComments.Enabled = True

            Case Else 'Not checked
                frmPKMMain.CurrentPKM.PropertyList(85).Value = "False"
                txtRPADSTitle.Enabled = False
                cbxRPADSParentName.Enabled = False
                cbxRPADSAttributeName.Enabled = False
                cbxRPADSAttributeValue.Enabled = False
                cbxRPADSAttRefFiles.Enabled = False
                cbxRPADSAttributeComments.Enabled = False
                cbxRPADSAttLocalVars.Enabled = False
                cbxRPADSDExpNumber.Enabled = False
                cbxRPADSDExp.Enabled = False
                cbxRPADSDExpRefFiles.Enabled = False
                cbxRPADSDExpComments.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Title for the data-source summary, stored at 86 after each edit.
    ''' </summary>
    Private Sub txtRPADSTitle_TextChanged(ByVal eventSender As System.Object,
                                    ByVal eventArgs As System.EventArgs) _
                                    Handles txtRPADSTitle.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(86).Value = txtRPADSTitle.Text

    End Sub


    Private Sub cbxRPADSParentName_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSParentName.CheckedChanged
        If cbxRPADSParentName.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(87).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(87).Value = "False"
        End If
    End Sub

    Private Sub cbxRPADSAttributeName_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSAttributeName.CheckedChanged
        If cbxRPADSAttributeName.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(88).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(88).Value = "False"
        End If
    End Sub

    Private Sub cbxRPADSAttributeValue_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSAttributeValue.CheckedChanged
        If cbxRPADSAttributeValue.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(89).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(89).Value = "False"
        End If
    End Sub

    Private Sub cbxRPADSAttRefFiles_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSAttRefFiles.CheckedChanged
        If cbxRPADSAttRefFiles.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(91).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(91).Value = "False"
        End If
    End Sub

    Private Sub cbxRPADSAttributeComments_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSAttributeComments.CheckedChanged
        If cbxRPADSAttributeComments.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(92).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(92).Value = "False"
        End If
    End Sub

    Private Sub cbxRPADSAttLocalVars_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSAttLocalVars.CheckedChanged
        If cbxRPADSAttLocalVars.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(93).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(93).Value = "False"
        End If
    End Sub

    ''' <summary>
    ''' The four DExp checkboxes extend the section with indices 94 to 97, written the same way as
    ''' the attribute columns.
    ''' </summary>
    Private Sub cbxRPADSDExpNumber_CheckedChanged(ByVal eventSender As System.Object,
                                            ByVal eventArgs As System.EventArgs) _
                                            Handles cbxRPADSDExpNumber.CheckedChanged
        If cbxRPADSDExpNumber.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(94).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(94).Value = "False"
        End If
    End Sub

    Private Sub cbxRPADSDExp_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSDExp.CheckedChanged
        If cbxRPADSDExp.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(95).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(95).Value = "False"
        End If
    End Sub

    Private Sub cbxRPADSDExpRefFiles_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSDExpRefFiles.CheckedChanged
        If cbxRPADSDExpRefFiles.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(96).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(96).Value = "False"
        End If
    End Sub

    Private Sub cbxRPADSDExpComments_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPADSDExpComments.CheckedChanged
        If cbxRPADSDExpComments.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(97).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(97).Value = "False"
        End If
    End Sub

#End Region
#Region "Global Variable Summary Report"
    ''' <summary>
    ''' Master switch for the global-variable summary. It writes property 98 and toggles the title
    ''' box, stored at 99, and four checkboxes that write 100 to 103.
    ''' </summary>
    Private Sub cbxGVSOnOff_CheckedChanged(ByVal eventSender As System.Object,
                                     ByVal eventArgs As System.EventArgs) _
                        Handles cbxGVSOnOff.CheckedChanged
        Select Case cbxGVSOnOff.CheckState
            Case CheckState.Checked
                frmPKMMain.CurrentPKM.PropertyList(98).Value = "True"
                txtRPGVSTitle.Enabled = True
                cbxRPGVGlobalName.Enabled = True
                cbxRPGVSourceEntity.Enabled = True
                cbxRPGVSourceAttribute.Enabled = True
                cbxRPGVSourceModel.Enabled = True

            Case Else 'Not checked
                frmPKMMain.CurrentPKM.PropertyList(98).Value = "False"
                txtRPGVSTitle.Enabled = False
                cbxRPGVGlobalName.Enabled = False
                cbxRPGVSourceEntity.Enabled = False
                cbxRPGVSourceAttribute.Enabled = False
                cbxRPGVSourceModel.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Title for the global-variable summary, stored at 99 after each edit.
    ''' </summary>
    Private Sub txtRPGVSTitle_TextChanged(ByVal eventSender As System.Object,
                                    ByVal eventArgs As System.EventArgs) _
                                    Handles txtRPGVSTitle.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(99).Value = txtRPGVSTitle.Text
    End Sub

    Private Sub cbxRPGVGlobalName_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPGVGlobalName.CheckedChanged
        If cbxRPGVGlobalName.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(100).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(100).Value = "False"
        End If
    End Sub

    Private Sub cbxRPGVSourceEntity_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPGVSourceEntity.CheckedChanged
        If cbxRPGVSourceEntity.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(101).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(101).Value = "False"
        End If
    End Sub

    Private Sub cbxRPGVSourceAttribute_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPGVSourceAttribute.CheckedChanged
        If cbxRPGVSourceAttribute.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(102).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(102).Value = "False"
        End If
    End Sub

    Private Sub cbxRPGVSourceModel_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPGVSourceModel.CheckedChanged
        If cbxRPGVSourceModel.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(103).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(103).Value = "False"
        End If
    End Sub

#End Region
#Region "Local Variable Summary Report"
    ''' <summary>
    ''' Master switch for the local-variable summary. It writes property 104 and toggles the title
    ''' box, stored at 105, and four checkboxes that write 106 to 109.
    ''' </summary>
    Private Sub cbxLVSOnOff_CheckedChanged(ByVal eventSender As System.Object,
                                     ByVal eventArgs As System.EventArgs) _
                        Handles cbxLVSOnOff.CheckedChanged
        Select Case cbxLVSOnOff.CheckState
            Case CheckState.Checked
                frmPKMMain.CurrentPKM.PropertyList(104).Value = "True"
                txtRPLVSTitle.Enabled = True
                cbxRPLVLocalName.Enabled = True
                cbxRPLVSourceEntity.Enabled = True
                cbxRPLVSourceAttribute.Enabled = True
                cbxRPLVSourceModel.Enabled = True

            Case Else 'Not checked
                frmPKMMain.CurrentPKM.PropertyList(104).Value = "False"
                txtRPLVSTitle.Enabled = False
                cbxRPLVLocalName.Enabled = False
                cbxRPLVSourceEntity.Enabled = False
                cbxRPLVSourceAttribute.Enabled = False
                cbxRPLVSourceModel.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Title for the local-variable summary, stored at 105 after each edit.
    ''' </summary>
    Private Sub txtRPLVSTitle_TextChanged(ByVal eventSender As System.Object,
                                    ByVal eventArgs As System.EventArgs) _
                                    Handles txtRPLVSTitle.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(105).Value = txtRPLVSTitle.Text
    End Sub

    Private Sub cbxRPLVLocalName_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPLVLocalName.CheckedChanged
        If cbxRPLVLocalName.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(106).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(106).Value = "False"
        End If
    End Sub

    Private Sub cbxRPLVSourceEntity_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPLVSourceEntity.CheckedChanged
        If cbxRPLVSourceEntity.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(107).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(107).Value = "False"
        End If
    End Sub

    Private Sub cbxRPLVSourceAttribute_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPLVSourceAttribute.CheckedChanged
        If cbxRPLVSourceAttribute.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(108).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(108).Value = "False"
        End If
    End Sub

    Private Sub cbxRPLVSourceModel_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPLVSourceModel.CheckedChanged
        If cbxRPLVSourceModel.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(109).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(109).Value = "False"
        End If
    End Sub

#End Region
#Region "Reference File Summary Report"
    ''' <summary>
    ''' Master switch for the reference-file summary. It writes property 110 and toggles the title
    ''' box, stored at 111, and five checkboxes that write 112 to 116.
    ''' </summary>
    Private Sub cbxRFSOnOff_CheckedChanged(ByVal eventSender As System.Object,
                                     ByVal eventArgs As System.EventArgs) _
                        Handles cbxRFSOnOff.CheckedChanged
        Select Case cbxRFSOnOff.CheckState
            Case CheckState.Checked
                frmPKMMain.CurrentPKM.PropertyList(110).Value = "True"
                txtRPRFSTitle.Enabled = True
                cbxRPRFSParentItem.Enabled = True
                cbxRPRFSRefFilename.Enabled = True
                cbxRPRFSAlias.Enabled = True
                cbxRPRFSFullPath.Enabled = True
                cbxRPRFSNotes.Enabled = True

            Case Else 'Not checked
                frmPKMMain.CurrentPKM.PropertyList(110).Value = "False"
                txtRPRFSTitle.Enabled = False
                cbxRPRFSParentItem.Enabled = False
                cbxRPRFSRefFilename.Enabled = False
                cbxRPRFSAlias.Enabled = False
                cbxRPRFSFullPath.Enabled = False
                cbxRPRFSNotes.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Title for the reference-file summary, stored at 111 after each edit.
    ''' </summary>
    Private Sub txtRPRFSTitle_TextChanged(ByVal eventSender As System.Object,
                                    ByVal eventArgs As System.EventArgs) _
                                    Handles txtRPRFSTitle.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(111).Value = txtRPRFSTitle.Text
    End Sub

    Private Sub cbxRPRFSParentItem_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPRFSParentItem.CheckedChanged
        If cbxRPRFSParentItem.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(112).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(112).Value = "False"
        End If
    End Sub

    Private Sub cbxRPRFSRefFilename_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPRFSRefFilename.CheckedChanged
        If cbxRPRFSRefFilename.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(113).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(113).Value = "False"
        End If
    End Sub

    Private Sub cbxRPRFSAlias_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPRFSAlias.CheckedChanged
        If cbxRPRFSAlias.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(114).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(114).Value = "False"
        End If
    End Sub

    Private Sub cbxRPRFSFullPath_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPRFSFullPath.CheckedChanged
        If cbxRPRFSFullPath.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(115).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(115).Value = "False"
        End If
    End Sub

    Private Sub cbxRPRFSNotes_CheckedChanged(ByVal eventSender As System.Object,
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cbxRPRFSNotes.CheckedChanged
        If cbxRPRFSNotes.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(116).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(116).Value = "False"
        End If
    End Sub

#End Region
#Region "Entity Summary Report"

    ''' <summary>
    ''' Master switch for the entity summary, property 125. The title is stored at 126, and the
    ''' reference-file, comment and attribute checkboxes write 127, 128 and 129.
    ''' </summary>
    Private Sub cbxEntSumOnOff_CheckedChanged(ByVal eventSender As System.Object,
                                    ByVal eventArgs As System.EventArgs) _
                                    Handles cbxEntSumOnOff.CheckedChanged
        Select Case cbxEntSumOnOff.CheckState
            Case CheckState.Checked
                frmPKMMain.CurrentPKM.PropertyList(125).Value = "True"
                txtEntSumTitle.Enabled = True
                cbsEntSumRefFiles.Enabled = True
                cbxEntSumComments.Enabled = True
                ' For the evmeTra application type, the attributes box is unchecked and then
                ' disabled. If it was checked, the change raises
                ' cbxEntSumAttributes_CheckedChanged, which writes "False" to 129. If it was
                ' already unchecked, nothing is written.
                Select Case frmPKMMain.AppType
                    Case ApplicationType.evmeTra
                        cbxEntSumAttributes.Checked = False
                        cbxEntSumAttributes.Enabled = False
                    Case Else
                        cbxEntSumAttributes.Enabled = True

                End Select

            ' Turning the section off disables the attributes box for every application type but
            ' does not clear it.
            Case Else 'Not checked
                frmPKMMain.CurrentPKM.PropertyList(125).Value = "False"
                txtEntSumTitle.Enabled = False
                cbsEntSumRefFiles.Enabled = False
                cbxEntSumComments.Enabled = False
                cbxEntSumAttributes.Enabled = False
        End Select
    End Sub


    ''' <summary>
    ''' Reference-file column for the entity summary, stored at 127.
    ''' </summary>
    Private Sub cbsEntSumRefFiles_CheckedChanged(ByVal eventSender As System.Object,
                                       ByVal eventArgs As System.EventArgs) _
                                       Handles cbsEntSumRefFiles.CheckedChanged
        If cbsEntSumRefFiles.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(127).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(127).Value = "False"
        End If
    End Sub

    Private Sub cbxEntSumComments_CheckedChanged(ByVal eventSender As System.Object,
                                   ByVal eventArgs As System.EventArgs) _
                                   Handles cbxEntSumComments.CheckedChanged
        If cbxEntSumComments.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(128).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(128).Value = "False"
        End If
    End Sub

    Private Sub cbxEntSumAttributes_CheckedChanged(ByVal eventSender As System.Object,
                               ByVal eventArgs As System.EventArgs) _
                                   Handles cbxEntSumAttributes.CheckedChanged
        If cbxEntSumAttributes.CheckState = System.Windows.Forms.CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(129).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(129).Value = "False"
        End If
    End Sub


    ''' <summary>
    ''' Title for the entity summary, stored at 126 after each edit.
    ''' </summary>
    Private Sub txtEntSumTitle_TextChanged(ByVal eventSender As System.Object,
                                ByVal eventArgs As System.EventArgs) _
                                Handles txtEntSumTitle.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(126).Value = txtEntSumTitle.Text
    End Sub

#End Region

    ''' <summary>
    ''' When docked, this clicks cmdClose so btnClose_Click runs the menu, panel and reference
    ''' cleanup in one place. When floating, the host ParentForm is closed and then this form. The
    ''' Disposed handler, running with isDocked False, clears the panel property.
    ''' </summary>
    Private Sub btnCloseForm1_Click(ByVal eventSender As Object,
                                 ByVal eventArgs As EventArgs) _
                                 Handles btnCloseForm1.Click

        If isDocked Then
            cmdClose.PerformClick()
        Else
            ParentForm.Close()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The same two-path close as btnCloseForm1_Click, wired to a second button.
    ''' </summary>
    Private Sub btnCloseForm_Click_1(sender As Object, e As EventArgs) Handles btnCloseForm.Click
        If isDocked Then
            cmdClose.PerformClick()
        Else
            ParentForm.Close()
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Second report button. It runs the same update-then-generate sequence as btnReport1_Click_1
    ''' but does not switch the cursor, and generateReport again runs regardless of isDocked.
    ''' </summary>
    Private Sub btnReport_Click_1(sender As Object, e As EventArgs) Handles btnReport.Click
        updateModelReportPropeties()
        If generateReport(ReportType.SelectedCombination, tMainForm, Me.GetType.Assembly) And Not isDocked Then
        End If
    End Sub

    ''' <summary>
    ''' Keeps the header label fitted as the header panel resizes by passing the panel width minus
    ''' 54 to ResizeLabel. A 600-pixel header gives 546, and a header narrower than 54 passes a
    ''' negative width.
    ''' </summary>
    Private Sub pnlHeader_SizeChanged(sender As Object, e As EventArgs) Handles pnlHeader.SizeChanged
        pnlGrid.ResizeLabel(lblHeader, pnlHeader.Width - 54)

    End Sub
End Class

''' <summary>
''' Describes a font as four parts: name, size, color and style. They are held either as a Font plus
''' a color string, or as a ", "-separated string such as "Arial, 9, Black, Bold". While tFontString
''' is empty, the properties read tFont and tColor; otherwise they slice tFontString using the
''' Start/End offsets.
''' </summary>
Public Class FontItem
    Public tFont As Font
    ''' <summary>
    ''' The color is kept as text, not as a Color value, and the Color property returns it as given.
    ''' </summary>
    Public tColor As String
    ''' <summary>
    ''' When non-empty, this string is the source for every property. VB compares Nothing as equal
    ''' to "", so an unset value selects the Font branch.
    ''' </summary>
    Public tFontString As String
    ''' <summary>
    ''' The offsets are inclusive: each End is the index of its part's last character, so a part's
    ''' length is End - Start + 1.
    ''' </summary>
    Private NameStart As Integer
    Private NameEnd As Integer
    Private SizeStart As Integer
    Private SizeEnd As Integer
    Private ColorStart As Integer
    Private ColorEnd As Integer
    Private StyleStart As Integer
    Private StyleEnd As Integer

    ''' <summary>
    ''' Computes the offsets from FullString, which at this point is built from tFont and tColor
    ''' because tFontString is still Nothing. For a 9-point bold Arial in Black, the string is
    ''' "Arial, 9, Black, Bold". That gives NameEnd 4, SizeStart 7, SizeEnd 7, ColorStart 10,
    ''' ColorEnd 14, StyleStart 17 and StyleEnd 20.
    ''' </summary>
    Public Sub New(ByVal SelectedFont As Font, ByVal SelectedColor As String)
        tFont = SelectedFont
        tColor = SelectedColor
        NameStart = 0
        ' Each FullString reference rebuilds the whole string. Adding 3 to an End skips that
        ' part's last character and the two-character separator, which gives the next part's
        ' Start.
        NameEnd = FullString.IndexOf(", ") - 1
        SizeStart = NameEnd + 3
        ' IndexOf runs on the tail starting at SizeStart, so adding SizeStart turns the result
        ' back into a position in the whole string. In the example, ", " is at 1 in "9, Black,
        ' Bold", so 1 + 7 - 1 = 7.
        SizeEnd = FullString.Substring(SizeStart).IndexOf(", ") + SizeStart - 1
        ColorStart = SizeEnd + 3
        ColorEnd = FullString.Substring(ColorStart).IndexOf(", ") + ColorStart - 1
        StyleStart = ColorEnd + 3
        ' Style is the last part and has no trailing separator, so its end comes from its length,
        ' not a search. A style such as "Bold, Italic" contains ", " but is never searched, so it
        ' is not split.
        StyleEnd = StyleStart + (Len(Style)) - 1
    End Sub

    ''' <summary>
    ''' Parses an existing string with the same separator rule. The first three ", " occurrences
    ''' mark off name, size and color, so those parts must not contain ", ", and everything after
    ''' the third becomes the style. A string with no ", " gives NameEnd -2, after which the later
    ''' Substring calls, here or in the properties, can throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub New(ByVal FontString As String)
        tFontString = FontString
        NameStart = 0
        NameEnd = tFontString.IndexOf(", ") - 1
        SizeStart = NameEnd + 3
        SizeEnd = tFontString.Substring(SizeStart).IndexOf(", ") + SizeStart - 1
        ColorStart = SizeEnd + 3
        ColorEnd = tFontString.Substring(ColorStart).IndexOf(", ") + ColorStart - 1
        StyleStart = ColorEnd + 3
        ' The last part runs to the final character, so StyleEnd is the string length minus one;
        ' that is 20 for the 21-character example.
        StyleEnd = (Len(tFontString)) - 1
    End Sub

    ''' <summary>
    ''' Untyped under Option Strict Off, so the property returns Object, holding a string in both
    ''' branches.
    ''' </summary>
    Public ReadOnly Property Name()
        Get
            If tFontString = "" Then
                Name = tFont.Name.ToString
            Else
                ' The length is NameEnd + 1 because the name starts at index 0; "Arial" gives 4 +
                ' 1 = 5 characters.
                Name = tFontString.Substring(NameStart, (NameEnd + 1))
            End If

        End Get
    End Property

    Public ReadOnly Property Size()
        Get
            If tFontString = "" Then
                Size = tFont.Size.ToString
            Else
                ' SizeStart 7 and SizeEnd 7 give a length of 1, the text "9".
                Size = tFontString.Substring(SizeStart, (SizeEnd - SizeStart + 1))
            End If
        End Get
    End Property

    Public ReadOnly Property Color()
        Get
            If tFontString = "" Then
                Color = tColor.ToString
            Else
                ' ColorStart 10 and ColorEnd 14 give a length of 5, the text "Black".
                Color = tFontString.Substring(ColorStart, (ColorEnd - ColorStart + 1))
            End If

        End Get
    End Property

    Public ReadOnly Property Style()
        Get
            If tFontString = "" Then
                Style = tFont.Style.ToString
            Else
                ' Slices from StyleStart to the end of the string without a length, so a
                ' multi-word style keeps its commas.
                Style = tFontString.Substring(StyleStart)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the string from the four properties, giving the same layout either constructor
    ''' expects. The first constructor relies on it to locate each part.
    ''' </summary>
    Public ReadOnly Property FullString()
        Get
            FullString = Name & ", " & Size & ", " & Color & ", " & Style
        End Get
    End Property
End Class
