' Runs a step-by-step wizard panel that guides the user through building a tree model: naming
' entities, adding comments, reference files and attributes, and choosing where each one goes in
' the tree. SetPhase is the hub: it hides every interaction panel, shows the one for the requested
' phase, loads localized prompt text through TextCust and records the phase in bPhase, while
' IncrementPhase and DecrementPhase step it by one enum value. Two modes share this machinery:
' QuickStart advances through the phases on its own and ends on a completion panel once the phase
' passes MaxPhase, while ModelBuilder returns to a parent-selection phase so more items can be
' added. The OK-link handlers check input into shared fields such as tEnt and tAtt, then either
' advance the phase or call lnkSelectParentOK_LinkClicked, which dispatches the insertion. A
' separate group lists recently used files as link labels and opens models through the main form.
#Region "Imports statements"

Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports episTree.BrowserInterop
Imports ValueFormatLib.ValueFormat
Imports System.Threading

Imports System.Security.Permissions

Imports <xmlns:ns="urn:schemas-microsoft-com:office:word">
Imports <xmlns:o="urn:schemas-microsoft-com:office:office">
Imports <xmlns:ns2="http://www.w3.org/TR/REC-html40">

Imports RichTextBoxLinks

#End Region

Partial Public Class WizardPanelControl
    Inherits System.Windows.Forms.UserControl

#Region "Interaction Events"

#Region "Interaction Methods"

#End Region

#Region "Interaction Controls"

