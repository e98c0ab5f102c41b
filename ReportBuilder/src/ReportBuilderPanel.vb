Imports ElbeVik
Imports System.Runtime.InteropServices

Imports WordType = Microsoft.Office.Interop.Word
Imports System.IO

Public Class ReportBuilderPanel

    Private _CurrentDraft As KMDraft
    ''' <summary>
    ''' The cached draft is re-found by UID in the tree's draft list on every read, so callers
    ''' always get the instance the tree now holds. If no draft matches, the property returns
    ''' Nothing while _CurrentDraft keeps its old reference.
    ''' </summary>
    Private ReadOnly Property CurrentDraft() As KMDraft
        Get
            If _CurrentDraft Is Nothing Then Return Nothing
            'ensure the current draft is synchronized and up to date to the parent of current draft
            'which is the CPKM; parent passed in when this form is created
            For Each d As KMDraft In CPKM.DraftList
                If d.UID = _CurrentDraft.UID Then
                    _CurrentDraft = d
                    Return _CurrentDraft
                End If
            Next
        End Get
    End Property
    Private CurrentStep As ReportBuilderPhase = ReportBuilderPhase.None
    Private _MainForm As Object
    Public Event ReportGenerationStatusChanged(ByVal Active As Boolean)

    Public Sub New(ByVal frmPkmMain As Object)
        'default constructor

        _MainForm = frmPkmMain

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        SetStep(ReportBuilderPhase.SelectDraft)

    End Sub

    'get user-selected options
    Private Function AttributesValid() As Boolean
        ' _MainForm is typed Object, so these members are bound at run time and a missing one
        ' throws when it is called.
        Return _MainForm.includeReportAttributes
    End Function
    Private Function SysDefValid() As Boolean
        Return _MainForm.includeReportSysDefItems()
    End Function
    Private Function ReadOnlyValid() As Boolean
        Return _MainForm.includeReportReadOnlyItems()
    End Function

    Private ReadOnly Property CPKM() As PKM
        Get
            Return _MainForm.currentpkm
        End Get
    End Property

#Region "setup"
    ''' <summary>
    ''' The numeric order drives navigation. Next and Previous add or subtract 1, and the value is
    ''' shown as the step number: None is 0, SelectDraft is step 1 and GenerateReport is step 4 of
    ''' 4.
    ''' </summary>
    Private Enum ReportBuilderPhase
        None
        SelectDraft
        BuildOutline
        SetOptions
        GenerateReport
        MaxStep = GenerateReport
    End Enum

    Public Sub Reset()
        'no current pkm
        SetStep(ReportBuilderPhase.SelectDraft)
    End Sub

    ''' <summary>
    ''' If the draft is gone or belongs to a different tree, the panel restarts at step 1. Otherwise
    ''' the current step is redrawn from the draft.
    ''' </summary>
    Public Sub Reload()
        'used when a pkm is saved after loading
        If CurrentDraft Is Nothing OrElse Not CPKM.Equals(CurrentDraft.Owner) Then
            'the pkm changed/loaded
            Reset()
            Return
        End If

        SetStep(CurrentStep)

    End Sub

    ''' <summary>
    ''' The draft is cleared first, so when validation fails CurrentDraft is Nothing and Next stays
    ''' on this step. The undo snapshot is taken before the draft is appended, so undo removes the
    ''' new draft.
    ''' </summary>
    Private Function SetCurrentDraft()
        _CurrentDraft = Nothing

        If rbOpenDraft.Checked Then
            If lstDrafts.SelectedItems.Count > 0 Then
                _CurrentDraft = lstDrafts.SelectedItems(0).Tag
            Else
                ErrorProvider1.SetIconAlignment(lstDrafts, ErrorIconAlignment.TopRight)
                ErrorProvider1.SetError(lstDrafts, "Select a draft.")
                lstDrafts.Select()
            End If
        ElseIf rbCreateDraft.Checked Then
            If txtDraftName.Text.Trim = "" Then
                ErrorProvider1.SetIconAlignment(txtDraftName, ErrorIconAlignment.TopRight)
                ErrorProvider1.SetError(txtDraftName, "Enter a name for the new draft.")
                txtDraftName.Focus()
            Else
                'create a new draft

                _MainForm.Saveinundostack()

                _CurrentDraft = AddDraft(txtDraftName.Text.Trim)

                _MainForm.markmodified()

            End If

        End If

        ' This is read through the property, so a new draft only counts if AppendDraft put it into
        ' the tree's draft list.
        Return Not CurrentDraft Is Nothing

    End Function

    Private Function AddDraft(ByVal Name As String) As KMDraft
        If Name <> "" Then
            Dim NewDraft As KMDraft = CPKM.AppendDraft
            NewDraft.Name = Name
            Return NewDraft
        End If
    End Function

    Private Sub SelectCurrentDraft()
        ' When the draft is found it stays selected and the method returns early. Otherwise it
        ' falls through to the checks below.
        If CurrentDraft Is Nothing Then
            'new draft (created somewhere else; 
            'or after the current draft was deleted)
            rbCreateDraft.Checked = True
            txtDraftName.Clear()
        Else
            rbOpenDraft.Checked = True
            For Each item As ListViewItem In lstDrafts.Items
                If item.Tag Is CurrentDraft Then
                    item.Selected = True
                    item.Focused = True
                    lstDrafts.Focus()

                    Return
                End If
            Next
        End If

        'current draft not found in drop down list... 
        rbOpenDraft.Enabled = (lstDrafts.Items.Count > 0)
        ' Open mode is allowed only when the list has drafts, and create mode is forced if nothing
        ' is selected.
        If (Not rbOpenDraft.Enabled) OrElse (lstDrafts.SelectedItems.Count = 0) Then rbCreateDraft.Checked = True

    End Sub

#Region "load drafts and outline items"
    Private Sub LoadDrafts()
        If CPKM Is Nothing Then Return
        lstDrafts.Items.Clear()
        Dim d As KMDraft
        For Each d In CPKM.DraftList
            lstDrafts.Items.Add(d.Name).Tag = d
        Next

    End Sub

    Private Sub LoadOutlineItems()
        If CurrentDraft Is Nothing Then Return
        ItemList.Items.Clear()
        Dim i As Integer
        Dim Item As KMDraftItem
        For Each Item In CurrentDraft.DraftItemList
            ' A draft item whose tree item no longer exists is released and not shown. Errors
            ' while releasing are ignored.
            If Item.KMItem Is Nothing Then
                Try
                    Item.Release()
                Catch ex As Exception
                End Try
                Continue For
            End If

            ' i counts only the rows actually shown, so positions stay contiguous after skipped
            ' items.
            AppendDraftItemToList(Item, i)
            i += 1
        Next
    End Sub

    Private Sub AppendDraftItemToList(ByVal DraftItem As Object, ByVal Position As Integer)
        'add the Item to the list
        Dim lstItem As New ListViewItem()
        lstItem.Tag = DraftItem
        ItemList.Items.Insert(Position, lstItem)

        lstItem.Text = DraftItem.KMItem.Name
        ' Indent is the heading level minus 1, so H1 sits flush and H3 is indented
        ' twice.
        lstItem.IndentCount = DraftItem.headinglevel - 1
        lstItem.SubItems.Add(DraftItem.HeadingLevel.ToString)

    End Sub

    Private Sub LoadOutline()
        If CurrentDraft Is Nothing Then Return

        LoadOutlineItems()

        rbDragItemChildren.Checked = (CurrentDraft.DragBehavior = DraftDragBehavior.ItemAndChildren)

        rbDragItemOnly.Checked = (Not rbDragItemChildren.Checked)

    End Sub

    Private Sub LoadOptions()
        If CurrentDraft Is Nothing Then Return
        Dim IncludeAction As DraftIncludeAction = CurrentDraft.IncludeAction

        ' Setting these boxes raises chkInclude_CheckedChanged. Because that handler reads both
        ' boxes, the value written back ends up equal to the loaded one.
        chkAllNotes.Checked = ((IncludeAction And DraftIncludeAction.Notes) = DraftIncludeAction.Notes)

        chkAllReferenceFiles.Checked = ((IncludeAction And DraftIncludeAction.Files) = DraftIncludeAction.Files)

        chkOverrideStyle.Checked = CurrentDraft.StyleOverride

    End Sub

    Private Sub LoadGenerate()
        If CurrentDraft Is Nothing Then Return

        ' Any output type other than Html shows as Word.
        rbHtml.Checked = CurrentDraft.OutputType = DraftOutputType.Html
        rbDoc.Checked = Not rbHtml.Checked

        'set this to false just to be sure it is not visible
        'when the user navigates to this step
        pnlPostGenOptions.Visible = False

    End Sub
#End Region

    ''' <summary>
    ''' Out-of-range steps are ignored, so Previous from step 1 and Next from step 4 do nothing.
    ''' CurrentStep changes only after the new panel is loaded. The caption reads, for example,
    ''' "Build Outline (Step 2 of 4)".
    ''' </summary>
    Private Sub SetStep(ByVal BuilderStep As ReportBuilderPhase)
        If BuilderStep = ReportBuilderPhase.None Then Return
        If BuilderStep > ReportBuilderPhase.MaxStep Then Return

        HideInteractionPanels()


        Select Case BuilderStep
            Case ReportBuilderPhase.SelectDraft
                ShowInteractionPanel(pnlSelectDraft)
                LoadDrafts()
                SelectCurrentDraft()

                txtDraftName.Clear()

            Case ReportBuilderPhase.BuildOutline
                ShowInteractionPanel(pnlBuildOutline)
                LoadOutline()

            Case ReportBuilderPhase.SetOptions
                ShowInteractionPanel(pnlSetOptions)
                LoadOptions()

            Case ReportBuilderPhase.GenerateReport
                ShowInteractionPanel(pnlGenerateReport)
                LoadGenerate()

        End Select

        'set prev/next buttons
        'and 'step (n) of m' captions
        SetNavButtons(BuilderStep)
        lblStepNumber.Text = StepTitle(BuilderStep) & " (Step " & Int(BuilderStep) & " of " & Int(ReportBuilderPhase.GenerateReport) & ")"

        CurrentStep = BuilderStep

    End Sub

    Private Function StepTitle(ByVal BuilderStep As ReportBuilderPhase) As String
        Select Case BuilderStep
            Case ReportBuilderPhase.BuildOutline
                Return "Build Outline"
            Case ReportBuilderPhase.GenerateReport
                Return "Generate Report"
            Case ReportBuilderPhase.SelectDraft
                Return "Select Draft"
            Case ReportBuilderPhase.SetOptions
                Return "Set Options"
        End Select
        Return ""
    End Function

    Private Sub SetNavButtons(ByVal BuilderStep As ReportBuilderPhase)
        'initialize to disable state
        PreviousToolStripButton.Enabled = False
        NextToolStripButton.Enabled = False
        PreviousToolStripButton.AutoToolTip = False
        NextToolStripButton.AutoToolTip = False
        PreviousToolStripButton.ToolTipText = ""
        NextToolStripButton.ToolTipText = ""

        Select Case BuilderStep
            Case ReportBuilderPhase.GenerateReport
                'last step: there is no next step
            Case Else
                'enable the next button and set its tool tip text
                NextToolStripButton.Enabled = True
                NextToolStripButton.ToolTipText = "Continue to step " & Int(BuilderStep + 1)
                NextToolStripButton.AutoToolTip = True
        End Select

        Select Case BuilderStep
            Case ReportBuilderPhase.None, ReportBuilderPhase.SelectDraft
                'first step: there is no previous step
            Case Else
                'enable the previous button and set its tool tip text
                PreviousToolStripButton.Enabled = True
                PreviousToolStripButton.ToolTipText = "Return to step " & Int(BuilderStep - 1)
                PreviousToolStripButton.AutoToolTip = True
        End Select

        'hide the help button except for building the outline
        MouseoverHelpToolStripButton.Visible = (BuilderStep = ReportBuilderPhase.BuildOutline)

    End Sub

