' A user control that shows a C1FlexGrid under a header strip, with a button bar docked below it.
' Nearly all of its properties hold no state of their own: they read and write shared members on
' tMainForm and frmPKMMain, so a change made here is seen by every other reader of those members.
' The comment methods edit, replace or convert a KMComment from frmPKMMain.CurrentCommentList
' through a FieldEditor and mark the document modified. They then clear the grid row's UserData so
' the text is reloaded. SetupAttributeGrid replaces the designer's grid layout with a five-column
' attribute layout.
Imports ElbeVik
Imports C1.Win.C1FlexGrid

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''backcolor tracks to know whether to make the windows dirty

    'NOTE: The following procedure is required by the UserControl Designer
    'It can be modified using the UserControl Designer.  
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pnlGrid))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdVerify = New System.Windows.Forms.Button
        Me.btnOpenOptions = New System.Windows.Forms.Button
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenInDocumentViewerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnReplace = New System.Windows.Forms.Button
        Me.bDefineSource = New System.Windows.Forms.Button
        Me.btnBrowseFile = New System.Windows.Forms.Button
        Me.btnBrowseWeb = New System.Windows.Forms.Button
        Me.cbViewInDocViewer = New System.Windows.Forms.CheckBox
        Me.flexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.pnlHeader = New System.Windows.Forms.ToolStrip
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.cmdUndock = New System.Windows.Forms.ToolStripButton
        Me.lblIcon = New System.Windows.Forms.ToolStripLabel
        Me.lblHeader = New System.Windows.Forms.ToolStripLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlButtons.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.flexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdVerify)
        Me.pnlButtons.Controls.Add(Me.btnOpenOptions)
        Me.pnlButtons.Controls.Add(Me.btnOpen)
        Me.pnlButtons.Controls.Add(Me.btnReplace)
        Me.pnlButtons.Controls.Add(Me.bDefineSource)
        Me.pnlButtons.Controls.Add(Me.btnBrowseFile)
        Me.pnlButtons.Controls.Add(Me.btnBrowseWeb)
        Me.pnlButtons.Controls.Add(Me.cbViewInDocViewer)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 162)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlButtons.Size = New System.Drawing.Size(584, 31)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdVerify
        '
        Me.cmdVerify.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdVerify.Image = CType(resources.GetObject("cmdVerify.Image"), System.Drawing.Image)
        Me.cmdVerify.Location = New System.Drawing.Point(247, 5)
        Me.cmdVerify.Name = "cmdVerify"
        Me.cmdVerify.Size = New System.Drawing.Size(23, 23)
        Me.cmdVerify.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.cmdVerify, "Verify Files")
        Me.cmdVerify.UseVisualStyleBackColor = True
        '
        'btnOpenOptions
        '
        Me.btnOpenOptions.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpenOptions.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnOpenOptions.ContextMenuStrip = Me.ContextMenuStrip1
        Me.btnOpenOptions.FlatAppearance.BorderSize = 0
        Me.btnOpenOptions.Image = My.Resources.Resources.OpenOptions_7x7
        Me.btnOpenOptions.Location = New System.Drawing.Point(221, 5)
        Me.btnOpenOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOpenOptions.Name = "btnOpenOptions"
        Me.btnOpenOptions.Size = New System.Drawing.Size(15, 23)
        Me.btnOpenOptions.TabIndex = 3
        Me.btnOpenOptions.TabStop = False
        Me.btnOpenOptions.UseVisualStyleBackColor = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.OpenInDocumentViewerToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(209, 48)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'OpenInDocumentViewerToolStripMenuItem
        '
        Me.OpenInDocumentViewerToolStripMenuItem.Name = "OpenInDocumentViewerToolStripMenuItem"
        Me.OpenInDocumentViewerToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.OpenInDocumentViewerToolStripMenuItem.Text = "Open in Document Viewer"
        '
        'btnOpen
        '
        Me.btnOpen.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpen.Location = New System.Drawing.Point(160, 5)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(65, 23)
        Me.btnOpen.TabIndex = 2
        Me.btnOpen.Text = "Open"
        Me.btnOpen.UseVisualStyleBackColor = False
        '
        'btnReplace
        '
        Me.btnReplace.BackColor = System.Drawing.SystemColors.Control
        Me.btnReplace.Location = New System.Drawing.Point(85, 5)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(65, 23)
        Me.btnReplace.TabIndex = 1
        Me.btnReplace.Text = "Replace"
        Me.btnReplace.UseVisualStyleBackColor = False
        '
        'bDefineSource
        '
        Me.bDefineSource.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bDefineSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bDefineSource.Location = New System.Drawing.Point(475, 5)
        Me.bDefineSource.Name = "bDefineSource"
        Me.bDefineSource.Size = New System.Drawing.Size(96, 23)
        Me.bDefineSource.TabIndex = 6
        Me.bDefineSource.TabStop = False
        Me.bDefineSource.Text = "Variable Manager"
        Me.bDefineSource.Visible = False
        '
        'btnBrowseFile
        '
        Me.btnBrowseFile.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowseFile.Location = New System.Drawing.Point(10, 5)
        Me.btnBrowseFile.Name = "btnBrowseFile"
        Me.btnBrowseFile.Size = New System.Drawing.Size(65, 23)
        Me.btnBrowseFile.TabIndex = 0
        Me.btnBrowseFile.Text = "Add"
        Me.btnBrowseFile.UseVisualStyleBackColor = False
        '
        'btnBrowseWeb
        '
        Me.btnBrowseWeb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseWeb.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseWeb.Location = New System.Drawing.Point(480, 8)
        Me.btnBrowseWeb.Name = "btnBrowseWeb"
        Me.btnBrowseWeb.Size = New System.Drawing.Size(76, 23)
        Me.btnBrowseWeb.TabIndex = 0
        Me.btnBrowseWeb.TabStop = False
        Me.btnBrowseWeb.Text = "Browse Web"
        Me.btnBrowseWeb.Visible = False
        '
        'cbViewInDocViewer
        '
        Me.cbViewInDocViewer.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbViewInDocViewer.BackColor = System.Drawing.Color.Transparent
        Me.cbViewInDocViewer.Location = New System.Drawing.Point(324, 5)
        Me.cbViewInDocViewer.Name = "cbViewInDocViewer"
        Me.cbViewInDocViewer.Size = New System.Drawing.Size(153, 18)
        Me.cbViewInDocViewer.TabIndex = 4
        Me.cbViewInDocViewer.TabStop = False
        Me.cbViewInDocViewer.Text = "Open in Document Viewer"
        Me.cbViewInDocViewer.UseVisualStyleBackColor = False
        Me.cbViewInDocViewer.Visible = False
        '
        'flexGrid
        '
        Me.flexGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Rows
        Me.flexGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.flexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.flexGrid.ColumnInfo = resources.GetString("flexGrid.ColumnInfo")
        Me.flexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
        Me.flexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flexGrid.ForeColor = System.Drawing.Color.Black
        Me.flexGrid.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.flexGrid.Location = New System.Drawing.Point(0, 25)
        Me.flexGrid.Name = "flexGrid"
        Me.flexGrid.Rows.Count = 1
        Me.flexGrid.Rows.DefaultSize = 17
        Me.flexGrid.Size = New System.Drawing.Size(584, 137)
        Me.flexGrid.StyleInfo = resources.GetString("flexGrid.StyleInfo")
        Me.flexGrid.TabIndex = 1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = resources.GetString("OpenFileDialog1.Filter")
        '
        'pnlHeader
        '
        Me.pnlHeader.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.pnlHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdClose, Me.cmdUndock, Me.lblIcon, Me.lblHeader})
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(584, 25)
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.Text = "ToolStrip1"
        '
        'cmdClose
        '
        Me.cmdClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdClose.AutoSize = False
        Me.cmdClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdClose.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.cmdClose.Size = New System.Drawing.Size(16, 16)
        Me.cmdClose.Text = "X"
        Me.cmdClose.ToolTipText = "Close the panel"
        '
        'cmdUndock
        '
        Me.cmdUndock.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdUndock.AutoSize = False
        Me.cmdUndock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdUndock.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUndock.Image = My.Resources.Resources.PushpinHS
        Me.cmdUndock.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdUndock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUndock.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdUndock.Name = "cmdUndock"
        Me.cmdUndock.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.cmdUndock.Size = New System.Drawing.Size(20, 20)
        Me.cmdUndock.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.cmdUndock.ToolTipText = "Undock the panel"
        '
        'lblIcon
        '
        Me.lblIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.lblIcon.Image = My.Resources.Resources.All4_75
        Me.lblIcon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lblIcon.Name = "lblIcon"
        Me.lblIcon.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblIcon.Size = New System.Drawing.Size(16, 22)
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = False
        Me.lblHeader.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblHeader.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Image = My.Resources.Resources.All4_75
        Me.lblHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblHeader.Size = New System.Drawing.Size(63, 22)
        Me.lblHeader.Text = "Attributes"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 11000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'pnlGrid
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.flexGrid)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlButtons)
        Me.MinimumSize = New System.Drawing.Size(30, 0)
        Me.Name = "pnlGrid"
        Me.Size = New System.Drawing.Size(584, 193)
        Me.pnlButtons.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.flexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' Declared without an As clause, so it is Object and late-bound. Like the next two properties,
    ''' it passes straight through to a member of tMainForm.
    ''' </summary>
    Private Property inSetAttributeValuesList()
        Get
            Return tMainForm.inSetAttributeValuesList
        End Get
        Set(ByVal value)
            tMainForm.inSetAttributeValuesList = value
        End Set
    End Property

    Private Property userEntry()
        Get
            Return tMainForm.userEntry
        End Get
        Set(ByVal ival)
            tMainForm.userEntry = ival
        End Set
    End Property
    Private Property closedPKMList()
        Get
            Return tMainForm.closedPKMList
        End Get
        Set(ByVal value)
            tMainForm.closedPKMList = value
        End Set
    End Property
    ''' <summary>
    ''' Reads frmPKMMain's shared member of the same name, not this panel's own flexGrid.
    ''' </summary>
    Private Property flexGrid_SetList()
        Get
            Return frmPKMMain.flexGrid_SetList
        End Get
        Set(ByVal value)
            frmPKMMain.flexGrid_SetList = value
        End Set
    End Property
    Private Property selectionFromTheList()
        Get
            Return frmPKMMain.selectionFromTheList
        End Get
        Set(ByVal value)
            frmPKMMain.selectionFromTheList = value
        End Set
    End Property
    ''' <summary>
    ''' These five properties are the copy buffers kept on frmPKMMain as CurrentCopied...;
    ''' CopiedReferenceList maps to CurrentCopiedReferencesList, with the plural spelling.
    ''' </summary>
    Private Property CopiedAttributeList()
        Get
            Return frmPKMMain.CurrentCopiedAttributeList
        End Get
        Set(ByVal value)
            frmPKMMain.CurrentCopiedAttributeList = value
        End Set
    End Property
    Private Property CopiedDExpressionList()
        Get
            Return frmPKMMain.CurrentCopiedDExpressionList
        End Get
        Set(ByVal value)
            frmPKMMain.CurrentCopiedDExpressionList = value
        End Set
    End Property
    Private Property CopiedRefFileList()
        Get
            Return frmPKMMain.CurrentCopiedRefFileList
        End Get
        Set(ByVal value)
            frmPKMMain.CurrentCopiedRefFileList = value
        End Set
    End Property
    Private Property CopiedCommentList()
        Get
            Return frmPKMMain.CurrentCopiedCommentList
        End Get
        Set(ByVal value)
            frmPKMMain.CurrentCopiedCommentList = value
        End Set
    End Property
    Private Property CopiedReferenceList()
        Get
            Return frmPKMMain.CurrentCopiedReferencesList
        End Get
        Set(ByVal value)
            frmPKMMain.CurrentCopiedReferencesList = value
        End Set
    End Property

    Private Property CurrentVariable()
        Get
            Return frmPKMMain.CurrentVariable
        End Get
        Set(ByVal value)
            frmPKMMain.CurrentVariable = value
        End Set
    End Property
    Private Property CurrentVariableSaved()
        Get
            Return frmPKMMain.CurrentVariableSaved
        End Get
        Set(ByVal value)
            frmPKMMain.CurrentVariableSaved = value
        End Set
    End Property
    ''' <summary>
    ''' Public, unlike the other flag wrappers, so code outside the panel can toggle
    ''' tMainForm.inUpdatingVariable through it.
    ''' </summary>
    Public Property inUpdatingVariable()
        Get
            Return tMainForm.inUpdatingVariable
        End Get
        Set(ByVal value)
            tMainForm.inUpdatingVariable = value
        End Set
    End Property
    ''' <summary>
    ''' The three piped-attribute properties are untyped pass-throughs to frmPKMMain members of the
    ''' same names.
    ''' </summary>
    Private Property pipedAttributeList()
        Get
            Return frmPKMMain.pipedAttributeList
        End Get
        Set(ByVal value)
            frmPKMMain.pipedAttributeList = value
        End Set
    End Property
    Private Property SavedPipedAttributeList()
        Get
            Return frmPKMMain.SavedPipedAttributeList
        End Get
        Set(ByVal value)
            frmPKMMain.SavedPipedAttributeList = value
        End Set
    End Property
    Private Property pipedAttributeListVariable()
        Get
            Return frmPKMMain.pipedAttributeListVariable
        End Get
        Set(ByVal value)
            frmPKMMain.pipedAttributeListVariable = value
        End Set
    End Property
    ''' <summary>
    ''' CurrentEntity and CurrentAttribute are the only typed pass-throughs; the derivation
    ''' properties below are Object.
    ''' </summary>
    Private Property CurrentEntity() As KMEntity
        Get
            Return frmPKMMain.CurrentEntity
        End Get
        Set(ByVal Value As KMEntity)
            frmPKMMain.CurrentEntity = Value
        End Set
    End Property
    Private Property CurrentAttribute() As KMEntAttribute
        Get
            Return frmPKMMain.CurrentAttribute
        End Get
        Set(ByVal Value As KMEntAttribute)
            frmPKMMain.CurrentAttribute = Value
        End Set
    End Property
    Private Property CurrentDerivation()
        Get
            Return frmPKMMain.CurrentDerivation
        End Get
        Set(ByVal Value)
            frmPKMMain.CurrentDerivation = Value
        End Set
    End Property
    Private Property CurrentDExpression()
        Get
            Return frmPKMMain.CurrentDExpression
        End Get
        Set(ByVal Value)
            frmPKMMain.CurrentDExpression = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the name of the panel's grandparent container, or "None" when there is none.
    ''' Me.Parent must be set when this is read, because only the grandparent is tested.
    ''' </summary>
    Public ReadOnly Property pnlLocation() As String
        Get
            If Not Me.Parent.Parent Is Nothing Then
                Return Me.Parent.Parent.Name
            Else : Return "None"
            End If
        End Get
    End Property
    Public ReadOnly Property PKMList() As KMPKMList
        Get
            Return frmPKMMain.PKMList
        End Get
    End Property
    Public ReadOnly Property CurrentTP() As System.Windows.Forms.TabPage
        Get
            Return frmPKMMain.CurrentTP
        End Get
    End Property

    Public ReadOnly Property CurrentTree() As PKMTreeView
        Get
            Return tMainForm.CurrentTree
        End Get
    End Property

    Public ReadOnly Property CurrentMainForm() As frmPKMMain
        Get
            Return frmPKMMain.MainForm
        End Get
    End Property

    Public ReadOnly Property CurrentPKM() As PKM
        Get
            Return frmPKMMain.CurrentPKM
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing rather than raising when frmPKMMain has no current entity.
    ''' </summary>
    Public ReadOnly Property CurrentAttList() As KMAttributeList
        Get
            If frmPKMMain.CurrentEntity Is Nothing Then Return Nothing
            Return frmPKMMain.CurrentEntity.AttributeList
        End Get
    End Property
    ''' <summary>
    ''' The form accessors are read-only, untyped and late-bound, and each returns a form held by
    ''' frmPKMMain.
    ''' </summary>
    Public ReadOnly Property frmAlertMgr()
        Get
            Return frmPKMMain.formAlertManager
        End Get
    End Property
    Public ReadOnly Property frmAtt()
        Get
            Return frmPKMMain.frmAtt
        End Get
    End Property
    Public ReadOnly Property frmComments()
        Get
            Return frmPKMMain.frmComments
        End Get
    End Property
    Public ReadOnly Property frmDerivation()
        Get
            Return frmPKMMain.frmDerivation
        End Get
    End Property
    Public ReadOnly Property frmRefFile()
        Get
            Return frmPKMMain.frmRefFile
        End Get
    End Property
    Public ReadOnly Property frmGlobal()
        Get
            Return frmPKMMain.frmGlobal
        End Get
    End Property
    Public ReadOnly Property frmLocal()
        Get
            Return frmPKMMain.frmLocal
        End Get
    End Property
    ''' <summary>
    ''' Index is both the grid row and the 1-based position in CurrentCommentList; any value below 1
    ''' returns False without opening an editor. The result is True only when the editor dialog ends
    ''' with OK, and only then is the document marked modified.
    ''' </summary>
    Public Function EditComment(ByVal Index As Integer) As Boolean
        If Index < 1 Then Return False
        Dim sComment As KMComment = frmPKMMain.CurrentCommentList.Item(Index)
        ' The dialog title uses the selected tree node's Tag.KMObject.name; for Index 3 it reads
        ' "Note #3 for " followed by that name. A selected node is required.
        Dim FieldEditor As New FieldEditor("Note #" & Index & " for " & frmPKMMain.CurrentTreeDV.SelectedNode.Tag.KMObject.name)
        EditComment = _
            (FieldEditor.EditComment(sComment, _
                frmPKMMain.userProp.DefaultNoteFont) = System.Windows.Forms.DialogResult.OK)
        If EditComment = True Then
            tMainForm.MarkModified()
        End If
        ' Runs whether the dialog was confirmed or cancelled. The Try swallows the error when the
        ' grid has no row at Index.
        Me.flexGrid.Row = Index
        Try
            Me.flexGrid.Rows(Index).UserData = Nothing
        Catch ex As Exception
        End Try 'so that the text will get reloaded
        ' The comment's selection is cleared after every edit, so a later ReplaceInNoteText never
        ' sees a stale selection from this dialog.
        sComment.ClearSelection()
        FieldEditor = Nothing
        ' Collect right after dropping the editor reference so its memory is reclaimed now. The
        ' working-set call is skipped on any OS whose name contains "Vista"; a system that refuses
        ' it is ignored, as in OpenPKM.
        GC.Collect()
        Try
            If Not frmPKMMain.osInfo.OsName.ToString.Contains("Vista") Then _
                Process.GetCurrentProcess.MinWorkingSet = New IntPtr(1)
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Replaces the comment's current selection with ReplaceText, then saves undo state and marks
    ''' the document modified. Both always happen, because there is no dialog to cancel.
    ''' </summary>
    Public Sub ReplaceInNoteText(ByVal Comment As KMComment, ByVal ReplaceText As String)
        Dim FieldEditor As New FieldEditor
        FieldEditor.EditCommentSelection(Comment, ReplaceText)
        tMainForm.saveInUndoStack()
        tMainForm.MarkModified()
        Comment.ClearSelection()
        FieldEditor = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Overwrites the comment text with uText before converting it, so the conversion works on the
    ''' new text. Unlike EditComment, the UserData reset is not guarded. An Index with no grid row
    ''' raises there, after the comment has already been changed, pushed to undo and marked
    ''' modified.
    ''' </summary>
    Public Sub ConvertComment(ByVal Index As Integer, ByVal uText As String)
        If Index < 1 Then Exit Sub
        Dim sComment As KMComment = frmPKMMain.CurrentCommentList.Item(Index)
        sComment.Text = uText
        ConvertComment(sComment)
        tMainForm.saveInUndoStack()
        tMainForm.MarkModified()
        Me.flexGrid.Row = Index
        Me.flexGrid.Rows(Index).UserData = Nothing 'so that the text will get reloaded
    End Sub
    ''' <summary>
    ''' Shared, so it can run without a panel. It neither marks the document modified nor saves undo
    ''' state; the instance overload above does both.
    ''' </summary>
    Public Shared Sub ConvertComment(ByVal Comment As KMComment)
        Dim FieldEditor As New FieldEditor
        FieldEditor.ConvertComment(Comment)
        FieldEditor = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Refreshes the file buttons each time the panel takes focus.
    ''' </summary>
    Private Sub pnlGrid_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        SetFileBtnStatus()
    End Sub

    ''' <summary>
    ''' Without a tree the handler does nothing. Without a selected node, the flags keep their
    ''' defaults and the panel gets no context menu from tMainForm.
    ''' </summary>
    Private Sub pnlGrid_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CurrentTree Is Nothing Then Exit Sub
        If Not CurrentTree.SelectedNode Is Nothing Then
            Me.gridBackcolor = System.Drawing.SystemColors.Control
            Me.afterKeyUpDownFlag = False
            Me.MoveInProgressFlag = False

            Me.ContextMenuStrip = tMainForm.ContextMenu1
        End If
    End Sub
    ''' <summary>
    ''' Column 0 gets 30 px and column 4 gets 50 px. Columns 1 to 3 take 20%, 15% and 55% of the
    ''' rest of the width. At width 584 the rest is 554, which gives 111, 83 and 305. The remaining
    ''' 10% (about 55) roughly matches the 50 px column.
    ''' </summary>
    Public Sub SetupAttributeGrid()
        HideButtons()

        Dim CapText As String
        Me.flexGrid.Cols.Count = 5

        ' A caption is replaced only when TextCust returns non-empty text; otherwise the caption
        ' from the designer's ColumnInfo stays.
        CapText = TextCust.GetControlText("pnlGrid.fgCol1Cap.Attribute.Text")
        If CapText.Length > 0 Then
            Me.flexGrid.Cols(1).Caption = CapText
        End If
        CapText = TextCust.GetControlText("pnlGrid.fgCol2Cap.Attribute.Text")
        If CapText.Length > 0 Then
            Me.flexGrid.Cols(2).Caption = CapText
        End If
        CapText = TextCust.GetControlText("pnlGrid.fgCol3Cap.Attribute.Text")
        If CapText.Length > 0 Then
            Me.flexGrid.Cols(3).Caption = CapText
        End If

        Me.flexGrid.Cols(0).Width = 30
        Me.flexGrid.Cols(4).Caption = ""
        Me.flexGrid.Cols(1).Width = CInt((Me.flexGrid.Width - 30) * 0.2)
        Me.flexGrid.Cols(2).Width = CInt((Me.flexGrid.Width - 30) * 0.15)
        Me.flexGrid.Cols(3).Width = CInt((Me.flexGrid.Width - 30) * 0.55)
        Me.flexGrid.Cols(4).Width = 50
        CapText = TextCust.GetControlText("pnlGrid.lblHeader.Attribute.Text")
        If CapText.Length > 0 Then
            Me.lblHeader.Text = CapText
        End If

        ' The caption row and the blank fifth column are read-only. Column 4 also cannot be
        ' resized, so it stays at 50 px.
        Me.flexGrid.Rows(0).AllowEditing = False
        Me.flexGrid.Cols(4).AllowEditing = False
        Me.flexGrid.Cols(4).AllowResizing = False

        ' Overrides the designer settings: row dragging is turned off and the grid accepts drops
        ' in Automatic mode instead of Manual.
        Me.flexGrid.AllowDragging = AllowDraggingEnum.None
        Me.flexGrid.AllowSorting = AllowSortingEnum.None
        Me.flexGrid.AllowDrop = True

        Me.flexGrid.DropMode = DropModeEnum.Automatic
    End Sub
End Class
