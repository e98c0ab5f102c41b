' Runs a guide panel for building a model. A tutor state (None, QuickStart or ModelBuilder)
' decides which sequence panels are visible and what text fills the message box. A model phase
' decides which step label and link carry the arrow image. SetState is the entry point: it clears
' the entry fields and messages, switches panels, calls SetPhase, and finishes with ResizePanels.
' Events from the owning main form re-enable or reset the panel, and the application type can hide
' the attribute step, which changes layout and the last phase.
Imports ElbeVik
Imports PKMObjects


Partial Public Class WizardPanelControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to this instance. The constructor sets
    ''' it before SetState, which reads Main.RecentFiles.
    ''' </summary>
    Private WithEvents Main As frmPKMMain
#Region " wizard panel variables"

    Dim LabelGap As Integer = 16
    Dim LabelMaxWidth As Integer
    'preserve state
    Dim wState As TutorState = TutorState.None
    'preserve phase (to avoid re-entrant calls
    Dim bPhase As ModelPhase = ModelPhase.None
    ''' <summary>
    ''' ClearWizard puts this back to Text.
    ''' </summary>
    Dim tAttType As AttValueType = AttValueType.Text
    'temp variables
#End Region

    ''' <summary>
    ''' Reads kmobject from the selected tree node's Tag. If that throws (no selection, or no such
    ''' member), it tries the parent node's Tag, and if that throws too it returns Nothing. The tree
    ''' is reached through the type name frmPKMMain, not through Main.
    ''' </summary>
    Private Function SelectedEntity() As KMEntity
        Try
            ' Casting to Object makes the kmobject lookup late bound, so any Tag type with that
            ' member works. A missing member raises an error, which sends control to the parent
            ' attempt.
            Return CType(frmPKMMain.CurrentTreeDV.SelectedNode.Tag, Object).kmobject
        Catch ex As Exception
            Try
                Return CType(frmPKMMain.CurrentTreeDV.SelectedNode.Parent.Tag, Object).kmobject
            Catch exx As Exception
                Return Nothing
            End Try

        End Try
    End Function

    Public Sub New(ByVal ParentForm As frmPKMMain)

        ' This call is required by the Windows Form Designer.
        Main = ParentForm
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'initially show help message
        SetState(TutorState.None)
        ' Runs after the first SetState, so the start screen is built with the designer's
        ' visibility. The visibility set here is read later by the QuickStart and ModelBuilder
        ' branches to place the back links.
        EnableApplicationType()

    End Sub
    ''' <summary>
    ''' For evmeTra it hides the attribute step label and link and swaps the picture. Other types
    ''' keep the designer settings, and nothing here shows the hidden controls again.
    ''' </summary>
    Public Sub EnableApplicationType()

        Select Case frmPKMMain.AppType
            Case ApplicationType.evmeTra
                lnkAddAtt.Visible = False
                lblAttributeStep.Visible = False
                PictureBox1.Image = My.Resources.episTreeU_h30
            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Last phase of the sequence. With attributes hidden (evmeTra) it ends at the reference file
    ''' parent; otherwise it ends at the attribute parent.
    ''' </summary>
    Private Function MaxPhase() As ModelPhase
        Select Case frmPKMMain.AppType
            Case ApplicationType.evmeTra
                Return ModelPhase.RequestRefFileParent
            Case Else
                Return ModelPhase.RequestAttParent
        End Select
    End Function
    ''' <summary>
    ''' The value is kept in both tRefFile and the text box Tag. ClearWizard resets both to ""
    ''' together.
    ''' </summary>
    Private Sub SetRefFileEdit(ByVal value As String)
        'used in grid editing
        tRefFile = value
        Me.txtRefFileName.Tag = value

    End Sub

    ''' <summary>
    ''' GetType Is compares exact types, so only direct children that are exactly Panel are hidden,
    ''' not subclasses or nested panels.
    ''' </summary>
    Private Sub HideInteractionPanels()
        For Each oCtrl In Me.pnlInteraction.Controls
            If oCtrl.GetType Is GetType(Panel) Then
                oCtrl.visible = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Focus is set in three passes, and the last successful call wins. Every LinkLabel gets focus
    ''' in turn, then the first TextBox, then the first checked RadioButton. Example: a panel with a
    ''' link, a text box and a checked radio button ends with the radio button focused.
    ''' </summary>
    Private Sub ShowInteractionPanel(ByVal pnl As Panel)
        HideInteractionPanels()
        pnl.Visible = True
        pnl.Dock = DockStyle.Fill
        pnl.BringToFront()
        For Each oCtrl In pnl.Controls
            If oCtrl.GetType Is GetType(LinkLabel) Then
                oCtrl.Focus()
            End If
        Next
        For Each oCtrl In pnl.Controls
            If oCtrl.GetType Is GetType(TextBox) Then
                oCtrl.Focus()
                Exit For
            End If
        Next
        For Each oCtrl In pnl.Controls
            If oCtrl.GetType Is GetType(RadioButton) AndAlso oCtrl.checked Then
                oCtrl.focus()
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Clears every arrow first, then puts image 0 on the step label and add link of the group that
    ''' holds bPhase. ModelPhase.None matches no case, so no arrow is shown.
    ''' </summary>
    Private Sub ShowArrow()
        Me.HideArrows()
        Select Case bPhase
            Case ModelPhase.RequestAttName, ModelPhase.RequestAttType, _
                    ModelPhase.RequestAttValue, ModelPhase.RequestAttParent

                Me.lblAttributeStep.ImageList = ImageList1
                Me.lblAttributeStep.ImageIndex = 0
                Me.lnkAddAtt.ImageList = ImageList1
                Me.lnkAddAtt.ImageIndex = 0

            Case ModelPhase.RequestCommentText, ModelPhase.RequestCommentParent
                Me.lblCommentStep.ImageList = ImageList1
                Me.lblCommentStep.ImageIndex = 0

                Me.lnkAddComment.ImageList = ImageList1
                Me.lnkAddComment.ImageIndex = 0

            Case ModelPhase.RequestEntityName, ModelPhase.RequestEntityParent
                Me.lblEntityStep.ImageList = ImageList1
                Me.lblEntityStep.ImageIndex = 0

                Me.lnkAddEntity.ImageList = ImageList1
                Me.lnkAddEntity.ImageIndex = 0

            Case ModelPhase.RequestRefFileName, ModelPhase.RequestRefFileParent, _
                ModelPhase.RequestRefFileAlias, ModelPhase.RequestRefFileNotes
                Me.lblRefFileStep.ImageList = ImageList1
                Me.lblRefFileStep.ImageIndex = 0

                Me.lnkAddRefFile.ImageList = ImageList1
                Me.lnkAddRefFile.ImageIndex = 0

        End Select

    End Sub

    ''' <summary>
    ''' Removing the ImageList is what removes the arrow image. ShowArrow relies on this so that
    ''' only one group stays marked.
    ''' </summary>
    Private Sub HideArrows()
        Me.lblCommentStep.ImageList = Nothing
        Me.lblEntityStep.ImageList = Nothing
        Me.lblRefFileStep.ImageList = Nothing
        Me.lblAttributeStep.ImageList = Nothing

        Me.lnkAddAtt.ImageList = Nothing
        Me.lnkAddComment.ImageList = Nothing
        Me.lnkAddEntity.ImageList = Nothing
        Me.lnkAddRefFile.ImageList = Nothing

    End Sub
    ''' <summary>
    ''' Enables the start links and the explanation panel, then rebuilds the message from pieces 1
    ''' to 8 in order. Pieces set through SelectedText go in as plain text at the caret; pieces
    ''' passed to InsertLink go in as links.
    ''' </summary>
    Private Sub Main_ActivateGS() Handles Main.ActivateGS
        Me.lnkQuickStart.Enabled = True
        Me.lnkModelBuilder.Enabled = True
        Me.pnlExplanation.Enabled = True

        ClearMessages("")
        Dim msg As String = TextCust.GetMessageText("WizardPanel.Main_ActivateGS.1")
        Me.lblMsg.SelectedText = msg
        msg = TextCust.GetMessageText("WizardPanel.Main_ActivateGS.2")
        lblMsg.InsertLink(msg)
        msg = TextCust.GetMessageText("WizardPanel.Main_ActivateGS.3")
        Me.lblMsg.SelectedText = msg
        msg = TextCust.GetMessageText("WizardPanel.Main_ActivateGS.4")
        lblMsg.InsertLink(msg)
        msg = TextCust.GetMessageText("WizardPanel.Main_ActivateGS.5")
        Me.lblMsg.SelectedText = msg
        msg = TextCust.GetMessageText("WizardPanel.Main_ActivateGS.6")
        Me.lblMsg.SelectedText = msg
        msg = TextCust.GetMessageText("WizardPanel.Main_ActivateGS.7")
        lblMsg.InsertLink(msg)
        msg = TextCust.GetMessageText("WizardPanel.Main_ActivateGS.8")
        Me.lblMsg.SelectedText = msg

    End Sub
    ''' <summary>
    ''' SetState(None) runs first and writes its own start text. The ClearMessages call below then
    ''' replaces that text with the three reset pieces. pnlExplanation is left as it was.
    ''' </summary>
    Private Sub Main_Reset() Handles Main.ResetGS

        SetState(TutorState.None)
        Me.lnkQuickStart.Enabled = False
        Me.lnkModelBuilder.Enabled = False
        ClearMessages("")
        Dim msg As String = TextCust.GetMessageText("WizardPanel.Main_Reset.1")
        Me.lblMsg.SelectedText = msg
        msg = TextCust.GetMessageText("WizardPanel.Main_Reset.2")
        lblMsg.InsertLink(msg)
        msg = TextCust.GetMessageText("WizardPanel.Main_Reset.3")
        Me.lblMsg.SelectedText = msg

    End Sub

    ''' <summary>
    ''' Empties every entry box and held value so a new sequence starts blank. The Tag on
    ''' txtRefFileName is cleared as well, keeping it paired with tRefFile.
    ''' </summary>
    Private Sub ClearWizard()
        txtAlias.Clear()
        txtAttName.Clear()
        txtAttValue.Clear()
        txtCommentText.Clear()
        txtEntityName.Clear()
        txtLstAttValues.Clear()
        txtRefFileName.Clear()
        txtRefFileName.Tag = ""
        txtRefNotes.Clear()
        tEnt = ""
        tAtt = ""
        tAttType = AttValueType.Text
        tRefFile = ""
        tRefAlias = ""
        tRefNote = ""
        nEnt = Nothing


    End Sub

    ''' <summary>
    ''' The order matters: drop nEnt, record the state, clear messages and fields, then branch.
    ''' ResizePanels runs last on every path so the layout matches the panels just shown.
    ''' </summary>
    Private Sub SetState(ByVal NewState As TutorState)
        nEnt = Nothing

        wState = NewState

        ClearMessages("")

        ClearWizard()
        Select Case NewState
            Case TutorState.QuickStart 'Show knowledge model building question sequence
                AddMRULabels(Main.RecentFiles())
                Me.pnlSeqQs.Visible = True
                ' The back link sits under the last visible step. When the attribute step is
                ' hidden, that is the reference file step.
                If lblAttributeStep.Visible Then
                    Me.lnkQSBack.Top = lblAttributeStep.Bottom
                Else
                    Me.lnkQSBack.Top = lblRefFileStep.Bottom
                End If

                Me.pnlSeqModelBuilder.Visible = False
                Me.pnlSeqStart.Visible = False
                Me.pnlSeqOpen.Visible = False


                ' The quick start sequence always begins by asking for the entity name.
                SetPhase(ModelPhase.RequestEntityName)
            Case TutorState.ModelBuilder
                SetPhase(ModelPhase.None)
                Me.pnlSeqModelBuilder.Visible = True
                ' The same rule applies here: with the attribute link hidden, the back link goes
                ' under the reference file link.
                If lnkAddAtt.Visible Then
                    Me.lnkMBBack.Top = lnkAddAtt.Bottom
                Else
                    Me.lnkMBBack.Top = lnkAddRefFile.Bottom
                End If
                Me.pnlSeqStart.Visible = False
                Me.pnlSeqQs.Visible = False
                Me.pnlSeqOpen.Visible = False


                Dim msg As String = TextCust.GetMessageText("WizardPanel.SetState.1")
                Me.lblMsg.SelectedText = msg
                lnkAddEntity.Focus()
            Case TutorState.None
                'set start screen options
                'start button changes with "Started" property
                AddMRULabels(Main.RecentFiles())
                SetPhase(ModelPhase.None)
                Me.pnlSeqStart.Visible = True
                Me.pnlSeqOpen.Visible = True
                Me.pnlSeqModelBuilder.Visible = False
                Me.pnlSeqQs.Visible = False

                ' Stacks the open panel directly below the start panel, whatever its height.
                Me.pnlSeqOpen.Location = New Point(Me.pnlSeqStart.Left, Me.pnlSeqStart.Bottom)

                'Construct message for screen:
                If running Then 'don't go through new screen sequence
                    ' running picks the message set. The first time this branch runs, running is
                    ' not yet set, so the construction call shows pieces 10 to 16; every later
                    ' return to None shows pieces 2 to 9.
                    Dim msg As String = TextCust.GetMessageText("WizardPanel.SetState.2")
                    Me.lblMsg.SelectedText = msg
                    msg = TextCust.GetMessageText("WizardPanel.SetState.3")
                    Me.lblMsg.InsertLink(msg)
                    msg = TextCust.GetMessageText("WizardPanel.SetState.4")
                    Me.lblMsg.SelectedText = msg
                    msg = TextCust.GetMessageText("WizardPanel.SetState.5")
                    Me.lblMsg.InsertLink(msg)
                    msg = TextCust.GetMessageText("WizardPanel.SetState.6")
                    Me.lblMsg.SelectedText = msg
                    msg = TextCust.GetMessageText("WizardPanel.SetState.7")
                    Me.lblMsg.SelectedText = msg
                    msg = TextCust.GetMessageText("WizardPanel.SetState.8")
                    Me.lblMsg.InsertLink(msg)
                    msg = TextCust.GetMessageText("WizardPanel.SetState.9")
                    Me.lblMsg.SelectedText = msg
                Else
                    ' Set once here and never cleared in this code, so the first-time text appears
                    ' only once.
                    running = True
                    Dim msg As String = TextCust.GetMessageText("WizardPanel.SetState.10")
                    Me.lblMsg.SelectedText = msg
                    msg = TextCust.GetMessageText("WizardPanel.SetState.11")
                    Me.lblMsg.InsertLink(msg)
                    msg = TextCust.GetMessageText("WizardPanel.SetState.12")
                    Me.lblMsg.SelectedText = msg
                    msg = TextCust.GetMessageText("WizardPanel.SetState.13")
                    Me.lblMsg.InsertLink(msg)
                    msg = TextCust.GetMessageText("WizardPanel.SetState.14")
                    Me.lblMsg.SelectedText = msg
                    msg = TextCust.GetMessageText("WizardPanel.SetState.15")
                    Me.lblMsg.InsertLink(msg)
                    msg = TextCust.GetMessageText("WizardPanel.SetState.16")
                    Me.lblMsg.SelectedText = msg

                End If

                ' Puts the keyboard on the quick start link as the default next step.
                Me.lnkQuickStart.Focus()
        End Select

        ResizePanels()
    End Sub

End Class