#End Region

#Region "nav/toolbar"

    Private Sub HideInteractionPanels()
        Dim ctrl As Object
        For Each ctrl In pnlInteraction.Controls
            ' Only controls of exact type Panel are hidden, and the four step panels are all
            ' Panel.
            If ctrl.GetType Is GetType(Panel) Then
                'make all panels invisible
                ctrl.visible = False
            End If
        Next

    End Sub

    Private Sub ShowInteractionPanel(ByVal pnl As System.Windows.Forms.Panel)
        With pnl
            .Visible = True
            ' The step panels overlap in the designer. Fill docking and BringToFront make the
            ' shown one cover the others.
            .Dock = DockStyle.Fill
            .BringToFront()
        End With

    End Sub

    Private Sub PreviousToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousToolStripButton.Click
        DecrementStep()
    End Sub

    Private Sub NextToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextToolStripButton.Click
        If CPKM Is Nothing Then Return

        ' Only the SelectDraft step validates before advancing. The other steps advance
        ' unconditionally.
        Select Case CurrentStep
            'only certain steps can proceed to next when user clicks on the next button:
            Case ReportBuilderPhase.SelectDraft
                If Not SetCurrentDraft() Then Return
        End Select

        IncrementStep()

    End Sub

    Private Sub IncrementStep()
        SetStep(CurrentStep + 1)
    End Sub

    Private Sub DecrementStep()
        SetStep(CurrentStep - 1)
    End Sub