#Region "Framework"

    ''' <summary>
    ''' Central state switch for the wizard. Any phase up to MaxPhase() shows its own panel and
    ''' prompt. A larger value ends the sequence: state and phase are reset and the completion panel
    ''' is shown, so IncrementPhase from the last phase leads straight here.
    ''' </summary>
    Private Sub SetPhase(ByVal NewPhase As ModelPhase)
        Const ModuleName = "SetPhase"
        Dim tMsg As String
        ' Panels are hidden first so that each branch below only has to show its own panel.
        HideInteractionPanels()
        ' Keeps the tree's selected node highlighted while focus is in this panel, because several
        ' phases ask the user to pick a parent node.
        frmPKMMain.CurrentTreeDV.HideSelection = False
        If NewPhase <= MaxPhase() Then
            Select Case NewPhase
                Case ModelPhase.RequestEntityName
                    ClearMessages()
                    ShowInteractionPanel(pnlIntEntity)
                    ' tMsg is only assigned in QuickStart. Otherwise it is still Nothing, which VB
                    ' treats as an empty string when concatenating, so only the second text is
                    ' shown.
                    If wState = TutorState.QuickStart Then tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.1")
                    ' Both texts are joined with no separator and passed as a single message, so
                    ' AddMessage adds them as one line.
                    tMsg = tMsg & TextCust.GetMessageText("WizardPanel.SetPhase.2")
                    AddMessage(tMsg)
                Case ModelPhase.RequestEntityParent
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.3")
                    lblParent.Text = tMsg
                    ' The three parent-selection phases share pnlIntSelectParent. They differ only
                    ' in lblParent text and in the Tag string set for the chosen phase and mode.
                    If wState = TutorState.QuickStart Then
                        pnlIntSelectParent.Tag = TextCust.GetMessageText("WizardPanel.SetPhase.4")
                    Else
                        pnlIntSelectParent.Tag = TextCust.GetMessageText("WizardPanel.SetPhase.5")
                    End If
                    ShowInteractionPanel(pnlIntSelectParent)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.6")
                    ClearMessages(tMsg)
                Case ModelPhase.RequestCommentText
                    ShowInteractionPanel(pnlIntComment)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.7")
                    ClearMessages(tMsg)

                Case ModelPhase.RequestCommentParent
                    pnlIntSelectParent.Tag = TextCust.GetMessageText("WizardPanel.SetPhase.8")
                    lblParent.Text = TextCust.GetMessageText("WizardPanel.SetPhase.9")
                    ShowInteractionPanel(pnlIntSelectParent)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.10")
                    ClearMessages(tMsg)
                Case ModelPhase.RequestRefFileName
                    ' The same file-name panel is used in both modes. Only the label wording
                    ' depends on wState.
                    If wState = TutorState.ModelBuilder Then
                        lblRefFileName.Text = TextCust.GetMessageText("WizardPanel.SetPhase.11")
                    Else
                        lblRefFileName.Text = TextCust.GetMessageText("WizardPanel.SetPhase.12")
                    End If

                    ShowInteractionPanel(pnlIntRefFile)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.13")
                    ClearMessages(tMsg)
                Case ModelPhase.RequestRefFileAlias
                    ShowInteractionPanel(pnlIntRefAlias)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.14")
                    ClearMessages(tMsg)

                Case ModelPhase.RequestRefFileNotes

                    ' In QuickStart, the notes OK link text is loaded only for brilaNo and
                    ' evmeTra. The Wbs and Pro variants keep whatever text the link already has.
                    If wState = TutorState.QuickStart Then
                        Select Case frmPKMMain.AppType
                            Case ApplicationType.brilaNo, ApplicationType.evmeTra
                                TextCust.LoadControlText("WizardPanel.lnkRefNotesOK.Text1", lnkRefNotesOK.Text)
                            Case ApplicationType.brilaNoWbs, ApplicationType.brilaNoPro
                                ' do nothing
                        End Select
                    Else
                        TextCust.LoadControlText("WizardPanel.lnkRefNotesOK.Text2", lnkRefNotesOK.Text)
                    End If
                    ShowInteractionPanel(pnlIntRefNotes)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.15")
                    ClearMessages(tMsg)

                Case ModelPhase.RequestRefFileParent
                    pnlIntSelectParent.Tag = TextCust.GetMessageText("WizardPanel.SetPhase.16")
                    lblParent.Text = TextCust.GetMessageText("WizardPanel.SetPhase.17")
                    ShowInteractionPanel(pnlIntSelectParent)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.18")
                    ClearMessages(tMsg)

                Case ModelPhase.RequestAttName
                    ShowInteractionPanel(pnlIntAttribute)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.19")
                    ClearMessages(tMsg)
                Case ModelPhase.RequestAttType
                    ' The calculation option never appears for brilaNo. For other applications it
                    ' appears only in ModelBuilder, so QuickStart users can choose text, number or
                    ' list but not calculation.
                    Select Case frmPKMMain.AppType
                        Case ApplicationType.brilaNo
                            rbTypeCalculation.Visible = False
                        Case Else
                            rbTypeCalculation.Visible = (wState = TutorState.ModelBuilder)
                    End Select

                    ShowInteractionPanel(pnlIntAttType)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.20")
                    ClearMessages(tMsg)

                Case ModelPhase.RequestAttValue
                    ' The value panel depends on tAttType, which the type phase set. Text, number
                    ' and calculation use a single text box, and list uses a multi-line list
                    ' panel. For any other type no panel is shown here.
                    If (tAttType = AttValueType.Text OrElse tAttType = AttValueType.Number OrElse tAttType = AttValueType.Calculation) Then
                        ' text, calculation and simple numeric attributes take a typed value; lists use the list panel
                        If tAttType = AttValueType.Calculation Then
                            ' show info and start with the =
                            TextCust.LoadControlText("WizardPanel.lblAttValue.Text1", lblAttValue.Text)
                            ' A calculation value is seeded with "=" and the caret is placed after
                            ' it, so the user types the expression straight away.
                            txtAttValue.Text = "="
                            txtAttValue.SelectionStart = 1
                            txtAttValue.SelectionLength = 0
                        ElseIf tAttType = AttValueType.Number Then
                            TextCust.LoadControlText("WizardPanel.lblAttValue.Text2", lblAttValue.Text)
                            ' Clears only a value that is exactly "=", which is left over from an
                            ' earlier calculation. Any other earlier text is kept.
                            If txtAttValue.Text = "=" Then txtAttValue.Clear()
                        ElseIf tAttType = AttValueType.Text Then
                            TextCust.LoadControlText("WizardPanel.lblAttValue.Text3", lblAttValue.Text)
                            If txtAttValue.Text = "=" Then txtAttValue.Clear()
                        End If
                        ShowInteractionPanel(pnlIntAttValue)
                        tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.21")
                        ClearMessages(tMsg)
                    ElseIf tAttType = AttValueType.List Then
                        ShowInteractionPanel(pnlIntAttList)
                        tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.22")
                        ClearMessages(tMsg)
                    End If

                Case ModelPhase.RequestAttParent
                    TextCust.LoadControlText("WizardPanel.lblParent.Text", lblParent.Text)
                    If wState = TutorState.ModelBuilder Then
                        pnlIntSelectParent.Tag = TextCust.GetMessageText("WizardPanel.SetPhase.23")
                    Else
                        pnlIntSelectParent.Tag = TextCust.GetMessageText("WizardPanel.SetPhase.24")
                    End If

                    ShowInteractionPanel(pnlIntSelectParent)
                    tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.25")
                    ClearMessages(tMsg)

            End Select
            ' bPhase is assigned only after the panel setup, so while the Select above runs,
            ' bPhase still holds the previous phase.
            bPhase = NewPhase
            PositionIntControls()
            ' The Skip link shows only in QuickStart, and there only on the comment-text,
            ' reference-file-name and attribute-name steps. For example, QuickStart at
            ' RequestAttName gives True, while ModelBuilder at any phase gives False.
            lnkSkip.Visible = CBool(IIf(wState = TutorState.QuickStart, IIf(NewPhase = ModelPhase.RequestCommentText OrElse NewPhase = ModelPhase.RequestRefFileName OrElse NewPhase = ModelPhase.RequestAttName, True, False), False))
            ShowArrow()
        Else
            ' Completion path: the phase and state are reset before the summary is built, so no
            ' wizard step is active while the completion panel is shown.
            bPhase = ModelPhase.None
            SetState(TutorState.None)
            ShowInteractionPanel(pnlQsCompleted)
            ClearMessages()
            lblQsCompleted.Clear()
            ' After Clear, each SelectedText assignment inserts at the caret, which builds the
            ' summary from text fragments in order.
            lblQsCompleted.SelectedText = TextCust.GetMessageText("WizardPanel.SetPhase.26a")
            Select Case frmPKMMain.AppType
                Case ApplicationType.evmeTra
                    ' add explanation
                    lblQsCompleted.SelectedText = TextCust.GetMessageText("WizardPanel.SetPhase.26b")
                Case Else
                    lblQsCompleted.SelectedText = TextCust.GetMessageText("WizardPanel.SetPhase.26c")
            End Select
            lblQsCompleted.SelectedText = TextCust.GetMessageText("WizardPanel.SetPhase.26d")
            tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.26e")
            ' InsertLink turns the next fragment into a clickable link inside the rich text, so
            ' the summary alternates between plain text and two links.
            lblQsCompleted.InsertLink(tMsg)
            lblQsCompleted.SelectedText = TextCust.GetMessageText("WizardPanel.SetPhase.26f")
            tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.26g")
            lblQsCompleted.InsertLink(tMsg)
            lblQsCompleted.SelectedText = TextCust.GetMessageText("WizardPanel.SetPhase.26h")
        End If
    End Sub

    ''' <summary>
    ''' The status line is reset before the open dialog runs, so a stale prompt from an earlier
    ''' phase does not stay on screen.
    ''' </summary>
    Private Sub lnkOpen_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkOpen.LinkClicked
        Const ModuleName = "lnkOpen_LinkClicked"
        Dim tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.27")
        ' defensive clean out
        ClearMessages(tMsg)
        OpenFile()
    End Sub

    ''' <summary>
    ''' Rebuilds the most-recently-used list in pnlOpen as one link label per path. Each label shows
    ''' only the file name and keeps the full path in its Tag.
    ''' </summary>
    Private Sub AddMRULabels(ByVal FileNames As IEnumerable)
        Const ModuleName = "AddMRULabels"
        ' The loop runs backwards because disposing a child control removes it from its parent's
        ' Controls collection, which would shift the indices of a forward loop.
        For i As Integer = pnlOpen.Controls.Count - 1 To 0 Step -1
            Dim tOld As Control = pnlOpen.Controls(i)
            Dim tOldFont As Font = tOld.Font
            tOld.Dispose()
            ' Each link label made by AddLinkLabel gets its own Font instance, so that font is
            ' released too. The panel's shared font is left alone.
            If TypeOf tOld Is LinkLabel AndAlso tOldFont IsNot pnlOpen.Font Then tOldFont.Dispose()
        Next
        pnlOpen.Controls.Clear()
        ' optimization 
        pnlOpen.SuspendLayout()
        Dim tFile As String
        Dim tLocation As New Point
        Dim tLabel As LinkLabel
        For Each tFile In FileNames
            ' Labels are stacked from (0,0) down by LabelGap each. With three files, they sit at Y
            ' = 0, LabelGap and 2 * LabelGap.
            tLabel = AddLinkLabel(pnlOpen, Path.GetFileName(tFile), tLocation)
            tLabel.Tag = tFile
            ' The handler is the OpenFile(sender, e) overload, which reads the full path back from
            ' the clicked label's Tag.
            AddHandler tLabel.LinkClicked, AddressOf OpenFile
            tLocation.Y += LabelGap
        Next
        pnlOpen.ResumeLayout()
    End Sub

    Private Sub OpenFile(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Const ModuleName = "opens file based on selected label"
        ' refresh actually needed for labels when buttons pressed in panel.
        Dim tMsg = TextCust.GetMessageText("WizardPanel.SetPhase.28")
        ClearMessages(tMsg)
        ' sender.tag is resolved by late binding, and the Tag holds the full path that
        ' AddMRULabels stored.
        OpenFile(sender.tag)
        frmPKMMain.MainForm.refocusTreeRootEntity()
    End Sub

    ' rewrite as part of refactoring stategy to keep looking at the PKMMain.OpenModel
    Private Function OpenFile(Optional ByVal FileName As String = "") As Boolean
        Const ModuleName = "OpenFile"
        ' An empty name opens the main form's browse dialog, and a non-empty name loads that file
        ' directly. Success resets the wizard state to None and returns True. A dialog error
        ' returns False and leaves the state unchanged.
        Select Case FileName
            Case ""
                Try
                    frmPKMMain.MainForm.BrowseOpenFile()
                Catch ex As System.Exception
                    Return False
                End Try
            Case Else
                If LoadModel(FileName) Then
                    Try
                        SetState(TutorState.None)
                        Return True
                    Catch ex As Exception
                        ' if model will not open this way
                        Return False
                    End Try
                Else
                    ' LoadModel turns any load exception into False, so the user sees only this
                    ' generic message and never the underlying exception.
                    MsgBox("The model could not be opened.", MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                    Return False
                End If
        End Select
        SetState(TutorState.None)
        Return True
    End Function

    ''' <summary>
    ''' Wraps OpenPKM so that any exception becomes False, which gives OpenFile a single success
    ''' flag to act on.
    ''' </summary>
    Private Function LoadModel(ByVal FileName As String) As Boolean
        Const ModuleName = "LoadModel"
        Try
            frmPKMMain.MainForm.OpenPKM(FileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates an auto-sized blue link at the given point, adds it to the panel and returns it so
    ''' the caller can set Tag and handlers.
    ''' </summary>
    Private Function AddLinkLabel(ByVal tPanel As Panel, ByVal LinkText As String, ByVal tLocation As Point) As LinkLabel
        Const ModuleName = "AddLinkLabel"
        Dim tLink As New LinkLabel
        tLink.LinkColor = Color.Blue
        tLink.ActiveLinkColor = Color.Blue
        tLink.Text = LinkText
        ' Ampersands are doubled so that a file name such as "A&B" is shown literally and not read
        ' as a mnemonic marker.
        tLink.Text = tLink.Text.Replace("&", "&&")
        tLink.Location = tLocation
        tLink.AutoSize = True
        tLink.Font = New System.Drawing.Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(1, Byte))
        'now actually affect the panel
        tPanel.Controls.Add(tLink)
        Return tLink
    End Function

    ''' <summary>
    ''' Replaces the whole status text with one message. With the default argument, the label is
    ''' left empty.
    ''' </summary>
    Private Sub ClearMessages(Optional ByVal Msg As String = "")
        Const ModuleName = "ClearMessages"
        lblMsg.Clear()
        AddMessage(Msg)
    End Sub

    Private Sub AddMessage(ByVal MessageText As String)
        Const ModuleName = "AddMessage"
        ' The first message is assigned directly, and later ones are appended on a new line, so an
        ' empty label never starts with a blank line.
        If lblMsg.Text = "" Then
            lblMsg.Text = MessageText
        Else
            ' for some reason, needed to write differently to reset line width
            lblMsg.Text = (lblMsg.Text & vbCrLf & MessageText)
        End If
    End Sub

    ''' <summary>
    ''' The add-entity, add-comment and add-reference-file links enter ModelBuilder directly at
    ''' their parent-selection phase, so the user picks the location first.
    ''' </summary>
    Private Sub lnkAddEntity_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddEntity.LinkClicked
        Const ModuleName = "lnkAddEntity_LinkClicked"
        SetState(TutorState.ModelBuilder)
        SetPhase(ModelPhase.RequestEntityParent)
    End Sub

    Private Sub lnkAddComment_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddComment.LinkClicked
        Const ModuleName = "lnkAddComment_LinkClicked"
        SetState(TutorState.ModelBuilder)
        SetPhase(ModelPhase.RequestCommentParent)
    End Sub

    Private Sub lnkAddRefFile_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddRefFile.LinkClicked
        Const ModuleName = "lnkAddRefFile_LinkClicked"
        SetState(TutorState.ModelBuilder)
        SetPhase(ModelPhase.RequestRefFileParent)
    End Sub

    ''' <summary>
    ''' Saves the typed name in tEnt for the later insertion. An empty name shows a warning and
    ''' returns focus to the box without changing the phase.
    ''' </summary>
    Private Sub lnkEntityOK_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEntityOK.LinkClicked
        Const ModuleName = "lnkEntityOK_LinkClicked"
        tEnt = txtEntityName.Text
        If tEnt = "" Then
            Dim tTitle As String
            Dim tMsg = TextCust.GetMessageText("WizardPanel.lnkEntityOK_LinkClicked.1")
            tTitle = TextCust.GetMessageText("MessageHeader")
            MsgBox(tMsg, CType(MsgBoxStyle.Exclamation, MsgBoxStyle), tTitle)
            txtEntityName.Focus()
            Exit Sub
        End If
        IncrementPhase()
        ' When the root node has no children there is only one possible parent, and QuickStart
        ' always chooses for the user. In either case the parent-OK handler runs at once, as if
        ' the user had confirmed. Nodes(0) expects the tree to have a root node.
        If frmPKMMain.CurrentTreeDV.Nodes(0).Nodes.Count = 0 OrElse wState = TutorState.QuickStart Then
            lnkSelectParentOK_LinkClicked(lnkSelectParentOK, e)
        End If
    End Sub

    ''' <summary>
    ''' Attribute creation in ModelBuilder also starts at parent selection.
    ''' </summary>
    Private Sub lnkAddAtt_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddAtt.LinkClicked
        Const ModuleName = "lnkAddAtt_LinkClicked"
        SetState(TutorState.ModelBuilder)
        SetPhase(ModelPhase.RequestAttParent)
    End Sub

    Private Sub lnkModelBuilder_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkModelBuilder.LinkClicked
        Const ModuleName = "lnkModelBuilder_LinkClicked"
        SetState(TutorState.ModelBuilder)
    End Sub

    ''' <summary>
    ''' One handler serves the back links of both the ModelBuilder and QuickStart sequences, and
    ''' returns the wizard to its starting state.
    ''' </summary>
    Private Sub lnkSeqBack_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMBBack.LinkClicked, lnkQSBack.LinkClicked
        Const ModuleName = "lnkSeqBack_LinkClicked"
        SetState(TutorState.None)
    End Sub

    ''' <summary>
    ''' Lays out the panels vertically: sequence header, then interaction area, then explanation
    ''' area, with the explanation fixed at Y = 360 and filling the rest of MainPanel.
    ''' </summary>
    Private Sub ResizePanels()
        Const ModuleName = "ResizePanels"
        pnlGrid.ResizeLabel(lblLC, MainPanel.Width - 20)

        pnlSequence.Height = pnlSeqMain.Height
        pnlInteraction.Location = New Point(pnlSequence.Left, pnlSequence.Bottom)
        ' The interaction area fills what is left of a fixed 326-pixel band. For example, if the
        ' sequence panel is 100 high and the explanation toolstrip is 25, the interaction height
        ' is 326 - 100 - 25 = 201.
        pnlInteraction.Height = (326) - pnlSequence.Height - tsExplanation.Height
        pnlExplanation.Location = New Point(pnlInteraction.Left, 360)
        ' With a MainPanel height of 600, the explanation panel gets 600 - 360 = 240 pixels.
        pnlExplanation.Height = MainPanel.Height - 360

        lblMsg.Refresh()
    End Sub

    Private Sub lnkQuickStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkQuickStart.LinkClicked
        Const ModuleName = "lnkQuickStart_LinkClicked"
        SetState(TutorState.QuickStart)
    End Sub

    ''' <summary>
    ''' Both step helpers rely on ModelPhase values being consecutive integers in wizard order.
    ''' Stepping past MaxPhase leads to SetPhase's completion branch.
    ''' </summary>
    Private Sub DecrementPhase()
        Const ModuleName = "DecrementPhase"
        SetPhase(CType(bPhase - 1, ModelPhase))
    End Sub

    Private Sub IncrementPhase()
        Const ModuleName = "IncrementPhase"
        SetPhase(CType(bPhase + 1, ModelPhase))
    End Sub

    ''' <summary>
    ''' Confirms the parent chosen in the tree and acts on the current phase. A parent must be
    ''' selected first, or the handler warns and returns with nothing changed.
    ''' </summary>
    Private Sub lnkSelectParentOK_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSelectParentOK.LinkClicked
        Const ModuleName = "lnkSelectParentOK_LinkClicked"
        If SelectedEntity Is Nothing Then
            Dim tMsg = TextCust.GetMessageText("WizardPanel.lnkSelectParentOK_LinkClicked.1")
            MsgBox(tMsg, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
            Exit Sub
        End If
        ' QuickStart inserts the item straight away under the chosen parent, using what was
        ' collected in earlier phases. At the attribute parent phase it does nothing here, because
        ' attributes are added from the value handlers.
        If wState = TutorState.QuickStart Then
            Select Case bPhase
                Case ModelPhase.RequestAttParent

                Case ModelPhase.RequestEntityParent
                    AddEntity(SelectedEntity)
                Case ModelPhase.RequestCommentParent
                    AddComment(SelectedEntity)
                Case ModelPhase.RequestRefFileParent
                    AddRefFile(SelectedEntity)
                Case Else

            End Select
        Else
            ' In ModelBuilder, each case switches to the matching input phase with its text box
            ' hidden, lets the main form or a record helper do the work, and then restores the
            ' controls.
            Select Case bPhase
            ' actually *adding* (not changing) att values in treebuilder comes from several tasks: adding att, adding attvalue, etc...
                Case ModelPhase.RequestAttParent
                    SetTreeBuilderPhaseAttributeName(True)
                    RecordAttNameforModelBuilder()
                    ' An empty tAtt means no attribute name was recorded, so the user is returned
                    ' to parent selection. Otherwise the wizard moves on to choosing the type.
                    If tAtt = "" Then
                        SetState(TutorState.ModelBuilder)
                        SetPhase(ModelPhase.RequestAttParent)
                    Else
                        SetPhase(ModelPhase.RequestAttType)
                    End If
                    SetTreeBuilderPhaseAttributeName(False)
                Case ModelPhase.RequestEntityParent
                    SetTreeBuilderPhaseEntityName(True)
                    frmPKMMain.InsertEntity()
                    ' After an entity or comment is inserted, the phase returns to parent
                    ' selection so the user can add another item right away.
                    SetPhase(ModelPhase.RequestEntityParent)
                    SetTreeBuilderPhaseEntityName(False)
                    frmPKMMain.MarkModified()
                Case ModelPhase.RequestCommentParent
                    SetTreeBuilderPhaseCommentText(True)
                    frmPKMMain.MMInsertComments.PerformClick()
                    SetPhase(ModelPhase.RequestCommentParent)
                    SetTreeBuilderPhaseCommentText(False)
                Case ModelPhase.RequestRefFileParent
                    SetTreeBuilderPhaseFileName(True)
                    RecordRefFileforModelBuilder()
                    ' The alias phase is entered only when a reference file name was recorded.
                    ' Otherwise parent selection repeats.
                    If tRefFile <> "" Then
                        SetPhase(ModelPhase.RequestRefFileAlias)
                    Else
                        SetPhase(ModelPhase.RequestRefFileParent)
                    End If
                    SetTreeBuilderPhaseFileName(False)
                Case Else

            End Select
        End If
        ' A final catch for ModelBuilder: if the phase is still attribute-parent but a name
        ' exists, it moves to the type step.
        If wState = TutorState.ModelBuilder Then
            Select Case bPhase
                Case ModelPhase.RequestAttParent
                    ' done with AddAttribute: in new version did it right away at PhaseRequest Att
                    If tAtt <> "" Then SetPhase(ModelPhase.RequestAttType)
                Case Else

            End Select
        Else
            ' In every mode other than ModelBuilder, the wizard goes one phase past the parent
            ' step that was just handled.
            IncrementPhase()
        End If
    End Sub

    ''' <summary>
    ''' The four SetTreeBuilderPhase helpers share one pattern. True switches to ModelBuilder and
    ''' the matching input phase, swaps in the tree-builder instruction text, and hides the text box
    ''' and OK link so that input comes from the tree. False restores the normal label and controls.
    ''' </summary>
    Private Sub SetTreeBuilderPhaseAttributeName(ByVal SetOn As Boolean)
        Const ModuleName = "SetTreeBuilderPhaseAttributeName"
        If SetOn Then
            SetState(TutorState.ModelBuilder)
            SetPhase(ModelPhase.RequestAttName)
            TextCust.LoadControlText("WizardPanel.Label10_TreeBuilder.Text", Label10)
            ' The label is resized to its preferred size within the interaction panel's width, so
            ' the longer instruction text wraps and is not clipped.
            Label10.Size = Label10.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtAttName.Visible = False
            lnkAttOK.Visible = False
        Else
            TextCust.LoadControlText("WizardPanel.Label10.Text", Label10)
            txtAttName.Visible = True
            lnkAttOK.Visible = True
        End If
    End Sub

    Private Sub SetTreeBuilderPhaseFileName(ByVal SetOn As Boolean)
        Const ModuleName = "SetTreeBuilderPhaseFileName"
        If SetOn Then
            SetState(TutorState.ModelBuilder)
            SetPhase(ModelPhase.RequestRefFileName)
            ' This text is loaded after SetPhase because the RequestRefFileName branch of SetPhase
            ' writes lblRefFileName itself and would otherwise overwrite it.
            TextCust.LoadControlText("WizardPanel.lblRefFileName_TreeBuilder.Text", lblRefFileName)
            lblRefFileName.Size = lblRefFileName.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtRefFileName.Visible = False
            lnkRefFileOK.Visible = False
            ' The browse link is hidden as well, because in this mode the file is not typed or
            ' browsed here.
            lnkBrowseRefFile.Visible = False
        Else
            TextCust.LoadControlText("WizardPanel.lblRefFileName.Text", lblRefFileName)
            txtRefFileName.Visible = True
            lnkRefFileOK.Visible = True
            lnkBrowseRefFile.Visible = True
        End If
    End Sub

    Private Sub SetTreeBuilderPhaseCommentText(ByVal SetOn As Boolean)
        Const ModuleName = "SetTreeBuilderPhaseCommentText"
        If SetOn Then
            SetState(TutorState.ModelBuilder)
            SetPhase(ModelPhase.RequestCommentText)
            TextCust.LoadControlText("WizardPanel.Label8_TreeBuilder.Text", Label8)
            Label8.Size = Label8.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtCommentText.Visible = False
            lnkCommentOK.Visible = False
        Else
            TextCust.LoadControlText("WizardPanel.Label8.Text", Label8)
            txtCommentText.Visible = True
            lnkCommentOK.Visible = True
        End If
    End Sub

    Private Sub SetTreeBuilderPhaseEntityName(ByVal SetOn As Boolean)
        Const ModuleName = "SetTreeBuilderPhaseEntityName"
        If SetOn Then
            SetState(TutorState.ModelBuilder)
            SetPhase(ModelPhase.RequestEntityName)
            TextCust.LoadControlText("WizardPanel.Label1_TreeBuilder.Text", Label1)
            Label1.Size = Label1.GetPreferredSize(New Size(pnlInteraction.Width, 100))
            txtEntityName.Visible = False
            lnkEntityOK.Visible = False
        Else
            TextCust.LoadControlText("WizardPanel.Label1.Text", Label1)
            txtEntityName.Visible = True
            lnkEntityOK.Visible = True
        End If
    End Sub
#End Region

#Region "Attributes"

    ''' <summary>
    ''' Joins the values into a list definition in the form "=v1|v2|v3". For example, {"a", "", "c"}
    ''' gives "=a| |c", and an empty array gives "=".
    ''' </summary>
    Public Shared Function BuildAttValues(ByVal tAttValues As String()) As String
        Const ModuleName = "BuildAttValues"
        ' returns =val1|val2|val3
        BuildAttValues = "="
        Dim tValue As String
        For Each tValue In tAttValues
            ' An empty entry becomes a single space, so each entry keeps a slot between
            ' separators.
            If tValue = "" Then tValue = " "
            BuildAttValues = BuildAttValues & tValue & "|"
        Next
        ' TrimEnd removes every trailing "|", not only the last separator. A last value that
        ' itself ends in "|" loses those characters too.
        BuildAttValues = BuildAttValues.TrimEnd(CChar("|"))
    End Function

    Private Sub lnkAttListOK_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAttListOK.LinkClicked
        Const ModuleName = "lnkAttListOK_LinkClicked"
        ' Text with only whitespace counts as empty, so at least one non-blank character must be
        ' present before the list is used.
        If txtLstAttValues.Text.Trim = "" Then
            MsgBox("The drop list must contain one or more values. ", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The array is sized to the line count, so each line of the text box, blank lines
        ' included, becomes one list entry.
        Dim tLstAttValues(txtLstAttValues.Lines.Length - 1) As String
        txtLstAttValues.Lines.CopyTo(tLstAttValues, 0)
        AddAttribute(SelectedEntity, tLstAttValues)
        ' QuickStart moves to the next phase, and because wState is QuickStart the parent-OK
        ' handler then runs at once. ModelBuilder instead returns to parent selection for the next
        ' attribute.
        If wState = TutorState.QuickStart Then
            IncrementPhase()
            If frmPKMMain.CurrentTreeDV.Nodes(0).Nodes.Count = 0 OrElse wState = TutorState.QuickStart Then
                lnkSelectParentOK_LinkClicked(lnkSelectParentOK, e)
            End If
        Else
            SetState(TutorState.ModelBuilder)
            SetPhase(ModelPhase.RequestAttParent)
        End If
    End Sub

    Private Sub lnkAttValueOK_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAttValueOK.LinkClicked
        ' The attribute is added to the entity that is selected when the user confirms the value.
        AddAttribute(SelectedEntity, txtAttValue.Text)
        If wState = TutorState.QuickStart Then
            ' Setting RequestAttParent first makes the step land on the phase right after it,
            ' whichever attribute phase the wizard was in.
            SetState(TutorState.QuickStart)
            SetPhase(ModelPhase.RequestAttParent)
            IncrementPhase()
        Else
            SetState(TutorState.ModelBuilder)
            SetPhase(ModelPhase.RequestAttParent)
        End If
    End Sub

    ''' <summary>
    ''' Saves the name in tAtt and advances only if it is not empty and not purely numeric.
    ''' </summary>
    Private Sub lnkAttOK_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAttOK.LinkClicked
        Const ModuleName = "lnkAttOK_LinkClicked"
        tAtt = txtAttName.Text
        If tAtt = "" Then
            Dim tMsg As String
            If wState = TutorState.ModelBuilder Then
                tMsg = TextCust.GetMessageText("WizardPanel.lnkAttOK_LinkClicked.1")
                MsgBox(tMsg, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
            Else
                tMsg = TextCust.GetMessageText("WizardPanel.lnkAttOK_LinkClicked.2")
                MsgBox(tMsg, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
            End If
            txtAttName.Focus()
            Exit Sub
        ElseIf IsNumeric(tAtt) Then
            Dim tMsg As String = TextCust.GetMessageText("pnlGrid.NumAtt")
            ' If the localized message lookup returns an empty string, a built-in English message
            ' is shown instead.
            If tMsg = "" Then
                tMsg = "Attributes may not have purely numeric names."
            End If
            Dim tTitle As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(tMsg, CType(MsgBoxStyle.Exclamation, MsgBoxStyle), tTitle)
            txtAttName.Focus()
            Exit Sub
        End If
        IncrementPhase()
    End Sub

    ''' <summary>
    ''' Passes the path stored in the text box's Tag to SetRefFileEdit only when it names an
    ''' existing file. Anything else passes an empty string.
    ''' </summary>
    Private Sub ResolveRefFileName()
        Const ModuleName = "ResolveRefFileName"
        Dim tText As String = txtRefFileName.Tag
        ' Both checks are required, so a relative name such as "notes.txt" is rejected even if
        ' such a file exists in the current directory. A Tag of Nothing fails File.Exists.
        If File.Exists(tText) AndAlso Path.IsPathRooted(tText) Then
            SetRefFileEdit(tText)
        Else
            SetRefFileEdit("")
        End If
    End Sub
#End Region

#End Region

#End Region

End Class
