<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportBuilderPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportBuilderPanel))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.pnlInteraction = New System.Windows.Forms.Panel
        Me.pnlBuildOutline = New System.Windows.Forms.Panel
        Me.pnlItems = New System.Windows.Forms.Panel
        Me.ItemList = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteToolStripMenuItem1 = CType(New System.Windows.Forms.ToolStripMenuItem, System.Windows.Forms.ToolStripMenuItem)
        Me.ImageList1 = CType(New System.Windows.Forms.ImageList(Me.components), System.Windows.Forms.ImageList)
        Me.tsEdit = New System.Windows.Forms.ToolStrip
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.UpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DownToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RightToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.LeftToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbDragItemOnly = New System.Windows.Forms.RadioButton
        Me.rbDragItemChildren = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlSetOptions = New System.Windows.Forms.Panel
        Me.grpInclude = New System.Windows.Forms.GroupBox
        Me.chkAllReferenceFiles = New System.Windows.Forms.CheckBox
        Me.chkAllNotes = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkOverrideStyle = New System.Windows.Forms.CheckBox
        Me.pnlSelectDraft = New System.Windows.Forms.Panel
        Me.lstDrafts = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteToolStripMenuItem = CType(New System.Windows.Forms.ToolStripMenuItem, System.Windows.Forms.ToolStripMenuItem)
        Me.pnlNewDraft = New System.Windows.Forms.Panel
        Me.txtDraftName = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.rbOpenDraft = New System.Windows.Forms.RadioButton
        Me.rbCreateDraft = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlGenerateReport = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnlPostGenOptions = New System.Windows.Forms.GroupBox
        Me.lnkEdit = New System.Windows.Forms.LinkLabel
        Me.lnkNew = New System.Windows.Forms.LinkLabel
        Me.cmdGenerate = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.rbDoc = New System.Windows.Forms.RadioButton
        Me.rbHtml = New System.Windows.Forms.RadioButton
        Me.pnlNav = New System.Windows.Forms.Panel
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblStepNumber = New System.Windows.Forms.Label
        Me.tsNav = New System.Windows.Forms.ToolStrip
        Me.PreviousToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NextToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.MouseoverHelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.GettingStartedToolStripMenuItem = CType(New System.Windows.Forms.ToolStripMenuItem, System.Windows.Forms.ToolStripMenuItem)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.MainPanel.SuspendLayout()
        Me.pnlInteraction.SuspendLayout()
        Me.pnlBuildOutline.SuspendLayout()
        Me.pnlItems.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.tsEdit.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlSetOptions.SuspendLayout()
        Me.grpInclude.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnlSelectDraft.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlNewDraft.SuspendLayout()
        Me.pnlGenerateReport.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlPostGenOptions.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnlNav.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.tsNav.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.SystemColors.Window
        Me.MainPanel.Controls.Add(Me.pnlInteraction)
        Me.MainPanel.Controls.Add(Me.pnlNav)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(225, 570)
        Me.MainPanel.TabIndex = 0
        '
        'pnlInteraction
        '
        Me.pnlInteraction.Controls.Add(Me.pnlBuildOutline)
        Me.pnlInteraction.Controls.Add(Me.pnlSetOptions)
        Me.pnlInteraction.Controls.Add(Me.pnlSelectDraft)
        Me.pnlInteraction.Controls.Add(Me.pnlGenerateReport)
        Me.pnlInteraction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInteraction.Location = New System.Drawing.Point(0, 50)
        Me.pnlInteraction.Name = "pnlInteraction"
        Me.pnlInteraction.Size = New System.Drawing.Size(225, 520)
        Me.pnlInteraction.TabIndex = 0
        '
        'pnlBuildOutline
        '
        Me.pnlBuildOutline.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBuildOutline.Controls.Add(Me.pnlItems)
        Me.pnlBuildOutline.Controls.Add(Me.GroupBox1)
        Me.pnlBuildOutline.Controls.Add(Me.Label3)
        Me.pnlBuildOutline.Location = New System.Drawing.Point(3, 105)
        Me.pnlBuildOutline.Name = "pnlBuildOutline"
        Me.pnlBuildOutline.Size = New System.Drawing.Size(216, 408)
        Me.pnlBuildOutline.TabIndex = 1
        '
        'pnlItems
        '
        Me.pnlItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlItems.Controls.Add(Me.ItemList)
        Me.pnlItems.Controls.Add(Me.tsEdit)
        Me.pnlItems.Location = New System.Drawing.Point(6, 34)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.Size = New System.Drawing.Size(207, 292)
        Me.pnlItems.TabIndex = 10
        '
        'ItemList
        '
        Me.ItemList.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ItemList.AllowDrop = True
        Me.ItemList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ItemList.ContextMenuStrip = Me.ContextMenuStrip2
        Me.ItemList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemList.FullRowSelect = True
        Me.ItemList.GridLines = True
        Me.ItemList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ItemList.HideSelection = False
        Me.ItemList.Location = New System.Drawing.Point(0, 22)
        Me.ItemList.Name = "ItemList"
        Me.ItemList.Size = New System.Drawing.Size(207, 270)
        Me.ItemList.SmallImageList = Me.ImageList1
        Me.ItemList.TabIndex = 0
        Me.ItemList.UseCompatibleStateImageBehavior = False
        Me.ItemList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Item"
        Me.ColumnHeader1.Width = 140
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Level"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItem1})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(139, 26)
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(138, 22)
        Me.DeleteToolStripMenuItem1.Text = "&Delete"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(8, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'tsEdit
        '
        Me.tsEdit.AutoSize = False
        Me.tsEdit.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripButton, Me.UpToolStripButton, Me.DownToolStripButton, Me.RightToolStripButton, Me.LeftToolStripButton})
        Me.tsEdit.Location = New System.Drawing.Point(0, 0)
        Me.tsEdit.Name = "tsEdit"
        Me.tsEdit.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tsEdit.Size = New System.Drawing.Size(207, 22)
        Me.tsEdit.Stretch = True
        Me.tsEdit.TabIndex = 11
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.AutoSize = False
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteToolStripButton.Text = "&Delete"
        Me.DeleteToolStripButton.ToolTipText = "Delete"
        '
        'UpToolStripButton
        '
        Me.UpToolStripButton.AutoSize = False
        Me.UpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UpToolStripButton.Image = CType(resources.GetObject("UpToolStripButton.Image"), System.Drawing.Image)
        Me.UpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpToolStripButton.Name = "UpToolStripButton"
        Me.UpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UpToolStripButton.Tag = "-1"
        Me.UpToolStripButton.Text = "&Up"
        '
        'DownToolStripButton
        '
        Me.DownToolStripButton.AutoSize = False
        Me.DownToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DownToolStripButton.Image = CType(resources.GetObject("DownToolStripButton.Image"), System.Drawing.Image)
        Me.DownToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DownToolStripButton.Name = "DownToolStripButton"
        Me.DownToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DownToolStripButton.Tag = "1"
        Me.DownToolStripButton.Text = "&Down"
        '
        'RightToolStripButton
        '
        Me.RightToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.RightToolStripButton.AutoSize = False
        Me.RightToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RightToolStripButton.Image = CType(resources.GetObject("RightToolStripButton.Image"), System.Drawing.Image)
        Me.RightToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.RightToolStripButton.Name = "RightToolStripButton"
        Me.RightToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RightToolStripButton.Tag = "1"
        Me.RightToolStripButton.Text = "&Right"
        Me.RightToolStripButton.ToolTipText = "Right"
        '
        'LeftToolStripButton
        '
        Me.LeftToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.LeftToolStripButton.AutoSize = False
        Me.LeftToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LeftToolStripButton.Image = CType(resources.GetObject("LeftToolStripButton.Image"), System.Drawing.Image)
        Me.LeftToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.LeftToolStripButton.Name = "LeftToolStripButton"
        Me.LeftToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.LeftToolStripButton.Tag = "-1"
        Me.LeftToolStripButton.Text = "&Left"
        Me.LeftToolStripButton.ToolTipText = "Left"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rbDragItemOnly)
        Me.GroupBox1.Controls.Add(Me.rbDragItemChildren)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 332)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(207, 71)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Set drag and drop behavior"
        '
        'rbDragItemOnly
        '
        Me.rbDragItemOnly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbDragItemOnly.AutoEllipsis = True
        Me.rbDragItemOnly.Location = New System.Drawing.Point(6, 45)
        Me.rbDragItemOnly.Name = "rbDragItemOnly"
        Me.rbDragItemOnly.Size = New System.Drawing.Size(198, 17)
        Me.rbDragItemOnly.TabIndex = 0
        Me.rbDragItemOnly.Tag = "1"
        Me.rbDragItemOnly.Text = "Include only the dragged item"
        Me.rbDragItemOnly.UseVisualStyleBackColor = True
        '
        'rbDragItemChildren
        '
        Me.rbDragItemChildren.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbDragItemChildren.AutoEllipsis = True
        Me.rbDragItemChildren.Checked = True
        Me.rbDragItemChildren.Location = New System.Drawing.Point(6, 13)
        Me.rbDragItemChildren.Name = "rbDragItemChildren"
        Me.rbDragItemChildren.Size = New System.Drawing.Size(198, 36)
        Me.rbDragItemChildren.TabIndex = 1
        Me.rbDragItemChildren.TabStop = True
        Me.rbDragItemChildren.Tag = "2"
        Me.rbDragItemChildren.Text = "Include the dragged item and all its children"
        Me.rbDragItemChildren.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoEllipsis = True
        Me.Label3.Location = New System.Drawing.Point(6, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(207, 35)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Drag an item from the tree and drop it into the outline below"
        '
        'pnlSetOptions
        '
        Me.pnlSetOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSetOptions.Controls.Add(Me.grpInclude)
        Me.pnlSetOptions.Controls.Add(Me.GroupBox4)
        Me.pnlSetOptions.Location = New System.Drawing.Point(3, 232)
        Me.pnlSetOptions.Name = "pnlSetOptions"
        Me.pnlSetOptions.Size = New System.Drawing.Size(216, 163)
        Me.pnlSetOptions.TabIndex = 2
        '
        'grpInclude
        '
        Me.grpInclude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpInclude.Controls.Add(Me.chkAllReferenceFiles)
        Me.grpInclude.Controls.Add(Me.chkAllNotes)
        Me.grpInclude.Location = New System.Drawing.Point(5, 6)
        Me.grpInclude.Name = "grpInclude"
        Me.grpInclude.Size = New System.Drawing.Size(202, 62)
        Me.grpInclude.TabIndex = 1
        Me.grpInclude.TabStop = False
        Me.grpInclude.Text = "Include"
        '
        'chkAllReferenceFiles
        '
        Me.chkAllReferenceFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAllReferenceFiles.AutoEllipsis = True
        Me.chkAllReferenceFiles.Location = New System.Drawing.Point(25, 37)
        Me.chkAllReferenceFiles.Name = "chkAllReferenceFiles"
        Me.chkAllReferenceFiles.Size = New System.Drawing.Size(171, 17)
        Me.chkAllReferenceFiles.TabIndex = 1
        Me.chkAllReferenceFiles.Tag = "2"
        Me.chkAllReferenceFiles.Text = "All files as references"
        Me.chkAllReferenceFiles.UseVisualStyleBackColor = True
        '
        'chkAllNotes
        '
        Me.chkAllNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAllNotes.AutoEllipsis = True
        Me.chkAllNotes.Location = New System.Drawing.Point(25, 14)
        Me.chkAllNotes.Name = "chkAllNotes"
        Me.chkAllNotes.Size = New System.Drawing.Size(171, 17)
        Me.chkAllNotes.TabIndex = 0
        Me.chkAllNotes.Tag = "1"
        Me.chkAllNotes.Text = "All notes"
        Me.chkAllNotes.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.chkOverrideStyle)
        Me.GroupBox4.Location = New System.Drawing.Point(5, 74)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(202, 83)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Style override"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoEllipsis = True
        Me.Label1.Location = New System.Drawing.Point(5, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(191, 34)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "See Tools/Options to define the override style."
        '
        'chkOverrideStyle
        '
        Me.chkOverrideStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOverrideStyle.AutoEllipsis = True
        Me.chkOverrideStyle.Location = New System.Drawing.Point(25, 25)
        Me.chkOverrideStyle.Name = "chkOverrideStyle"
        Me.chkOverrideStyle.Size = New System.Drawing.Size(171, 21)
        Me.chkOverrideStyle.TabIndex = 1
        Me.chkOverrideStyle.Text = "Apply to all notes"
        Me.chkOverrideStyle.UseVisualStyleBackColor = True
        '
        'pnlSelectDraft
        '
        Me.pnlSelectDraft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectDraft.Controls.Add(Me.lstDrafts)
        Me.pnlSelectDraft.Controls.Add(Me.pnlNewDraft)
        Me.pnlSelectDraft.Controls.Add(Me.rbOpenDraft)
        Me.pnlSelectDraft.Controls.Add(Me.rbCreateDraft)
        Me.pnlSelectDraft.Controls.Add(Me.Label2)
        Me.pnlSelectDraft.Location = New System.Drawing.Point(3, 7)
        Me.pnlSelectDraft.Name = "pnlSelectDraft"
        Me.pnlSelectDraft.Size = New System.Drawing.Size(216, 92)
        Me.pnlSelectDraft.TabIndex = 0
        '
        'lstDrafts
        '
        Me.lstDrafts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDrafts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lstDrafts.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lstDrafts.FullRowSelect = True
        Me.lstDrafts.LabelEdit = True
        Me.lstDrafts.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstDrafts.Location = New System.Drawing.Point(27, 149)
        Me.lstDrafts.MultiSelect = False
        Me.lstDrafts.Name = "lstDrafts"
        Me.lstDrafts.ShowItemToolTips = True
        Me.lstDrafts.Size = New System.Drawing.Size(154, 142)
        Me.lstDrafts.TabIndex = 5
        Me.lstDrafts.UseCompatibleStateImageBehavior = False
        Me.lstDrafts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Select draft to open:"
        Me.ColumnHeader3.Width = 120
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(139, 26)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.DeleteToolStripMenuItem.Text = "&Delete"
        '
        'pnlNewDraft
        '
        Me.pnlNewDraft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNewDraft.Controls.Add(Me.txtDraftName)
        Me.pnlNewDraft.Controls.Add(Me.Label7)
        Me.pnlNewDraft.Location = New System.Drawing.Point(27, 67)
        Me.pnlNewDraft.Name = "pnlNewDraft"
        Me.pnlNewDraft.Size = New System.Drawing.Size(186, 45)
        Me.pnlNewDraft.TabIndex = 4
        '
        'txtDraftName
        '
        Me.txtDraftName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDraftName.Location = New System.Drawing.Point(7, 16)
        Me.txtDraftName.Name = "txtDraftName"
        Me.txtDraftName.Size = New System.Drawing.Size(147, 20)
        Me.txtDraftName.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoEllipsis = True
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(183, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Enter a name for the draft:"
        '
        'rbOpenDraft
        '
        Me.rbOpenDraft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbOpenDraft.AutoEllipsis = True
        Me.rbOpenDraft.Location = New System.Drawing.Point(10, 126)
        Me.rbOpenDraft.Name = "rbOpenDraft"
        Me.rbOpenDraft.Size = New System.Drawing.Size(200, 17)
        Me.rbOpenDraft.TabIndex = 2
        Me.rbOpenDraft.TabStop = True
        Me.rbOpenDraft.Text = "Open an existing draft"
        Me.rbOpenDraft.UseVisualStyleBackColor = True
        '
        'rbCreateDraft
        '
        Me.rbCreateDraft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbCreateDraft.AutoEllipsis = True
        Me.rbCreateDraft.Checked = True
        Me.rbCreateDraft.Location = New System.Drawing.Point(9, 44)
        Me.rbCreateDraft.Name = "rbCreateDraft"
        Me.rbCreateDraft.Size = New System.Drawing.Size(204, 17)
        Me.rbCreateDraft.TabIndex = 1
        Me.rbCreateDraft.TabStop = True
        Me.rbCreateDraft.Text = "Create a new draft"
        Me.rbCreateDraft.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoEllipsis = True
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(207, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "What do you want to do?"
        '
        'pnlGenerateReport
        '
        Me.pnlGenerateReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGenerateReport.Controls.Add(Me.Panel1)
        Me.pnlGenerateReport.Controls.Add(Me.pnlPostGenOptions)
        Me.pnlGenerateReport.Controls.Add(Me.cmdGenerate)
        Me.pnlGenerateReport.Controls.Add(Me.GroupBox5)
        Me.pnlGenerateReport.Location = New System.Drawing.Point(3, 401)
        Me.pnlGenerateReport.Name = "pnlGenerateReport"
        Me.pnlGenerateReport.Size = New System.Drawing.Size(216, 115)
        Me.pnlGenerateReport.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Location = New System.Drawing.Point(3, 122)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(210, 65)
        Me.Panel1.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoEllipsis = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(33, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(177, 65)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "To save your draft for the report you generated, just save your knowledge tree (e" & _
            ".g., File > Save)"
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 65)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "TIP:"
        '
        'pnlPostGenOptions
        '
        Me.pnlPostGenOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPostGenOptions.Controls.Add(Me.lnkEdit)
        Me.pnlPostGenOptions.Controls.Add(Me.lnkNew)
        Me.pnlPostGenOptions.Location = New System.Drawing.Point(6, 188)
        Me.pnlPostGenOptions.Name = "pnlPostGenOptions"
        Me.pnlPostGenOptions.Size = New System.Drawing.Size(201, 86)
        Me.pnlPostGenOptions.TabIndex = 19
        Me.pnlPostGenOptions.TabStop = False
        Me.pnlPostGenOptions.Text = "What would you like to do next?"
        '
        'lnkEdit
        '
        Me.lnkEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkEdit.AutoEllipsis = True
        Me.lnkEdit.Location = New System.Drawing.Point(6, 46)
        Me.lnkEdit.Name = "lnkEdit"
        Me.lnkEdit.Size = New System.Drawing.Size(189, 27)
        Me.lnkEdit.TabIndex = 0
        Me.lnkEdit.TabStop = True
        Me.lnkEdit.Text = "Make changes to the current draft "
        '
        'lnkNew
        '
        Me.lnkNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkNew.AutoEllipsis = True
        Me.lnkNew.Location = New System.Drawing.Point(6, 25)
        Me.lnkNew.Name = "lnkNew"
        Me.lnkNew.Size = New System.Drawing.Size(189, 21)
        Me.lnkNew.TabIndex = 1
        Me.lnkNew.TabStop = True
        Me.lnkNew.Text = "Create a new draft"
        '
        'cmdGenerate
        '
        Me.cmdGenerate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdGenerate.Location = New System.Drawing.Point(69, 96)
        Me.cmdGenerate.Name = "cmdGenerate"
        Me.cmdGenerate.Size = New System.Drawing.Size(78, 23)
        Me.cmdGenerate.TabIndex = 15
        Me.cmdGenerate.Text = "&Generate"
        Me.cmdGenerate.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.rbDoc)
        Me.GroupBox5.Controls.Add(Me.rbHtml)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 10)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(201, 71)
        Me.GroupBox5.TabIndex = 13
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Select report type"
        '
        'rbDoc
        '
        Me.rbDoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbDoc.AutoEllipsis = True
        Me.rbDoc.Location = New System.Drawing.Point(8, 49)
        Me.rbDoc.Name = "rbDoc"
        Me.rbDoc.Size = New System.Drawing.Size(187, 17)
        Me.rbDoc.TabIndex = 1
        Me.rbDoc.TabStop = True
        Me.rbDoc.Tag = "2"
        Me.rbDoc.Text = "MS Word document (.doc)"
        Me.rbDoc.UseVisualStyleBackColor = True
        '
        'rbHtml
        '
        Me.rbHtml.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbHtml.AutoEllipsis = True
        Me.rbHtml.Location = New System.Drawing.Point(8, 26)
        Me.rbHtml.Name = "rbHtml"
        Me.rbHtml.Size = New System.Drawing.Size(187, 17)
        Me.rbHtml.TabIndex = 0
        Me.rbHtml.TabStop = True
        Me.rbHtml.Tag = "1"
        Me.rbHtml.Text = "Web based document (.html)"
        Me.rbHtml.UseVisualStyleBackColor = True
        '
        'pnlNav
        '
        Me.pnlNav.Controls.Add(Me.FlowLayoutPanel1)
        Me.pnlNav.Controls.Add(Me.tsNav)
        Me.pnlNav.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNav.Location = New System.Drawing.Point(0, 0)
        Me.pnlNav.Name = "pnlNav"
        Me.pnlNav.Size = New System.Drawing.Size(225, 50)
        Me.pnlNav.TabIndex = 1
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblStepNumber)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 5)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(216, 19)
        Me.FlowLayoutPanel1.TabIndex = 6
        '
        'lblStepNumber
        '
        Me.lblStepNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStepNumber.AutoEllipsis = True
        Me.lblStepNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStepNumber.Location = New System.Drawing.Point(3, 0)
        Me.lblStepNumber.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblStepNumber.Name = "lblStepNumber"
        Me.lblStepNumber.Size = New System.Drawing.Size(213, 16)
        Me.lblStepNumber.TabIndex = 0
        Me.lblStepNumber.Text = "Step  0"
        '
        'tsNav
        '
        Me.tsNav.BackColor = System.Drawing.Color.Transparent
        Me.tsNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tsNav.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsNav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviousToolStripButton, Me.NextToolStripButton, Me.MouseoverHelpToolStripButton})
        Me.tsNav.Location = New System.Drawing.Point(0, 23)
        Me.tsNav.Name = "tsNav"
        Me.tsNav.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsNav.Size = New System.Drawing.Size(225, 27)
        Me.tsNav.TabIndex = 3
        '
        'PreviousToolStripButton
        '
        Me.PreviousToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PreviousToolStripButton.Image = CType(resources.GetObject("PreviousToolStripButton.Image"), System.Drawing.Image)
        Me.PreviousToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PreviousToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PreviousToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.PreviousToolStripButton.Name = "PreviousToolStripButton"
        Me.PreviousToolStripButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.PreviousToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.PreviousToolStripButton.Text = "Previous"
        '
        'NextToolStripButton
        '
        Me.NextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripButton.Image = CType(resources.GetObject("NextToolStripButton.Image"), System.Drawing.Image)
        Me.NextToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripButton.Name = "NextToolStripButton"
        Me.NextToolStripButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.NextToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.NextToolStripButton.Text = "ToolStripButton4"
        '
        'MouseoverHelpToolStripButton
        '
        Me.MouseoverHelpToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MouseoverHelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MouseoverHelpToolStripButton.Image = CType(resources.GetObject("MouseoverHelpToolStripButton.Image"), System.Drawing.Image)
        Me.MouseoverHelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MouseoverHelpToolStripButton.Name = "MouseoverHelpToolStripButton"
        Me.MouseoverHelpToolStripButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.MouseoverHelpToolStripButton.Size = New System.Drawing.Size(23, 24)
        Me.MouseoverHelpToolStripButton.Text = "Mouseover Help"
        Me.MouseoverHelpToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.MouseoverHelpToolStripButton.ToolTipText = "Get help on building your outline"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Enabled = False
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Enabled = False
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GettingStartedToolStripMenuItem})
        Me.ToolStripDropDownButton1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripDropDownButton1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(105, 22)
        Me.ToolStripDropDownButton1.Text = "Getting Started"
        '
        'GettingStartedToolStripMenuItem
        '
        Me.GettingStartedToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GettingStartedToolStripMenuItem.Name = "GettingStartedToolStripMenuItem"
        Me.GettingStartedToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.GettingStartedToolStripMenuItem.Text = "Getting &Started"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ReportBuilderPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainPanel)
        Me.Name = "ReportBuilderPanel"
        Me.Size = New System.Drawing.Size(225, 570)
        Me.MainPanel.ResumeLayout(False)
        Me.pnlInteraction.ResumeLayout(False)
        Me.pnlBuildOutline.ResumeLayout(False)
        Me.pnlItems.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.tsEdit.ResumeLayout(False)
        Me.tsEdit.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlSetOptions.ResumeLayout(False)
        Me.grpInclude.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.pnlSelectDraft.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlNewDraft.ResumeLayout(False)
        Me.pnlNewDraft.PerformLayout()
        Me.pnlGenerateReport.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlPostGenOptions.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.pnlNav.ResumeLayout(False)
        Me.pnlNav.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.tsNav.ResumeLayout(False)
        Me.tsNav.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents GettingStartedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlInteraction As System.Windows.Forms.Panel
    Friend WithEvents lblStepNumber As System.Windows.Forms.Label
    Friend WithEvents pnlNav As System.Windows.Forms.Panel
    Friend WithEvents tsNav As System.Windows.Forms.ToolStrip
    Friend WithEvents PreviousToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlSelectDraft As System.Windows.Forms.Panel
    Friend WithEvents pnlSetOptions As System.Windows.Forms.Panel
    Friend WithEvents pnlBuildOutline As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlGenerateReport As System.Windows.Forms.Panel
    Friend WithEvents MouseoverHelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlNewDraft As System.Windows.Forms.Panel
    Friend WithEvents txtDraftName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents rbOpenDraft As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreateDraft As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tsEdit As System.Windows.Forms.ToolStrip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DownToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LeftToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RightToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents rbDragItemChildren As System.Windows.Forms.RadioButton
    Friend WithEvents rbDragItemOnly As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOverrideStyle As System.Windows.Forms.CheckBox
    Friend WithEvents grpInclude As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllReferenceFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllNotes As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDoc As System.Windows.Forms.RadioButton
    Friend WithEvents rbHtml As System.Windows.Forms.RadioButton
    Friend WithEvents cmdGenerate As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pnlItems As System.Windows.Forms.Panel
    Friend WithEvents ItemList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstDrafts As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkNew As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEdit As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlPostGenOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