#End Region

    Private Sub rbCreateOpenDraft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpenDraft.CheckedChanged, rbCreateDraft.CheckedChanged
        pnlNewDraft.Enabled = rbCreateDraft.Checked

        ' Choosing create deselects any draft in the list. With an empty selection the indexer
        ' throws, and that is ignored.
        Try
            lstDrafts.SelectedItems(0).Selected = Not rbCreateDraft.Checked
        Catch ex As Exception
        End Try


        ErrorProvider1.Clear()

    End Sub

    Private Sub rbDrag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDragItemOnly.CheckedChanged, rbDragItemChildren.CheckedChanged
        If CurrentDraft Is Nothing Then Return

        ' Unchecking also raises CheckedChanged, so only the newly checked button writes. Its tag
        ' is assigned directly, so the tags must equal the enum values.
        If sender.checked Then
            CurrentDraft.DragBehavior = sender.tag
        End If

    End Sub

    ''' <summary>
    ''' The include flags are rebuilt from the tags of all checked boxes in grpInclude: notes is 1
    ''' and files is 2, so both checked gives 3. A new box needs its own power-of-two tag.
    ''' </summary>
    Private Sub chkInclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllReferenceFiles.CheckedChanged, chkAllNotes.CheckedChanged
        If CurrentDraft Is Nothing Then Return

        Dim Flags As Int16

        Dim ctrl As Object

        For Each ctrl In grpInclude.Controls
            If (Not ((ctrl.GetType Is GetType(CheckBox)) AndAlso ctrl.checked)) Then Continue For
            Flags += ctrl.Tag
        Next

        CurrentDraft.IncludeAction = Flags

    End Sub

    Private Sub chkOverrideStyle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOverrideStyle.CheckedChanged
        If CurrentDraft Is Nothing Then Return
        CurrentDraft.StyleOverride = sender.checked

    End Sub

    Private Sub rbOutputType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbHtml.CheckedChanged, rbDoc.CheckedChanged
        If CurrentDraft Is Nothing Then Return
        ' The tags are assigned directly to OutputType, so "1" and "2" must match the
        ' DraftOutputType values for Html and Word.
        If sender.checked Then
            CurrentDraft.OutputType = sender.tag
        End If
    End Sub

    Private Function CreateReport() As Boolean
        If CurrentDraft Is Nothing Then Return False

        Dim FileTypeText As String = ""
        Select Case CurrentDraft.OutputType
            Case DraftOutputType.Html
                FileTypeText = "Html document|*.html"
            Case DraftOutputType.Doc
                FileTypeText = "MSWord document|*.doc"
        End Select
        SaveFileDialog1.Filter = FileTypeText

        'set the filename and directory from the draft outputpath property
        SaveFileDialog1.InitialDirectory = ""
        SaveFileDialog1.FileName = ""

        ' When no output path is stored, the folder of the tree's file property is used. If that
        ' folder does not exist, a Reports folder under the user's Documents is used and created
        ' if needed. The draft name is then appended, so OutputPath holds a file path without
        ' extension.
        If CurrentDraft.OutputPath = "" Then
            'expectation: the report was created by the generator dialog
            CurrentDraft.OutputPath = Path.GetDirectoryName(_MainForm.CurrentPKM.PropertyList(52).Value)

            Dim CurrentTreeOutputPath As New DirectoryInfo(CurrentDraft.OutputPath)
            If Not CurrentTreeOutputPath.Exists Then
                CurrentDraft.OutputPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\episTree\Reports"
                If Not IO.Directory.Exists(CurrentDraft.OutputPath) Then IO.Directory.CreateDirectory(CurrentDraft.OutputPath)
            End If


            CurrentDraft.OutputPath = CurrentDraft.OutputPath & "\" & CurrentDraft.Name

        End If

        Try
            ' GetDirectoryName strips the name again, so for example C:\Reports\Q1 opens the
            ' dialog in C:\Reports.
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(CurrentDraft.OutputPath)
        Catch ex As Exception
        End Try

        Try
            SaveFileDialog1.FileName = CurrentDraft.Name
        Catch ex As Exception
        End Try


        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Return False
        End If

        Dim CurrentFileName As String = SaveFileDialog1.FileName

        ' The chosen file name is written back to the tree property before the empty check, so the
        ' next default folder follows the last save.
        _MainForm.CurrentPKM.PropertyList(52).Value = CurrentFileName

        If CurrentFileName = "" Then
            Return False
        End If

        Me.Show()

        Dim NewWord As WordType.Application

        ' Saving an empty document through a new Word instance tests that the target can be
        ' written before generation starts. A COMException aborts the generation. Any other
        ' exception only shows its message and generation continues.
        If CurrentDraft.OutputType = DraftOutputType.Doc Then

            'test to see if the filename is in use 
            Try
                NewWord = New WordType.Application
                Dim WordDoc As WordType.Document

                WordDoc = NewWord.Documents.Add()
                WordDoc.SaveAs(CurrentFileName)

                'reset the bool: saved, since save as resets this
                'by default to true
                NewWord.NormalTemplate.Saved = True

                WordDoc.Close()

            Catch ex As COMException
                'this raises an exception that often the selected file already exists 
                'and is open or has a lock on it elsewhere  so word, 
                'programmatically,  cannot save the document to the filename.  in this case the docutment 
                'isn't dirty.  just quit the word application and save the draft outputpath for next time
                Dim fi As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(CurrentFileName)
                If fi.IsReadOnly Then
                    MsgBox("episTree cannot create the report as the file you selected to overwrite is set Read Only.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                Else
                    MsgBox("A file with the same name is currently open: " & fi.Name & vbNewLine & vbNewLine & _
                        "Close the file or enter a different filename when generating the report.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                End If
                Try
                    NewWord.Quit(False)
                Catch ex2 As Exception
                End Try

                Return False
            Catch ex As Exception
                'possibly word is not installed;
                'perhaps due to a corrupt install of word, and a missing reference to word in the registry
                'such as an error in the registry that points to the folder with the installed executable file of word
                MsgBox(ex.Message)
            End Try
        End If


        ' The draft's path is updated only after the Word check passes, so a failed check keeps
        ' the earlier path.
        CurrentDraft.OutputPath = CurrentFileName

        ' The False notification is in Finally, so listeners are told generation ended even when
        ' ProduceReport throws.
        RaiseEvent ReportGenerationStatusChanged(True)
        Try
            Dim rpt As New BuilderReport
            rpt.ProduceReport(CurrentDraft, CurrentFileName, CurrentDraft.OutputType, _MainForm.userprop.DefaultNoteFont, NewWord)
        Finally
            RaiseEvent ReportGenerationStatusChanged(False)
        End Try

        Return True

    End Function

    Private Sub cmdGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerate.Click
        If CreateReport() Then
            pnlPostGenOptions.Visible = True
        End If

    End Sub

#Region "list view editing"

    ''' <summary>
    ''' After removal, the row now at the first removed index is selected, or the one before it, or
    ''' none for an empty list. Removing rows 2 and 3 of 5 selects the former row 4.
    ''' </summary>
    Private Sub RemoveSelectedListViewItems(ByVal lst As ListView)
        If lst.SelectedItems.Count = 0 Then Return

        Dim i As Integer = lst.SelectedItems(0).Index
        For Each lstitem As ListViewItem In lst.SelectedItems
            lstitem.Remove()
        Next

        'reselect the item after the next
        Try
            lst.Items(i).Selected = True
        Catch ex As Exception
            Try
                lst.Items(i - 1).Selected = True
            Catch ex2 As Exception
            End Try
        End Try

    End Sub

    '--- delete button click 

    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        ' The draft items must be removed first, because DeleteSelectedDraftItems reads the same
        ' selection that the list removal clears.
        DeleteSelectedDraftItems()
        RemoveSelectedListViewItems(ItemList)

    End Sub

    Private Sub DeleteSelectedDraftItems()
        If ItemList.SelectedItems.Count = 0 Then Return

        _MainForm.saveinundostack()

        For Each lstItem As ListViewItem In ItemList.SelectedItems
            lstItem.Tag.pr_ParentList.RemoveItem(lstItem.Tag)
        Next

        _MainForm.markmodified()
    End Sub

    Private Sub UpDownToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpToolStripButton.Click, DownToolStripButton.Click
        If ItemList.SelectedItems.Count = 0 Then Return

        Dim ctr As Integer
        Dim DirectionFlag As Boolean
        Dim FromIndex As Integer, ToIndex As Integer

        ' Tag -1 means up and 1 means down. If the selection already touches the matching end of
        ' the list, nothing moves.
        If sender.tag > 0 Then
            'moving down
            If ItemList.SelectedItems.Item(ItemList.SelectedItems.Count - 1) Is ItemList.Items.Item(ItemList.Items.Count - 1) Then
                'end of list
                Return
            Else
                FromIndex = ItemList.Items.Count - 1
                ToIndex = 0
            End If
        ElseIf sender.tag < 0 Then
            'moving up
            If ItemList.SelectedItems.Item(0) Is ItemList.Items.Item(0) Then
                'start of list
                Return
            Else
                FromIndex = 0
                ToIndex = ItemList.Items.Count - 1
            End If
        End If

        Dim itm As ListViewItem
        Dim NewIndex As Integer

        ' Rows are walked from the far end toward the near end of the move: bottom-up for Down
        ' (tag 1, Step -1) and top-down for Up (tag -1, Step 1). Each selected row then steps into
        ' space the rows ahead of it have already left, so adjacent selected rows keep their
        ' order.
        For ctr = FromIndex To ToIndex Step -sender.tag
            itm = ItemList.Items(ctr)

            If itm.Selected Then
                NewIndex = itm.Index + sender.tag
                ' Only one undo snapshot is taken for the whole batch, and only once some row is
                ' actually selected for moving.
                If Not DirectionFlag Then
                    _MainForm.saveinundostack()
                    DirectionFlag = True
                End If

                ' The list row moves only when the draft item accepted the move. This keeps row
                ' order equal to draft order.
                If itm.Tag.Move(sender.tag) Then
                    'dragging removes the itm and it's focus

                    itm.Remove()
                    ' NewIndex was taken before Remove. Inserting at it puts a row from index 3 at
                    ' 4 when moving down and at 2 when moving up.
                    ItemList.Items.Insert(NewIndex, itm)

                    itm.Selected = True
                    ItemList.Focus()
                    itm.Focused = True
                End If

            End If
        Next

        If DirectionFlag Then _MainForm.markmodified()
    End Sub

    Private Sub LeftRightToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightToolStripButton.Click, LeftToolStripButton.Click
        If ItemList.SelectedItems.Count = 0 Then Return

        Dim Accepted As Boolean

        ' One undo snapshot covers the whole selection.
        For Each lstItem As ListViewItem In ItemList.SelectedItems
            If Not Accepted Then
                _MainForm.saveinundostack()
                Accepted = True
            End If

            IncHeadingLevel(lstItem.Tag, sender.tag)
            'refresh the sub item
            lstItem.SubItems(1).Text = lstItem.Tag.HeadingLevel.ToString()

            'use the text column on the left to indent just as a convenience
            'when the form loads, the columns may be resized

            lstItem.IndentCount = lstItem.Tag.Headinglevel - 1
        Next

        If Accepted Then _MainForm.markmodified()

    End Sub

    Private Sub IncHeadingLevel(ByVal Item As KMDraftItem, ByVal increment As Int16)
        ' Levels run from 1 to 6, so H6 + 1 or H1 - 1 leaves the item unchanged. The
        ' caller still marks the tree modified.
        Dim i As Short = Item.HeadingLevel + increment
        If i <= 0 OrElse i > 6 Then Return 'illegal level, heading levels begin at #1 and go thru 6

        Item.HeadingLevel = CType(i, DraftItemHeadingLevel)
    End Sub

#End Region

    ''' <summary>
    ''' This handles MouseUp. A click right of the first column's width opens the level picker at
    ''' the cursor, and an undo snapshot is taken only when the level changes.
    ''' </summary>
    Private Sub ItemList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ItemList.MouseUp
        ItemList.Select()

        If ItemList.SelectedItems.Count <> 1 Then Return

        Dim draftitem As Object = ItemList.SelectedItems(0).Tag

        If e.X > ItemList.Columns(0).Width Then
            'toggle the heading level if the user clicks anywhere
            'in the second column (heading level)

            Dim frmHeadingLevel As New SelectHeadingLevel

            frmHeadingLevel.Location = ItemList.PointToScreen(e.Location)

            Dim lvl As DraftItemHeadingLevel = frmHeadingLevel.SelectLevel(draftitem.HeadingLevel)

            If draftitem.HeadingLevel <> lvl Then
                _MainForm.saveinundostack()
                draftitem.HeadingLevel = lvl
                _MainForm.markmodified()
            End If

            'refresh the second column
            ItemList.SelectedItems(0).SubItems(1).Text = draftitem.HeadingLevel.ToString

            sender.selecteditems(0).IndentCount = draftitem.HeadingLevel - 1

        End If

    End Sub

    Private Sub ItemList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ItemList.DragDrop
        If CurrentDraft Is Nothing Then Exit Sub

        ' The drop goes after the row that DragOver selected. With no selection it goes after the
        ' last row, and for an empty list ctr is -1, so the first item lands at 0.
        Dim ctr As Int16
        Dim Accepted As Boolean
        Try
            ctr = ItemList.SelectedIndices(0)
        Catch ex As Exception
            ctr = ItemList.Items.Count - 1
        End Try

        Try
            If e.Data.GetDataPresent("KMObjectList") Then
                Dim rpt As Object
                For Each rpt In e.Data.GetData("KMObjectList")
                    ' Only objects whose immediate base type is KMBaseObject are accepted.
                    ' Anything else in the drop data is ignored.
                    If rpt.GetType.BaseType Is GetType(KMBaseObject) Then
                        If Not Accepted Then
                            _MainForm.saveinundostack()
                            Accepted = True
                        End If

                        'use the base object to filter out the selected items that are not 
                        'allowed to be dropped into the report; all top level items in a 
                        'knowledge map and their child items are allowed: the base object

                        AddDraftItem(rpt, DraftItemHeadingLevel.H1, ctr)

                    End If
                Next

                _MainForm.markmodified()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Whatever happened, the drag source is told that no effect took place.
            e.Effect = DragDropEffects.None
        End Try

    End Sub

    ''' <summary>
    ''' Position is ByRef. It is incremented before each insert and decremented again when the item
    ''' is skipped, so on return it indexes the last row added. For example, dropping an entity
    ''' after row 2 gives the entity at row 3 (H1), its attribute at row 4 and its sub-entity
    ''' at row 5 (both H2).
    ''' </summary>
    Private Sub AddDraftItem(ByVal item As Object, ByVal Level As DraftItemHeadingLevel, ByRef Position As Integer)
        'add the item specified and all its children to the report:
        'the report is first populated with selected in items: 
        'all children, and descedants are also added to the report
        'based on the options specified by the user...
        'this function is recursive and calls itself to add all appropriate child items to the report.

        Position += 1

        'get the matching draft item:
        Dim DraftItem As Object = KMDraftItem.FindItem(item.UID, CPKM.RootEntity)
        ' The draft item is looked up by UID in the tree. The children added further down are
        ' still enumerated from the dropped object itself.
        If DraftItem Is Nothing Then
            Position -= 1
            Return
        End If
        If DraftItem.GetType Is GetType(KMEntAttribute) Then
            ' An attribute that is not editable is skipped unless read-only items are included in
            ' the report.
            If Not (DraftItem.valueedit OrElse ReadOnlyValid()) Then
                Position -= 1
                Exit Sub
            End If
        End If

        'add the item, if permitted, in the report draft
        Dim NewDraftItem As KMDraftItem
        ' A system-defined item, and so all of its children, is left out unless system-defined
        ' items are included.
        If Not DraftItem.sysdef OrElse SysDefValid() Then

            NewDraftItem = CurrentDraft.AppendItem(DraftItem, Level, Position)

            AppendDraftItemToList(NewDraftItem, Position)

            ' Children go one level deeper, but never past H6. Deeper descendants stay at
            ' H6.
            Dim NewLevel As DraftItemHeadingLevel = IIf(Level < DraftItemHeadingLevel.H6, Level + 1, Level)

            ' Recursion only happens for entities, and only when the draft's drag behavior is set
            ' to include children. Attributes are added before sub-entities.
            If DraftItem.GetType Is GetType(KMEntity) Then
                If CurrentDraft.DragBehavior = DraftDragBehavior.ItemAndChildren Then

                    'all item types can have attributes: 
                    If AttributesValid() Then
                        For Each Attr As Object In item.attributelist
                            AddDraftItem(Attr, NewLevel, Position)
                        Next
                    End If

                    For Each Sub_Entity As Object In item.subentitylist
                        AddDraftItem(Sub_Entity, NewLevel, Position)
                    Next

                End If

            End If

        Else
            'if the item is not added, then decrement the postition counter
            Position -= 1

        End If

    End Sub

    Private Sub ItemList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ItemList.DragEnter
        If e.Data.GetDataPresent("KMObjectList") Then
            e.Effect = e.AllowedEffect
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub ItemList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ItemList.DragOver
        ' The row under the cursor is reselected on every move, and DragDrop uses that row as its
        ' insertion anchor. Over empty space no row stays selected, so the drop appends.
        ItemList.SelectedItems.Clear()

        Dim pt As Point = ItemList.PointToClient(New Point(e.X, e.Y))
        Dim lstTarget As ListViewItem = ItemList.GetItemAt(pt.X, pt.Y)

        If Not lstTarget Is Nothing Then
            lstTarget.Selected = True
        Else
            Try
                ItemList.SelectedItems(0).Selected = False
            Catch ex As Exception
            End Try
        End If
    End Sub

#Region "listview::list of drafts"

#Region " draft list: various events"

    Private Sub lstDrafts_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstDrafts.AfterLabelEdit

        'rename the tag object
        If e.Label Is Nothing Then Return
        lstDrafts.SelectedItems(0).Tag.Name = e.Label

    End Sub

    Private Sub lstDrafts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDrafts.DoubleClick
        If lstDrafts.SelectedItems.Count = 0 Then Return
        NextToolStripButton.PerformClick()
    End Sub

    Private Sub lstDrafts_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstDrafts.MouseDown
        ' Pressing in the list switches to open mode. With no drafts it does nothing.
        If lstDrafts.Items.Count > 0 Then
            'click is implicit (by design) to indicate the user is going to open a draft and make changes to it
            'the control does not accept clicks if no drafts are present this trapped event is enabled in this state
            rbOpenDraft.Checked = True
        End If

    End Sub

    Private Sub txtDraftName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDraftName.KeyPress
        ' Enter acts like Next. Marking it handled stops the key's default processing.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            NextToolStripButton.PerformClick()
        End If
    End Sub

    Private Sub txtDraftName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDraftName.TextChanged, lstDrafts.SelectedIndexChanged
        ErrorProvider1.Clear()
    End Sub

#End Region

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        If SelectedDraft Is Nothing Then Return

        DeleteSelectedDraft()
        RemoveSelectedListViewItems(lstDrafts)
    End Sub

    Private Sub DeleteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem1.Click
        DeleteToolStripButton.PerformClick()
    End Sub

    Private ReadOnly Property SelectedDraft() As KMDraft
        Get
            If lstDrafts.SelectedItems.Count = 0 Then Return Nothing
            Return lstDrafts.SelectedItems(0).Tag
        End Get
    End Property

    Private Sub DeleteSelectedDraft()
        If SelectedDraft Is Nothing Then Return
        _MainForm.saveinundostack()
        SelectedDraft.Delete()
        _MainForm.markmodified()
    End Sub
#End Region

    Private Sub MouseoverHelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MouseoverHelpToolStripButton.Click
        Process.Start("ms-its:file:\\" & My.Application.Info.DirectoryPath & "\episTree.chm::/DraftReport_BuildOutline.htm")
    End Sub

    Private Sub lnkEdit_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEdit.LinkClicked
        SetStep(ReportBuilderPhase.BuildOutline)
    End Sub

    Private Sub lnkNew_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkNew.LinkClicked
        SetStep(ReportBuilderPhase.SelectDraft)
        ' SetStep may pick open mode for the current draft, so create mode is forced afterwards.
        rbCreateDraft.Checked = True

    End Sub

End Class
