' Loads the report options form from the current property list in frmPKMMain.CurrentPKM and sets
' which controls are enabled. It first rebuilds the layout by moving tctlReportOptions into a new
' fill-docked panel and re-adding the header. It then makes sure a default reports folder exists
' under My Documents and picks the output file path shown in the form. After that it fills text
' boxes, check boxes and radio buttons section by section. Each report section has an on/off check
' box whose loaded value decides whether that section's other controls are enabled, with some
' controls also turned off for certain values of frmPKMMain.AppType.
Imports System.Windows.Forms
Imports System.IO


Partial Public Class frmReportOptions
    Inherits System.Windows.Forms.Form


    Public Sub initializeReportOptions()

        ' Takes the three controls out so they can be put back in a set order; a control that is
        ' not in the collection is simply not found, so the method can run again on a form it has
        ' already rearranged.
        Me.Controls.Remove(pnlTabControl)
        Me.Controls.Remove(tctlReportOptions)
        Me.Controls.Remove(pnlHeader)

        ' A fresh panel is built on every call, and the reference to the one removed above is
        ' replaced.
        pnlTabControl = New Panel
        With pnlTabControl
            ' Because Dock is Fill, layout will size and place the panel in whatever client area
            ' other docked controls leave, so the Location and Size set below are only starting
            ' values.
            .Dock = DockStyle.Fill
            .Name = "pnlTabControl"
            .Location = New Point(tctlReportOptions.Location.X, _
                                  tctlReportOptions.Location.Y)
            .Size = New Size(Me.Width, Me.Height)
            .BorderStyle = BorderStyle.None
        End With

        ' Adding the tab control here makes the panel its parent, so from now on it is shown only
        ' inside the panel.
        pnlTabControl.Controls.Add(tctlReportOptions)

        ' The panel is added before the header, so the header comes later in the form's Controls
        ' collection, which is the order WinForms docking uses when it gives out space.
        Me.Controls.Add(pnlTabControl)
        Me.Controls.Add(pnlHeader)

        ' Every value read below comes from .Item(key).Value and goes straight into a Text or
        ' Checked property with no explicit conversion, so each stored value must convert to the
        ' type of the property it fills.
        With frmPKMMain.CurrentPKM
            With .PropertyList

                'GENERAL OPTIONS
                txtCompanyName.Text = .Item(PropertyKeys.GOCompanyTitle).Value
                txtGOLogoFilename.Text = .Item(PropertyKeys.GOCompanyLogoFile).Value

                ' The folder path is built with backslashes, so it only works as a Windows path,
                ' for example Documents\episTree\Reports under the user's documents folder.
                Dim reportFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\episTree\Reports"

                ' CreateDirectory also creates any missing parent folders, so episTree does not
                ' need to exist first.
                If Not Directory.Exists(reportFolder) Then

                    Directory.CreateDirectory(reportFolder)

                End If

                Dim reportOuputPath as String = .Item(PropertyKeys.GOOutputFile).Value

                ' The saved output file is kept only if the directory that getPath derives from it
                ' exists; otherwise, as for an empty setting, the box shows report.html in the
                ' default reports folder, which the step above has just made sure exists.
                If not Directory.Exists(getPath(reportOuputPath)) Then

                    reportOuputPath = reportFolder + "\report.html"

                End If

                ' The box shows either the saved path, when its folder exists, or the default
                ' report.html path built above.
                txtGOOutputFilename.Text = reportOuputPath

                ' Setting Checked to True on a radio button clears the other buttons in the same
                ' container, and setting it to False checks nothing. So when the saved values for
                ' a group hold more than one True, the last button set in that group stays
                ' checked.
                cbxGOShowGridLines.Checked = .Item(PropertyKeys.GOShowGridLines).Value
                rbnGOhtmlFormat.Checked = .Item(PropertyKeys.GOhtmlFormat).Value
                rbnGOdocFormat.Checked = .Item(PropertyKeys.GOdocFormat).Value
                rbnGOpdfFormat.Checked = .Item(PropertyKeys.GOpdfFormat).Value
                rbnGOAllItems.Checked = .Item(PropertyKeys.GOAllItems).Value
                rbnGOCurrentBranch.Checked = .Item(PropertyKeys.GOCurrentBranch).Value
                rbnGOCurrentEntity.Checked = .Item(PropertyKeys.GOCurrentEntity).Value

                ' Matching is exact and case-sensitive under the default binary comparison. A
                ' stored value such as "center" or an empty value matches no case and leaves the
                ' three buttons as they were before this call, for example as set in the designer.
                Select Case .Item(PropertyKeys.GOCompanyNamePosition).Value
                    Case "Left"
                        rbnCNLeft.Checked = True
                    Case "Center"
                        rbnCNCenter.Checked = True
                    Case "Right"
                        rbnCNRight.Checked = True
                End Select

                ' The same three strings, in the same case, are expected for every position
                ' setting in this and the following groups.
                Select Case .Item(PropertyKeys.GOCreationInfoPosition).Value
                    Case "Left"
                        rbnCLleft.Checked = True
                    Case "Center"
                        rbnCLCenter.Checked = True
                    Case "Right"
                        rbnCLRight.Checked = True
                End Select

                Select Case .Item(PropertyKeys.GOReportTitlePosition).Value
                    Case "Left"
                        rbnRTLeft.Checked = True
                    Case "Center"
                        rbnRTCenter.Checked = True
                    Case "Right"
                        rbnRTRight.Checked = True
                End Select

                Select Case .Item(PropertyKeys.GOReportBranchPosition).Value
                    Case "Left"
                        rbnRBLeft.Checked = True
                    Case "Center"
                        rbnRBCenter.Checked = True
                    Case "Right"
                        rbnRBRight.Checked = True
                End Select

                Select Case .Item(PropertyKeys.GOCreationTimePosition).Value
                    Case "Left"
                        rbnCTLeft.Checked = True
                    Case "Center"
                        rbnCTCenter.Checked = True
                    Case "Right"
                        rbnCTRight.Checked = True
                End Select

                Select Case .Item(PropertyKeys.GOKeymaterNamePosition).Value
                    Case "Left"
                        rbnKMNLeft.Checked = True
                    Case "Center"
                        rbnKMNCenter.Checked = True
                    Case "Right"
                        rbnKMNRight.Checked = True
                End Select

                Select Case .Item(PropertyKeys.GOPageNumberPosition).Value
                    Case "Left"
                        rbnPNLeft.Checked = True
                    Case "Center"
                        rbnPNCenter.Checked = True
                    Case "Right"
                        rbnPNRight.Checked = True
                End Select


                ' All values for this section are loaded before the enable logic below, because
                ' that logic reads the Checked states set here.
                cbxETOnOff.Checked = .Item(PropertyKeys.RPETOnOff).Value
                txtRPETTitle.Text = .Item(PropertyKeys.RPETTitle).Value
                cbxRPETPartNumber.Checked = .Item(PropertyKeys.RPETPartNumber).Value
                cbxRPETEntities.Checked = .Item(PropertyKeys.RPETEntities).Value
                cbxRPETAttributes.Checked = .Item(PropertyKeys.RPETAttributes).Value
                cbxRPETLocals.Checked = .Item(PropertyKeys.RPETLocals).Value
                cbxRPETGlobals.Checked = .Item(PropertyKeys.RPETGlobals).Value

                ' Checked was just set from a Boolean, which makes CheckState either Checked or
                ' Unchecked. Only Checked counts as on.
                If cbxETOnOff.CheckState = CheckState.Checked Then
                    txtRPETTitle.Enabled = True
                    cbxRPETPartNumber.Enabled = True
                    cbxRPETEntities.Enabled = True

                    ' Attributes are enabled only when the entities box is checked and AppType is
                    ' not evmeTra. For example, with entities checked under evmeTra, the
                    ' attributes box is still disabled.
                    If cbxRPETEntities.Checked = True Then
                        Select Case frmPKMMain.AppType
                            Case ApplicationType.evmeTra
                                cbxRPETAttributes.Enabled = False
                            Case Else
                                cbxRPETAttributes.Enabled = True
                        End Select
                    Else
                        cbxRPETAttributes.Enabled = False
                    End If

                    ' Locals follow the Checked value of the attributes box, not whether that box
                    ' is enabled.
                    If cbxRPETAttributes.Checked = True Then
                        cbxRPETLocals.Enabled = True
                    Else
                        cbxRPETLocals.Enabled = False
                    End If

                    ' Globals stay disabled for the brilaNo and evmeTra application types even
                    ' when the section is on.
                    Select Case frmPKMMain.AppType
                        Case ApplicationType.brilaNo, _
                            ApplicationType.evmeTra
                            cbxRPETGlobals.Enabled = False
                        Case Else
                            cbxRPETGlobals.Enabled = True
                    End Select


                Else
                    ' When the section is off, every control in it is disabled but keeps its
                    ' loaded value, so turning the section on again later still shows the saved
                    ' choices.
                    txtRPETTitle.Enabled = False
                    cbxRPETPartNumber.Enabled = False
                    cbxRPETEntities.Enabled = False
                    cbxRPETAttributes.Enabled = False
                    cbxRPETLocals.Enabled = False
                    cbxRPETGlobals.Enabled = False

                End If

                'Entity Summary
                cbxEntSumOnOff.Checked = .Item(PropertyKeys.RPESOnOff).Value
                ' Same pattern as the section above: load every value first, then let the on/off
                ' box decide what is enabled.
                txtEntSumTitle.Text = .Item(PropertyKeys.RPESTitle).Value
                cbsEntSumRefFiles.Checked = .Item(PropertyKeys.RPESRefFiles).Value
                cbxEntSumComments.Checked = .Item(PropertyKeys.RPESComments).Value
                cbxEntSumAttributes.Checked = .Item(PropertyKeys.RPESAttributes).Value

                If cbxEntSumOnOff.CheckState = CheckState.Checked Then
                    txtEntSumTitle.Enabled = True
                    cbsEntSumRefFiles.Enabled = True
                    cbxEntSumComments.Enabled = True
                    ' Even with the section on, the attributes box is disabled under evmeTra. It
                    ' is enabled for every other AppType value.
                    Select Case frmPKMMain.AppType
                        Case ApplicationType.evmeTra
                            cbxEntSumAttributes.Enabled = False
                        Case Else
                            cbxEntSumAttributes.Enabled = True
                    End Select
                Else
                    txtEntSumTitle.Enabled = False
                    cbsEntSumRefFiles.Enabled = False
                    cbxEntSumComments.Enabled = False
                    cbxEntSumAttributes.Enabled = False
                End If

                'ATTRIBUTE SUMMARY REPORT OPTIONS
                cbxASOnOff.Checked = .Item(PropertyKeys.RPASOnOff).Value
                ' The attribute summary section is all-or-nothing: its on/off box alone enables or
                ' disables all eight of its controls, with no dependence on AppType.
                txtRPASTitle.Text = .Item(PropertyKeys.RPASTitle).Value
                cbxRPASParentName.Checked = .Item(PropertyKeys.RPASParentName).Value
                cbxRPASParentNumber.Checked = .Item(PropertyKeys.RPASParentNumber).Value
                cbxRPASAttributeName.Checked = .Item(PropertyKeys.RPASAttributeName).Value
                cbxRPASAttributeValue.Checked = .Item(PropertyKeys.RPASAttributeValue).Value
                cbxRPASAttRefFiles.Checked = .Item(PropertyKeys.RPASRefFiles).Value
                cbxRPASAttributeComments.Checked = .Item(PropertyKeys.RPASComments).Value
                cbxRPASAttLocalVars.Checked = .Item(PropertyKeys.RPASLocalVariables).Value

                If cbxASOnOff.CheckState = CheckState.Checked Then
                    txtRPASTitle.Enabled = True
                    cbxRPASParentName.Enabled = True
                    cbxRPASParentNumber.Enabled = True
                    cbxRPASAttributeName.Enabled = True
                    cbxRPASAttributeValue.Enabled = True
                    cbxRPASAttRefFiles.Enabled = True
                    cbxRPASAttributeComments.Enabled = True
                    cbxRPASAttLocalVars.Enabled = True

                Else
                    txtRPASTitle.Enabled = False
                    cbxRPASParentName.Enabled = False
                    cbxRPASParentNumber.Enabled = False
                    cbxRPASAttributeName.Enabled = False
                    cbxRPASAttributeValue.Enabled = False
                    cbxRPASAttRefFiles.Enabled = False
                    cbxRPASAttributeComments.Enabled = False
                    cbxRPASAttLocalVars.Enabled = False

                End If

                'ATTRIBUTE DETAIL OPTIONS
                cbxADSOnOff.Checked = .Item(PropertyKeys.RPADSOnOff).Value
                ' This section holds two groups of options, the attribute fields and the
                ' D-expression fields below, both governed by the single on/off box.
                txtRPADSTitle.Text = .Item(PropertyKeys.RPADSTitle).Value

                cbxRPADSParentName.Checked = .Item(PropertyKeys.RPADSParentName).Value
                cbxRPADSAttributeName.Checked = .Item(PropertyKeys.RPADSAttributeName).Value
                cbxRPADSAttributeValue.Checked = .Item(PropertyKeys.RPADSAttributeValue).Value
                cbxRPADSAttRefFiles.Checked = .Item(PropertyKeys.RPADSRefFiles).Value
                cbxRPADSAttributeComments.Checked = .Item(PropertyKeys.RPADSComments).Value
                cbxRPADSAttLocalVars.Checked = .Item(PropertyKeys.RPADSLocalVariables).Value


                ' These four D-expression boxes are enabled and disabled together with the
                ' attribute fields above.
                cbxRPADSDExpNumber.Checked = .Item(PropertyKeys.RPADSDExpNumber).Value
                cbxRPADSDExp.Checked = .Item(PropertyKeys.RPADSDExpression).Value
                cbxRPADSDExpRefFiles.Checked = .Item(PropertyKeys.RPADSDExpRefFiles).Value
                cbxRPADSDExpComments.Checked = .Item(PropertyKeys.RPADSDExpComments).Value

                ' Both groups switch together; no control in this section depends on another box
                ' or on AppType.
                If cbxADSOnOff.CheckState = CheckState.Checked Then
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

                Else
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

                End If

                'GLOBAL VARIABLE OPTIONS
                cbxGVSOnOff.Checked = .Item(PropertyKeys.RPGVSOnOff).Value
                ' The global variable section follows the same all-or-nothing rule: title and four
                ' check boxes switch with the on/off box.
                txtRPGVSTitle.Text = .Item(PropertyKeys.RPGVSTitle).Value
                cbxRPGVGlobalName.Checked = .Item(PropertyKeys.RPGVSGlobalVar).Value
                cbxRPGVSourceEntity.Checked = .Item(PropertyKeys.RPGVSSourceEntity).Value
                cbxRPGVSourceAttribute.Checked = .Item(PropertyKeys.RPGVSSourceAttribute).Value
                cbxRPGVSourceModel.Checked = .Item(PropertyKeys.RPGVSSourceModel).Value

                If cbxGVSOnOff.CheckState = CheckState.Checked Then
                    txtRPGVSTitle.Enabled = True
                    cbxRPGVGlobalName.Enabled = True
                    cbxRPGVSourceEntity.Enabled = True
                    cbxRPGVSourceAttribute.Enabled = True
                    cbxRPGVSourceModel.Enabled = True

                Else
                    txtRPGVSTitle.Enabled = False
                    cbxRPGVGlobalName.Enabled = False
                    cbxRPGVSourceEntity.Enabled = False
                    cbxRPGVSourceAttribute.Enabled = False
                    cbxRPGVSourceModel.Enabled = False

                End If

                'LOCAL VARIABLE OPTIONS
                cbxLVSOnOff.Checked = .Item(PropertyKeys.RPLVSOnOff).Value
                ' The local variable section follows the same all-or-nothing rule, with its own
                ' on/off box and property keys.
                txtRPLVSTitle.Text = .Item(PropertyKeys.RPLVSTitle).Value
                cbxRPLVLocalName.Checked = .Item(PropertyKeys.RPLVSLocalVar).Value
                cbxRPLVSourceEntity.Checked = .Item(PropertyKeys.RPLVSSourceEntity).Value
                cbxRPLVSourceAttribute.Checked = .Item(PropertyKeys.RPLVSSourceAttribute).Value
                cbxRPLVSourceModel.Checked = .Item(PropertyKeys.RPLVSSourceModel).Value

                If cbxLVSOnOff.CheckState = CheckState.Checked Then
                    txtRPLVSTitle.Enabled = True
                    cbxRPLVLocalName.Enabled = True
                    cbxRPLVSourceEntity.Enabled = True
                    cbxRPLVSourceAttribute.Enabled = True
                    cbxRPLVSourceModel.Enabled = True

                Else
                    txtRPLVSTitle.Enabled = False
                    cbxRPLVLocalName.Enabled = False
                    cbxRPLVSourceEntity.Enabled = False
                    cbxRPLVSourceAttribute.Enabled = False
                    cbxRPLVSourceModel.Enabled = False


                End If


                'REFERENCE FILE SUMMARY OPTIONS
                cbxRFSOnOff.Checked = .Item(PropertyKeys.RPRFSOnOff).Value
                ' In the reference file summary section, the title and five check boxes are
                ' enabled only when the on/off box is checked.
                txtRPRFSTitle.Text = .Item(PropertyKeys.RPRFSTitle).Value
                cbxRPRFSParentItem.Checked = .Item(PropertyKeys.RPRFSParentItem).Value

                cbxRPRFSRefFilename.Checked = .Item(PropertyKeys.RPRFSRefFilename).Value
                cbxRPRFSAlias.Checked = .Item(PropertyKeys.RPRFSAlias).Value
                cbxRPRFSFullPath.Checked = .Item(PropertyKeys.RPRFSFullPath).Value
                cbxRPRFSNotes.Checked = .Item(PropertyKeys.RPRFSNotes).Value


                ' This is the last section loaded. Any control not named in this method keeps
                ' whatever state it had before the call.
                If cbxRFSOnOff.CheckState = CheckState.Checked Then
                    txtRPRFSTitle.Enabled = True
                    cbxRPRFSParentItem.Enabled = True
                    cbxRPRFSRefFilename.Enabled = True
                    cbxRPRFSAlias.Enabled = True
                    cbxRPRFSFullPath.Enabled = True
                    cbxRPRFSNotes.Enabled = True

                Else
                    txtRPRFSTitle.Enabled = False
                    cbxRPRFSParentItem.Enabled = False
                    cbxRPRFSRefFilename.Enabled = False
                    cbxRPRFSAlias.Enabled = False
                    cbxRPRFSFullPath.Enabled = False
                    cbxRPRFSNotes.Enabled = False


                End If

            End With


        End With

    End Sub


End Class
