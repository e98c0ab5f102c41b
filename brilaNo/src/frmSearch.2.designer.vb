Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Me.tctrlSearch = New System.Windows.Forms.TabControl
        Me.tpgFindText = New System.Windows.Forms.TabPage
        Me.pnlFindTextMain = New System.Windows.Forms.Panel
        Me.gbxFindTextLower = New System.Windows.Forms.GroupBox
        Me.pnlFindTextSOMid = New System.Windows.Forms.Panel
        Me.cbxIgnoreSysdef = New System.Windows.Forms.CheckBox
        Me.gbxFTSearchsubItems = New System.Windows.Forms.GroupBox
        Me.cbxIgnoreReadOnly = New System.Windows.Forms.CheckBox
        Me.cbxFTVars = New System.Windows.Forms.CheckBox
        Me.cbxFTEntities = New System.Windows.Forms.CheckBox
        Me.cbxFTAtt = New System.Windows.Forms.CheckBox
        Me.cbxFTSelectAll = New System.Windows.Forms.CheckBox
        Me.pnlFindTextSORight = New System.Windows.Forms.Panel
        Me.pnlFindTextSOLeft = New System.Windows.Forms.Panel
        Me.gbxFTSearchItems = New System.Windows.Forms.GroupBox
        Me.cbxFTCurrentAttribute = New System.Windows.Forms.CheckBox
        Me.cbxFTCurrentEntity = New System.Windows.Forms.CheckBox
        Me.cbxFTAllEntsAtts = New System.Windows.Forms.CheckBox
        Me.gbxFindTextUpper = New System.Windows.Forms.GroupBox
        Me.pnlFindTextCBO = New System.Windows.Forms.Panel
        Me.cboFTFindWhat = New System.Windows.Forms.ComboBox
        Me.cboFTReplaceWith = New System.Windows.Forms.ComboBox
        Me.pnlFindTextLabels = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblFTFindWhat = New System.Windows.Forms.Label
        Me.pnlFindTextBtns = New System.Windows.Forms.Panel
        Me.btnFTReplaceAll = New System.Windows.Forms.Button
        Me.btnFTReplace = New System.Windows.Forms.Button
        Me.btnFTFindPrevious = New System.Windows.Forms.Button
        Me.btnFTFindNext = New System.Windows.Forms.Button
        Me.btnFTCancel = New System.Windows.Forms.Button
        Me.tpgReplaceText = New System.Windows.Forms.TabPage
        Me.pnlReplaceTextMain = New System.Windows.Forms.Panel
        Me.gbxReplaceTextLower = New System.Windows.Forms.GroupBox
        Me.pnlReplaceTextSORight = New System.Windows.Forms.Panel
        Me.pnlReplaceTextSOMid = New System.Windows.Forms.Panel
        Me.gbxRTSearchsubItems = New System.Windows.Forms.GroupBox
        Me.cbxRTRefFilePaths = New System.Windows.Forms.CheckBox
        Me.cbxRTLocalVars = New System.Windows.Forms.CheckBox
        Me.cbxRTGlobalVars = New System.Windows.Forms.CheckBox
        Me.cbxRTDervExps = New System.Windows.Forms.CheckBox
        Me.cbxRTComments = New System.Windows.Forms.CheckBox
        Me.cbxRTAttDesc = New System.Windows.Forms.CheckBox
        Me.cbxRTSelectAll = New System.Windows.Forms.CheckBox
        Me.pnlReplaceTextSOLeft = New System.Windows.Forms.Panel
        Me.gbxRTSearchItems = New System.Windows.Forms.GroupBox
        Me.cbxRTCurrentAttribute = New System.Windows.Forms.CheckBox
        Me.cbxRTCurrentEntity = New System.Windows.Forms.CheckBox
        Me.cbxRTAllEntsAtts = New System.Windows.Forms.CheckBox
        Me.gbxReplaceTextUpper = New System.Windows.Forms.GroupBox
        Me.pnlReplaceTextCBO = New System.Windows.Forms.Panel
        Me.cboRTReplaceWith = New System.Windows.Forms.ComboBox
        Me.cboRTFindWhat = New System.Windows.Forms.ComboBox
        Me.pnlReplaceTextLabels = New System.Windows.Forms.Panel
        Me.lblRTReplaceWith = New System.Windows.Forms.Label
        Me.lblRTFindWhat = New System.Windows.Forms.Label
        Me.pnlReplaceTextBtns = New System.Windows.Forms.Panel
        Me.btnRTReplaceAll = New System.Windows.Forms.Button
        Me.btnRTReplace = New System.Windows.Forms.Button
        Me.btnRTFindPrevious = New System.Windows.Forms.Button
        Me.btnRTFindNext = New System.Windows.Forms.Button
        Me.btnRTCancel = New System.Windows.Forms.Button
        Me.tpgGoTo = New System.Windows.Forms.TabPage
        Me.pnlGoToMain = New System.Windows.Forms.Panel
        Me.gbxGTLower = New System.Windows.Forms.GroupBox
        Me.cbxGTRefFiles = New System.Windows.Forms.CheckBox
        Me.cbxGTAttributes = New System.Windows.Forms.CheckBox
        Me.cbxGTEntities = New System.Windows.Forms.CheckBox
        Me.lblGTGoToWhat = New System.Windows.Forms.Label
        Me.gbxGTUpper = New System.Windows.Forms.GroupBox
        Me.cboGTItemNames = New System.Windows.Forms.ComboBox
        Me.lblGTItemName = New System.Windows.Forms.Label
        Me.pnlGoToBtns = New System.Windows.Forms.Panel
        Me.btnGTPrevious = New System.Windows.Forms.Button
        Me.btnGTNext = New System.Windows.Forms.Button
        Me.btnGTCancel = New System.Windows.Forms.Button
        Me.tpgRefFiles = New System.Windows.Forms.TabPage
        Me.pnlRFRight = New System.Windows.Forms.Panel
        Me.gbxRFListDisplay = New System.Windows.Forms.GroupBox
        Me.txtRFListDisplay = New System.Windows.Forms.TextBox
        Me.pnlRFLeft = New System.Windows.Forms.Panel
        Me.gbxRFListText = New System.Windows.Forms.GroupBox
        Me.txtRFListText = New System.Windows.Forms.TextBox
        Me.gbxRFKMName = New System.Windows.Forms.GroupBox
        Me.txtRFKMName = New System.Windows.Forms.TextBox
        Me.btnRFBrowse = New System.Windows.Forms.Button
        Me.gbxRFListOptions = New System.Windows.Forms.GroupBox
        Me.btnRFSelect = New System.Windows.Forms.Button
        Me.cbxRFSelRefFiles = New System.Windows.Forms.CheckBox
        Me.cbxRFAllRefFiles = New System.Windows.Forms.CheckBox
        Me.pnlRFBtns = New System.Windows.Forms.Panel
        Me.btnRFListItems = New System.Windows.Forms.Button
        Me.btnRFCancel = New System.Windows.Forms.Button
        Me.tpgListItems = New System.Windows.Forms.TabPage
        Me.pnlListItemsRight = New System.Windows.Forms.Panel
        Me.gbxLIListDisplay = New System.Windows.Forms.GroupBox
        Me.fgLIListDisplay = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlListItemsLeft = New System.Windows.Forms.Panel
        Me.gbxLIKMName = New System.Windows.Forms.GroupBox
        Me.btnLIReset = New System.Windows.Forms.Button
        Me.txtLIKMName = New System.Windows.Forms.TextBox
        Me.btnLIBrowse = New System.Windows.Forms.Button
        Me.gbxLIListOptions = New System.Windows.Forms.GroupBox
        Me.cbxLILocalVars = New System.Windows.Forms.CheckBox
        Me.cbxLIGlobalVars = New System.Windows.Forms.CheckBox
        Me.cbxLIRefFiles = New System.Windows.Forms.CheckBox
        Me.cbxLIAttributes = New System.Windows.Forms.CheckBox
        Me.cbxLIEntities = New System.Windows.Forms.CheckBox
        Me.cbxLIAllItems = New System.Windows.Forms.CheckBox
        Me.pnlListItemsBtns = New System.Windows.Forms.Panel
        Me.btnLIGoTo = New System.Windows.Forms.Button
        Me.btnLIListItems = New System.Windows.Forms.Button
        Me.btnLICancel = New System.Windows.Forms.Button
        Me.tpgListText = New System.Windows.Forms.TabPage
        Me.pnlListTextRight = New System.Windows.Forms.Panel
        Me.gbxLTListDisplay = New System.Windows.Forms.GroupBox
        Me.fgLTListDisplay = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlListTextLeft = New System.Windows.Forms.Panel
        Me.gbxLTListText = New System.Windows.Forms.GroupBox
        Me.txtLTListText = New System.Windows.Forms.TextBox
        Me.gbxLTKMName = New System.Windows.Forms.GroupBox
        Me.btnLTReset = New System.Windows.Forms.Button
        Me.txtLTKMName = New System.Windows.Forms.TextBox
        Me.btnLTBrowse = New System.Windows.Forms.Button
        Me.gbxLTListOptions = New System.Windows.Forms.GroupBox
        Me.cbxLTDervExps = New System.Windows.Forms.CheckBox
        Me.cbxLTComments = New System.Windows.Forms.CheckBox
        Me.cbxLTSelectAll = New System.Windows.Forms.CheckBox
        Me.pnlListTextBtns = New System.Windows.Forms.Panel
        Me.btnLTGoTo = New System.Windows.Forms.Button
        Me.btnLTListText = New System.Windows.Forms.Button
        Me.btnLTCancel = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.tmrGridFinish = New System.Windows.Forms.Timer(Me.components)
        Me.pnlHeader = New System.Windows.Forms.ToolStrip
        Me.lblIcon = New System.Windows.Forms.ToolStripLabel
        Me.lblHeader = New System.Windows.Forms.ToolStripLabel
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.cmdUndock = New System.Windows.Forms.ToolStripButton
        Me.tctrlSearch.SuspendLayout()
        Me.tpgFindText.SuspendLayout()
        Me.pnlFindTextMain.SuspendLayout()
        Me.gbxFindTextLower.SuspendLayout()
        Me.pnlFindTextSOMid.SuspendLayout()
        Me.gbxFTSearchsubItems.SuspendLayout()
        Me.pnlFindTextSOLeft.SuspendLayout()
        Me.gbxFTSearchItems.SuspendLayout()
        Me.gbxFindTextUpper.SuspendLayout()
        Me.pnlFindTextCBO.SuspendLayout()
        Me.pnlFindTextLabels.SuspendLayout()
        Me.pnlFindTextBtns.SuspendLayout()
        Me.tpgReplaceText.SuspendLayout()
        Me.pnlReplaceTextMain.SuspendLayout()
        Me.gbxReplaceTextLower.SuspendLayout()
        Me.pnlReplaceTextSOMid.SuspendLayout()
        Me.gbxRTSearchsubItems.SuspendLayout()
        Me.pnlReplaceTextSOLeft.SuspendLayout()
        Me.gbxRTSearchItems.SuspendLayout()
        Me.gbxReplaceTextUpper.SuspendLayout()
        Me.pnlReplaceTextCBO.SuspendLayout()
        Me.pnlReplaceTextLabels.SuspendLayout()
        Me.pnlReplaceTextBtns.SuspendLayout()
        Me.tpgGoTo.SuspendLayout()
        Me.pnlGoToMain.SuspendLayout()
        Me.gbxGTLower.SuspendLayout()
        Me.gbxGTUpper.SuspendLayout()
        Me.pnlGoToBtns.SuspendLayout()
        Me.tpgRefFiles.SuspendLayout()
        Me.pnlRFRight.SuspendLayout()
        Me.gbxRFListDisplay.SuspendLayout()
        Me.pnlRFLeft.SuspendLayout()
        Me.gbxRFListText.SuspendLayout()
        Me.gbxRFKMName.SuspendLayout()
        Me.gbxRFListOptions.SuspendLayout()
        Me.pnlRFBtns.SuspendLayout()
        Me.tpgListItems.SuspendLayout()
        Me.pnlListItemsRight.SuspendLayout()
        Me.gbxLIListDisplay.SuspendLayout()
        CType(Me.fgLIListDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlListItemsLeft.SuspendLayout()
        Me.gbxLIKMName.SuspendLayout()
        Me.gbxLIListOptions.SuspendLayout()
        Me.pnlListItemsBtns.SuspendLayout()
        Me.tpgListText.SuspendLayout()
        Me.pnlListTextRight.SuspendLayout()
        Me.gbxLTListDisplay.SuspendLayout()
        CType(Me.fgLTListDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlListTextLeft.SuspendLayout()
        Me.gbxLTListText.SuspendLayout()
        Me.gbxLTKMName.SuspendLayout()
        Me.gbxLTListOptions.SuspendLayout()
        Me.pnlListTextBtns.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'tctrlSearch
        '
        Me.tctrlSearch.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tctrlSearch.Controls.Add(Me.tpgFindText)
        Me.tctrlSearch.Controls.Add(Me.tpgReplaceText)
        Me.tctrlSearch.Controls.Add(Me.tpgGoTo)
        Me.tctrlSearch.Controls.Add(Me.tpgRefFiles)
        Me.tctrlSearch.Controls.Add(Me.tpgListItems)
        Me.tctrlSearch.Controls.Add(Me.tpgListText)
        Me.tctrlSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tctrlSearch.Location = New System.Drawing.Point(0, 0)
        Me.tctrlSearch.Name = "tctrlSearch"
        Me.tctrlSearch.SelectedIndex = 0
        Me.tctrlSearch.Size = New System.Drawing.Size(511, 384)
        Me.tctrlSearch.TabIndex = 0
        '
        'tpgFindText
        '
        Me.tpgFindText.AutoScroll = True
        Me.tpgFindText.Controls.Add(Me.pnlFindTextMain)
        Me.tpgFindText.Controls.Add(Me.pnlFindTextBtns)
        Me.tpgFindText.Location = New System.Drawing.Point(4, 25)
        Me.tpgFindText.Name = "tpgFindText"
        Me.tpgFindText.Size = New System.Drawing.Size(503, 355)
        Me.tpgFindText.TabIndex = 3
        Me.tpgFindText.Text = "Find and Replace"
        '
        'pnlFindTextMain
        '
        Me.pnlFindTextMain.Controls.Add(Me.gbxFindTextLower)
        Me.pnlFindTextMain.Controls.Add(Me.gbxFindTextUpper)
        Me.pnlFindTextMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFindTextMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlFindTextMain.Name = "pnlFindTextMain"
        Me.pnlFindTextMain.Size = New System.Drawing.Size(503, 323)
        Me.pnlFindTextMain.TabIndex = 1
        '
        'gbxFindTextLower
        '
        Me.gbxFindTextLower.Controls.Add(Me.pnlFindTextSOMid)
        Me.gbxFindTextLower.Controls.Add(Me.pnlFindTextSORight)
        Me.gbxFindTextLower.Controls.Add(Me.pnlFindTextSOLeft)
        Me.gbxFindTextLower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxFindTextLower.Location = New System.Drawing.Point(0, 80)
        Me.gbxFindTextLower.Name = "gbxFindTextLower"
        Me.gbxFindTextLower.Size = New System.Drawing.Size(503, 243)
        Me.gbxFindTextLower.TabIndex = 2
        Me.gbxFindTextLower.TabStop = False
        Me.gbxFindTextLower.Text = "Search Options"
        '
        'pnlFindTextSOMid
        '
        Me.pnlFindTextSOMid.Controls.Add(Me.cbxIgnoreSysdef)
        Me.pnlFindTextSOMid.Controls.Add(Me.gbxFTSearchsubItems)
        Me.pnlFindTextSOMid.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFindTextSOMid.Location = New System.Drawing.Point(184, 16)
        Me.pnlFindTextSOMid.Name = "pnlFindTextSOMid"
        Me.pnlFindTextSOMid.Size = New System.Drawing.Size(216, 224)
        Me.pnlFindTextSOMid.TabIndex = 1
        '
        'cbxIgnoreSysdef
        '
        Me.cbxIgnoreSysdef.Location = New System.Drawing.Point(8, 100)
        Me.cbxIgnoreSysdef.Name = "cbxIgnoreSysdef"
        Me.cbxIgnoreSysdef.Size = New System.Drawing.Size(200, 24)
        Me.cbxIgnoreSysdef.TabIndex = 5
        Me.cbxIgnoreSysdef.Text = "Ignore Sysdef"
        '
        'gbxFTSearchsubItems
        '
        Me.gbxFTSearchsubItems.Controls.Add(Me.cbxIgnoreReadOnly)
        Me.gbxFTSearchsubItems.Controls.Add(Me.cbxFTVars)
        Me.gbxFTSearchsubItems.Controls.Add(Me.cbxFTEntities)
        Me.gbxFTSearchsubItems.Controls.Add(Me.cbxFTAtt)
        Me.gbxFTSearchsubItems.Controls.Add(Me.cbxFTSelectAll)
        Me.gbxFTSearchsubItems.Location = New System.Drawing.Point(0, 0)
        Me.gbxFTSearchsubItems.Name = "gbxFTSearchsubItems"
        Me.gbxFTSearchsubItems.Size = New System.Drawing.Size(216, 96)
        Me.gbxFTSearchsubItems.TabIndex = 3
        Me.gbxFTSearchsubItems.TabStop = False
        '
        'cbxIgnoreReadOnly
        '
        Me.cbxIgnoreReadOnly.Location = New System.Drawing.Point(91, 47)
        Me.cbxIgnoreReadOnly.Name = "cbxIgnoreReadOnly"
        Me.cbxIgnoreReadOnly.Size = New System.Drawing.Size(117, 24)
        Me.cbxIgnoreReadOnly.TabIndex = 6
        Me.cbxIgnoreReadOnly.Text = "Ignore Read Only"
        '
        'cbxFTVars
        '
        Me.cbxFTVars.Checked = True
        Me.cbxFTVars.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxFTVars.Location = New System.Drawing.Point(8, 66)
        Me.cbxFTVars.Name = "cbxFTVars"
        Me.cbxFTVars.Size = New System.Drawing.Size(200, 24)
        Me.cbxFTVars.TabIndex = 4
        Me.cbxFTVars.Text = "Variables"
        '
        'cbxFTEntities
        '
        Me.cbxFTEntities.Checked = True
        Me.cbxFTEntities.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxFTEntities.Location = New System.Drawing.Point(8, 27)
        Me.cbxFTEntities.Name = "cbxFTEntities"
        Me.cbxFTEntities.Size = New System.Drawing.Size(104, 24)
        Me.cbxFTEntities.TabIndex = 2
        Me.cbxFTEntities.Text = "Entities"
        '
        'cbxFTAtt
        '
        Me.cbxFTAtt.Checked = True
        Me.cbxFTAtt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxFTAtt.Location = New System.Drawing.Point(8, 47)
        Me.cbxFTAtt.Name = "cbxFTAtt"
        Me.cbxFTAtt.Size = New System.Drawing.Size(77, 24)
        Me.cbxFTAtt.TabIndex = 1
        Me.cbxFTAtt.Text = "Attributes"
        '
        'cbxFTSelectAll
        '
        Me.cbxFTSelectAll.Checked = True
        Me.cbxFTSelectAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxFTSelectAll.Location = New System.Drawing.Point(8, 8)
        Me.cbxFTSelectAll.Name = "cbxFTSelectAll"
        Me.cbxFTSelectAll.Size = New System.Drawing.Size(104, 24)
        Me.cbxFTSelectAll.TabIndex = 0
        Me.cbxFTSelectAll.Text = "Select All"
        '
        'pnlFindTextSORight
        '
        Me.pnlFindTextSORight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFindTextSORight.Location = New System.Drawing.Point(184, 16)
        Me.pnlFindTextSORight.Name = "pnlFindTextSORight"
        Me.pnlFindTextSORight.Size = New System.Drawing.Size(316, 224)
        Me.pnlFindTextSORight.TabIndex = 2
        '
        'pnlFindTextSOLeft
        '
        Me.pnlFindTextSOLeft.Controls.Add(Me.gbxFTSearchItems)
        Me.pnlFindTextSOLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFindTextSOLeft.Location = New System.Drawing.Point(3, 16)
        Me.pnlFindTextSOLeft.Name = "pnlFindTextSOLeft"
        Me.pnlFindTextSOLeft.Size = New System.Drawing.Size(181, 224)
        Me.pnlFindTextSOLeft.TabIndex = 0
        '
        'gbxFTSearchItems
        '
        Me.gbxFTSearchItems.Controls.Add(Me.cbxFTCurrentAttribute)
        Me.gbxFTSearchItems.Controls.Add(Me.cbxFTCurrentEntity)
        Me.gbxFTSearchItems.Controls.Add(Me.cbxFTAllEntsAtts)
        Me.gbxFTSearchItems.Location = New System.Drawing.Point(8, 0)
        Me.gbxFTSearchItems.Name = "gbxFTSearchItems"
        Me.gbxFTSearchItems.Size = New System.Drawing.Size(168, 80)
        Me.gbxFTSearchItems.TabIndex = 2
        Me.gbxFTSearchItems.TabStop = False
        '
        'cbxFTCurrentAttribute
        '
        Me.cbxFTCurrentAttribute.Location = New System.Drawing.Point(8, 52)
        Me.cbxFTCurrentAttribute.Name = "cbxFTCurrentAttribute"
        Me.cbxFTCurrentAttribute.Size = New System.Drawing.Size(112, 24)
        Me.cbxFTCurrentAttribute.TabIndex = 2
        Me.cbxFTCurrentAttribute.Text = "Current Attribute"
        '
        'cbxFTCurrentEntity
        '
        Me.cbxFTCurrentEntity.Location = New System.Drawing.Point(8, 34)
        Me.cbxFTCurrentEntity.Name = "cbxFTCurrentEntity"
        Me.cbxFTCurrentEntity.Size = New System.Drawing.Size(104, 24)
        Me.cbxFTCurrentEntity.TabIndex = 1
        Me.cbxFTCurrentEntity.Text = "Current Entity"
        '
        'cbxFTAllEntsAtts
        '
        Me.cbxFTAllEntsAtts.Checked = True
        Me.cbxFTAllEntsAtts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxFTAllEntsAtts.Location = New System.Drawing.Point(8, 16)
        Me.cbxFTAllEntsAtts.Name = "cbxFTAllEntsAtts"
        Me.cbxFTAllEntsAtts.Size = New System.Drawing.Size(152, 24)
        Me.cbxFTAllEntsAtts.TabIndex = 0
        Me.cbxFTAllEntsAtts.Text = "All Entities and Attributes"
        '
        'gbxFindTextUpper
        '
        Me.gbxFindTextUpper.Controls.Add(Me.pnlFindTextCBO)
        Me.gbxFindTextUpper.Controls.Add(Me.pnlFindTextLabels)
        Me.gbxFindTextUpper.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxFindTextUpper.Location = New System.Drawing.Point(0, 0)
        Me.gbxFindTextUpper.Name = "gbxFindTextUpper"
        Me.gbxFindTextUpper.Size = New System.Drawing.Size(503, 80)
        Me.gbxFindTextUpper.TabIndex = 1
        Me.gbxFindTextUpper.TabStop = False
        '
        'pnlFindTextCBO
        '
        Me.pnlFindTextCBO.Controls.Add(Me.cboFTFindWhat)
        Me.pnlFindTextCBO.Controls.Add(Me.cboFTReplaceWith)
        Me.pnlFindTextCBO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFindTextCBO.Location = New System.Drawing.Point(80, 16)
        Me.pnlFindTextCBO.Name = "pnlFindTextCBO"
        Me.pnlFindTextCBO.Padding = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.pnlFindTextCBO.Size = New System.Drawing.Size(420, 61)
        Me.pnlFindTextCBO.TabIndex = 5
        '
        'cboFTFindWhat
        '
        Me.cboFTFindWhat.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboFTFindWhat.ItemHeight = 13
        Me.cboFTFindWhat.Location = New System.Drawing.Point(0, 0)
        Me.cboFTFindWhat.Name = "cboFTFindWhat"
        Me.cboFTFindWhat.Size = New System.Drawing.Size(420, 21)
        Me.cboFTFindWhat.TabIndex = 1
        '
        'cboFTReplaceWith
        '
        Me.cboFTReplaceWith.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cboFTReplaceWith.Location = New System.Drawing.Point(0, 32)
        Me.cboFTReplaceWith.Name = "cboFTReplaceWith"
        Me.cboFTReplaceWith.Size = New System.Drawing.Size(420, 21)
        Me.cboFTReplaceWith.TabIndex = 2
        '
        'pnlFindTextLabels
        '
        Me.pnlFindTextLabels.Controls.Add(Me.Label1)
        Me.pnlFindTextLabels.Controls.Add(Me.lblFTFindWhat)
        Me.pnlFindTextLabels.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFindTextLabels.Location = New System.Drawing.Point(3, 16)
        Me.pnlFindTextLabels.Name = "pnlFindTextLabels"
        Me.pnlFindTextLabels.Padding = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.pnlFindTextLabels.Size = New System.Drawing.Size(77, 61)
        Me.pnlFindTextLabels.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Replace with:  "
        '
        'lblFTFindWhat
        '
        Me.lblFTFindWhat.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFTFindWhat.Location = New System.Drawing.Point(0, 0)
        Me.lblFTFindWhat.Name = "lblFTFindWhat"
        Me.lblFTFindWhat.Size = New System.Drawing.Size(77, 23)
        Me.lblFTFindWhat.TabIndex = 0
        Me.lblFTFindWhat.Text = "Find what:  "
        '
        'pnlFindTextBtns
        '
        Me.pnlFindTextBtns.Controls.Add(Me.btnFTReplaceAll)
        Me.pnlFindTextBtns.Controls.Add(Me.btnFTReplace)
        Me.pnlFindTextBtns.Controls.Add(Me.btnFTFindPrevious)
        Me.pnlFindTextBtns.Controls.Add(Me.btnFTFindNext)
        Me.pnlFindTextBtns.Controls.Add(Me.btnFTCancel)
        Me.pnlFindTextBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFindTextBtns.Location = New System.Drawing.Point(0, 323)
        Me.pnlFindTextBtns.Name = "pnlFindTextBtns"
        Me.pnlFindTextBtns.Size = New System.Drawing.Size(503, 32)
        Me.pnlFindTextBtns.TabIndex = 0
        '
        'btnFTReplaceAll
        '
        Me.btnFTReplaceAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFTReplaceAll.Location = New System.Drawing.Point(148, 4)
        Me.btnFTReplaceAll.Name = "btnFTReplaceAll"
        Me.btnFTReplaceAll.Size = New System.Drawing.Size(80, 23)
        Me.btnFTReplaceAll.TabIndex = 6
        Me.btnFTReplaceAll.Text = "Replace All"
        '
        'btnFTReplace
        '
        Me.btnFTReplace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFTReplace.Location = New System.Drawing.Point(65, 4)
        Me.btnFTReplace.Name = "btnFTReplace"
        Me.btnFTReplace.Size = New System.Drawing.Size(80, 23)
        Me.btnFTReplace.TabIndex = 5
        Me.btnFTReplace.Text = "Replace"
        '
        'btnFTFindPrevious
        '
        Me.btnFTFindPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFTFindPrevious.Location = New System.Drawing.Point(240, 4)
        Me.btnFTFindPrevious.Name = "btnFTFindPrevious"
        Me.btnFTFindPrevious.Size = New System.Drawing.Size(80, 23)
        Me.btnFTFindPrevious.TabIndex = 4
        Me.btnFTFindPrevious.Text = "Find Previous"
        '
        'btnFTFindNext
        '
        Me.btnFTFindNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFTFindNext.Location = New System.Drawing.Point(323, 4)
        Me.btnFTFindNext.Name = "btnFTFindNext"
        Me.btnFTFindNext.Size = New System.Drawing.Size(80, 23)
        Me.btnFTFindNext.TabIndex = 3
        Me.btnFTFindNext.Text = "Find Next"
        '
        'btnFTCancel
        '
        Me.btnFTCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFTCancel.Location = New System.Drawing.Point(415, 4)
        Me.btnFTCancel.Name = "btnFTCancel"
        Me.btnFTCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnFTCancel.TabIndex = 2
        Me.btnFTCancel.Text = "Close"
        '
        'tpgReplaceText
        '
        Me.tpgReplaceText.AutoScroll = True
        Me.tpgReplaceText.Controls.Add(Me.pnlReplaceTextMain)
        Me.tpgReplaceText.Controls.Add(Me.pnlReplaceTextBtns)
        Me.tpgReplaceText.Location = New System.Drawing.Point(4, 25)
        Me.tpgReplaceText.Name = "tpgReplaceText"
        Me.tpgReplaceText.Size = New System.Drawing.Size(503, 355)
        Me.tpgReplaceText.TabIndex = 4
        Me.tpgReplaceText.Text = "Replace Text"
        '
        'pnlReplaceTextMain
        '
        Me.pnlReplaceTextMain.Controls.Add(Me.gbxReplaceTextLower)
        Me.pnlReplaceTextMain.Controls.Add(Me.gbxReplaceTextUpper)
        Me.pnlReplaceTextMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlReplaceTextMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlReplaceTextMain.Name = "pnlReplaceTextMain"
        Me.pnlReplaceTextMain.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlReplaceTextMain.Size = New System.Drawing.Size(503, 323)
        Me.pnlReplaceTextMain.TabIndex = 2
        '
        'gbxReplaceTextLower
        '
        Me.gbxReplaceTextLower.Controls.Add(Me.pnlReplaceTextSORight)
        Me.gbxReplaceTextLower.Controls.Add(Me.pnlReplaceTextSOMid)
        Me.gbxReplaceTextLower.Controls.Add(Me.pnlReplaceTextSOLeft)
        Me.gbxReplaceTextLower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxReplaceTextLower.Location = New System.Drawing.Point(8, 88)
        Me.gbxReplaceTextLower.Name = "gbxReplaceTextLower"
        Me.gbxReplaceTextLower.Size = New System.Drawing.Size(487, 227)
        Me.gbxReplaceTextLower.TabIndex = 1
        Me.gbxReplaceTextLower.TabStop = False
        Me.gbxReplaceTextLower.Text = "Search Options"
        '
        'pnlReplaceTextSORight
        '
        Me.pnlReplaceTextSORight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlReplaceTextSORight.Location = New System.Drawing.Point(400, 16)
        Me.pnlReplaceTextSORight.Name = "pnlReplaceTextSORight"
        Me.pnlReplaceTextSORight.Size = New System.Drawing.Size(84, 208)
        Me.pnlReplaceTextSORight.TabIndex = 2
        '
        'pnlReplaceTextSOMid
        '
        Me.pnlReplaceTextSOMid.Controls.Add(Me.gbxRTSearchsubItems)
        Me.pnlReplaceTextSOMid.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlReplaceTextSOMid.Location = New System.Drawing.Point(184, 16)
        Me.pnlReplaceTextSOMid.Name = "pnlReplaceTextSOMid"
        Me.pnlReplaceTextSOMid.Size = New System.Drawing.Size(216, 208)
        Me.pnlReplaceTextSOMid.TabIndex = 1
        '
        'gbxRTSearchsubItems
        '
        Me.gbxRTSearchsubItems.Controls.Add(Me.cbxRTRefFilePaths)
        Me.gbxRTSearchsubItems.Controls.Add(Me.cbxRTLocalVars)
        Me.gbxRTSearchsubItems.Controls.Add(Me.cbxRTGlobalVars)
        Me.gbxRTSearchsubItems.Controls.Add(Me.cbxRTDervExps)
        Me.gbxRTSearchsubItems.Controls.Add(Me.cbxRTComments)
        Me.gbxRTSearchsubItems.Controls.Add(Me.cbxRTAttDesc)
        Me.gbxRTSearchsubItems.Controls.Add(Me.cbxRTSelectAll)
        Me.gbxRTSearchsubItems.Location = New System.Drawing.Point(0, 0)
        Me.gbxRTSearchsubItems.Name = "gbxRTSearchsubItems"
        Me.gbxRTSearchsubItems.Size = New System.Drawing.Size(216, 168)
        Me.gbxRTSearchsubItems.TabIndex = 3
        Me.gbxRTSearchsubItems.TabStop = False
        '
        'cbxRTRefFilePaths
        '
        Me.cbxRTRefFilePaths.Checked = True
        Me.cbxRTRefFilePaths.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRTRefFilePaths.Location = New System.Drawing.Point(8, 124)
        Me.cbxRTRefFilePaths.Name = "cbxRTRefFilePaths"
        Me.cbxRTRefFilePaths.Size = New System.Drawing.Size(168, 24)
        Me.cbxRTRefFilePaths.TabIndex = 6
        Me.cbxRTRefFilePaths.Text = "Reference File Pathnames"
        '
        'cbxRTLocalVars
        '
        Me.cbxRTLocalVars.Checked = True
        Me.cbxRTLocalVars.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRTLocalVars.Location = New System.Drawing.Point(8, 106)
        Me.cbxRTLocalVars.Name = "cbxRTLocalVars"
        Me.cbxRTLocalVars.Size = New System.Drawing.Size(200, 24)
        Me.cbxRTLocalVars.TabIndex = 5
        Me.cbxRTLocalVars.Text = "Local Variable Source Pathnames"
        '
        'cbxRTGlobalVars
        '
        Me.cbxRTGlobalVars.Checked = True
        Me.cbxRTGlobalVars.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRTGlobalVars.Location = New System.Drawing.Point(8, 88)
        Me.cbxRTGlobalVars.Name = "cbxRTGlobalVars"
        Me.cbxRTGlobalVars.Size = New System.Drawing.Size(200, 24)
        Me.cbxRTGlobalVars.TabIndex = 4
        Me.cbxRTGlobalVars.Text = "Global Variable Source Pathnames"
        '
        'cbxRTDervExps
        '
        Me.cbxRTDervExps.Checked = True
        Me.cbxRTDervExps.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRTDervExps.Location = New System.Drawing.Point(8, 70)
        Me.cbxRTDervExps.Name = "cbxRTDervExps"
        Me.cbxRTDervExps.Size = New System.Drawing.Size(144, 24)
        Me.cbxRTDervExps.TabIndex = 3
        Me.cbxRTDervExps.Text = "Derivation Expressions"
        '
        'cbxRTComments
        '
        Me.cbxRTComments.Checked = True
        Me.cbxRTComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRTComments.Location = New System.Drawing.Point(8, 52)
        Me.cbxRTComments.Name = "cbxRTComments"
        Me.cbxRTComments.Size = New System.Drawing.Size(104, 24)
        Me.cbxRTComments.TabIndex = 2
        Me.cbxRTComments.Text = "Comments"
        '
        'cbxRTAttDesc
        '
        Me.cbxRTAttDesc.Checked = True
        Me.cbxRTAttDesc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRTAttDesc.Location = New System.Drawing.Point(8, 34)
        Me.cbxRTAttDesc.Name = "cbxRTAttDesc"
        Me.cbxRTAttDesc.Size = New System.Drawing.Size(136, 24)
        Me.cbxRTAttDesc.TabIndex = 1
        Me.cbxRTAttDesc.Text = "Attribute Descriptions"
        '
        'cbxRTSelectAll
        '
        Me.cbxRTSelectAll.Checked = True
        Me.cbxRTSelectAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRTSelectAll.Location = New System.Drawing.Point(8, 16)
        Me.cbxRTSelectAll.Name = "cbxRTSelectAll"
        Me.cbxRTSelectAll.Size = New System.Drawing.Size(104, 24)
        Me.cbxRTSelectAll.TabIndex = 0
        Me.cbxRTSelectAll.Text = "Select All"
        '
        'pnlReplaceTextSOLeft
        '
        Me.pnlReplaceTextSOLeft.Controls.Add(Me.gbxRTSearchItems)
        Me.pnlReplaceTextSOLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlReplaceTextSOLeft.Location = New System.Drawing.Point(3, 16)
        Me.pnlReplaceTextSOLeft.Name = "pnlReplaceTextSOLeft"
        Me.pnlReplaceTextSOLeft.Size = New System.Drawing.Size(181, 208)
        Me.pnlReplaceTextSOLeft.TabIndex = 0
        '
        'gbxRTSearchItems
        '
        Me.gbxRTSearchItems.Controls.Add(Me.cbxRTCurrentAttribute)
        Me.gbxRTSearchItems.Controls.Add(Me.cbxRTCurrentEntity)
        Me.gbxRTSearchItems.Controls.Add(Me.cbxRTAllEntsAtts)
        Me.gbxRTSearchItems.Location = New System.Drawing.Point(8, 0)
        Me.gbxRTSearchItems.Name = "gbxRTSearchItems"
        Me.gbxRTSearchItems.Size = New System.Drawing.Size(168, 80)
        Me.gbxRTSearchItems.TabIndex = 2
        Me.gbxRTSearchItems.TabStop = False
        '
        'cbxRTCurrentAttribute
        '
        Me.cbxRTCurrentAttribute.Location = New System.Drawing.Point(8, 52)
        Me.cbxRTCurrentAttribute.Name = "cbxRTCurrentAttribute"
        Me.cbxRTCurrentAttribute.Size = New System.Drawing.Size(112, 24)
        Me.cbxRTCurrentAttribute.TabIndex = 2
        Me.cbxRTCurrentAttribute.Text = "Current Attribute"
        '
        'cbxRTCurrentEntity
        '
        Me.cbxRTCurrentEntity.Location = New System.Drawing.Point(8, 34)
        Me.cbxRTCurrentEntity.Name = "cbxRTCurrentEntity"
        Me.cbxRTCurrentEntity.Size = New System.Drawing.Size(104, 24)
        Me.cbxRTCurrentEntity.TabIndex = 1
        Me.cbxRTCurrentEntity.Text = "Current Entity"
        '
        'cbxRTAllEntsAtts
        '
        Me.cbxRTAllEntsAtts.Checked = True
        Me.cbxRTAllEntsAtts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxRTAllEntsAtts.Location = New System.Drawing.Point(8, 16)
        Me.cbxRTAllEntsAtts.Name = "cbxRTAllEntsAtts"
        Me.cbxRTAllEntsAtts.Size = New System.Drawing.Size(152, 24)
        Me.cbxRTAllEntsAtts.TabIndex = 0
        Me.cbxRTAllEntsAtts.Text = "All Entities and Attributes"
        '
        'gbxReplaceTextUpper
        '
        Me.gbxReplaceTextUpper.Controls.Add(Me.pnlReplaceTextCBO)
        Me.gbxReplaceTextUpper.Controls.Add(Me.pnlReplaceTextLabels)
        Me.gbxReplaceTextUpper.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxReplaceTextUpper.Location = New System.Drawing.Point(8, 8)
        Me.gbxReplaceTextUpper.Name = "gbxReplaceTextUpper"
        Me.gbxReplaceTextUpper.Size = New System.Drawing.Size(487, 80)
        Me.gbxReplaceTextUpper.TabIndex = 0
        Me.gbxReplaceTextUpper.TabStop = False
        '
        'pnlReplaceTextCBO
        '
        Me.pnlReplaceTextCBO.Controls.Add(Me.cboRTReplaceWith)
        Me.pnlReplaceTextCBO.Controls.Add(Me.cboRTFindWhat)
        Me.pnlReplaceTextCBO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlReplaceTextCBO.Location = New System.Drawing.Point(80, 16)
        Me.pnlReplaceTextCBO.Name = "pnlReplaceTextCBO"
        Me.pnlReplaceTextCBO.Padding = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.pnlReplaceTextCBO.Size = New System.Drawing.Size(404, 61)
        Me.pnlReplaceTextCBO.TabIndex = 5
        '
        'cboRTReplaceWith
        '
        Me.cboRTReplaceWith.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cboRTReplaceWith.Location = New System.Drawing.Point(0, 32)
        Me.cboRTReplaceWith.Name = "cboRTReplaceWith"
        Me.cboRTReplaceWith.Size = New System.Drawing.Size(404, 21)
        Me.cboRTReplaceWith.TabIndex = 1
        '
        'cboRTFindWhat
        '
        Me.cboRTFindWhat.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboRTFindWhat.ItemHeight = 13
        Me.cboRTFindWhat.Location = New System.Drawing.Point(0, 0)
        Me.cboRTFindWhat.Name = "cboRTFindWhat"
        Me.cboRTFindWhat.Size = New System.Drawing.Size(404, 21)
        Me.cboRTFindWhat.TabIndex = 0
        '
        'pnlReplaceTextLabels
        '
        Me.pnlReplaceTextLabels.Controls.Add(Me.lblRTReplaceWith)
        Me.pnlReplaceTextLabels.Controls.Add(Me.lblRTFindWhat)
        Me.pnlReplaceTextLabels.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlReplaceTextLabels.Location = New System.Drawing.Point(3, 16)
        Me.pnlReplaceTextLabels.Name = "pnlReplaceTextLabels"
        Me.pnlReplaceTextLabels.Padding = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.pnlReplaceTextLabels.Size = New System.Drawing.Size(77, 61)
        Me.pnlReplaceTextLabels.TabIndex = 4
        '
        'lblRTReplaceWith
        '
        Me.lblRTReplaceWith.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblRTReplaceWith.Location = New System.Drawing.Point(0, 34)
        Me.lblRTReplaceWith.Name = "lblRTReplaceWith"
        Me.lblRTReplaceWith.Size = New System.Drawing.Size(77, 23)
        Me.lblRTReplaceWith.TabIndex = 1
        Me.lblRTReplaceWith.Text = "Replace with:  "
        '
        'lblRTFindWhat
        '
        Me.lblRTFindWhat.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRTFindWhat.Location = New System.Drawing.Point(0, 0)
        Me.lblRTFindWhat.Name = "lblRTFindWhat"
        Me.lblRTFindWhat.Size = New System.Drawing.Size(77, 23)
        Me.lblRTFindWhat.TabIndex = 0
        Me.lblRTFindWhat.Text = "Find what:  "
        '
        'pnlReplaceTextBtns
        '
        Me.pnlReplaceTextBtns.Controls.Add(Me.btnRTReplaceAll)
        Me.pnlReplaceTextBtns.Controls.Add(Me.btnRTReplace)
        Me.pnlReplaceTextBtns.Controls.Add(Me.btnRTFindPrevious)
        Me.pnlReplaceTextBtns.Controls.Add(Me.btnRTFindNext)
        Me.pnlReplaceTextBtns.Controls.Add(Me.btnRTCancel)
        Me.pnlReplaceTextBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlReplaceTextBtns.Location = New System.Drawing.Point(0, 323)
        Me.pnlReplaceTextBtns.Name = "pnlReplaceTextBtns"
        Me.pnlReplaceTextBtns.Size = New System.Drawing.Size(503, 32)
        Me.pnlReplaceTextBtns.TabIndex = 1
        '
        'btnRTReplaceAll
        '
        Me.btnRTReplaceAll.Location = New System.Drawing.Point(88, 4)
        Me.btnRTReplaceAll.Name = "btnRTReplaceAll"
        Me.btnRTReplaceAll.Size = New System.Drawing.Size(75, 23)
        Me.btnRTReplaceAll.TabIndex = 4
        Me.btnRTReplaceAll.Text = "Replace All"
        '
        'btnRTReplace
        '
        Me.btnRTReplace.Location = New System.Drawing.Point(8, 4)
        Me.btnRTReplace.Name = "btnRTReplace"
        Me.btnRTReplace.Size = New System.Drawing.Size(75, 23)
        Me.btnRTReplace.TabIndex = 3
        Me.btnRTReplace.Text = "Replace"
        '
        'btnRTFindPrevious
        '
        Me.btnRTFindPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRTFindPrevious.Location = New System.Drawing.Point(253, 4)
        Me.btnRTFindPrevious.Name = "btnRTFindPrevious"
        Me.btnRTFindPrevious.Size = New System.Drawing.Size(85, 23)
        Me.btnRTFindPrevious.TabIndex = 2
        Me.btnRTFindPrevious.Text = "Find Previous"
        '
        'btnRTFindNext
        '
        Me.btnRTFindNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRTFindNext.Location = New System.Drawing.Point(343, 4)
        Me.btnRTFindNext.Name = "btnRTFindNext"
        Me.btnRTFindNext.Size = New System.Drawing.Size(75, 23)
        Me.btnRTFindNext.TabIndex = 1
        Me.btnRTFindNext.Text = "Find Next"
        '
        'btnRTCancel
        '
        Me.btnRTCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRTCancel.Location = New System.Drawing.Point(420, 4)
        Me.btnRTCancel.Name = "btnRTCancel"
        Me.btnRTCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnRTCancel.TabIndex = 0
        Me.btnRTCancel.Text = "Cancel"
        '
        'tpgGoTo
        '
        Me.tpgGoTo.AutoScroll = True
        Me.tpgGoTo.Controls.Add(Me.pnlGoToMain)
        Me.tpgGoTo.Controls.Add(Me.pnlGoToBtns)
        Me.tpgGoTo.Location = New System.Drawing.Point(4, 25)
        Me.tpgGoTo.Name = "tpgGoTo"
        Me.tpgGoTo.Size = New System.Drawing.Size(503, 355)
        Me.tpgGoTo.TabIndex = 2
        Me.tpgGoTo.Text = "Go To"
        '
        'pnlGoToMain
        '
        Me.pnlGoToMain.Controls.Add(Me.gbxGTLower)
        Me.pnlGoToMain.Controls.Add(Me.gbxGTUpper)
        Me.pnlGoToMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGoToMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlGoToMain.Name = "pnlGoToMain"
        Me.pnlGoToMain.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlGoToMain.Size = New System.Drawing.Size(503, 323)
        Me.pnlGoToMain.TabIndex = 1
        '
        'gbxGTLower
        '
        Me.gbxGTLower.Controls.Add(Me.cbxGTRefFiles)
        Me.gbxGTLower.Controls.Add(Me.cbxGTAttributes)
        Me.gbxGTLower.Controls.Add(Me.cbxGTEntities)
        Me.gbxGTLower.Controls.Add(Me.lblGTGoToWhat)
        Me.gbxGTLower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxGTLower.Location = New System.Drawing.Point(8, 48)
        Me.gbxGTLower.Name = "gbxGTLower"
        Me.gbxGTLower.Size = New System.Drawing.Size(487, 267)
        Me.gbxGTLower.TabIndex = 1
        Me.gbxGTLower.TabStop = False
        '
        'cbxGTRefFiles
        '
        Me.cbxGTRefFiles.Location = New System.Drawing.Point(16, 64)
        Me.cbxGTRefFiles.Name = "cbxGTRefFiles"
        Me.cbxGTRefFiles.Size = New System.Drawing.Size(104, 24)
        Me.cbxGTRefFiles.TabIndex = 2
        Me.cbxGTRefFiles.Text = "Reference Files"
        '
        'cbxGTAttributes
        '
        Me.cbxGTAttributes.Location = New System.Drawing.Point(16, 48)
        Me.cbxGTAttributes.Name = "cbxGTAttributes"
        Me.cbxGTAttributes.Size = New System.Drawing.Size(104, 24)
        Me.cbxGTAttributes.TabIndex = 1
        Me.cbxGTAttributes.Text = "Attributes"
        '
        'cbxGTEntities
        '
        Me.cbxGTEntities.Checked = True
        Me.cbxGTEntities.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxGTEntities.Location = New System.Drawing.Point(16, 32)
        Me.cbxGTEntities.Name = "cbxGTEntities"
        Me.cbxGTEntities.Size = New System.Drawing.Size(104, 24)
        Me.cbxGTEntities.TabIndex = 0
        Me.cbxGTEntities.Text = "Entities"
        '
        'lblGTGoToWhat
        '
        Me.lblGTGoToWhat.Location = New System.Drawing.Point(8, 16)
        Me.lblGTGoToWhat.Name = "lblGTGoToWhat"
        Me.lblGTGoToWhat.Size = New System.Drawing.Size(100, 23)
        Me.lblGTGoToWhat.TabIndex = 3
        Me.lblGTGoToWhat.Text = "Go to what:  "
        '
        'gbxGTUpper
        '
        Me.gbxGTUpper.Controls.Add(Me.cboGTItemNames)
        Me.gbxGTUpper.Controls.Add(Me.lblGTItemName)
        Me.gbxGTUpper.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxGTUpper.Location = New System.Drawing.Point(8, 8)
        Me.gbxGTUpper.Name = "gbxGTUpper"
        Me.gbxGTUpper.Size = New System.Drawing.Size(487, 40)
        Me.gbxGTUpper.TabIndex = 0
        Me.gbxGTUpper.TabStop = False
        '
        'cboGTItemNames
        '
        Me.cboGTItemNames.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cboGTItemNames.Location = New System.Drawing.Point(103, 16)
        Me.cboGTItemNames.Name = "cboGTItemNames"
        Me.cboGTItemNames.Size = New System.Drawing.Size(381, 21)
        Me.cboGTItemNames.TabIndex = 0
        '
        'lblGTItemName
        '
        Me.lblGTItemName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblGTItemName.Location = New System.Drawing.Point(3, 16)
        Me.lblGTItemName.Name = "lblGTItemName"
        Me.lblGTItemName.Size = New System.Drawing.Size(100, 21)
        Me.lblGTItemName.TabIndex = 1
        Me.lblGTItemName.Text = "Enter item name:  "
        '
        'pnlGoToBtns
        '
        Me.pnlGoToBtns.Controls.Add(Me.btnGTPrevious)
        Me.pnlGoToBtns.Controls.Add(Me.btnGTNext)
        Me.pnlGoToBtns.Controls.Add(Me.btnGTCancel)
        Me.pnlGoToBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlGoToBtns.Location = New System.Drawing.Point(0, 323)
        Me.pnlGoToBtns.Name = "pnlGoToBtns"
        Me.pnlGoToBtns.Size = New System.Drawing.Size(503, 32)
        Me.pnlGoToBtns.TabIndex = 0
        '
        'btnGTPrevious
        '
        Me.btnGTPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGTPrevious.Location = New System.Drawing.Point(263, 4)
        Me.btnGTPrevious.Name = "btnGTPrevious"
        Me.btnGTPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnGTPrevious.TabIndex = 2
        Me.btnGTPrevious.Text = "Previous"
        '
        'btnGTNext
        '
        Me.btnGTNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGTNext.Location = New System.Drawing.Point(343, 4)
        Me.btnGTNext.Name = "btnGTNext"
        Me.btnGTNext.Size = New System.Drawing.Size(75, 23)
        Me.btnGTNext.TabIndex = 1
        Me.btnGTNext.Text = "Next"
        '
        'btnGTCancel
        '
        Me.btnGTCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGTCancel.Location = New System.Drawing.Point(420, 4)
        Me.btnGTCancel.Name = "btnGTCancel"
        Me.btnGTCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnGTCancel.TabIndex = 0
        Me.btnGTCancel.Text = "Cancel"
        '
        'tpgRefFiles
        '
        Me.tpgRefFiles.AutoScroll = True
        Me.tpgRefFiles.Controls.Add(Me.pnlRFRight)
        Me.tpgRefFiles.Controls.Add(Me.pnlRFLeft)
        Me.tpgRefFiles.Controls.Add(Me.pnlRFBtns)
        Me.tpgRefFiles.Location = New System.Drawing.Point(4, 25)
        Me.tpgRefFiles.Name = "tpgRefFiles"
        Me.tpgRefFiles.Size = New System.Drawing.Size(503, 355)
        Me.tpgRefFiles.TabIndex = 5
        Me.tpgRefFiles.Text = "Reference Files"
        '
        'pnlRFRight
        '
        Me.pnlRFRight.Controls.Add(Me.gbxRFListDisplay)
        Me.pnlRFRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRFRight.Location = New System.Drawing.Point(176, 0)
        Me.pnlRFRight.Name = "pnlRFRight"
        Me.pnlRFRight.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlRFRight.Size = New System.Drawing.Size(327, 323)
        Me.pnlRFRight.TabIndex = 3
        '
        'gbxRFListDisplay
        '
        Me.gbxRFListDisplay.Controls.Add(Me.txtRFListDisplay)
        Me.gbxRFListDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxRFListDisplay.Location = New System.Drawing.Point(8, 8)
        Me.gbxRFListDisplay.Name = "gbxRFListDisplay"
        Me.gbxRFListDisplay.Size = New System.Drawing.Size(311, 307)
        Me.gbxRFListDisplay.TabIndex = 0
        Me.gbxRFListDisplay.TabStop = False
        Me.gbxRFListDisplay.Text = "List Display"
        '
        'txtRFListDisplay
        '
        Me.txtRFListDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRFListDisplay.Location = New System.Drawing.Point(3, 16)
        Me.txtRFListDisplay.Multiline = True
        Me.txtRFListDisplay.Name = "txtRFListDisplay"
        Me.txtRFListDisplay.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRFListDisplay.Size = New System.Drawing.Size(305, 288)
        Me.txtRFListDisplay.TabIndex = 0
        '
        'pnlRFLeft
        '
        Me.pnlRFLeft.Controls.Add(Me.gbxRFListText)
        Me.pnlRFLeft.Controls.Add(Me.gbxRFKMName)
        Me.pnlRFLeft.Controls.Add(Me.gbxRFListOptions)
        Me.pnlRFLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlRFLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlRFLeft.Name = "pnlRFLeft"
        Me.pnlRFLeft.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlRFLeft.Size = New System.Drawing.Size(176, 323)
        Me.pnlRFLeft.TabIndex = 2
        '
        'gbxRFListText
        '
        Me.gbxRFListText.Controls.Add(Me.txtRFListText)
        Me.gbxRFListText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxRFListText.Location = New System.Drawing.Point(8, 96)
        Me.gbxRFListText.Name = "gbxRFListText"
        Me.gbxRFListText.Size = New System.Drawing.Size(160, 131)
        Me.gbxRFListText.TabIndex = 2
        Me.gbxRFListText.TabStop = False
        Me.gbxRFListText.Text = "List Text"
        '
        'txtRFListText
        '
        Me.txtRFListText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRFListText.Location = New System.Drawing.Point(3, 16)
        Me.txtRFListText.Multiline = True
        Me.txtRFListText.Name = "txtRFListText"
        Me.txtRFListText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRFListText.Size = New System.Drawing.Size(154, 112)
        Me.txtRFListText.TabIndex = 0
        '
        'gbxRFKMName
        '
        Me.gbxRFKMName.Controls.Add(Me.txtRFKMName)
        Me.gbxRFKMName.Controls.Add(Me.btnRFBrowse)
        Me.gbxRFKMName.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbxRFKMName.Location = New System.Drawing.Point(8, 227)
        Me.gbxRFKMName.Name = "gbxRFKMName"
        Me.gbxRFKMName.Size = New System.Drawing.Size(160, 88)
        Me.gbxRFKMName.TabIndex = 1
        Me.gbxRFKMName.TabStop = False
        Me.gbxRFKMName.Text = "Knowledge Model Name"
        '
        'txtRFKMName
        '
        Me.txtRFKMName.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtRFKMName.Location = New System.Drawing.Point(3, 16)
        Me.txtRFKMName.Multiline = True
        Me.txtRFKMName.Name = "txtRFKMName"
        Me.txtRFKMName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtRFKMName.Size = New System.Drawing.Size(154, 40)
        Me.txtRFKMName.TabIndex = 1
        Me.txtRFKMName.WordWrap = False
        '
        'btnRFBrowse
        '
        Me.btnRFBrowse.Location = New System.Drawing.Point(80, 60)
        Me.btnRFBrowse.Name = "btnRFBrowse"
        Me.btnRFBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnRFBrowse.TabIndex = 0
        Me.btnRFBrowse.Text = "Browse"
        '
        'gbxRFListOptions
        '
        Me.gbxRFListOptions.Controls.Add(Me.btnRFSelect)
        Me.gbxRFListOptions.Controls.Add(Me.cbxRFSelRefFiles)
        Me.gbxRFListOptions.Controls.Add(Me.cbxRFAllRefFiles)
        Me.gbxRFListOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxRFListOptions.Location = New System.Drawing.Point(8, 8)
        Me.gbxRFListOptions.Name = "gbxRFListOptions"
        Me.gbxRFListOptions.Size = New System.Drawing.Size(160, 88)
        Me.gbxRFListOptions.TabIndex = 0
        Me.gbxRFListOptions.TabStop = False
        Me.gbxRFListOptions.Text = "List Options"
        '
        'btnRFSelect
        '
        Me.btnRFSelect.Location = New System.Drawing.Point(80, 59)
        Me.btnRFSelect.Name = "btnRFSelect"
        Me.btnRFSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnRFSelect.TabIndex = 5
        Me.btnRFSelect.Text = "Select"
        '
        'cbxRFSelRefFiles
        '
        Me.cbxRFSelRefFiles.Location = New System.Drawing.Point(3, 31)
        Me.cbxRFSelRefFiles.Name = "cbxRFSelRefFiles"
        Me.cbxRFSelRefFiles.Size = New System.Drawing.Size(152, 24)
        Me.cbxRFSelRefFiles.TabIndex = 4
        Me.cbxRFSelRefFiles.Text = "Selected Reference Files"
        '
        'cbxRFAllRefFiles
        '
        Me.cbxRFAllRefFiles.Location = New System.Drawing.Point(3, 15)
        Me.cbxRFAllRefFiles.Name = "cbxRFAllRefFiles"
        Me.cbxRFAllRefFiles.Size = New System.Drawing.Size(120, 24)
        Me.cbxRFAllRefFiles.TabIndex = 3
        Me.cbxRFAllRefFiles.Text = "All Reference Files"
        '
        'pnlRFBtns
        '
        Me.pnlRFBtns.Controls.Add(Me.btnRFListItems)
        Me.pnlRFBtns.Controls.Add(Me.btnRFCancel)
        Me.pnlRFBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRFBtns.Location = New System.Drawing.Point(0, 323)
        Me.pnlRFBtns.Name = "pnlRFBtns"
        Me.pnlRFBtns.Size = New System.Drawing.Size(503, 32)
        Me.pnlRFBtns.TabIndex = 1
        '
        'btnRFListItems
        '
        Me.btnRFListItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRFListItems.Location = New System.Drawing.Point(343, 4)
        Me.btnRFListItems.Name = "btnRFListItems"
        Me.btnRFListItems.Size = New System.Drawing.Size(75, 23)
        Me.btnRFListItems.TabIndex = 1
        Me.btnRFListItems.Text = "List Items"
        '
        'btnRFCancel
        '
        Me.btnRFCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRFCancel.Location = New System.Drawing.Point(420, 4)
        Me.btnRFCancel.Name = "btnRFCancel"
        Me.btnRFCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnRFCancel.TabIndex = 0
        Me.btnRFCancel.Text = "Cancel"
        '
        'tpgListItems
        '
        Me.tpgListItems.AutoScroll = True
        Me.tpgListItems.Controls.Add(Me.pnlListItemsRight)
        Me.tpgListItems.Controls.Add(Me.pnlListItemsLeft)
        Me.tpgListItems.Controls.Add(Me.pnlListItemsBtns)
        Me.tpgListItems.Location = New System.Drawing.Point(4, 25)
        Me.tpgListItems.Name = "tpgListItems"
        Me.tpgListItems.Size = New System.Drawing.Size(503, 355)
        Me.tpgListItems.TabIndex = 0
        Me.tpgListItems.Text = "Go To Items"
        '
        'pnlListItemsRight
        '
        Me.pnlListItemsRight.Controls.Add(Me.gbxLIListDisplay)
        Me.pnlListItemsRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListItemsRight.Location = New System.Drawing.Point(176, 0)
        Me.pnlListItemsRight.Name = "pnlListItemsRight"
        Me.pnlListItemsRight.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlListItemsRight.Size = New System.Drawing.Size(327, 323)
        Me.pnlListItemsRight.TabIndex = 2
        '
        'gbxLIListDisplay
        '
        Me.gbxLIListDisplay.Controls.Add(Me.fgLIListDisplay)
        Me.gbxLIListDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxLIListDisplay.Location = New System.Drawing.Point(8, 8)
        Me.gbxLIListDisplay.Name = "gbxLIListDisplay"
        Me.gbxLIListDisplay.Size = New System.Drawing.Size(311, 307)
        Me.gbxLIListDisplay.TabIndex = 0
        Me.gbxLIListDisplay.TabStop = False
        Me.gbxLIListDisplay.Text = "List Display"
        '
        'fgLIListDisplay
        '
        Me.fgLIListDisplay.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
        Me.fgLIListDisplay.ColumnInfo = resources.GetString("fgLIListDisplay.ColumnInfo")
        Me.fgLIListDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgLIListDisplay.ExtendLastCol = True
        Me.fgLIListDisplay.Location = New System.Drawing.Point(3, 16)
        Me.fgLIListDisplay.Name = "fgLIListDisplay"
        Me.fgLIListDisplay.Rows.Count = 1
        Me.fgLIListDisplay.Rows.DefaultSize = 17
        Me.fgLIListDisplay.Size = New System.Drawing.Size(305, 288)
        Me.fgLIListDisplay.TabIndex = 2
        '
        'pnlListItemsLeft
        '
        Me.pnlListItemsLeft.Controls.Add(Me.gbxLIKMName)
        Me.pnlListItemsLeft.Controls.Add(Me.gbxLIListOptions)
        Me.pnlListItemsLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlListItemsLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlListItemsLeft.Name = "pnlListItemsLeft"
        Me.pnlListItemsLeft.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlListItemsLeft.Size = New System.Drawing.Size(176, 323)
        Me.pnlListItemsLeft.TabIndex = 1
        '
        'gbxLIKMName
        '
        Me.gbxLIKMName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbxLIKMName.Controls.Add(Me.btnLIReset)
        Me.gbxLIKMName.Controls.Add(Me.txtLIKMName)
        Me.gbxLIKMName.Controls.Add(Me.btnLIBrowse)
        Me.gbxLIKMName.Location = New System.Drawing.Point(8, 163)
        Me.gbxLIKMName.Name = "gbxLIKMName"
        Me.gbxLIKMName.Size = New System.Drawing.Size(160, 152)
        Me.gbxLIKMName.TabIndex = 1
        Me.gbxLIKMName.TabStop = False
        Me.gbxLIKMName.Text = "Knowledge Model Name"
        '
        'btnLIReset
        '
        Me.btnLIReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLIReset.Location = New System.Drawing.Point(8, 124)
        Me.btnLIReset.Name = "btnLIReset"
        Me.btnLIReset.Size = New System.Drawing.Size(75, 23)
        Me.btnLIReset.TabIndex = 2
        Me.btnLIReset.Text = "Reset"
        '
        'txtLIKMName
        '
        Me.txtLIKMName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtLIKMName.Location = New System.Drawing.Point(3, 16)
        Me.txtLIKMName.Multiline = True
        Me.txtLIKMName.Name = "txtLIKMName"
        Me.txtLIKMName.ReadOnly = True
        Me.txtLIKMName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtLIKMName.Size = New System.Drawing.Size(154, 104)
        Me.txtLIKMName.TabIndex = 1
        Me.txtLIKMName.WordWrap = False
        '
        'btnLIBrowse
        '
        Me.btnLIBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLIBrowse.Location = New System.Drawing.Point(80, 124)
        Me.btnLIBrowse.Name = "btnLIBrowse"
        Me.btnLIBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnLIBrowse.TabIndex = 0
        Me.btnLIBrowse.Text = "Browse"
        '
        'gbxLIListOptions
        '
        Me.gbxLIListOptions.Controls.Add(Me.cbxLILocalVars)
        Me.gbxLIListOptions.Controls.Add(Me.cbxLIGlobalVars)
        Me.gbxLIListOptions.Controls.Add(Me.cbxLIRefFiles)
        Me.gbxLIListOptions.Controls.Add(Me.cbxLIAttributes)
        Me.gbxLIListOptions.Controls.Add(Me.cbxLIEntities)
        Me.gbxLIListOptions.Controls.Add(Me.cbxLIAllItems)
        Me.gbxLIListOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxLIListOptions.Location = New System.Drawing.Point(8, 8)
        Me.gbxLIListOptions.Name = "gbxLIListOptions"
        Me.gbxLIListOptions.Size = New System.Drawing.Size(160, 136)
        Me.gbxLIListOptions.TabIndex = 0
        Me.gbxLIListOptions.TabStop = False
        Me.gbxLIListOptions.Text = "List Options"
        '
        'cbxLILocalVars
        '
        Me.cbxLILocalVars.Checked = True
        Me.cbxLILocalVars.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLILocalVars.Location = New System.Drawing.Point(8, 106)
        Me.cbxLILocalVars.Name = "cbxLILocalVars"
        Me.cbxLILocalVars.Size = New System.Drawing.Size(104, 24)
        Me.cbxLILocalVars.TabIndex = 5
        Me.cbxLILocalVars.Text = "Local Variables"
        '
        'cbxLIGlobalVars
        '
        Me.cbxLIGlobalVars.Checked = True
        Me.cbxLIGlobalVars.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLIGlobalVars.Location = New System.Drawing.Point(8, 88)
        Me.cbxLIGlobalVars.Name = "cbxLIGlobalVars"
        Me.cbxLIGlobalVars.Size = New System.Drawing.Size(120, 24)
        Me.cbxLIGlobalVars.TabIndex = 4
        Me.cbxLIGlobalVars.Text = "Global Variables"
        '
        'cbxLIRefFiles
        '
        Me.cbxLIRefFiles.Checked = True
        Me.cbxLIRefFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLIRefFiles.Location = New System.Drawing.Point(8, 70)
        Me.cbxLIRefFiles.Name = "cbxLIRefFiles"
        Me.cbxLIRefFiles.Size = New System.Drawing.Size(104, 24)
        Me.cbxLIRefFiles.TabIndex = 3
        Me.cbxLIRefFiles.Text = "Reference Files"
        '
        'cbxLIAttributes
        '
        Me.cbxLIAttributes.Checked = True
        Me.cbxLIAttributes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLIAttributes.Location = New System.Drawing.Point(8, 52)
        Me.cbxLIAttributes.Name = "cbxLIAttributes"
        Me.cbxLIAttributes.Size = New System.Drawing.Size(104, 24)
        Me.cbxLIAttributes.TabIndex = 2
        Me.cbxLIAttributes.Text = "Attributes"
        '
        'cbxLIEntities
        '
        Me.cbxLIEntities.Checked = True
        Me.cbxLIEntities.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLIEntities.Location = New System.Drawing.Point(8, 34)
        Me.cbxLIEntities.Name = "cbxLIEntities"
        Me.cbxLIEntities.Size = New System.Drawing.Size(104, 24)
        Me.cbxLIEntities.TabIndex = 1
        Me.cbxLIEntities.Text = "Entities"
        '
        'cbxLIAllItems
        '
        Me.cbxLIAllItems.Checked = True
        Me.cbxLIAllItems.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLIAllItems.Location = New System.Drawing.Point(8, 16)
        Me.cbxLIAllItems.Name = "cbxLIAllItems"
        Me.cbxLIAllItems.Size = New System.Drawing.Size(104, 24)
        Me.cbxLIAllItems.TabIndex = 0
        Me.cbxLIAllItems.Text = "All Items"
        '
        'pnlListItemsBtns
        '
        Me.pnlListItemsBtns.Controls.Add(Me.btnLIGoTo)
        Me.pnlListItemsBtns.Controls.Add(Me.btnLIListItems)
        Me.pnlListItemsBtns.Controls.Add(Me.btnLICancel)
        Me.pnlListItemsBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlListItemsBtns.Location = New System.Drawing.Point(0, 323)
        Me.pnlListItemsBtns.Name = "pnlListItemsBtns"
        Me.pnlListItemsBtns.Size = New System.Drawing.Size(503, 32)
        Me.pnlListItemsBtns.TabIndex = 0
        '
        'btnLIGoTo
        '
        Me.btnLIGoTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLIGoTo.Location = New System.Drawing.Point(259, 4)
        Me.btnLIGoTo.Name = "btnLIGoTo"
        Me.btnLIGoTo.Size = New System.Drawing.Size(75, 23)
        Me.btnLIGoTo.TabIndex = 2
        Me.btnLIGoTo.Text = "Go To"
        '
        'btnLIListItems
        '
        Me.btnLIListItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLIListItems.Location = New System.Drawing.Point(339, 4)
        Me.btnLIListItems.Name = "btnLIListItems"
        Me.btnLIListItems.Size = New System.Drawing.Size(75, 23)
        Me.btnLIListItems.TabIndex = 1
        Me.btnLIListItems.Text = "List Items"
        '
        'btnLICancel
        '
        Me.btnLICancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLICancel.Location = New System.Drawing.Point(420, 4)
        Me.btnLICancel.Name = "btnLICancel"
        Me.btnLICancel.Size = New System.Drawing.Size(75, 23)
        Me.btnLICancel.TabIndex = 0
        Me.btnLICancel.Text = "Close"
        '
        'tpgListText
        '
        Me.tpgListText.AutoScroll = True
        Me.tpgListText.Controls.Add(Me.pnlListTextRight)
        Me.tpgListText.Controls.Add(Me.pnlListTextLeft)
        Me.tpgListText.Controls.Add(Me.pnlListTextBtns)
        Me.tpgListText.Location = New System.Drawing.Point(4, 25)
        Me.tpgListText.Name = "tpgListText"
        Me.tpgListText.Size = New System.Drawing.Size(503, 355)
        Me.tpgListText.TabIndex = 1
        Me.tpgListText.Text = "Find in Category"
        '
        'pnlListTextRight
        '
        Me.pnlListTextRight.Controls.Add(Me.gbxLTListDisplay)
        Me.pnlListTextRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListTextRight.Location = New System.Drawing.Point(176, 0)
        Me.pnlListTextRight.Name = "pnlListTextRight"
        Me.pnlListTextRight.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlListTextRight.Size = New System.Drawing.Size(327, 323)
        Me.pnlListTextRight.TabIndex = 2
        '
        'gbxLTListDisplay
        '
        Me.gbxLTListDisplay.Controls.Add(Me.fgLTListDisplay)
        Me.gbxLTListDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxLTListDisplay.Location = New System.Drawing.Point(8, 8)
        Me.gbxLTListDisplay.Name = "gbxLTListDisplay"
        Me.gbxLTListDisplay.Size = New System.Drawing.Size(311, 307)
        Me.gbxLTListDisplay.TabIndex = 0
        Me.gbxLTListDisplay.TabStop = False
        Me.gbxLTListDisplay.Text = "List Display"
        '
        'fgLTListDisplay
        '
        Me.fgLTListDisplay.ColumnInfo = "2,0,0,0,0,85,Columns:0{Width:45;Caption:""Group"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:205;TextAlign:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgLTListDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgLTListDisplay.ExtendLastCol = True
        Me.fgLTListDisplay.Location = New System.Drawing.Point(3, 16)
        Me.fgLTListDisplay.Name = "fgLTListDisplay"
        Me.fgLTListDisplay.Rows.Count = 1
        Me.fgLTListDisplay.Rows.DefaultSize = 17
        Me.fgLTListDisplay.Size = New System.Drawing.Size(305, 288)
        Me.fgLTListDisplay.TabIndex = 0
        '
        'pnlListTextLeft
        '
        Me.pnlListTextLeft.Controls.Add(Me.gbxLTListText)
        Me.pnlListTextLeft.Controls.Add(Me.gbxLTKMName)
        Me.pnlListTextLeft.Controls.Add(Me.gbxLTListOptions)
        Me.pnlListTextLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlListTextLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlListTextLeft.Name = "pnlListTextLeft"
        Me.pnlListTextLeft.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlListTextLeft.Size = New System.Drawing.Size(176, 323)
        Me.pnlListTextLeft.TabIndex = 1
        '
        'gbxLTListText
        '
        Me.gbxLTListText.Controls.Add(Me.txtLTListText)
        Me.gbxLTListText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxLTListText.Location = New System.Drawing.Point(8, 104)
        Me.gbxLTListText.Name = "gbxLTListText"
        Me.gbxLTListText.Size = New System.Drawing.Size(160, 123)
        Me.gbxLTListText.TabIndex = 2
        Me.gbxLTListText.TabStop = False
        Me.gbxLTListText.Text = "List Text"
        '
        'txtLTListText
        '
        Me.txtLTListText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLTListText.Location = New System.Drawing.Point(3, 16)
        Me.txtLTListText.Multiline = True
        Me.txtLTListText.Name = "txtLTListText"
        Me.txtLTListText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLTListText.Size = New System.Drawing.Size(154, 104)
        Me.txtLTListText.TabIndex = 0
        '
        'gbxLTKMName
        '
        Me.gbxLTKMName.Controls.Add(Me.btnLTReset)
        Me.gbxLTKMName.Controls.Add(Me.txtLTKMName)
        Me.gbxLTKMName.Controls.Add(Me.btnLTBrowse)
        Me.gbxLTKMName.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbxLTKMName.Location = New System.Drawing.Point(8, 227)
        Me.gbxLTKMName.Name = "gbxLTKMName"
        Me.gbxLTKMName.Size = New System.Drawing.Size(160, 88)
        Me.gbxLTKMName.TabIndex = 1
        Me.gbxLTKMName.TabStop = False
        Me.gbxLTKMName.Text = "Knowledge Model Name"
        '
        'btnLTReset
        '
        Me.btnLTReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLTReset.Location = New System.Drawing.Point(8, 60)
        Me.btnLTReset.Name = "btnLTReset"
        Me.btnLTReset.Size = New System.Drawing.Size(75, 23)
        Me.btnLTReset.TabIndex = 2
        Me.btnLTReset.Text = "Reset"
        '
        'txtLTKMName
        '
        Me.txtLTKMName.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtLTKMName.Location = New System.Drawing.Point(3, 16)
        Me.txtLTKMName.Multiline = True
        Me.txtLTKMName.Name = "txtLTKMName"
        Me.txtLTKMName.ReadOnly = True
        Me.txtLTKMName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtLTKMName.Size = New System.Drawing.Size(154, 40)
        Me.txtLTKMName.TabIndex = 1
        Me.txtLTKMName.WordWrap = False
        '
        'btnLTBrowse
        '
        Me.btnLTBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLTBrowse.Location = New System.Drawing.Point(80, 60)
        Me.btnLTBrowse.Name = "btnLTBrowse"
        Me.btnLTBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnLTBrowse.TabIndex = 0
        Me.btnLTBrowse.Text = "Browse"
        '
        'gbxLTListOptions
        '
        Me.gbxLTListOptions.Controls.Add(Me.cbxLTDervExps)
        Me.gbxLTListOptions.Controls.Add(Me.cbxLTComments)
        Me.gbxLTListOptions.Controls.Add(Me.cbxLTSelectAll)
        Me.gbxLTListOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxLTListOptions.Location = New System.Drawing.Point(8, 8)
        Me.gbxLTListOptions.Name = "gbxLTListOptions"
        Me.gbxLTListOptions.Size = New System.Drawing.Size(160, 96)
        Me.gbxLTListOptions.TabIndex = 0
        Me.gbxLTListOptions.TabStop = False
        Me.gbxLTListOptions.Text = "List Options"
        '
        'cbxLTDervExps
        '
        Me.cbxLTDervExps.Checked = True
        Me.cbxLTDervExps.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLTDervExps.Location = New System.Drawing.Point(8, 56)
        Me.cbxLTDervExps.Name = "cbxLTDervExps"
        Me.cbxLTDervExps.Size = New System.Drawing.Size(144, 24)
        Me.cbxLTDervExps.TabIndex = 3
        Me.cbxLTDervExps.Text = "Rules"
        '
        'cbxLTComments
        '
        Me.cbxLTComments.Checked = True
        Me.cbxLTComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLTComments.Location = New System.Drawing.Point(8, 40)
        Me.cbxLTComments.Name = "cbxLTComments"
        Me.cbxLTComments.Size = New System.Drawing.Size(104, 24)
        Me.cbxLTComments.TabIndex = 2
        Me.cbxLTComments.Text = "Comments"
        '
        'cbxLTSelectAll
        '
        Me.cbxLTSelectAll.Checked = True
        Me.cbxLTSelectAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxLTSelectAll.Location = New System.Drawing.Point(8, 24)
        Me.cbxLTSelectAll.Name = "cbxLTSelectAll"
        Me.cbxLTSelectAll.Size = New System.Drawing.Size(104, 24)
        Me.cbxLTSelectAll.TabIndex = 0
        Me.cbxLTSelectAll.Text = "List All"
        '
        'pnlListTextBtns
        '
        Me.pnlListTextBtns.Controls.Add(Me.btnLTGoTo)
        Me.pnlListTextBtns.Controls.Add(Me.btnLTListText)
        Me.pnlListTextBtns.Controls.Add(Me.btnLTCancel)
        Me.pnlListTextBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlListTextBtns.Location = New System.Drawing.Point(0, 323)
        Me.pnlListTextBtns.Name = "pnlListTextBtns"
        Me.pnlListTextBtns.Size = New System.Drawing.Size(503, 32)
        Me.pnlListTextBtns.TabIndex = 0
        '
        'btnLTGoTo
        '
        Me.btnLTGoTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLTGoTo.Location = New System.Drawing.Point(259, 4)
        Me.btnLTGoTo.Name = "btnLTGoTo"
        Me.btnLTGoTo.Size = New System.Drawing.Size(75, 23)
        Me.btnLTGoTo.TabIndex = 3
        Me.btnLTGoTo.Text = "Go To"
        '
        'btnLTListText
        '
        Me.btnLTListText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLTListText.Location = New System.Drawing.Point(339, 4)
        Me.btnLTListText.Name = "btnLTListText"
        Me.btnLTListText.Size = New System.Drawing.Size(75, 23)
        Me.btnLTListText.TabIndex = 1
        Me.btnLTListText.Text = "List Text"
        '
        'btnLTCancel
        '
        Me.btnLTCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLTCancel.Location = New System.Drawing.Point(420, 4)
        Me.btnLTCancel.Name = "btnLTCancel"
        Me.btnLTCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnLTCancel.TabIndex = 0
        Me.btnLTCancel.Text = "Close"
        '
        'pnlMain
        '
        Me.pnlMain.Location = New System.Drawing.Point(8, 344)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(184, 32)
        Me.pnlMain.TabIndex = 8
        '
        'pnlHeader
        '
        Me.pnlHeader.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.pnlHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblIcon, Me.lblHeader, Me.cmdClose, Me.cmdUndock})
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(511, 25)
        Me.pnlHeader.TabIndex = 10
        Me.pnlHeader.Text = "ToolStrip1"
        '
        'lblIcon
        '
        Me.lblIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.lblIcon.Image = CType(resources.GetObject("lblIcon.Image"), System.Drawing.Image)
        Me.lblIcon.Name = "lblIcon"
        Me.lblIcon.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblIcon.Size = New System.Drawing.Size(16, 22)
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = False
        Me.lblHeader.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblHeader.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Image = CType(resources.GetObject("lblHeader.Image"), System.Drawing.Image)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblHeader.Size = New System.Drawing.Size(45, 22)
        Me.lblHeader.Text = "Search"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'frmSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(511, 384)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.tctrlSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSearch"
        Me.Text = "Search"
        Me.tctrlSearch.ResumeLayout(False)
        Me.tpgFindText.ResumeLayout(False)
        Me.pnlFindTextMain.ResumeLayout(False)
        Me.gbxFindTextLower.ResumeLayout(False)
        Me.pnlFindTextSOMid.ResumeLayout(False)
        Me.gbxFTSearchsubItems.ResumeLayout(False)
        Me.pnlFindTextSOLeft.ResumeLayout(False)
        Me.gbxFTSearchItems.ResumeLayout(False)
        Me.gbxFindTextUpper.ResumeLayout(False)
        Me.pnlFindTextCBO.ResumeLayout(False)
        Me.pnlFindTextLabels.ResumeLayout(False)
        Me.pnlFindTextBtns.ResumeLayout(False)
        Me.tpgReplaceText.ResumeLayout(False)
        Me.pnlReplaceTextMain.ResumeLayout(False)
        Me.gbxReplaceTextLower.ResumeLayout(False)
        Me.pnlReplaceTextSOMid.ResumeLayout(False)
        Me.gbxRTSearchsubItems.ResumeLayout(False)
        Me.pnlReplaceTextSOLeft.ResumeLayout(False)
        Me.gbxRTSearchItems.ResumeLayout(False)
        Me.gbxReplaceTextUpper.ResumeLayout(False)
        Me.pnlReplaceTextCBO.ResumeLayout(False)
        Me.pnlReplaceTextLabels.ResumeLayout(False)
        Me.pnlReplaceTextBtns.ResumeLayout(False)
        Me.tpgGoTo.ResumeLayout(False)
        Me.pnlGoToMain.ResumeLayout(False)
        Me.gbxGTLower.ResumeLayout(False)
        Me.gbxGTUpper.ResumeLayout(False)
        Me.pnlGoToBtns.ResumeLayout(False)
        Me.tpgRefFiles.ResumeLayout(False)
        Me.pnlRFRight.ResumeLayout(False)
        Me.gbxRFListDisplay.ResumeLayout(False)
        Me.gbxRFListDisplay.PerformLayout()
        Me.pnlRFLeft.ResumeLayout(False)
        Me.gbxRFListText.ResumeLayout(False)
        Me.gbxRFListText.PerformLayout()
        Me.gbxRFKMName.ResumeLayout(False)
        Me.gbxRFKMName.PerformLayout()
        Me.gbxRFListOptions.ResumeLayout(False)
        Me.pnlRFBtns.ResumeLayout(False)
        Me.tpgListItems.ResumeLayout(False)
        Me.pnlListItemsRight.ResumeLayout(False)
        Me.gbxLIListDisplay.ResumeLayout(False)
        CType(Me.fgLIListDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlListItemsLeft.ResumeLayout(False)
        Me.gbxLIKMName.ResumeLayout(False)
        Me.gbxLIKMName.PerformLayout()
        Me.gbxLIListOptions.ResumeLayout(False)
        Me.pnlListItemsBtns.ResumeLayout(False)
        Me.tpgListText.ResumeLayout(False)
        Me.pnlListTextRight.ResumeLayout(False)
        Me.gbxLTListDisplay.ResumeLayout(False)
        CType(Me.fgLTListDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlListTextLeft.ResumeLayout(False)
        Me.gbxLTListText.ResumeLayout(False)
        Me.gbxLTListText.PerformLayout()
        Me.gbxLTKMName.ResumeLayout(False)
        Me.gbxLTKMName.PerformLayout()
        Me.gbxLTListOptions.ResumeLayout(False)
        Me.pnlListTextBtns.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
