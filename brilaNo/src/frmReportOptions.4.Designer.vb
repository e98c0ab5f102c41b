Partial Class frmReportOptions
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportOptions))
        Me.tctlReportOptions = New System.Windows.Forms.TabControl()
        Me.tpgReportProperties = New System.Windows.Forms.TabPage()
        Me.grpEntitySum = New System.Windows.Forms.GroupBox()
        Me.cbxEntSumAttributes = New System.Windows.Forms.CheckBox()
        Me.cbxEntSumComments = New System.Windows.Forms.CheckBox()
        Me.cbsEntSumRefFiles = New System.Windows.Forms.CheckBox()
        Me.txtEntSumTitle = New System.Windows.Forms.TextBox()
        Me.cbxEntSumOnOff = New System.Windows.Forms.CheckBox()
        Me.lblEntSumTitle = New System.Windows.Forms.Label()
        Me.grpLocalSum = New System.Windows.Forms.GroupBox()
        Me.cbxRPLVSourceModel = New System.Windows.Forms.CheckBox()
        Me.cbxRPLVSourceAttribute = New System.Windows.Forms.CheckBox()
        Me.cbxRPLVSourceEntity = New System.Windows.Forms.CheckBox()
        Me.cbxRPLVLocalName = New System.Windows.Forms.CheckBox()
        Me.txtRPLVSTitle = New System.Windows.Forms.TextBox()
        Me.cbxLVSOnOff = New System.Windows.Forms.CheckBox()
        Me.lblRPLVSTitle = New System.Windows.Forms.Label()
        Me.grpAttDExpSum = New System.Windows.Forms.GroupBox()
        Me.cbxRPADSDExpComments = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSDExpRefFiles = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSDExp = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSDExpNumber = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSAttLocalVars = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSAttributeComments = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSAttRefFiles = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSAttributeValue = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSAttributeName = New System.Windows.Forms.CheckBox()
        Me.cbxRPADSParentName = New System.Windows.Forms.CheckBox()
        Me.txtRPADSTitle = New System.Windows.Forms.TextBox()
        Me.cbxADSOnOff = New System.Windows.Forms.CheckBox()
        Me.lblRPADSTitle = New System.Windows.Forms.Label()
        Me.grpGlobalSum = New System.Windows.Forms.GroupBox()
        Me.cbxRPGVSourceModel = New System.Windows.Forms.CheckBox()
        Me.cbxRPGVSourceAttribute = New System.Windows.Forms.CheckBox()
        Me.cbxRPGVSourceEntity = New System.Windows.Forms.CheckBox()
        Me.cbxRPGVGlobalName = New System.Windows.Forms.CheckBox()
        Me.txtRPGVSTitle = New System.Windows.Forms.TextBox()
        Me.cbxGVSOnOff = New System.Windows.Forms.CheckBox()
        Me.lblRPGVSTitle = New System.Windows.Forms.Label()
        Me.grpRefFileSum = New System.Windows.Forms.GroupBox()
        Me.cbxRPRFSParentItem = New System.Windows.Forms.CheckBox()
        Me.cbxRPRFSNotes = New System.Windows.Forms.CheckBox()
        Me.cbxRPRFSFullPath = New System.Windows.Forms.CheckBox()
        Me.cbxRPRFSAlias = New System.Windows.Forms.CheckBox()
        Me.cbxRPRFSRefFilename = New System.Windows.Forms.CheckBox()
        Me.txtRPRFSTitle = New System.Windows.Forms.TextBox()
        Me.cbxRFSOnOff = New System.Windows.Forms.CheckBox()
        Me.lblRPRFSTitle = New System.Windows.Forms.Label()
        Me.grpEntityTree = New System.Windows.Forms.GroupBox()
        Me.cbxRPETGlobals = New System.Windows.Forms.CheckBox()
        Me.cbxRPETLocals = New System.Windows.Forms.CheckBox()
        Me.cbxRPETAttributes = New System.Windows.Forms.CheckBox()
        Me.cbxRPETEntities = New System.Windows.Forms.CheckBox()
        Me.cbxRPETPartNumber = New System.Windows.Forms.CheckBox()
        Me.txtRPETTitle = New System.Windows.Forms.TextBox()
        Me.cbxETOnOff = New System.Windows.Forms.CheckBox()
        Me.lblRPETTitle = New System.Windows.Forms.Label()
        Me.grpAttSum = New System.Windows.Forms.GroupBox()
        Me.cbxRPASParentNumber = New System.Windows.Forms.CheckBox()
        Me.cbxRPASAttLocalVars = New System.Windows.Forms.CheckBox()
        Me.cbxRPASAttributeComments = New System.Windows.Forms.CheckBox()
        Me.cbxRPASAttRefFiles = New System.Windows.Forms.CheckBox()
        Me.cbxRPASAttributeValue = New System.Windows.Forms.CheckBox()
        Me.cbxRPASAttributeName = New System.Windows.Forms.CheckBox()
        Me.cbxRPASParentName = New System.Windows.Forms.CheckBox()
        Me.txtRPASTitle = New System.Windows.Forms.TextBox()
        Me.cbxASOnOff = New System.Windows.Forms.CheckBox()
        Me.lblRPASTitle = New System.Windows.Forms.Label()
        Me.tpgGlobalOptions = New System.Windows.Forms.TabPage()
        Me.grpGOItemScope = New System.Windows.Forms.GroupBox()
        Me.rbnGOCurrentEntity = New System.Windows.Forms.RadioButton()
        Me.rbnGOCurrentBranch = New System.Windows.Forms.RadioButton()
        Me.rbnGOAllItems = New System.Windows.Forms.RadioButton()
        Me.grpGOMisc = New System.Windows.Forms.GroupBox()
        Me.lblGOFontPreview = New System.Windows.Forms.Label()
        Me.grpGOFontSpecs = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbnCLRight = New System.Windows.Forms.RadioButton()
        Me.rbnCLleft = New System.Windows.Forms.RadioButton()
        Me.rbnCLCenter = New System.Windows.Forms.RadioButton()
        Me.lblCompanyLogo = New System.Windows.Forms.Label()
        Me.pnlCNAlignBtns = New System.Windows.Forms.Panel()
        Me.rbnCNCenter = New System.Windows.Forms.RadioButton()
        Me.rbnCNRight = New System.Windows.Forms.RadioButton()
        Me.rbnCNLeft = New System.Windows.Forms.RadioButton()
        Me.pnlPNAlignBtns = New System.Windows.Forms.Panel()
        Me.rbnPNCenter = New System.Windows.Forms.RadioButton()
        Me.rbnPNRight = New System.Windows.Forms.RadioButton()
        Me.rbnPNLeft = New System.Windows.Forms.RadioButton()
        Me.pnlKMNAlignBtns = New System.Windows.Forms.Panel()
        Me.rbnKMNCenter = New System.Windows.Forms.RadioButton()
        Me.rbnKMNRight = New System.Windows.Forms.RadioButton()
        Me.rbnKMNLeft = New System.Windows.Forms.RadioButton()
        Me.pnlCTAlignBtns = New System.Windows.Forms.Panel()
        Me.rbnCTCenter = New System.Windows.Forms.RadioButton()
        Me.rbnCTRight = New System.Windows.Forms.RadioButton()
        Me.rbnCTLeft = New System.Windows.Forms.RadioButton()
        Me.pnlRBAlignBtns = New System.Windows.Forms.Panel()
        Me.rbnRBCenter = New System.Windows.Forms.RadioButton()
        Me.rbnRBRight = New System.Windows.Forms.RadioButton()
        Me.rbnRBLeft = New System.Windows.Forms.RadioButton()
        Me.pnlRTAlignBtns = New System.Windows.Forms.Panel()
        Me.rbnRTRight = New System.Windows.Forms.RadioButton()
        Me.rbnRTLeft = New System.Windows.Forms.RadioButton()
        Me.rbnRTCenter = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblPageNumber = New System.Windows.Forms.Label()
        Me.lblKnowledgeModelName = New System.Windows.Forms.Label()
        Me.lblCellTitles = New System.Windows.Forms.Label()
        Me.lblReportBody = New System.Windows.Forms.Label()
        Me.lblReportTitle = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.btnGOCTFont = New System.Windows.Forms.Button()
        Me.btnGOPNFont = New System.Windows.Forms.Button()
        Me.btnGOKMNFont = New System.Windows.Forms.Button()
        Me.btnGORBFont = New System.Windows.Forms.Button()
        Me.btnGORTFont = New System.Windows.Forms.Button()
        Me.btnGOCNFont = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grpGOOutputFormat = New System.Windows.Forms.GroupBox()
        Me.rbnGOpdfFormat = New System.Windows.Forms.RadioButton()
        Me.rbnGOdocFormat = New System.Windows.Forms.RadioButton()
        Me.rbnGOhtmlFormat = New System.Windows.Forms.RadioButton()
        Me.grpGOCompany = New System.Windows.Forms.GroupBox()
        Me.cbxGOShowGridLines = New System.Windows.Forms.CheckBox()
        Me.btnGOOutputFileBrowse = New System.Windows.Forms.Button()
        Me.txtGOOutputFilename = New System.Windows.Forms.TextBox()
        Me.lblOutputFile = New System.Windows.Forms.Label()
        Me.btnGOLogoBrowse = New System.Windows.Forms.Button()
        Me.txtGOLogoFilename = New System.Windows.Forms.TextBox()
        Me.lblGOLogoFile = New System.Windows.Forms.Label()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.lblOtherCompanyName = New System.Windows.Forms.Label()
        Me.pnlButtons1 = New System.Windows.Forms.Panel()
        Me.btnReport = New System.Windows.Forms.Button()
        Me.btnCloseForm = New System.Windows.Forms.Button()
        Me.btnCloseForm1 = New System.Windows.Forms.Button()
        Me.btnReport1 = New System.Windows.Forms.Button()
        Me.LogoOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.OutputFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlButtons2 = New System.Windows.Forms.Panel()
        Me.pnlHeader = New System.Windows.Forms.ToolStrip()
        Me.lblHeader = New System.Windows.Forms.ToolStripLabel()
        Me.cmdClose = New System.Windows.Forms.ToolStripButton()
        Me.cmdUndock = New System.Windows.Forms.ToolStripButton()
        Me.lblIcon = New System.Windows.Forms.ToolStripLabel()
        Me.tctlReportOptions.SuspendLayout()
        Me.tpgReportProperties.SuspendLayout()
        Me.grpEntitySum.SuspendLayout()
        Me.grpLocalSum.SuspendLayout()
        Me.grpAttDExpSum.SuspendLayout()
        Me.grpGlobalSum.SuspendLayout()
        Me.grpRefFileSum.SuspendLayout()
        Me.grpEntityTree.SuspendLayout()
        Me.grpAttSum.SuspendLayout()
        Me.tpgGlobalOptions.SuspendLayout()
        Me.grpGOItemScope.SuspendLayout()
        Me.grpGOMisc.SuspendLayout()
        Me.grpGOFontSpecs.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlCNAlignBtns.SuspendLayout()
        Me.pnlPNAlignBtns.SuspendLayout()
        Me.pnlKMNAlignBtns.SuspendLayout()
        Me.pnlCTAlignBtns.SuspendLayout()
        Me.pnlRBAlignBtns.SuspendLayout()
        Me.pnlRTAlignBtns.SuspendLayout()
        Me.grpGOOutputFormat.SuspendLayout()
        Me.grpGOCompany.SuspendLayout()
        Me.pnlButtons1.SuspendLayout()
        Me.pnlButtons2.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'tctlReportOptions
        '
        Me.tctlReportOptions.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tctlReportOptions.Controls.Add(Me.tpgReportProperties)
        Me.tctlReportOptions.Controls.Add(Me.tpgGlobalOptions)
        Me.tctlReportOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tctlReportOptions.Location = New System.Drawing.Point(0, 25)
        Me.tctlReportOptions.Name = "tctlReportOptions"
        Me.tctlReportOptions.SelectedIndex = 0
        Me.tctlReportOptions.Size = New System.Drawing.Size(900, 459)
        Me.tctlReportOptions.TabIndex = 7
        '
        'tpgReportProperties
        '
        Me.tpgReportProperties.AutoScroll = True
        Me.tpgReportProperties.Controls.Add(Me.grpEntitySum)
        Me.tpgReportProperties.Controls.Add(Me.grpLocalSum)
        Me.tpgReportProperties.Controls.Add(Me.grpAttDExpSum)
        Me.tpgReportProperties.Controls.Add(Me.grpGlobalSum)
        Me.tpgReportProperties.Controls.Add(Me.grpRefFileSum)
        Me.tpgReportProperties.Controls.Add(Me.grpEntityTree)
        Me.tpgReportProperties.Controls.Add(Me.grpAttSum)
        Me.tpgReportProperties.Location = New System.Drawing.Point(4, 25)
        Me.tpgReportProperties.Name = "tpgReportProperties"
        Me.tpgReportProperties.Size = New System.Drawing.Size(892, 430)
        Me.tpgReportProperties.TabIndex = 1
        Me.tpgReportProperties.Text = "Report Properties"
        '
        'grpEntitySum
        '
        Me.grpEntitySum.Controls.Add(Me.cbxEntSumAttributes)
        Me.grpEntitySum.Controls.Add(Me.cbxEntSumComments)
        Me.grpEntitySum.Controls.Add(Me.cbsEntSumRefFiles)
        Me.grpEntitySum.Controls.Add(Me.txtEntSumTitle)
        Me.grpEntitySum.Controls.Add(Me.cbxEntSumOnOff)
        Me.grpEntitySum.Controls.Add(Me.lblEntSumTitle)
        Me.grpEntitySum.Location = New System.Drawing.Point(552, 200)
        Me.grpEntitySum.Name = "grpEntitySum"
        Me.grpEntitySum.Size = New System.Drawing.Size(176, 208)
        Me.grpEntitySum.TabIndex = 17
        Me.grpEntitySum.TabStop = False
        Me.grpEntitySum.Text = "Entity  Summary"
        '
        'cbxEntSumAttributes
        '
        Me.cbxEntSumAttributes.Location = New System.Drawing.Point(8, 120)
        Me.cbxEntSumAttributes.Name = "cbxEntSumAttributes"
        Me.cbxEntSumAttributes.Size = New System.Drawing.Size(160, 24)
        Me.cbxEntSumAttributes.TabIndex = 9
        Me.cbxEntSumAttributes.Text = "Entity Attribute Names"
        '
        'cbxEntSumComments
        '
        Me.cbxEntSumComments.Location = New System.Drawing.Point(8, 96)
        Me.cbxEntSumComments.Name = "cbxEntSumComments"
        Me.cbxEntSumComments.Size = New System.Drawing.Size(160, 24)
        Me.cbxEntSumComments.TabIndex = 8
        Me.cbxEntSumComments.Text = "Entity Comments"
        '
        'cbsEntSumRefFiles
        '
        Me.cbsEntSumRefFiles.Location = New System.Drawing.Point(8, 72)
        Me.cbsEntSumRefFiles.Name = "cbsEntSumRefFiles"
        Me.cbsEntSumRefFiles.Size = New System.Drawing.Size(160, 24)
        Me.cbsEntSumRefFiles.TabIndex = 7
        Me.cbsEntSumRefFiles.Text = "Entity Reference Files"
        '
        'txtEntSumTitle
        '
        Me.txtEntSumTitle.Location = New System.Drawing.Point(8, 40)
        Me.txtEntSumTitle.Name = "txtEntSumTitle"
        Me.txtEntSumTitle.Size = New System.Drawing.Size(128, 20)
        Me.txtEntSumTitle.TabIndex = 5
        '
        'cbxEntSumOnOff
        '
        Me.cbxEntSumOnOff.Location = New System.Drawing.Point(8, 16)
        Me.cbxEntSumOnOff.Name = "cbxEntSumOnOff"
        Me.cbxEntSumOnOff.Size = New System.Drawing.Size(104, 24)
        Me.cbxEntSumOnOff.TabIndex = 4
        Me.cbxEntSumOnOff.Text = "Enabled"
        '
        'lblEntSumTitle
        '
        Me.lblEntSumTitle.Location = New System.Drawing.Point(136, 48)
        Me.lblEntSumTitle.Name = "lblEntSumTitle"
        Me.lblEntSumTitle.Size = New System.Drawing.Size(32, 16)
        Me.lblEntSumTitle.TabIndex = 6
        Me.lblEntSumTitle.Text = "Title"
        '
        'grpLocalSum
        '
        Me.grpLocalSum.Controls.Add(Me.cbxRPLVSourceModel)
        Me.grpLocalSum.Controls.Add(Me.cbxRPLVSourceAttribute)
        Me.grpLocalSum.Controls.Add(Me.cbxRPLVSourceEntity)
        Me.grpLocalSum.Controls.Add(Me.cbxRPLVLocalName)
        Me.grpLocalSum.Controls.Add(Me.txtRPLVSTitle)
        Me.grpLocalSum.Controls.Add(Me.cbxLVSOnOff)
        Me.grpLocalSum.Controls.Add(Me.lblRPLVSTitle)
        Me.grpLocalSum.Location = New System.Drawing.Point(376, 200)
        Me.grpLocalSum.Name = "grpLocalSum"
        Me.grpLocalSum.Size = New System.Drawing.Size(168, 208)
        Me.grpLocalSum.TabIndex = 7
        Me.grpLocalSum.TabStop = False
        Me.grpLocalSum.Text = "Local Variable Summary"
        '
        'cbxRPLVSourceModel
        '
        Me.cbxRPLVSourceModel.Location = New System.Drawing.Point(8, 128)
        Me.cbxRPLVSourceModel.Name = "cbxRPLVSourceModel"
        Me.cbxRPLVSourceModel.Size = New System.Drawing.Size(152, 28)
        Me.cbxRPLVSourceModel.TabIndex = 10
        Me.cbxRPLVSourceModel.Text = "Source Model Filename"
        '
        'cbxRPLVSourceAttribute
        '
        Me.cbxRPLVSourceAttribute.Location = New System.Drawing.Point(8, 112)
        Me.cbxRPLVSourceAttribute.Name = "cbxRPLVSourceAttribute"
        Me.cbxRPLVSourceAttribute.Size = New System.Drawing.Size(152, 24)
        Me.cbxRPLVSourceAttribute.TabIndex = 9
        Me.cbxRPLVSourceAttribute.Text = "Source Attribute"
        '
        'cbxRPLVSourceEntity
        '
        Me.cbxRPLVSourceEntity.Location = New System.Drawing.Point(8, 90)
        Me.cbxRPLVSourceEntity.Name = "cbxRPLVSourceEntity"
        Me.cbxRPLVSourceEntity.Size = New System.Drawing.Size(152, 28)
        Me.cbxRPLVSourceEntity.TabIndex = 8
        Me.cbxRPLVSourceEntity.Text = "Source Entity"
        '
        'cbxRPLVLocalName
        '
        Me.cbxRPLVLocalName.Location = New System.Drawing.Point(8, 72)
        Me.cbxRPLVLocalName.Name = "cbxRPLVLocalName"
        Me.cbxRPLVLocalName.Size = New System.Drawing.Size(152, 24)
        Me.cbxRPLVLocalName.TabIndex = 7
        Me.cbxRPLVLocalName.Text = "Local Name"
        '
        'txtRPLVSTitle
        '
        Me.txtRPLVSTitle.Location = New System.Drawing.Point(8, 40)
        Me.txtRPLVSTitle.Name = "txtRPLVSTitle"
        Me.txtRPLVSTitle.Size = New System.Drawing.Size(120, 20)
        Me.txtRPLVSTitle.TabIndex = 5
        '
        'cbxLVSOnOff
        '
        Me.cbxLVSOnOff.Location = New System.Drawing.Point(8, 16)
        Me.cbxLVSOnOff.Name = "cbxLVSOnOff"
        Me.cbxLVSOnOff.Size = New System.Drawing.Size(104, 24)
        Me.cbxLVSOnOff.TabIndex = 4
        Me.cbxLVSOnOff.Text = "Enabled"
        '
        'lblRPLVSTitle
        '
        Me.lblRPLVSTitle.Location = New System.Drawing.Point(128, 48)
        Me.lblRPLVSTitle.Name = "lblRPLVSTitle"
        Me.lblRPLVSTitle.Size = New System.Drawing.Size(32, 16)
        Me.lblRPLVSTitle.TabIndex = 6
        Me.lblRPLVSTitle.Text = "Title"
        '
        'grpAttDExpSum
        '
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSDExpComments)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSDExpRefFiles)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSDExp)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSDExpNumber)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSAttLocalVars)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSAttributeComments)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSAttRefFiles)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSAttributeValue)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSAttributeName)
        Me.grpAttDExpSum.Controls.Add(Me.cbxRPADSParentName)
        Me.grpAttDExpSum.Controls.Add(Me.txtRPADSTitle)
        Me.grpAttDExpSum.Controls.Add(Me.cbxADSOnOff)
        Me.grpAttDExpSum.Controls.Add(Me.lblRPADSTitle)
        Me.grpAttDExpSum.Location = New System.Drawing.Point(192, 8)
        Me.grpAttDExpSum.Name = "grpAttDExpSum"
        Me.grpAttDExpSum.Size = New System.Drawing.Size(176, 400)
        Me.grpAttDExpSum.TabIndex = 6
        Me.grpAttDExpSum.TabStop = False
        Me.grpAttDExpSum.Text = "Rule Summary"
        '
        'cbxRPADSDExpComments
        '
        Me.cbxRPADSDExpComments.Location = New System.Drawing.Point(8, 248)
        Me.cbxRPADSDExpComments.Name = "cbxRPADSDExpComments"
        Me.cbxRPADSDExpComments.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSDExpComments.TabIndex = 24
        Me.cbxRPADSDExpComments.Text = "Derivation Comments"
        '
        'cbxRPADSDExpRefFiles
        '
        Me.cbxRPADSDExpRefFiles.Location = New System.Drawing.Point(8, 228)
        Me.cbxRPADSDExpRefFiles.Name = "cbxRPADSDExpRefFiles"
        Me.cbxRPADSDExpRefFiles.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSDExpRefFiles.TabIndex = 23
        Me.cbxRPADSDExpRefFiles.Text = "Derivation Reference Files"
        '
        'cbxRPADSDExp
        '
        Me.cbxRPADSDExp.Location = New System.Drawing.Point(8, 208)
        Me.cbxRPADSDExp.Name = "cbxRPADSDExp"
        Me.cbxRPADSDExp.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSDExp.TabIndex = 22
        Me.cbxRPADSDExp.Text = "Derivation Expression"
        '
        'cbxRPADSDExpNumber
        '
        Me.cbxRPADSDExpNumber.Location = New System.Drawing.Point(8, 188)
        Me.cbxRPADSDExpNumber.Name = "cbxRPADSDExpNumber"
        Me.cbxRPADSDExpNumber.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSDExpNumber.TabIndex = 21
        Me.cbxRPADSDExpNumber.Text = "Derivation Number"
        '
        'cbxRPADSAttLocalVars
        '
        Me.cbxRPADSAttLocalVars.Location = New System.Drawing.Point(8, 168)
        Me.cbxRPADSAttLocalVars.Name = "cbxRPADSAttLocalVars"
        Me.cbxRPADSAttLocalVars.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSAttLocalVars.TabIndex = 20
        Me.cbxRPADSAttLocalVars.Text = "Attribute Local Variables"
        '
        'cbxRPADSAttributeComments
        '
        Me.cbxRPADSAttributeComments.Location = New System.Drawing.Point(8, 148)
        Me.cbxRPADSAttributeComments.Name = "cbxRPADSAttributeComments"
        Me.cbxRPADSAttributeComments.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSAttributeComments.TabIndex = 19
        Me.cbxRPADSAttributeComments.Text = "Attribute Comments"
        '
        'cbxRPADSAttRefFiles
        '
        Me.cbxRPADSAttRefFiles.Location = New System.Drawing.Point(8, 128)
        Me.cbxRPADSAttRefFiles.Name = "cbxRPADSAttRefFiles"
        Me.cbxRPADSAttRefFiles.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSAttRefFiles.TabIndex = 18
        Me.cbxRPADSAttRefFiles.Text = "Attribute Reference Files"
        '
        'cbxRPADSAttributeValue
        '
        Me.cbxRPADSAttributeValue.Location = New System.Drawing.Point(8, 108)
        Me.cbxRPADSAttributeValue.Name = "cbxRPADSAttributeValue"
        Me.cbxRPADSAttributeValue.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSAttributeValue.TabIndex = 16
        Me.cbxRPADSAttributeValue.Text = "Attribute Value"
        '
        'cbxRPADSAttributeName
        '
        Me.cbxRPADSAttributeName.Location = New System.Drawing.Point(8, 88)
        Me.cbxRPADSAttributeName.Name = "cbxRPADSAttributeName"
        Me.cbxRPADSAttributeName.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSAttributeName.TabIndex = 15
        Me.cbxRPADSAttributeName.Text = "Attribute Name"
        '
        'cbxRPADSParentName
        '
        Me.cbxRPADSParentName.Location = New System.Drawing.Point(8, 68)
        Me.cbxRPADSParentName.Name = "cbxRPADSParentName"
        Me.cbxRPADSParentName.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPADSParentName.TabIndex = 14
        Me.cbxRPADSParentName.Text = "Parent Entity Name"
        '
        'txtRPADSTitle
        '
        Me.txtRPADSTitle.Location = New System.Drawing.Point(8, 40)
        Me.txtRPADSTitle.Name = "txtRPADSTitle"
        Me.txtRPADSTitle.Size = New System.Drawing.Size(128, 20)
        Me.txtRPADSTitle.TabIndex = 5
        '
        'cbxADSOnOff
        '
        Me.cbxADSOnOff.Location = New System.Drawing.Point(8, 16)
        Me.cbxADSOnOff.Name = "cbxADSOnOff"
        Me.cbxADSOnOff.Size = New System.Drawing.Size(104, 24)
        Me.cbxADSOnOff.TabIndex = 4
        Me.cbxADSOnOff.Text = "Enabled"
        '
        'lblRPADSTitle
        '
        Me.lblRPADSTitle.Location = New System.Drawing.Point(136, 48)
        Me.lblRPADSTitle.Name = "lblRPADSTitle"
        Me.lblRPADSTitle.Size = New System.Drawing.Size(32, 16)
        Me.lblRPADSTitle.TabIndex = 6
        Me.lblRPADSTitle.Text = "Title"
        '
        'grpGlobalSum
        '
        Me.grpGlobalSum.Controls.Add(Me.cbxRPGVSourceModel)
        Me.grpGlobalSum.Controls.Add(Me.cbxRPGVSourceAttribute)
        Me.grpGlobalSum.Controls.Add(Me.cbxRPGVSourceEntity)
        Me.grpGlobalSum.Controls.Add(Me.cbxRPGVGlobalName)
        Me.grpGlobalSum.Controls.Add(Me.txtRPGVSTitle)
        Me.grpGlobalSum.Controls.Add(Me.cbxGVSOnOff)
        Me.grpGlobalSum.Controls.Add(Me.lblRPGVSTitle)
        Me.grpGlobalSum.Location = New System.Drawing.Point(376, 8)
        Me.grpGlobalSum.Name = "grpGlobalSum"
        Me.grpGlobalSum.Size = New System.Drawing.Size(168, 176)
        Me.grpGlobalSum.TabIndex = 5
        Me.grpGlobalSum.TabStop = False
        Me.grpGlobalSum.Text = "Global Variable Summary"
        '
        'cbxRPGVSourceModel
        '
        Me.cbxRPGVSourceModel.Location = New System.Drawing.Point(8, 128)
        Me.cbxRPGVSourceModel.Name = "cbxRPGVSourceModel"
        Me.cbxRPGVSourceModel.Size = New System.Drawing.Size(152, 24)
        Me.cbxRPGVSourceModel.TabIndex = 10
        Me.cbxRPGVSourceModel.Text = "Source Model Filename"
        '
        'cbxRPGVSourceAttribute
        '
        Me.cbxRPGVSourceAttribute.Location = New System.Drawing.Point(8, 108)
        Me.cbxRPGVSourceAttribute.Name = "cbxRPGVSourceAttribute"
        Me.cbxRPGVSourceAttribute.Size = New System.Drawing.Size(152, 24)
        Me.cbxRPGVSourceAttribute.TabIndex = 9
        Me.cbxRPGVSourceAttribute.Text = "Source Attribute"
        '
        'cbxRPGVSourceEntity
        '
        Me.cbxRPGVSourceEntity.Location = New System.Drawing.Point(8, 88)
        Me.cbxRPGVSourceEntity.Name = "cbxRPGVSourceEntity"
        Me.cbxRPGVSourceEntity.Size = New System.Drawing.Size(152, 24)
        Me.cbxRPGVSourceEntity.TabIndex = 8
        Me.cbxRPGVSourceEntity.Text = "Source Entity"
        '
        'cbxRPGVGlobalName
        '
        Me.cbxRPGVGlobalName.Location = New System.Drawing.Point(8, 68)
        Me.cbxRPGVGlobalName.Name = "cbxRPGVGlobalName"
        Me.cbxRPGVGlobalName.Size = New System.Drawing.Size(152, 24)
        Me.cbxRPGVGlobalName.TabIndex = 7
        Me.cbxRPGVGlobalName.Text = "Global Name"
        '
        'txtRPGVSTitle
        '
        Me.txtRPGVSTitle.Location = New System.Drawing.Point(8, 40)
        Me.txtRPGVSTitle.Name = "txtRPGVSTitle"
        Me.txtRPGVSTitle.Size = New System.Drawing.Size(120, 20)
        Me.txtRPGVSTitle.TabIndex = 5
        '
        'cbxGVSOnOff
        '
        Me.cbxGVSOnOff.Location = New System.Drawing.Point(8, 16)
        Me.cbxGVSOnOff.Name = "cbxGVSOnOff"
        Me.cbxGVSOnOff.Size = New System.Drawing.Size(104, 24)
        Me.cbxGVSOnOff.TabIndex = 4
        Me.cbxGVSOnOff.Text = "Enabled"
        '
        'lblRPGVSTitle
        '
        Me.lblRPGVSTitle.Location = New System.Drawing.Point(128, 48)
        Me.lblRPGVSTitle.Name = "lblRPGVSTitle"
        Me.lblRPGVSTitle.Size = New System.Drawing.Size(32, 16)
        Me.lblRPGVSTitle.TabIndex = 6
        Me.lblRPGVSTitle.Text = "Title"
        '
        'grpRefFileSum
        '
        Me.grpRefFileSum.Controls.Add(Me.cbxRPRFSParentItem)
        Me.grpRefFileSum.Controls.Add(Me.cbxRPRFSNotes)
        Me.grpRefFileSum.Controls.Add(Me.cbxRPRFSFullPath)
        Me.grpRefFileSum.Controls.Add(Me.cbxRPRFSAlias)
        Me.grpRefFileSum.Controls.Add(Me.cbxRPRFSRefFilename)
        Me.grpRefFileSum.Controls.Add(Me.txtRPRFSTitle)
        Me.grpRefFileSum.Controls.Add(Me.cbxRFSOnOff)
        Me.grpRefFileSum.Controls.Add(Me.lblRPRFSTitle)
        Me.grpRefFileSum.Location = New System.Drawing.Point(552, 8)
        Me.grpRefFileSum.Name = "grpRefFileSum"
        Me.grpRefFileSum.Size = New System.Drawing.Size(176, 176)
        Me.grpRefFileSum.TabIndex = 4
        Me.grpRefFileSum.TabStop = False
        Me.grpRefFileSum.Text = "Reference File Summary"
        '
        'cbxRPRFSParentItem
        '
        Me.cbxRPRFSParentItem.Location = New System.Drawing.Point(8, 64)
        Me.cbxRPRFSParentItem.Name = "cbxRPRFSParentItem"
        Me.cbxRPRFSParentItem.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPRFSParentItem.TabIndex = 11
        Me.cbxRPRFSParentItem.Text = "Parent Item"
        '
        'cbxRPRFSNotes
        '
        Me.cbxRPRFSNotes.Location = New System.Drawing.Point(8, 144)
        Me.cbxRPRFSNotes.Name = "cbxRPRFSNotes"
        Me.cbxRPRFSNotes.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPRFSNotes.TabIndex = 10
        Me.cbxRPRFSNotes.Text = "Notes"
        '
        'cbxRPRFSFullPath
        '
        Me.cbxRPRFSFullPath.Location = New System.Drawing.Point(8, 124)
        Me.cbxRPRFSFullPath.Name = "cbxRPRFSFullPath"
        Me.cbxRPRFSFullPath.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPRFSFullPath.TabIndex = 9
        Me.cbxRPRFSFullPath.Text = "Full Pathname"
        '
        'cbxRPRFSAlias
        '
        Me.cbxRPRFSAlias.Location = New System.Drawing.Point(8, 104)
        Me.cbxRPRFSAlias.Name = "cbxRPRFSAlias"
        Me.cbxRPRFSAlias.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPRFSAlias.TabIndex = 8
        Me.cbxRPRFSAlias.Text = "Alias"
        '
        'cbxRPRFSRefFilename
        '
        Me.cbxRPRFSRefFilename.Location = New System.Drawing.Point(8, 84)
        Me.cbxRPRFSRefFilename.Name = "cbxRPRFSRefFilename"
        Me.cbxRPRFSRefFilename.Size = New System.Drawing.Size(160, 24)
        Me.cbxRPRFSRefFilename.TabIndex = 7
        Me.cbxRPRFSRefFilename.Text = "Reference Filename"
        '
        'txtRPRFSTitle
        '
        Me.txtRPRFSTitle.Location = New System.Drawing.Point(8, 40)
        Me.txtRPRFSTitle.Name = "txtRPRFSTitle"
        Me.txtRPRFSTitle.Size = New System.Drawing.Size(128, 20)
        Me.txtRPRFSTitle.TabIndex = 5
        '
        'cbxRFSOnOff
        '
        Me.cbxRFSOnOff.Location = New System.Drawing.Point(8, 16)
        Me.cbxRFSOnOff.Name = "cbxRFSOnOff"
        Me.cbxRFSOnOff.Size = New System.Drawing.Size(104, 24)
        Me.cbxRFSOnOff.TabIndex = 4
        Me.cbxRFSOnOff.Text = "Enabled"
        '
        'lblRPRFSTitle
        '
        Me.lblRPRFSTitle.Location = New System.Drawing.Point(136, 48)
        Me.lblRPRFSTitle.Name = "lblRPRFSTitle"
        Me.lblRPRFSTitle.Size = New System.Drawing.Size(32, 16)
        Me.lblRPRFSTitle.TabIndex = 6
        Me.lblRPRFSTitle.Text = "Title"
        '
        'grpEntityTree
        '
        Me.grpEntityTree.Controls.Add(Me.cbxRPETGlobals)
        Me.grpEntityTree.Controls.Add(Me.cbxRPETLocals)
        Me.grpEntityTree.Controls.Add(Me.cbxRPETAttributes)
        Me.grpEntityTree.Controls.Add(Me.cbxRPETEntities)
        Me.grpEntityTree.Controls.Add(Me.cbxRPETPartNumber)
        Me.grpEntityTree.Controls.Add(Me.txtRPETTitle)
        Me.grpEntityTree.Controls.Add(Me.cbxETOnOff)
        Me.grpEntityTree.Controls.Add(Me.lblRPETTitle)
        Me.grpEntityTree.Location = New System.Drawing.Point(8, 8)
        Me.grpEntityTree.Name = "grpEntityTree"
        Me.grpEntityTree.Size = New System.Drawing.Size(176, 176)
        Me.grpEntityTree.TabIndex = 1
        Me.grpEntityTree.TabStop = False
        Me.grpEntityTree.Text = "Entity Tree Summary"
        '
        'cbxRPETGlobals
        '
        Me.cbxRPETGlobals.Location = New System.Drawing.Point(8, 144)
        Me.cbxRPETGlobals.Name = "cbxRPETGlobals"
        Me.cbxRPETGlobals.Size = New System.Drawing.Size(112, 24)
        Me.cbxRPETGlobals.TabIndex = 12
        Me.cbxRPETGlobals.Text = "Global Variable"
        '
        'cbxRPETLocals
        '
        Me.cbxRPETLocals.Location = New System.Drawing.Point(8, 124)
        Me.cbxRPETLocals.Name = "cbxRPETLocals"
        Me.cbxRPETLocals.Size = New System.Drawing.Size(112, 24)
        Me.cbxRPETLocals.TabIndex = 11
        Me.cbxRPETLocals.Text = "Local Variable"
        '
        'cbxRPETAttributes
        '
        Me.cbxRPETAttributes.Location = New System.Drawing.Point(8, 104)
        Me.cbxRPETAttributes.Name = "cbxRPETAttributes"
        Me.cbxRPETAttributes.Size = New System.Drawing.Size(112, 24)
        Me.cbxRPETAttributes.TabIndex = 10
        Me.cbxRPETAttributes.Text = "Attribute"
        '
        'cbxRPETEntities
        '
        Me.cbxRPETEntities.Location = New System.Drawing.Point(8, 84)
        Me.cbxRPETEntities.Name = "cbxRPETEntities"
        Me.cbxRPETEntities.Size = New System.Drawing.Size(112, 24)
        Me.cbxRPETEntities.TabIndex = 9
        Me.cbxRPETEntities.Text = "Entity"
        '
        'cbxRPETPartNumber
        '
        Me.cbxRPETPartNumber.Location = New System.Drawing.Point(8, 64)
        Me.cbxRPETPartNumber.Name = "cbxRPETPartNumber"
        Me.cbxRPETPartNumber.Size = New System.Drawing.Size(112, 24)
        Me.cbxRPETPartNumber.TabIndex = 8
        Me.cbxRPETPartNumber.Text = "Numbered"
        '
        'txtRPETTitle
        '
        Me.txtRPETTitle.Location = New System.Drawing.Point(8, 40)
        Me.txtRPETTitle.Name = "txtRPETTitle"
        Me.txtRPETTitle.Size = New System.Drawing.Size(128, 20)
        Me.txtRPETTitle.TabIndex = 2
        '
        'cbxETOnOff
        '
        Me.cbxETOnOff.Location = New System.Drawing.Point(8, 16)
        Me.cbxETOnOff.Name = "cbxETOnOff"
        Me.cbxETOnOff.Size = New System.Drawing.Size(104, 24)
        Me.cbxETOnOff.TabIndex = 0
        Me.cbxETOnOff.Text = "Enabled"
        '
        'lblRPETTitle
        '
        Me.lblRPETTitle.Location = New System.Drawing.Point(136, 48)
        Me.lblRPETTitle.Name = "lblRPETTitle"
        Me.lblRPETTitle.Size = New System.Drawing.Size(32, 16)
        Me.lblRPETTitle.TabIndex = 3
        Me.lblRPETTitle.Text = "Title"
        '
        'grpAttSum
        '
        Me.grpAttSum.Controls.Add(Me.cbxRPASParentNumber)
        Me.grpAttSum.Controls.Add(Me.cbxRPASAttLocalVars)
        Me.grpAttSum.Controls.Add(Me.cbxRPASAttributeComments)
        Me.grpAttSum.Controls.Add(Me.cbxRPASAttRefFiles)
        Me.grpAttSum.Controls.Add(Me.cbxRPASAttributeValue)
        Me.grpAttSum.Controls.Add(Me.cbxRPASAttributeName)
        Me.grpAttSum.Controls.Add(Me.cbxRPASParentName)
        Me.grpAttSum.Controls.Add(Me.txtRPASTitle)
        Me.grpAttSum.Controls.Add(Me.cbxASOnOff)
        Me.grpAttSum.Controls.Add(Me.lblRPASTitle)
        Me.grpAttSum.Location = New System.Drawing.Point(8, 192)
        Me.grpAttSum.Name = "grpAttSum"
        Me.grpAttSum.Size = New System.Drawing.Size(176, 216)
        Me.grpAttSum.TabIndex = 2
        Me.grpAttSum.TabStop = False
        Me.grpAttSum.Text = "Attribute Summary"
        '
        'cbxRPASParentNumber
        '
        Me.cbxRPASParentNumber.Location = New System.Drawing.Point(8, 84)
        Me.cbxRPASParentNumber.Name = "cbxRPASParentNumber"
        Me.cbxRPASParentNumber.Size = New System.Drawing.Size(136, 24)
        Me.cbxRPASParentNumber.TabIndex = 14
        Me.cbxRPASParentNumber.Text = "Parent Entity Number"
        '
        'cbxRPASAttLocalVars
        '
        Me.cbxRPASAttLocalVars.Location = New System.Drawing.Point(8, 184)
        Me.cbxRPASAttLocalVars.Name = "cbxRPASAttLocalVars"
        Me.cbxRPASAttLocalVars.Size = New System.Drawing.Size(152, 24)
        Me.cbxRPASAttLocalVars.TabIndex = 13
        Me.cbxRPASAttLocalVars.Text = "Attribute Local Variables"
        '
        'cbxRPASAttributeComments
        '
        Me.cbxRPASAttributeComments.Location = New System.Drawing.Point(8, 164)
        Me.cbxRPASAttributeComments.Name = "cbxRPASAttributeComments"
        Me.cbxRPASAttributeComments.Size = New System.Drawing.Size(128, 24)
        Me.cbxRPASAttributeComments.TabIndex = 12
        Me.cbxRPASAttributeComments.Text = "Attribute Comments"
        '
        'cbxRPASAttRefFiles
        '
        Me.cbxRPASAttRefFiles.Location = New System.Drawing.Point(8, 144)
        Me.cbxRPASAttRefFiles.Name = "cbxRPASAttRefFiles"
        Me.cbxRPASAttRefFiles.Size = New System.Drawing.Size(152, 24)
        Me.cbxRPASAttRefFiles.TabIndex = 11
        Me.cbxRPASAttRefFiles.Text = "Attribute Reference Files"
        '
        'cbxRPASAttributeValue
        '
        Me.cbxRPASAttributeValue.Location = New System.Drawing.Point(8, 124)
        Me.cbxRPASAttributeValue.Name = "cbxRPASAttributeValue"
        Me.cbxRPASAttributeValue.Size = New System.Drawing.Size(128, 24)
        Me.cbxRPASAttributeValue.TabIndex = 9
        Me.cbxRPASAttributeValue.Text = "Attribute Value"
        '
        'cbxRPASAttributeName
        '
        Me.cbxRPASAttributeName.Location = New System.Drawing.Point(8, 104)
        Me.cbxRPASAttributeName.Name = "cbxRPASAttributeName"
        Me.cbxRPASAttributeName.Size = New System.Drawing.Size(128, 24)
        Me.cbxRPASAttributeName.TabIndex = 8
        Me.cbxRPASAttributeName.Text = "Attribute Name"
        '
        'cbxRPASParentName
        '
        Me.cbxRPASParentName.Location = New System.Drawing.Point(8, 64)
        Me.cbxRPASParentName.Name = "cbxRPASParentName"
        Me.cbxRPASParentName.Size = New System.Drawing.Size(128, 24)
        Me.cbxRPASParentName.TabIndex = 7
        Me.cbxRPASParentName.Text = "Parent Entity Name"
        '
        'txtRPASTitle
        '
        Me.txtRPASTitle.Location = New System.Drawing.Point(8, 40)
        Me.txtRPASTitle.Name = "txtRPASTitle"
        Me.txtRPASTitle.Size = New System.Drawing.Size(128, 20)
        Me.txtRPASTitle.TabIndex = 5
        '
        'cbxASOnOff
        '
        Me.cbxASOnOff.Location = New System.Drawing.Point(8, 16)
        Me.cbxASOnOff.Name = "cbxASOnOff"
        Me.cbxASOnOff.Size = New System.Drawing.Size(104, 24)
        Me.cbxASOnOff.TabIndex = 4
        Me.cbxASOnOff.Text = "Enabled"
        '
        'lblRPASTitle
        '
        Me.lblRPASTitle.Location = New System.Drawing.Point(136, 48)
        Me.lblRPASTitle.Name = "lblRPASTitle"
        Me.lblRPASTitle.Size = New System.Drawing.Size(32, 16)
        Me.lblRPASTitle.TabIndex = 6
        Me.lblRPASTitle.Text = "Title"
        '
        'tpgGlobalOptions
        '
        Me.tpgGlobalOptions.AutoScroll = True
        Me.tpgGlobalOptions.Controls.Add(Me.grpGOItemScope)
        Me.tpgGlobalOptions.Controls.Add(Me.grpGOMisc)
        Me.tpgGlobalOptions.Controls.Add(Me.grpGOFontSpecs)
        Me.tpgGlobalOptions.Controls.Add(Me.grpGOOutputFormat)
        Me.tpgGlobalOptions.Controls.Add(Me.grpGOCompany)
        Me.tpgGlobalOptions.Controls.Add(Me.pnlButtons1)
        Me.tpgGlobalOptions.Location = New System.Drawing.Point(4, 25)
        Me.tpgGlobalOptions.Name = "tpgGlobalOptions"
        Me.tpgGlobalOptions.Size = New System.Drawing.Size(892, 430)
        Me.tpgGlobalOptions.TabIndex = 0
        Me.tpgGlobalOptions.Text = "Global Options"
        '
        'grpGOItemScope
        '
        Me.grpGOItemScope.Controls.Add(Me.rbnGOCurrentEntity)
        Me.grpGOItemScope.Controls.Add(Me.rbnGOCurrentBranch)
        Me.grpGOItemScope.Controls.Add(Me.rbnGOAllItems)
        Me.grpGOItemScope.Location = New System.Drawing.Point(120, 288)
        Me.grpGOItemScope.Name = "grpGOItemScope"
        Me.grpGOItemScope.Size = New System.Drawing.Size(136, 96)
        Me.grpGOItemScope.TabIndex = 14
        Me.grpGOItemScope.TabStop = False
        Me.grpGOItemScope.Text = "Item Scope"
        '
        'rbnGOCurrentEntity
        '
        Me.rbnGOCurrentEntity.Location = New System.Drawing.Point(8, 56)
        Me.rbnGOCurrentEntity.Name = "rbnGOCurrentEntity"
        Me.rbnGOCurrentEntity.Size = New System.Drawing.Size(120, 16)
        Me.rbnGOCurrentEntity.TabIndex = 5
        Me.rbnGOCurrentEntity.Text = "Current Entity"
        '
        'rbnGOCurrentBranch
        '
        Me.rbnGOCurrentBranch.Location = New System.Drawing.Point(8, 40)
        Me.rbnGOCurrentBranch.Name = "rbnGOCurrentBranch"
        Me.rbnGOCurrentBranch.Size = New System.Drawing.Size(120, 16)
        Me.rbnGOCurrentBranch.TabIndex = 4
        Me.rbnGOCurrentBranch.Text = "Current Branch"
        '
        'rbnGOAllItems
        '
        Me.rbnGOAllItems.Location = New System.Drawing.Point(8, 24)
        Me.rbnGOAllItems.Name = "rbnGOAllItems"
        Me.rbnGOAllItems.Size = New System.Drawing.Size(120, 16)
        Me.rbnGOAllItems.TabIndex = 3
        Me.rbnGOAllItems.Text = "All Items"
        '
        'grpGOMisc
        '
        Me.grpGOMisc.Controls.Add(Me.lblGOFontPreview)
        Me.grpGOMisc.Location = New System.Drawing.Point(264, 288)
        Me.grpGOMisc.Name = "grpGOMisc"
        Me.grpGOMisc.Size = New System.Drawing.Size(464, 96)
        Me.grpGOMisc.TabIndex = 13
        Me.grpGOMisc.TabStop = False
        '
        'lblGOFontPreview
        '
        Me.lblGOFontPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGOFontPreview.Location = New System.Drawing.Point(8, 16)
        Me.lblGOFontPreview.Name = "lblGOFontPreview"
        Me.lblGOFontPreview.Size = New System.Drawing.Size(440, 64)
        Me.lblGOFontPreview.TabIndex = 59
        '
        'grpGOFontSpecs
        '
        Me.grpGOFontSpecs.BackColor = System.Drawing.SystemColors.Control
        Me.grpGOFontSpecs.Controls.Add(Me.Panel1)
        Me.grpGOFontSpecs.Controls.Add(Me.lblCompanyLogo)
        Me.grpGOFontSpecs.Controls.Add(Me.pnlCNAlignBtns)
        Me.grpGOFontSpecs.Controls.Add(Me.pnlPNAlignBtns)
        Me.grpGOFontSpecs.Controls.Add(Me.pnlKMNAlignBtns)
        Me.grpGOFontSpecs.Controls.Add(Me.pnlCTAlignBtns)
        Me.grpGOFontSpecs.Controls.Add(Me.pnlRBAlignBtns)
        Me.grpGOFontSpecs.Controls.Add(Me.pnlRTAlignBtns)
        Me.grpGOFontSpecs.Controls.Add(Me.Label13)
        Me.grpGOFontSpecs.Controls.Add(Me.Label12)
        Me.grpGOFontSpecs.Controls.Add(Me.Label11)
        Me.grpGOFontSpecs.Controls.Add(Me.Label10)
        Me.grpGOFontSpecs.Controls.Add(Me.lblPageNumber)
        Me.grpGOFontSpecs.Controls.Add(Me.lblKnowledgeModelName)
        Me.grpGOFontSpecs.Controls.Add(Me.lblCellTitles)
        Me.grpGOFontSpecs.Controls.Add(Me.lblReportBody)
        Me.grpGOFontSpecs.Controls.Add(Me.lblReportTitle)
        Me.grpGOFontSpecs.Controls.Add(Me.lblCompanyName)
        Me.grpGOFontSpecs.Controls.Add(Me.btnGOCTFont)
        Me.grpGOFontSpecs.Controls.Add(Me.btnGOPNFont)
        Me.grpGOFontSpecs.Controls.Add(Me.btnGOKMNFont)
        Me.grpGOFontSpecs.Controls.Add(Me.btnGORBFont)
        Me.grpGOFontSpecs.Controls.Add(Me.btnGORTFont)
        Me.grpGOFontSpecs.Controls.Add(Me.btnGOCNFont)
        Me.grpGOFontSpecs.Controls.Add(Me.Label7)
        Me.grpGOFontSpecs.Controls.Add(Me.Label8)
        Me.grpGOFontSpecs.Controls.Add(Me.Label9)
        Me.grpGOFontSpecs.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpGOFontSpecs.Location = New System.Drawing.Point(262, 8)
        Me.grpGOFontSpecs.Name = "grpGOFontSpecs"
        Me.grpGOFontSpecs.Size = New System.Drawing.Size(466, 280)
        Me.grpGOFontSpecs.TabIndex = 12
        Me.grpGOFontSpecs.TabStop = False
        Me.grpGOFontSpecs.Text = "Text Specifications"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbnCLRight)
        Me.Panel1.Controls.Add(Me.rbnCLleft)
        Me.Panel1.Controls.Add(Me.rbnCLCenter)
        Me.Panel1.Location = New System.Drawing.Point(152, 80)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(112, 32)
        Me.Panel1.TabIndex = 54
        '
        'rbnCLRight
        '
        Me.rbnCLRight.Location = New System.Drawing.Point(88, 8)
        Me.rbnCLRight.Name = "rbnCLRight"
        Me.rbnCLRight.Size = New System.Drawing.Size(16, 16)
        Me.rbnCLRight.TabIndex = 48
        '
        'rbnCLleft
        '
        Me.rbnCLleft.Location = New System.Drawing.Point(8, 8)
        Me.rbnCLleft.Name = "rbnCLleft"
        Me.rbnCLleft.Size = New System.Drawing.Size(16, 16)
        Me.rbnCLleft.TabIndex = 47
        '
        'rbnCLCenter
        '
        Me.rbnCLCenter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbnCLCenter.Location = New System.Drawing.Point(48, 8)
        Me.rbnCLCenter.Name = "rbnCLCenter"
        Me.rbnCLCenter.Size = New System.Drawing.Size(32, 16)
        Me.rbnCLCenter.TabIndex = 49
        '
        'lblCompanyLogo
        '
        Me.lblCompanyLogo.Location = New System.Drawing.Point(24, 88)
        Me.lblCompanyLogo.Name = "lblCompanyLogo"
        Me.lblCompanyLogo.Size = New System.Drawing.Size(120, 24)
        Me.lblCompanyLogo.TabIndex = 53
        Me.lblCompanyLogo.Text = "Company Logo"
        '
        'pnlCNAlignBtns
        '
        Me.pnlCNAlignBtns.Controls.Add(Me.rbnCNCenter)
        Me.pnlCNAlignBtns.Controls.Add(Me.rbnCNRight)
        Me.pnlCNAlignBtns.Controls.Add(Me.rbnCNLeft)
        Me.pnlCNAlignBtns.Location = New System.Drawing.Point(152, 56)
        Me.pnlCNAlignBtns.Name = "pnlCNAlignBtns"
        Me.pnlCNAlignBtns.Size = New System.Drawing.Size(112, 24)
        Me.pnlCNAlignBtns.TabIndex = 52
        '
        'rbnCNCenter
        '
        Me.rbnCNCenter.Location = New System.Drawing.Point(48, 4)
        Me.rbnCNCenter.Name = "rbnCNCenter"
        Me.rbnCNCenter.Size = New System.Drawing.Size(16, 16)
        Me.rbnCNCenter.TabIndex = 49
        '
        'rbnCNRight
        '
        Me.rbnCNRight.Location = New System.Drawing.Point(88, 4)
        Me.rbnCNRight.Name = "rbnCNRight"
        Me.rbnCNRight.Size = New System.Drawing.Size(16, 16)
        Me.rbnCNRight.TabIndex = 48
        '
        'rbnCNLeft
        '
        Me.rbnCNLeft.Location = New System.Drawing.Point(8, 4)
        Me.rbnCNLeft.Name = "rbnCNLeft"
        Me.rbnCNLeft.Size = New System.Drawing.Size(16, 16)
        Me.rbnCNLeft.TabIndex = 47
        '
        'pnlPNAlignBtns
        '
        Me.pnlPNAlignBtns.Controls.Add(Me.rbnPNCenter)
        Me.pnlPNAlignBtns.Controls.Add(Me.rbnPNRight)
        Me.pnlPNAlignBtns.Controls.Add(Me.rbnPNLeft)
        Me.pnlPNAlignBtns.Location = New System.Drawing.Point(152, 248)
        Me.pnlPNAlignBtns.Name = "pnlPNAlignBtns"
        Me.pnlPNAlignBtns.Size = New System.Drawing.Size(112, 24)
        Me.pnlPNAlignBtns.TabIndex = 51
        '
        'rbnPNCenter
        '
        Me.rbnPNCenter.Location = New System.Drawing.Point(48, 4)
        Me.rbnPNCenter.Name = "rbnPNCenter"
        Me.rbnPNCenter.Size = New System.Drawing.Size(16, 16)
        Me.rbnPNCenter.TabIndex = 49
        '
        'rbnPNRight
        '
        Me.rbnPNRight.Location = New System.Drawing.Point(88, 4)
        Me.rbnPNRight.Name = "rbnPNRight"
        Me.rbnPNRight.Size = New System.Drawing.Size(16, 16)
        Me.rbnPNRight.TabIndex = 48
        '
        'rbnPNLeft
        '
        Me.rbnPNLeft.Location = New System.Drawing.Point(8, 4)
        Me.rbnPNLeft.Name = "rbnPNLeft"
        Me.rbnPNLeft.Size = New System.Drawing.Size(16, 16)
        Me.rbnPNLeft.TabIndex = 47
        '
        'pnlKMNAlignBtns
        '
        Me.pnlKMNAlignBtns.Controls.Add(Me.rbnKMNCenter)
        Me.pnlKMNAlignBtns.Controls.Add(Me.rbnKMNRight)
        Me.pnlKMNAlignBtns.Controls.Add(Me.rbnKMNLeft)
        Me.pnlKMNAlignBtns.Location = New System.Drawing.Point(152, 224)
        Me.pnlKMNAlignBtns.Name = "pnlKMNAlignBtns"
        Me.pnlKMNAlignBtns.Size = New System.Drawing.Size(112, 24)
        Me.pnlKMNAlignBtns.TabIndex = 50
        '
        'rbnKMNCenter
        '
        Me.rbnKMNCenter.Location = New System.Drawing.Point(48, 4)
        Me.rbnKMNCenter.Name = "rbnKMNCenter"
        Me.rbnKMNCenter.Size = New System.Drawing.Size(16, 16)
        Me.rbnKMNCenter.TabIndex = 49
        '
        'rbnKMNRight
        '
        Me.rbnKMNRight.Location = New System.Drawing.Point(88, 4)
        Me.rbnKMNRight.Name = "rbnKMNRight"
        Me.rbnKMNRight.Size = New System.Drawing.Size(16, 16)
        Me.rbnKMNRight.TabIndex = 48
        '
        'rbnKMNLeft
        '
        Me.rbnKMNLeft.Location = New System.Drawing.Point(8, 4)
        Me.rbnKMNLeft.Name = "rbnKMNLeft"
        Me.rbnKMNLeft.Size = New System.Drawing.Size(16, 16)
        Me.rbnKMNLeft.TabIndex = 47
        '
        'pnlCTAlignBtns
        '
        Me.pnlCTAlignBtns.Controls.Add(Me.rbnCTCenter)
        Me.pnlCTAlignBtns.Controls.Add(Me.rbnCTRight)
        Me.pnlCTAlignBtns.Controls.Add(Me.rbnCTLeft)
        Me.pnlCTAlignBtns.Location = New System.Drawing.Point(152, 184)
        Me.pnlCTAlignBtns.Name = "pnlCTAlignBtns"
        Me.pnlCTAlignBtns.Size = New System.Drawing.Size(112, 24)
        Me.pnlCTAlignBtns.TabIndex = 49
        '
        'rbnCTCenter
        '
        Me.rbnCTCenter.Location = New System.Drawing.Point(48, 4)
        Me.rbnCTCenter.Name = "rbnCTCenter"
        Me.rbnCTCenter.Size = New System.Drawing.Size(16, 16)
        Me.rbnCTCenter.TabIndex = 49
        '
        'rbnCTRight
        '
        Me.rbnCTRight.Location = New System.Drawing.Point(88, 4)
        Me.rbnCTRight.Name = "rbnCTRight"
        Me.rbnCTRight.Size = New System.Drawing.Size(16, 16)
        Me.rbnCTRight.TabIndex = 48
        '
        'rbnCTLeft
        '
        Me.rbnCTLeft.Location = New System.Drawing.Point(8, 4)
        Me.rbnCTLeft.Name = "rbnCTLeft"
        Me.rbnCTLeft.Size = New System.Drawing.Size(16, 16)
        Me.rbnCTLeft.TabIndex = 47
        '
        'pnlRBAlignBtns
        '
        Me.pnlRBAlignBtns.Controls.Add(Me.rbnRBCenter)
        Me.pnlRBAlignBtns.Controls.Add(Me.rbnRBRight)
        Me.pnlRBAlignBtns.Controls.Add(Me.rbnRBLeft)
        Me.pnlRBAlignBtns.Location = New System.Drawing.Point(152, 160)
        Me.pnlRBAlignBtns.Name = "pnlRBAlignBtns"
        Me.pnlRBAlignBtns.Size = New System.Drawing.Size(112, 24)
        Me.pnlRBAlignBtns.TabIndex = 48
        '
        'rbnRBCenter
        '
        Me.rbnRBCenter.Location = New System.Drawing.Point(48, 4)
        Me.rbnRBCenter.Name = "rbnRBCenter"
        Me.rbnRBCenter.Size = New System.Drawing.Size(16, 16)
        Me.rbnRBCenter.TabIndex = 49
        '
        'rbnRBRight
        '
        Me.rbnRBRight.Location = New System.Drawing.Point(88, 4)
        Me.rbnRBRight.Name = "rbnRBRight"
        Me.rbnRBRight.Size = New System.Drawing.Size(16, 16)
        Me.rbnRBRight.TabIndex = 48
        '
        'rbnRBLeft
        '
        Me.rbnRBLeft.Location = New System.Drawing.Point(8, 4)
        Me.rbnRBLeft.Name = "rbnRBLeft"
        Me.rbnRBLeft.Size = New System.Drawing.Size(16, 16)
        Me.rbnRBLeft.TabIndex = 47
        '
        'pnlRTAlignBtns
        '
        Me.pnlRTAlignBtns.Controls.Add(Me.rbnRTRight)
        Me.pnlRTAlignBtns.Controls.Add(Me.rbnRTLeft)
        Me.pnlRTAlignBtns.Controls.Add(Me.rbnRTCenter)
        Me.pnlRTAlignBtns.Location = New System.Drawing.Point(152, 112)
        Me.pnlRTAlignBtns.Name = "pnlRTAlignBtns"
        Me.pnlRTAlignBtns.Size = New System.Drawing.Size(112, 32)
        Me.pnlRTAlignBtns.TabIndex = 47
        '
        'rbnRTRight
        '
        Me.rbnRTRight.Location = New System.Drawing.Point(88, 8)
        Me.rbnRTRight.Name = "rbnRTRight"
        Me.rbnRTRight.Size = New System.Drawing.Size(16, 16)
        Me.rbnRTRight.TabIndex = 48
        '
        'rbnRTLeft
        '
        Me.rbnRTLeft.Location = New System.Drawing.Point(8, 8)
        Me.rbnRTLeft.Name = "rbnRTLeft"
        Me.rbnRTLeft.Size = New System.Drawing.Size(16, 16)
        Me.rbnRTLeft.TabIndex = 47
        '
        'rbnRTCenter
        '
        Me.rbnRTCenter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rbnRTCenter.Location = New System.Drawing.Point(48, 8)
        Me.rbnRTCenter.Name = "rbnRTCenter"
        Me.rbnRTCenter.Size = New System.Drawing.Size(32, 16)
        Me.rbnRTCenter.TabIndex = 49
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(232, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 23)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "Right"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(184, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 23)
        Me.Label12.TabIndex = 43
        Me.Label12.Text = "Center"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(152, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 23)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "Left"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(160, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 23)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Alignment"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblPageNumber
        '
        Me.lblPageNumber.Location = New System.Drawing.Point(24, 248)
        Me.lblPageNumber.Name = "lblPageNumber"
        Me.lblPageNumber.Size = New System.Drawing.Size(128, 23)
        Me.lblPageNumber.TabIndex = 36
        Me.lblPageNumber.Text = "Page Number"
        '
        'lblKnowledgeModelName
        '
        Me.lblKnowledgeModelName.Location = New System.Drawing.Point(24, 232)
        Me.lblKnowledgeModelName.Name = "lblKnowledgeModelName"
        Me.lblKnowledgeModelName.Size = New System.Drawing.Size(128, 23)
        Me.lblKnowledgeModelName.TabIndex = 35
        Me.lblKnowledgeModelName.Text = "Knowledge Model Name"
        '
        'lblCellTitles
        '
        Me.lblCellTitles.Location = New System.Drawing.Point(24, 184)
        Me.lblCellTitles.Name = "lblCellTitles"
        Me.lblCellTitles.Size = New System.Drawing.Size(120, 23)
        Me.lblCellTitles.TabIndex = 34
        Me.lblCellTitles.Text = "Cell Titles"
        '
        'lblReportBody
        '
        Me.lblReportBody.Location = New System.Drawing.Point(24, 168)
        Me.lblReportBody.Name = "lblReportBody"
        Me.lblReportBody.Size = New System.Drawing.Size(120, 23)
        Me.lblReportBody.TabIndex = 33
        Me.lblReportBody.Text = "Cell Text"
        '
        'lblReportTitle
        '
        Me.lblReportTitle.Location = New System.Drawing.Point(24, 112)
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Size = New System.Drawing.Size(120, 23)
        Me.lblReportTitle.TabIndex = 32
        Me.lblReportTitle.Text = "Report Title"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyName.Location = New System.Drawing.Point(24, 64)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(120, 23)
        Me.lblCompanyName.TabIndex = 31
        Me.lblCompanyName.Text = "Company Name"
        '
        'btnGOCTFont
        '
        Me.btnGOCTFont.Location = New System.Drawing.Point(280, 185)
        Me.btnGOCTFont.Name = "btnGOCTFont"
        Me.btnGOCTFont.Size = New System.Drawing.Size(48, 23)
        Me.btnGOCTFont.TabIndex = 30
        Me.btnGOCTFont.Text = "Font"
        '
        'btnGOPNFont
        '
        Me.btnGOPNFont.Location = New System.Drawing.Point(280, 248)
        Me.btnGOPNFont.Name = "btnGOPNFont"
        Me.btnGOPNFont.Size = New System.Drawing.Size(48, 23)
        Me.btnGOPNFont.TabIndex = 29
        Me.btnGOPNFont.Text = "Font"
        '
        'btnGOKMNFont
        '
        Me.btnGOKMNFont.Location = New System.Drawing.Point(280, 224)
        Me.btnGOKMNFont.Name = "btnGOKMNFont"
        Me.btnGOKMNFont.Size = New System.Drawing.Size(48, 23)
        Me.btnGOKMNFont.TabIndex = 28
        Me.btnGOKMNFont.Text = "Font"
        '
        'btnGORBFont
        '
        Me.btnGORBFont.Location = New System.Drawing.Point(280, 160)
        Me.btnGORBFont.Name = "btnGORBFont"
        Me.btnGORBFont.Size = New System.Drawing.Size(48, 23)
        Me.btnGORBFont.TabIndex = 27
        Me.btnGORBFont.Text = "Font"
        '
        'btnGORTFont
        '
        Me.btnGORTFont.Location = New System.Drawing.Point(280, 116)
        Me.btnGORTFont.Name = "btnGORTFont"
        Me.btnGORTFont.Size = New System.Drawing.Size(48, 23)
        Me.btnGORTFont.TabIndex = 26
        Me.btnGORTFont.Text = "Font"
        '
        'btnGOCNFont
        '
        Me.btnGOCNFont.Location = New System.Drawing.Point(280, 56)
        Me.btnGOCNFont.Name = "btnGOCNFont"
        Me.btnGOCNFont.Size = New System.Drawing.Size(48, 23)
        Me.btnGOCNFont.TabIndex = 25
        Me.btnGOCNFont.Text = "Font"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 23)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Report Header"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 23)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Report Body"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 216)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 23)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "Report Footer"
        '
        'grpGOOutputFormat
        '
        Me.grpGOOutputFormat.Controls.Add(Me.rbnGOpdfFormat)
        Me.grpGOOutputFormat.Controls.Add(Me.rbnGOdocFormat)
        Me.grpGOOutputFormat.Controls.Add(Me.rbnGOhtmlFormat)
        Me.grpGOOutputFormat.Location = New System.Drawing.Point(8, 288)
        Me.grpGOOutputFormat.Name = "grpGOOutputFormat"
        Me.grpGOOutputFormat.Size = New System.Drawing.Size(104, 96)
        Me.grpGOOutputFormat.TabIndex = 11
        Me.grpGOOutputFormat.TabStop = False
        Me.grpGOOutputFormat.Text = "Output Format"
        '
        'rbnGOpdfFormat
        '
        Me.rbnGOpdfFormat.Location = New System.Drawing.Point(8, 60)
        Me.rbnGOpdfFormat.Name = "rbnGOpdfFormat"
        Me.rbnGOpdfFormat.Size = New System.Drawing.Size(88, 24)
        Me.rbnGOpdfFormat.TabIndex = 38
        Me.rbnGOpdfFormat.Text = ".pdf"
        Me.rbnGOpdfFormat.Visible = False
        '
        'rbnGOdocFormat
        '
        Me.rbnGOdocFormat.Location = New System.Drawing.Point(8, 40)
        Me.rbnGOdocFormat.Name = "rbnGOdocFormat"
        Me.rbnGOdocFormat.Size = New System.Drawing.Size(80, 24)
        Me.rbnGOdocFormat.TabIndex = 37
        Me.rbnGOdocFormat.Text = ".doc"
        '
        'rbnGOhtmlFormat
        '
        Me.rbnGOhtmlFormat.Location = New System.Drawing.Point(8, 20)
        Me.rbnGOhtmlFormat.Name = "rbnGOhtmlFormat"
        Me.rbnGOhtmlFormat.Size = New System.Drawing.Size(80, 24)
        Me.rbnGOhtmlFormat.TabIndex = 36
        Me.rbnGOhtmlFormat.Text = ".html"
        '
        'grpGOCompany
        '
        Me.grpGOCompany.Controls.Add(Me.cbxGOShowGridLines)
        Me.grpGOCompany.Controls.Add(Me.btnGOOutputFileBrowse)
        Me.grpGOCompany.Controls.Add(Me.txtGOOutputFilename)
        Me.grpGOCompany.Controls.Add(Me.lblOutputFile)
        Me.grpGOCompany.Controls.Add(Me.btnGOLogoBrowse)
        Me.grpGOCompany.Controls.Add(Me.txtGOLogoFilename)
        Me.grpGOCompany.Controls.Add(Me.lblGOLogoFile)
        Me.grpGOCompany.Controls.Add(Me.txtCompanyName)
        Me.grpGOCompany.Controls.Add(Me.lblOtherCompanyName)
        Me.grpGOCompany.Location = New System.Drawing.Point(8, 8)
        Me.grpGOCompany.Name = "grpGOCompany"
        Me.grpGOCompany.Size = New System.Drawing.Size(248, 272)
        Me.grpGOCompany.TabIndex = 10
        Me.grpGOCompany.TabStop = False
        Me.grpGOCompany.Text = "General Report Information"
        '
        'cbxGOShowGridLines
        '
        Me.cbxGOShowGridLines.Location = New System.Drawing.Point(8, 240)
        Me.cbxGOShowGridLines.Name = "cbxGOShowGridLines"
        Me.cbxGOShowGridLines.Size = New System.Drawing.Size(144, 24)
        Me.cbxGOShowGridLines.TabIndex = 31
        Me.cbxGOShowGridLines.Text = "Show Grid Lines"
        '
        'btnGOOutputFileBrowse
        '
        Me.btnGOOutputFileBrowse.Location = New System.Drawing.Point(160, 240)
        Me.btnGOOutputFileBrowse.Name = "btnGOOutputFileBrowse"
        Me.btnGOOutputFileBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnGOOutputFileBrowse.TabIndex = 30
        Me.btnGOOutputFileBrowse.Text = "Browse"
        '
        'txtGOOutputFilename
        '
        Me.txtGOOutputFilename.Location = New System.Drawing.Point(8, 192)
        Me.txtGOOutputFilename.Multiline = True
        Me.txtGOOutputFilename.Name = "txtGOOutputFilename"
        Me.txtGOOutputFilename.ReadOnly = True
        Me.txtGOOutputFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGOOutputFilename.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtGOOutputFilename.Size = New System.Drawing.Size(232, 40)
        Me.txtGOOutputFilename.TabIndex = 28
        Me.txtGOOutputFilename.WordWrap = False
        '
        'lblOutputFile
        '
        Me.lblOutputFile.Location = New System.Drawing.Point(8, 176)
        Me.lblOutputFile.Name = "lblOutputFile"
        Me.lblOutputFile.Size = New System.Drawing.Size(216, 23)
        Me.lblOutputFile.TabIndex = 29
        Me.lblOutputFile.Text = "Report Path and  Filename"
        '
        'btnGOLogoBrowse
        '
        Me.btnGOLogoBrowse.Location = New System.Drawing.Point(160, 144)
        Me.btnGOLogoBrowse.Name = "btnGOLogoBrowse"
        Me.btnGOLogoBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnGOLogoBrowse.TabIndex = 14
        Me.btnGOLogoBrowse.Text = "Browse"
        '
        'txtGOLogoFilename
        '
        Me.txtGOLogoFilename.Location = New System.Drawing.Point(8, 96)
        Me.txtGOLogoFilename.Multiline = True
        Me.txtGOLogoFilename.Name = "txtGOLogoFilename"
        Me.txtGOLogoFilename.ReadOnly = True
        Me.txtGOLogoFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGOLogoFilename.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtGOLogoFilename.Size = New System.Drawing.Size(232, 40)
        Me.txtGOLogoFilename.TabIndex = 12
        Me.txtGOLogoFilename.WordWrap = False
        '
        'lblGOLogoFile
        '
        Me.lblGOLogoFile.Location = New System.Drawing.Point(8, 80)
        Me.lblGOLogoFile.Name = "lblGOLogoFile"
        Me.lblGOLogoFile.Size = New System.Drawing.Size(224, 23)
        Me.lblGOLogoFile.TabIndex = 13
        Me.lblGOLogoFile.Text = "Report Logo Filename"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(8, 40)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(232, 20)
        Me.txtCompanyName.TabIndex = 10
        '
        'lblOtherCompanyName
        '
        Me.lblOtherCompanyName.Location = New System.Drawing.Point(8, 24)
        Me.lblOtherCompanyName.Name = "lblOtherCompanyName"
        Me.lblOtherCompanyName.Size = New System.Drawing.Size(224, 16)
        Me.lblOtherCompanyName.TabIndex = 11
        Me.lblOtherCompanyName.Text = "Company Name"
        '
        'pnlButtons1
        '
        Me.pnlButtons1.Controls.Add(Me.btnReport)
        Me.pnlButtons1.Controls.Add(Me.btnCloseForm)
        Me.pnlButtons1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons1.Location = New System.Drawing.Point(0, 414)
        Me.pnlButtons1.Name = "pnlButtons1"
        Me.pnlButtons1.Size = New System.Drawing.Size(892, 16)
        Me.pnlButtons1.TabIndex = 17
        '
        'btnReport
        '
        Me.btnReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReport.Location = New System.Drawing.Point(632, -8)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(96, 23)
        Me.btnReport.TabIndex = 1
        Me.btnReport.Text = "Report"
        '
        'btnCloseForm
        '
        Me.btnCloseForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseForm.Location = New System.Drawing.Point(688, -8)
        Me.btnCloseForm.Name = "btnCloseForm"
        Me.btnCloseForm.Size = New System.Drawing.Size(56, 23)
        Me.btnCloseForm.TabIndex = 15
        Me.btnCloseForm.Text = "Close"
        '
        'btnCloseForm1
        '
        Me.btnCloseForm1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseForm1.Location = New System.Drawing.Point(834, 4)
        Me.btnCloseForm1.Name = "btnCloseForm1"
        Me.btnCloseForm1.Size = New System.Drawing.Size(56, 23)
        Me.btnCloseForm1.TabIndex = 18
        Me.btnCloseForm1.Text = "Close"
        '
        'btnReport1
        '
        Me.btnReport1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReport1.Location = New System.Drawing.Point(730, 4)
        Me.btnReport1.Name = "btnReport1"
        Me.btnReport1.Size = New System.Drawing.Size(96, 23)
        Me.btnReport1.TabIndex = 16
        Me.btnReport1.Text = "Report"
        '
        'LogoOpenFileDialog
        '
        Me.LogoOpenFileDialog.Filter = "All files (*.*)|*.*"
        Me.LogoOpenFileDialog.RestoreDirectory = True
        Me.LogoOpenFileDialog.Title = "Specify Logo Graphics File"
        '
        'FontDialog1
        '
        Me.FontDialog1.AllowScriptChange = False
        Me.FontDialog1.ShowColor = True
        '
        'OutputFileDialog
        '
        Me.OutputFileDialog.CheckPathExists = False
        Me.OutputFileDialog.FileName = "report.html"
        Me.OutputFileDialog.Filter = "All files (*.*)|*.*"
        Me.OutputFileDialog.RestoreDirectory = True
        Me.OutputFileDialog.Title = "Specify Report Output File"
        Me.OutputFileDialog.ValidateNames = False
        '
        'pnlMain
        '
        Me.pnlMain.Location = New System.Drawing.Point(8, 40)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(96, 100)
        Me.pnlMain.TabIndex = 8
        '
        'pnlButtons2
        '
        Me.pnlButtons2.Controls.Add(Me.btnCloseForm1)
        Me.pnlButtons2.Controls.Add(Me.btnReport1)
        Me.pnlButtons2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons2.Location = New System.Drawing.Point(0, 484)
        Me.pnlButtons2.Name = "pnlButtons2"
        Me.pnlButtons2.Size = New System.Drawing.Size(900, 32)
        Me.pnlButtons2.TabIndex = 8
        '
        'pnlHeader
        '
        Me.pnlHeader.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.pnlHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblIcon, Me.lblHeader, Me.cmdClose, Me.cmdUndock})
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(900, 25)
        Me.pnlHeader.TabIndex = 11
        Me.pnlHeader.Text = "ToolStrip1"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = False
        Me.lblHeader.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblHeader.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Image = CType(resources.GetObject("lblHeader.Image"), System.Drawing.Image)
        Me.lblHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblHeader.Size = New System.Drawing.Size(110, 22)
        Me.lblHeader.Text = "Report Options"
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
        'lblIcon
        '
        Me.lblIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.lblIcon.Image = CType(resources.GetObject("lblIcon.Image"), System.Drawing.Image)
        Me.lblIcon.ImageTransparentColor = System.Drawing.Color.Lime
        Me.lblIcon.Name = "lblIcon"
        Me.lblIcon.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblIcon.Size = New System.Drawing.Size(16, 22)
        '
        'frmReportOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(900, 516)
        Me.Controls.Add(Me.tctlReportOptions)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlButtons2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmReportOptions"
        Me.Text = "Report Options"
        Me.TopMost = True
        Me.tctlReportOptions.ResumeLayout(False)
        Me.tpgReportProperties.ResumeLayout(False)
        Me.grpEntitySum.ResumeLayout(False)
        Me.grpEntitySum.PerformLayout()
        Me.grpLocalSum.ResumeLayout(False)
        Me.grpLocalSum.PerformLayout()
        Me.grpAttDExpSum.ResumeLayout(False)
        Me.grpAttDExpSum.PerformLayout()
        Me.grpGlobalSum.ResumeLayout(False)
        Me.grpGlobalSum.PerformLayout()
        Me.grpRefFileSum.ResumeLayout(False)
        Me.grpRefFileSum.PerformLayout()
        Me.grpEntityTree.ResumeLayout(False)
        Me.grpEntityTree.PerformLayout()
        Me.grpAttSum.ResumeLayout(False)
        Me.grpAttSum.PerformLayout()
        Me.tpgGlobalOptions.ResumeLayout(False)
        Me.grpGOItemScope.ResumeLayout(False)
        Me.grpGOMisc.ResumeLayout(False)
        Me.grpGOFontSpecs.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlCNAlignBtns.ResumeLayout(False)
        Me.pnlPNAlignBtns.ResumeLayout(False)
        Me.pnlKMNAlignBtns.ResumeLayout(False)
        Me.pnlCTAlignBtns.ResumeLayout(False)
        Me.pnlRBAlignBtns.ResumeLayout(False)
        Me.pnlRTAlignBtns.ResumeLayout(False)
        Me.grpGOOutputFormat.ResumeLayout(False)
        Me.grpGOCompany.ResumeLayout(False)
        Me.grpGOCompany.PerformLayout()
        Me.pnlButtons1.ResumeLayout(False)
        Me.pnlButtons2.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
