' Localizes the wizard panel's captions and tooltips when it loads, and lays out whichever step
' sub-panels of pnlInteraction are visible each time that panel resizes. Load pulls every text
' from TextCust by a key built as "WizardPanel." plus the control name plus ".Text" or ".Tooltip".
' Layout follows one pattern per sub-panel. A prompt label is sized to wrap at the panel's width
' and the input goes under it. An OK link is right-aligned 10 pixels in from the right, and a Back
' link sits 10 pixels in from the left and is pushed leftward if the two would overlap.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.IO

Partial Public Class WizardPanelControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Four value kinds numbered 1 to 4; there is no zero member, so a default-initialized variable
    ''' of this type holds no named value.
    ''' </summary>
    Private Enum AttValueType As Integer
        Text = 1
        Number = 2
        List = 3
        Calculation = 4
    End Enum

    ''' <summary>
    ''' Steps numbered 0 to 12 and grouped by item: entity 1-2, comment 3-4, reference file 5-8,
    ''' attribute 9-12. Every group ends in a Request...Parent step, and None at 0 is what an
    ''' uninitialized field holds.
    ''' </summary>
    Private Enum ModelPhase As Integer
        None = 0
        RequestEntityName = 1
        RequestEntityParent = 2
        RequestCommentText = 3
        RequestCommentParent = 4
        RequestRefFileName = 5
        RequestRefFileAlias = 6
        RequestRefFileNotes = 7
        RequestRefFileParent = 8
        RequestAttName = 9
        RequestAttType = 10
        RequestAttValue = 11
        RequestAttParent = 12
    End Enum

    ''' <summary>
    ''' None is 0, so a field of this type starts as None until it is set to QuickStart or
    ''' ModelBuilder.
    ''' </summary>
    Private Enum TutorState As Integer
        None = 0
        QuickStart = 1
        ModelBuilder = 2
    End Enum

    ''' <summary>
    ''' Runs when the control loads, and each LoadControlText call pairs a resource key with one
    ''' control. The first call targets Main.cmdCloseTaskPane, a control on another form, using this
    ''' panel's own key. Giving another control translated text means adding a call here and a
    ''' matching key; a control that is not listed is not touched by this handler.
    ''' </summary>
    Private Sub WizardPanelControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '================================================
        'Purpose:   Loads form captions (from text file) according to selected language
        'Inputs:    none
        'Outputs:   none
        '================================================


'cmdCloseWizard
TextCust.LoadControlText("WizardPanel.cmdCloseWizard.Text", Main.cmdCloseTaskPane)


'Label1
TextCust.LoadControlText("WizardPanel.Label1.Text", Label1)


'Label2
TextCust.LoadControlText("WizardPanel.Label2.Text", Label2)


'Label3
TextCust.LoadControlText("WizardPanel.Label3.Text", Label3)


'Label5
TextCust.LoadControlText("WizardPanel.Label5.Text", Label5)


'Label8
TextCust.LoadControlText("WizardPanel.Label8.Text", Label8)


'Label10
TextCust.LoadControlText("WizardPanel.Label10.Text", Label10)


'Label11
TextCust.LoadControlText("WizardPanel.Label11.Text", Label11)


'Label12
TextCust.LoadControlText("WizardPanel.Label12.Text", Label12)


'Label14
TextCust.LoadControlText("WizardPanel.Label14.Text", Label14)


'Label17
TextCust.LoadControlText("WizardPanel.Label17.Text", Label17)


'Label19
TextCust.LoadControlText("WizardPanel.Label19.Text", Label19)


'Label20
TextCust.LoadControlText("WizardPanel.Label20.Text", Label20)


'Label22
TextCust.LoadControlText("WizardPanel.Label22.Text", Label22)


'lblAttributeStep
TextCust.LoadControlText("WizardPanel.lblAttributeStep.Text", lblAttributeStep)

'lblAttValue
TextCust.LoadControlText("WizardPanel.lblAttValue.Text", lblAttValue)

'WizardPanel.lblCommandTitle.Text
TextCust.LoadControlText("WizardPanel.lblCommandTitle.Text", lblCommandTitle)

'lblCommentStep
TextCust.LoadControlText("WizardPanel.lblCommentStep.Text", lblCommentStep)

'lblEntityStep
TextCust.LoadControlText("WizardPanel.lblEntityStep.Text", lblEntityStep)

'lblLC
TextCust.LoadControlText("WizardPanel.lblLC.Text", lblLC)

'lblParent
TextCust.LoadControlText("WizardPanel.lblParent.Text", lblParent)

'lblRefFileName
TextCust.LoadControlText("WizardPanel.lblRefFileName.Text", lblRefFileName)

'lblRefFileStep
TextCust.LoadControlText("WizardPanel.lblRefFileStep.Text", lblRefFileStep)

'lnkAddAtt
TextCust.LoadControlText("WizardPanel.lnkAddAtt.Text", lnkAddAtt)

'lnkAddComment
TextCust.LoadControlText("WizardPanel.lnkAddComment.Text", lnkAddComment)

'lnkAddEntity
TextCust.LoadControlText("WizardPanel.lnkAddEntity.Text", lnkAddEntity)


'lnkAddRefFile
TextCust.LoadControlText("WizardPanel.lnkAddRefFile.Text", lnkAddRefFile)


'lnkAliasOK
TextCust.LoadControlText("WizardPanel.lnkAliasOK.Text", lnkAliasOK)


'lnkAttListBack
TextCust.LoadControlText("WizardPanel.lnkAttListBack.Text", lnkAttListBack)


'lnkAttListOK
TextCust.LoadControlText("WizardPanel.lnkAttListOK.Text", lnkAttListOK)


'lnkAttOK
TextCust.LoadControlText("WizardPanel.lnkAttOK.Text", lnkAttOK)


'lnkAttTypeBack
TextCust.LoadControlText("WizardPanel.lnkAttTypeBack.Text", lnkAttTypeBack)


'lnkAttTypeOK
TextCust.LoadControlText("WizardPanel.lnkAttTypeOK.Text", lnkAttTypeOK)


'lnkAttValueBack
TextCust.LoadControlText("WizardPanel.lnkAttValueBack.Text", lnkAttValueBack)


'lnkAttValueOK
TextCust.LoadControlText("WizardPanel.lnkAttValueOK.Text", lnkAttValueOK)


'lnkCommentOK
TextCust.LoadControlText("WizardPanel.lnkCommentOK.Text", lnkCommentOK)


'lnkEntityOK
TextCust.LoadControlText("WizardPanel.lnkEntityOK.Text", lnkEntityOK)


'lnkMBBack
TextCust.LoadControlText("WizardPanel.lnkMBBack.Text", lnkMBBack)


'lnkModelBuilder
TextCust.LoadControlText("WizardPanel.lnkModelBuilder.Text", lnkModelBuilder)


'lnkOpen
TextCust.LoadControlText("WizardPanel.lnkOpen.Text", lnkOpen)


'lnkQSBack
TextCust.LoadControlText("WizardPanel.lnkQSBack.Text", lnkQSBack)


'lnkQuickStart
TextCust.LoadControlText("WizardPanel.lnkQuickStart.Text", lnkQuickStart)


'lnkRefAliasBack
TextCust.LoadControlText("WizardPanel.lnkRefAliasBack.Text", lnkRefAliasBack)


'lnkRefFileOK
TextCust.LoadControlText("WizardPanel.lnkRefFileOK.Text", lnkRefFileOK)


'lnkRefNotesBack
TextCust.LoadControlText("WizardPanel.lnkRefNotesBack.Text", lnkRefNotesBack)


'lnkRefNotesOK
TextCust.LoadControlText("WizardPanel.lnkRefNotesOK.Text", lnkRefNotesOK)


'lnkSelectParentBack
TextCust.LoadControlText("WizardPanel.lnkSelectParentBack.Text", lnkSelectParentBack)


'lnkSelectParentOK
TextCust.LoadControlText("WizardPanel.lnkSelectParentOK.Text", lnkSelectParentOK)

'lnkSkip

TextCust.LoadControlText("WizardPanel.lnkSkip.Text", lnkSkip)

'rbTypeCalculation
TextCust.LoadControlText("WizardPanel.rbTypeCalculation.Text", rbTypeCalculation)


'rbTypeList
TextCust.LoadControlText("WizardPanel.rbTypeList.Text", rbTypeList)


'rbTypeNumber
TextCust.LoadControlText("WizardPanel.rbTypeNumber.Text", rbTypeNumber)


'rbTypeText
TextCust.LoadControlText("WizardPanel.rbTypeText.Text", rbTypeText)

'Tooltips
TextCust.LoadToolTipText("WizardPanel.cmdCloseWizard.Tooltip", Main.cmdCloseTaskPane, False, Nothing)

' Nine controls get tooltips from here on, each passing True and ToolTip1, whereas the close
' button's call above passes False and Nothing, so no ToolTip component is supplied for it.
TextCust.LoadToolTipText("WizardPanel.Label5.Tooltip", Label5, True, ToolTip1)

TextCust.LoadToolTipText("WizardPanel.Label11.Tooltip", Label11, True, ToolTip1)

TextCust.LoadToolTipText("WizardPanel.lblCommandTitle.Tooltip", lblCommandTitle, True, ToolTip1)

TextCust.LoadToolTipText("WizardPanel.lnkAddComment.Tooltip", lnkAddComment, True, ToolTip1)

TextCust.LoadToolTipText("WizardPanel.lnkAddEntity.Tooltip", lnkAddEntity, True, ToolTip1)

TextCust.LoadToolTipText("WizardPanel.lnkAddRefFile.Tooltip", lnkAddRefFile, True, ToolTip1)

TextCust.LoadToolTipText("WizardPanel.lnkModelBuilder.Tooltip", lnkModelBuilder, True, ToolTip1)

TextCust.LoadToolTipText("WizardPanel.lnkQuickStart.Tooltip", lnkQuickStart, True, ToolTip1)

TextCust.LoadToolTipText("WizardPanel.lnkAddAtt.Tooltip", lnkAddAtt, True, ToolTip1)

End Sub
    ''' <summary>
    ''' Each resize re-runs the layout; because PositionIntControls skips hidden sub-panels, one
    ''' made visible later keeps stale positions until the layout runs again.
    ''' </summary>
    Private Sub pnlInteraction_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlInteraction.Resize
        PositionIntControls()
    End Sub

    ''' <summary>
    ''' Handles each sub-panel in its own If block keyed on Visible, so several visible panels are
    ''' all laid out in one pass, in the order below. Right and left alignment are measured from
    ''' pnlInteraction.Right and .Left, not from the sub-panel's own bounds.
    ''' </summary>
    Private Sub PositionIntControls()

        'Entity pnl
        If pnlIntEntity.Visible Then
            ' GetPreferredSize is offered the full panel width and a height of 100, so the label
            ' wraps to fit that width and its new Bottom reflects how many lines the text took.
            ' The textbox is then placed directly beneath, whatever the length of the translated
            ' text.
            Label1.Size = Label1.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtEntityName.Top = Label1.Bottom

            lnkEntityOK.Top = txtEntityName.Bottom + 10
            ' Right-aligns with a 10-pixel margin: with pnlInteraction.Right at 300 and the link
            ' 40 wide, Left becomes 250 and the link ends at 290.
            lnkEntityOK.Left = pnlInteraction.Right - lnkEntityOK.Width - 10

        End If
        'Comment pnl
        If pnlIntComment.Visible Then
            Label8.Size = Label8.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtCommentText.Top = Label8.Bottom

            lnkCommentOK.Top = txtCommentText.Bottom + 10
            lnkCommentOK.Left = pnlInteraction.Right - lnkCommentOK.Width - 10
        End If

        'RefFile pnl
        If pnlIntRefFile.Visible Then
            ' The browse link and the filename box share one Top, so they sit on the same row
            ' under the label.
            lblRefFileName.Size = lblRefFileName.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            lnkBrowseRefFile.Top = lblRefFileName.Bottom
            txtRefFileName.Top = lblRefFileName.Bottom

            lnkRefFileOK.Top = txtRefFileName.Bottom + 10
            lnkRefFileOK.Left = pnlInteraction.Right - lnkRefFileOK.Width - 10
        End If

        'RefFileAlias pnl
        If pnlIntRefAlias.Visible Then
            Label17.Size = Label17.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtAlias.Top = Label17.Bottom

            Label20.Size = Label20.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            ' Unlike the entity, comment and reference-file panels, the OK link sits straight
            ' under the textbox with no 10-pixel gap.
            lnkAliasOK.Top = txtAlias.Bottom

            lnkAliasOK.Left = pnlInteraction.Right - lnkAliasOK.Width - 10

            ' The Back link shares the OK link's row and starts 10 pixels in from the left.
            lnkRefAliasBack.Top = lnkAliasOK.Top
            lnkRefAliasBack.Left = pnlInteraction.Left + 10

            ' On a narrow panel the two links would overlap, so Back is moved until its right edge
            ' meets OK's left edge. Example: panel Left 0 and Right 200 with OK 60 wide gives
            ' OK.Left 130. Back, 150 wide at Left 10, ends at 160, so Back.Left becomes 130 - 150
            ' = -20 and it starts left of the panel edge rather than covering OK.
            If lnkAliasOK.Left < lnkRefAliasBack.Right Then
                lnkRefAliasBack.Left = lnkAliasOK.Left - lnkRefAliasBack.Width
            End If
        End If

        'RefFileNotes pnl
        If pnlIntRefNotes.Visible Then
            ' Same layout as the alias panel: label, then the notes box, then OK and Back on one
            ' row with the overlap rule.
            Label19.Size = Label19.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtRefNotes.Top = Label19.Bottom

            Label22.Size = Label22.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            lnkRefNotesOK.Top = txtRefNotes.Bottom
            lnkRefNotesOK.Left = pnlInteraction.Right - lnkRefNotesOK.Width - 10

            lnkRefNotesBack.Top = lnkRefNotesOK.Top
            lnkRefNotesBack.Left = pnlInteraction.Left + 10

            If lnkRefNotesOK.Left < lnkRefNotesBack.Right Then
                lnkRefNotesBack.Left = lnkRefNotesOK.Left - lnkRefNotesBack.Width
            End If
        End If


        'Select Parent pnl
        If pnlIntSelectParent.Visible Then
            ' This step places no input control of its own, so the OK and Back row goes directly
            ' under the label.
            lblParent.Size = lblParent.GetPreferredSize(New Size(pnlInteraction.Width, 100))

            lnkSelectParentOK.Top = lblParent.Bottom
            lnkSelectParentOK.Left = pnlInteraction.Right - lnkSelectParentOK.Width - 10

            lnkSelectParentBack.Top = lnkSelectParentOK.Top
            lnkSelectParentBack.Left = pnlInteraction.Left + 10

            If lnkSelectParentOK.Left < lnkSelectParentBack.Right Then
                lnkSelectParentBack.Left = lnkSelectParentOK.Left - lnkSelectParentBack.Width
            End If
        End If

        'Attribute pnl
        If pnlIntAttribute.Visible Then
            Label10.Size = Label10.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtAttName.Top = Label10.Bottom

            lnkAttOK.Top = txtAttName.Bottom + 10
            lnkAttOK.Left = pnlInteraction.Right - lnkAttOK.Width - 10
        End If


        'AttType pnl
        If pnlIntAttType.Visible Then
            Label14.Size = Label14.GetPreferredSize(New Size(pnlInteraction.Width, 100))

            ' The type choices stack with no spacing, each Top set to the previous Bottom.
            rbTypeText.Top = Label14.Bottom
            rbTypeNumber.Top = rbTypeText.Bottom
            rbTypeList.Top = rbTypeNumber.Bottom

            ' The calculation choice is only placed when visible; otherwise the OK row moves up to
            ' sit 10 pixels under the list choice, so hiding it leaves no gap.
            If rbTypeCalculation.Visible Then
                rbTypeCalculation.Top = rbTypeList.Bottom
                lnkAttTypeOK.Top = rbTypeCalculation.Bottom + 10
            Else

                lnkAttTypeOK.Top = rbTypeList.Bottom + 10
            End If

            lnkAttTypeOK.Left = pnlInteraction.Right - lnkAttTypeOK.Width - 10

            lnkAttTypeBack.Top = lnkAttTypeOK.Top
            lnkAttTypeBack.Left = pnlInteraction.Left + 10

            If lnkAttTypeOK.Left < lnkAttTypeBack.Right Then
                lnkAttTypeBack.Left = lnkAttTypeOK.Left - lnkAttTypeBack.Width
            End If
        End If


        'Att Value pnl
        If pnlIntAttValue.Visible Then
            lblAttValue.Size = lblAttValue.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtAttValue.Top = lblAttValue.Bottom

            lnkAttValueOK.Left = pnlInteraction.Right - lnkAttValueOK.Width - 10
            ' The OK link sits directly under the value box with no gap; Left is set before Top
            ' here, which does not change the result.
            lnkAttValueOK.Top = txtAttValue.Bottom

            lnkAttValueBack.Left = pnlInteraction.Left + 10
            lnkAttValueBack.Top = lnkAttValueOK.Top

            If lnkAttValueOK.Left < lnkAttValueBack.Right Then
                lnkAttValueBack.Left = lnkAttValueOK.Left - lnkAttValueBack.Width
            End If
        End If

        'Att List pnl
        If pnlIntAttList.Visible Then
            ' The list panel follows the entity pattern with a 10-pixel gap and adds the Back link
            ' and the overlap rule.
            Label2.Size = Label2.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtLstAttValues.Top = Label2.Bottom

            lnkAttListOK.Top = txtLstAttValues.Bottom + 10
            lnkAttListOK.Left = pnlInteraction.Right - lnkAttListOK.Width - 10

            lnkAttListBack.Top = lnkAttListOK.Top
            lnkAttListBack.Left = pnlInteraction.Left + 10

            If lnkAttListOK.Left < lnkAttListBack.Right Then
                lnkAttListBack.Left = lnkAttListOK.Left - lnkAttListBack.Width
            End If
        End If

    End Sub

    Private Sub pnlIntAttType_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlIntAttType.Paint

    End Sub
End Class
