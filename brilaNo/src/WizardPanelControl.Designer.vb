Partial Class WizardPanelControl
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardPanelControl))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnlInteraction = New System.Windows.Forms.Panel
        Me.pnlIntAttList = New System.Windows.Forms.Panel
        Me.lnkAttListBack = New System.Windows.Forms.LinkLabel
        Me.lnkAttListOK = New System.Windows.Forms.LinkLabel
        Me.txtLstAttValues = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlIntSelectParent = New System.Windows.Forms.Panel
        Me.lnkSelectParentBack = New System.Windows.Forms.LinkLabel
        Me.lnkSelectParentOK = New System.Windows.Forms.LinkLabel
        Me.lblParent = New System.Windows.Forms.Label
        Me.pnlIntAttValue = New System.Windows.Forms.Panel
        Me.lnkAttValueBack = New System.Windows.Forms.LinkLabel
        Me.lnkAttValueOK = New System.Windows.Forms.LinkLabel
        Me.txtAttValue = New System.Windows.Forms.TextBox
        Me.lblAttValue = New System.Windows.Forms.Label
        Me.pnlIntAttType = New System.Windows.Forms.Panel
        Me.rbTypeText = New System.Windows.Forms.RadioButton
        Me.rbTypeCalculation = New System.Windows.Forms.RadioButton
        Me.lnkAttTypeBack = New System.Windows.Forms.LinkLabel
        Me.rbTypeNumber = New System.Windows.Forms.RadioButton
        Me.lnkAttTypeOK = New System.Windows.Forms.LinkLabel
        Me.rbTypeList = New System.Windows.Forms.RadioButton
        Me.Label14 = New System.Windows.Forms.Label
        Me.pnlIntAttribute = New System.Windows.Forms.Panel
        Me.txtAttName = New System.Windows.Forms.TextBox
        Me.lnkAttOK = New System.Windows.Forms.LinkLabel
        Me.Label10 = New System.Windows.Forms.Label
        Me.pnlIntRefAlias = New System.Windows.Forms.Panel
        Me.lnkRefAliasBack = New System.Windows.Forms.LinkLabel
        Me.txtAlias = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.lnkAliasOK = New System.Windows.Forms.LinkLabel
        Me.Label17 = New System.Windows.Forms.Label
        Me.pnlIntRefNotes = New System.Windows.Forms.Panel
        Me.lnkRefNotesBack = New System.Windows.Forms.LinkLabel
        Me.txtRefNotes = New System.Windows.Forms.TextBox
        Me.lnkRefNotesOK = New System.Windows.Forms.LinkLabel
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.pnlIntRefFile = New System.Windows.Forms.Panel
        Me.txtRefFileName = New System.Windows.Forms.TextBox
        Me.lnkBrowseRefFile = New System.Windows.Forms.LinkLabel
        Me.lnkRefFileOK = New System.Windows.Forms.LinkLabel
        Me.lblRefFileName = New System.Windows.Forms.Label
        Me.pnlIntComment = New System.Windows.Forms.Panel
        Me.lnkCommentOK = New System.Windows.Forms.LinkLabel
        Me.txtCommentText = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.pnlQsCompleted = New System.Windows.Forms.Panel
        Me.lblQsCompleted = New RichTextBoxLinks.RichTextBoxEx
        Me.lnkSkip = New System.Windows.Forms.LinkLabel
        Me.pnlIntEntity = New System.Windows.Forms.Panel
        Me.lnkEntityOK = New System.Windows.Forms.LinkLabel
        Me.txtEntityName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlExplanation = New System.Windows.Forms.Panel
        Me.lblMsg = New RichTextBoxLinks.RichTextBoxEx
        Me.tsExplanation = New System.Windows.Forms.ToolStrip
        Me.lblLC = New System.Windows.Forms.ToolStripLabel
        Me.pnlSequence = New System.Windows.Forms.Panel
        Me.pnlSeqMain = New System.Windows.Forms.Panel
        Me.pnlSeqModelBuilder = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lnkAddRefFile = New System.Windows.Forms.LinkLabel
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lnkMBBack = New System.Windows.Forms.LinkLabel
        Me.lnkAddAtt = New System.Windows.Forms.LinkLabel
        Me.lnkAddComment = New System.Windows.Forms.LinkLabel
        Me.lnkAddEntity = New System.Windows.Forms.LinkLabel
        Me.Label7 = New System.Windows.Forms.Label
        Me.pnlSeqQs = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblAttributeStep = New System.Windows.Forms.Label
        Me.lblRefFileStep = New System.Windows.Forms.Label
        Me.lblCommentStep = New System.Windows.Forms.Label
        Me.lblEntityStep = New System.Windows.Forms.Label
        Me.lnkQSBack = New System.Windows.Forms.LinkLabel
        Me.Label9 = New System.Windows.Forms.Label
        Me.pnlSeqStart = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.lnkModelBuilder = New System.Windows.Forms.LinkLabel
        Me.lnkQuickStart = New System.Windows.Forms.LinkLabel
        Me.lblCommandTitle = New System.Windows.Forms.Label
        Me.pnlSeqOpen = New System.Windows.Forms.Panel
        Me.pnlOpen = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.lnkOpen = New System.Windows.Forms.LinkLabel
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.GettingStartedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MainPanel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInteraction.SuspendLayout()
        Me.pnlIntAttList.SuspendLayout()
        Me.pnlIntSelectParent.SuspendLayout()
        Me.pnlIntAttValue.SuspendLayout()
        Me.pnlIntAttType.SuspendLayout()
        Me.pnlIntAttribute.SuspendLayout()
        Me.pnlIntRefAlias.SuspendLayout()
        Me.pnlIntRefNotes.SuspendLayout()
        Me.pnlIntRefFile.SuspendLayout()
        Me.pnlIntComment.SuspendLayout()
        Me.pnlQsCompleted.SuspendLayout()
        Me.pnlIntEntity.SuspendLayout()
        Me.pnlExplanation.SuspendLayout()
        Me.tsExplanation.SuspendLayout()
        Me.pnlSequence.SuspendLayout()
        Me.pnlSeqMain.SuspendLayout()
        Me.pnlSeqModelBuilder.SuspendLayout()
        Me.pnlSeqQs.SuspendLayout()
        Me.pnlSeqStart.SuspendLayout()
        Me.pnlSeqOpen.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.MainPanel.BackColor = System.Drawing.SystemColors.Window
        Me.MainPanel.Controls.Add(Me.PictureBox1)
        Me.MainPanel.Controls.Add(Me.pnlInteraction)
        Me.MainPanel.Controls.Add(Me.pnlExplanation)
        Me.MainPanel.Controls.Add(Me.pnlSequence)
        Me.MainPanel.Controls.Add(Me.ToolStrip2)
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(224, 475)
        Me.MainPanel.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.episTree_111x30
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(157, 31)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'pnlInteraction
        '
        Me.pnlInteraction.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlInteraction.BackColor = System.Drawing.SystemColors.Window
        Me.pnlInteraction.Controls.Add(Me.pnlIntAttList)
        Me.pnlInteraction.Controls.Add(Me.pnlIntSelectParent)
        Me.pnlInteraction.Controls.Add(Me.pnlIntAttValue)
        Me.pnlInteraction.Controls.Add(Me.pnlIntAttType)
        Me.pnlInteraction.Controls.Add(Me.pnlIntAttribute)
        Me.pnlInteraction.Controls.Add(Me.pnlIntRefAlias)
        Me.pnlInteraction.Controls.Add(Me.pnlIntRefNotes)
        Me.pnlInteraction.Controls.Add(Me.pnlIntRefFile)
        Me.pnlInteraction.Controls.Add(Me.pnlIntComment)
        Me.pnlInteraction.Controls.Add(Me.pnlQsCompleted)
        Me.pnlInteraction.Controls.Add(Me.lnkSkip)
        Me.pnlInteraction.Controls.Add(Me.pnlIntEntity)
        Me.pnlInteraction.Location = New System.Drawing.Point(0, 188)
        Me.pnlInteraction.Name = "pnlInteraction"
        Me.pnlInteraction.Size = New System.Drawing.Size(224, 176)
        Me.pnlInteraction.TabIndex = 2
        '
        'pnlIntAttList
        '
        Me.pnlIntAttList.Controls.Add(Me.lnkAttListBack)
        Me.pnlIntAttList.Controls.Add(Me.lnkAttListOK)
        Me.pnlIntAttList.Controls.Add(Me.txtLstAttValues)
        Me.pnlIntAttList.Controls.Add(Me.Label2)
        Me.pnlIntAttList.Location = New System.Drawing.Point(6, 126)
        Me.pnlIntAttList.Name = "pnlIntAttList"
        Me.pnlIntAttList.Size = New System.Drawing.Size(70, 70)
        Me.pnlIntAttList.TabIndex = 15
        Me.pnlIntAttList.Tag = "Add Attribute"
        '
        'lnkAttListBack
        '
        Me.lnkAttListBack.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAttListBack.AutoSize = True
        Me.lnkAttListBack.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkAttListBack.LinkColor = System.Drawing.Color.Blue
        Me.lnkAttListBack.Location = New System.Drawing.Point(14, 28)
        Me.lnkAttListBack.Name = "lnkAttListBack"
        Me.lnkAttListBack.Size = New System.Drawing.Size(46, 14)
        Me.lnkAttListBack.TabIndex = 14
        Me.lnkAttListBack.TabStop = True
        Me.lnkAttListBack.Text = "<< Back"
        '
        'lnkAttListOK
        '
        Me.lnkAttListOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAttListOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkAttListOK.AutoSize = True
        Me.lnkAttListOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkAttListOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lnkAttListOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkAttListOK.Location = New System.Drawing.Point(-28, 28)
        Me.lnkAttListOK.Name = "lnkAttListOK"
        Me.lnkAttListOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkAttListOK.TabIndex = 15
        Me.lnkAttListOK.TabStop = True
        Me.lnkAttListOK.Text = "Next >>"
        '
        'txtLstAttValues
        '
        Me.txtLstAttValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLstAttValues.BackColor = System.Drawing.Color.White
        Me.txtLstAttValues.Location = New System.Drawing.Point(6, 17)
        Me.txtLstAttValues.Multiline = True
        Me.txtLstAttValues.Name = "txtLstAttValues"
        Me.txtLstAttValues.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLstAttValues.Size = New System.Drawing.Size(59, 59)
        Me.txtLstAttValues.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(3, 2)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Enter the values for the list (enter each value on a new line):"
        '
        'pnlIntSelectParent
        '
        Me.pnlIntSelectParent.Controls.Add(Me.lnkSelectParentBack)
        Me.pnlIntSelectParent.Controls.Add(Me.lnkSelectParentOK)
        Me.pnlIntSelectParent.Controls.Add(Me.lblParent)
        Me.pnlIntSelectParent.Location = New System.Drawing.Point(21, 113)
        Me.pnlIntSelectParent.Name = "pnlIntSelectParent"
        Me.pnlIntSelectParent.Size = New System.Drawing.Size(70, 70)
        Me.pnlIntSelectParent.TabIndex = 10
        Me.pnlIntSelectParent.Tag = "Select Parent Entity"
        '
        'lnkSelectParentBack
        '
        Me.lnkSelectParentBack.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkSelectParentBack.AutoSize = True
        Me.lnkSelectParentBack.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkSelectParentBack.LinkColor = System.Drawing.Color.Blue
        Me.lnkSelectParentBack.Location = New System.Drawing.Point(-8, 20)
        Me.lnkSelectParentBack.Name = "lnkSelectParentBack"
        Me.lnkSelectParentBack.Size = New System.Drawing.Size(46, 14)
        Me.lnkSelectParentBack.TabIndex = 15
        Me.lnkSelectParentBack.TabStop = True
        Me.lnkSelectParentBack.Text = "<< Back"
        Me.lnkSelectParentBack.Visible = False
        '
        'lnkSelectParentOK
        '
        Me.lnkSelectParentOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkSelectParentOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkSelectParentOK.AutoSize = True
        Me.lnkSelectParentOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkSelectParentOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lnkSelectParentOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkSelectParentOK.Location = New System.Drawing.Point(44, 20)
        Me.lnkSelectParentOK.Name = "lnkSelectParentOK"
        Me.lnkSelectParentOK.Size = New System.Drawing.Size(35, 14)
        Me.lnkSelectParentOK.TabIndex = 16
        Me.lnkSelectParentOK.TabStop = True
        Me.lnkSelectParentOK.Text = "Finish"
        '
        'lblParent
        '
        Me.lblParent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblParent.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblParent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParent.Location = New System.Drawing.Point(3, 2)
        Me.lblParent.Name = "lblParent"
        Me.lblParent.Size = New System.Drawing.Size(62, 16)
        Me.lblParent.TabIndex = 1
        Me.lblParent.Text = "Select the location in the tree where you want to put this entity."
        '
        'pnlIntAttValue
        '
        Me.pnlIntAttValue.Controls.Add(Me.lnkAttValueBack)
        Me.pnlIntAttValue.Controls.Add(Me.lnkAttValueOK)
        Me.pnlIntAttValue.Controls.Add(Me.txtAttValue)
        Me.pnlIntAttValue.Controls.Add(Me.lblAttValue)
        Me.pnlIntAttValue.Location = New System.Drawing.Point(40, 100)
        Me.pnlIntAttValue.Name = "pnlIntAttValue"
        Me.pnlIntAttValue.Size = New System.Drawing.Size(70, 70)
        Me.pnlIntAttValue.TabIndex = 5
        Me.pnlIntAttValue.Tag = "Add Attribute"
        '
        'lnkAttValueBack
        '
        Me.lnkAttValueBack.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAttValueBack.AutoSize = True
        Me.lnkAttValueBack.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkAttValueBack.LinkColor = System.Drawing.Color.Blue
        Me.lnkAttValueBack.Location = New System.Drawing.Point(8, 40)
        Me.lnkAttValueBack.Name = "lnkAttValueBack"
        Me.lnkAttValueBack.Size = New System.Drawing.Size(46, 14)
        Me.lnkAttValueBack.TabIndex = 13
        Me.lnkAttValueBack.TabStop = True
        Me.lnkAttValueBack.Text = "<< Back"
        '
        'lnkAttValueOK
        '
        Me.lnkAttValueOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAttValueOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkAttValueOK.AutoSize = True
        Me.lnkAttValueOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkAttValueOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lnkAttValueOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkAttValueOK.Location = New System.Drawing.Point(17, 40)
        Me.lnkAttValueOK.Name = "lnkAttValueOK"
        Me.lnkAttValueOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkAttValueOK.TabIndex = 14
        Me.lnkAttValueOK.TabStop = True
        Me.lnkAttValueOK.Text = "Next >>"
        '
        'txtAttValue
        '
        Me.txtAttValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAttValue.BackColor = System.Drawing.Color.White
        Me.txtAttValue.Location = New System.Drawing.Point(3, 16)
        Me.txtAttValue.Name = "txtAttValue"
        Me.txtAttValue.Size = New System.Drawing.Size(64, 20)
        Me.txtAttValue.TabIndex = 0
        '
        'lblAttValue
        '
        Me.lblAttValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAttValue.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblAttValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAttValue.Location = New System.Drawing.Point(3, 2)
        Me.lblAttValue.Margin = New System.Windows.Forms.Padding(3)
        Me.lblAttValue.Name = "lblAttValue"
        Me.lblAttValue.Size = New System.Drawing.Size(113, 16)
        Me.lblAttValue.TabIndex = 1
        Me.lblAttValue.Text = "Enter a value for this attribute:"
        '
        'pnlIntAttType
        '
        Me.pnlIntAttType.Controls.Add(Me.rbTypeText)
        Me.pnlIntAttType.Controls.Add(Me.rbTypeCalculation)
        Me.pnlIntAttType.Controls.Add(Me.lnkAttTypeBack)
        Me.pnlIntAttType.Controls.Add(Me.rbTypeNumber)
        Me.pnlIntAttType.Controls.Add(Me.lnkAttTypeOK)
        Me.pnlIntAttType.Controls.Add(Me.rbTypeList)
        Me.pnlIntAttType.Controls.Add(Me.Label14)
        Me.pnlIntAttType.Location = New System.Drawing.Point(55, 84)
        Me.pnlIntAttType.Name = "pnlIntAttType"
        Me.pnlIntAttType.Size = New System.Drawing.Size(70, 70)
        Me.pnlIntAttType.TabIndex = 13
        Me.pnlIntAttType.Tag = "Add Attribute"
        '
        'rbTypeText
        '
        Me.rbTypeText.AutoSize = True
        Me.rbTypeText.Checked = True
        Me.rbTypeText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbTypeText.Location = New System.Drawing.Point(9, 17)
        Me.rbTypeText.Name = "rbTypeText"
        Me.rbTypeText.Size = New System.Drawing.Size(46, 17)
        Me.rbTypeText.TabIndex = 4
        Me.rbTypeText.TabStop = True
        Me.rbTypeText.Tag = "1"
        Me.rbTypeText.Text = "Text"
        Me.rbTypeText.UseVisualStyleBackColor = True
        '
        'rbTypeCalculation
        '
        Me.rbTypeCalculation.AutoSize = True
        Me.rbTypeCalculation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbTypeCalculation.Location = New System.Drawing.Point(9, 69)
        Me.rbTypeCalculation.Name = "rbTypeCalculation"
        Me.rbTypeCalculation.Size = New System.Drawing.Size(77, 17)
        Me.rbTypeCalculation.TabIndex = 7
        Me.rbTypeCalculation.Tag = "4"
        Me.rbTypeCalculation.Text = "Calculation"
        Me.rbTypeCalculation.UseVisualStyleBackColor = True
        Me.rbTypeCalculation.Visible = False
        '
        'lnkAttTypeBack
        '
        Me.lnkAttTypeBack.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAttTypeBack.AutoSize = True
        Me.lnkAttTypeBack.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkAttTypeBack.LinkColor = System.Drawing.Color.Blue
        Me.lnkAttTypeBack.Location = New System.Drawing.Point(15, 87)
        Me.lnkAttTypeBack.Name = "lnkAttTypeBack"
        Me.lnkAttTypeBack.Size = New System.Drawing.Size(46, 14)
        Me.lnkAttTypeBack.TabIndex = 14
        Me.lnkAttTypeBack.TabStop = True
        Me.lnkAttTypeBack.Text = "<< Back"
        '
        'rbTypeNumber
        '
        Me.rbTypeNumber.AutoSize = True
        Me.rbTypeNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbTypeNumber.Location = New System.Drawing.Point(9, 34)
        Me.rbTypeNumber.Name = "rbTypeNumber"
        Me.rbTypeNumber.Size = New System.Drawing.Size(65, 17)
        Me.rbTypeNumber.TabIndex = 5
        Me.rbTypeNumber.Tag = "2"
        Me.rbTypeNumber.Text = "Number "
        Me.rbTypeNumber.UseVisualStyleBackColor = True
        '
        'lnkAttTypeOK
        '
        Me.lnkAttTypeOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAttTypeOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkAttTypeOK.AutoSize = True
        Me.lnkAttTypeOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkAttTypeOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkAttTypeOK.Location = New System.Drawing.Point(10, 87)
        Me.lnkAttTypeOK.Name = "lnkAttTypeOK"
        Me.lnkAttTypeOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkAttTypeOK.TabIndex = 15
        Me.lnkAttTypeOK.TabStop = True
        Me.lnkAttTypeOK.Text = "Next >>"
        '
        'rbTypeList
        '
        Me.rbTypeList.AutoSize = True
        Me.rbTypeList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbTypeList.Location = New System.Drawing.Point(9, 51)
        Me.rbTypeList.Name = "rbTypeList"
        Me.rbTypeList.Size = New System.Drawing.Size(92, 17)
        Me.rbTypeList.TabIndex = 6
        Me.rbTypeList.Tag = "3"
        Me.rbTypeList.Text = "Drop-down list"
        Me.rbTypeList.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(3, 3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 16)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Select the type of value:"
        '
        'pnlIntAttribute
        '
        Me.pnlIntAttribute.Controls.Add(Me.txtAttName)
        Me.pnlIntAttribute.Controls.Add(Me.lnkAttOK)
        Me.pnlIntAttribute.Controls.Add(Me.Label10)
        Me.pnlIntAttribute.Location = New System.Drawing.Point(73, 73)
        Me.pnlIntAttribute.Name = "pnlIntAttribute"
        Me.pnlIntAttribute.Size = New System.Drawing.Size(70, 70)
        Me.pnlIntAttribute.TabIndex = 9
        Me.pnlIntAttribute.Tag = "Add Attribute"
        '
        'txtAttName
        '
        Me.txtAttName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAttName.BackColor = System.Drawing.Color.White
        Me.txtAttName.Location = New System.Drawing.Point(2, 15)
        Me.txtAttName.Name = "txtAttName"
        Me.txtAttName.Size = New System.Drawing.Size(64, 20)
        Me.txtAttName.TabIndex = 0
        '
        'lnkAttOK
        '
        Me.lnkAttOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAttOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkAttOK.AutoSize = True
        Me.lnkAttOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAttOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lnkAttOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkAttOK.Location = New System.Drawing.Point(8, 31)
        Me.lnkAttOK.Name = "lnkAttOK"
        Me.lnkAttOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkAttOK.TabIndex = 2
        Me.lnkAttOK.TabStop = True
        Me.lnkAttOK.Text = "Next >>"
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(3, 2)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 16)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "What do you want to name this attribute?"
        '
        'pnlIntRefAlias
        '
        Me.pnlIntRefAlias.Controls.Add(Me.lnkRefAliasBack)
        Me.pnlIntRefAlias.Controls.Add(Me.txtAlias)
        Me.pnlIntRefAlias.Controls.Add(Me.Label20)
        Me.pnlIntRefAlias.Controls.Add(Me.lnkAliasOK)
        Me.pnlIntRefAlias.Controls.Add(Me.Label17)
        Me.pnlIntRefAlias.Location = New System.Drawing.Point(99, 60)
        Me.pnlIntRefAlias.Name = "pnlIntRefAlias"
        Me.pnlIntRefAlias.Size = New System.Drawing.Size(74, 70)
        Me.pnlIntRefAlias.TabIndex = 11
        Me.pnlIntRefAlias.Tag = "Add File"
        '
        'lnkRefAliasBack
        '
        Me.lnkRefAliasBack.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkRefAliasBack.AutoSize = True
        Me.lnkRefAliasBack.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkRefAliasBack.LinkColor = System.Drawing.Color.Blue
        Me.lnkRefAliasBack.Location = New System.Drawing.Point(13, 56)
        Me.lnkRefAliasBack.Name = "lnkRefAliasBack"
        Me.lnkRefAliasBack.Size = New System.Drawing.Size(46, 14)
        Me.lnkRefAliasBack.TabIndex = 14
        Me.lnkRefAliasBack.TabStop = True
        Me.lnkRefAliasBack.Text = "<< Back"
        '
        'txtAlias
        '
        Me.txtAlias.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAlias.BackColor = System.Drawing.Color.White
        Me.txtAlias.Location = New System.Drawing.Point(3, 19)
        Me.txtAlias.Name = "txtAlias"
        Me.txtAlias.Size = New System.Drawing.Size(67, 20)
        Me.txtAlias.TabIndex = 0
        '
        'Label20
        '
        Me.Label20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoEllipsis = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(2, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(67, 16)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "(Leave this blank if you do not want an alias.)"
        Me.Label20.Visible = False
        '
        'lnkAliasOK
        '
        Me.lnkAliasOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAliasOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkAliasOK.AutoSize = True
        Me.lnkAliasOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkAliasOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkAliasOK.Location = New System.Drawing.Point(15, 56)
        Me.lnkAliasOK.Name = "lnkAliasOK"
        Me.lnkAliasOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkAliasOK.TabIndex = 15
        Me.lnkAliasOK.TabStop = True
        Me.lnkAliasOK.Text = "Next >>"
        '
        'Label17
        '
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(3, 2)
        Me.Label17.Margin = New System.Windows.Forms.Padding(3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(65, 16)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "Enter an alias for this file:"
        '
        'pnlIntRefNotes
        '
        Me.pnlIntRefNotes.Controls.Add(Me.lnkRefNotesBack)
        Me.pnlIntRefNotes.Controls.Add(Me.txtRefNotes)
        Me.pnlIntRefNotes.Controls.Add(Me.lnkRefNotesOK)
        Me.pnlIntRefNotes.Controls.Add(Me.Label19)
        Me.pnlIntRefNotes.Controls.Add(Me.Label22)
        Me.pnlIntRefNotes.Location = New System.Drawing.Point(117, 40)
        Me.pnlIntRefNotes.Name = "pnlIntRefNotes"
        Me.pnlIntRefNotes.Size = New System.Drawing.Size(70, 87)
        Me.pnlIntRefNotes.TabIndex = 12
        Me.pnlIntRefNotes.Tag = "Add File"
        '
        'lnkRefNotesBack
        '
        Me.lnkRefNotesBack.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkRefNotesBack.AutoSize = True
        Me.lnkRefNotesBack.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkRefNotesBack.LinkColor = System.Drawing.Color.Blue
        Me.lnkRefNotesBack.Location = New System.Drawing.Point(-10, 57)
        Me.lnkRefNotesBack.Name = "lnkRefNotesBack"
        Me.lnkRefNotesBack.Size = New System.Drawing.Size(46, 14)
        Me.lnkRefNotesBack.TabIndex = 12
        Me.lnkRefNotesBack.TabStop = True
        Me.lnkRefNotesBack.Text = "<< Back"
        '
        'txtRefNotes
        '
        Me.txtRefNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefNotes.BackColor = System.Drawing.Color.White
        Me.txtRefNotes.Location = New System.Drawing.Point(3, 18)
        Me.txtRefNotes.Name = "txtRefNotes"
        Me.txtRefNotes.Size = New System.Drawing.Size(65, 20)
        Me.txtRefNotes.TabIndex = 0
        '
        'lnkRefNotesOK
        '
        Me.lnkRefNotesOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkRefNotesOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkRefNotesOK.AutoSize = True
        Me.lnkRefNotesOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkRefNotesOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkRefNotesOK.Location = New System.Drawing.Point(36, 57)
        Me.lnkRefNotesOK.Name = "lnkRefNotesOK"
        Me.lnkRefNotesOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkRefNotesOK.TabIndex = 13
        Me.lnkRefNotesOK.TabStop = True
        Me.lnkRefNotesOK.Text = "Next >>"
        '
        'Label19
        '
        Me.Label19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(3, 2)
        Me.Label19.Margin = New System.Windows.Forms.Padding(3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 16)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "Add a note to this file:"
        '
        'Label22
        '
        Me.Label22.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(4, 39)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 16)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "(Leave this blank if you do not want a note.)"
        Me.Label22.Visible = False
        '
        'pnlIntRefFile
        '
        Me.pnlIntRefFile.Controls.Add(Me.txtRefFileName)
        Me.pnlIntRefFile.Controls.Add(Me.lnkBrowseRefFile)
        Me.pnlIntRefFile.Controls.Add(Me.lnkRefFileOK)
        Me.pnlIntRefFile.Controls.Add(Me.lblRefFileName)
        Me.pnlIntRefFile.Location = New System.Drawing.Point(131, 29)
        Me.pnlIntRefFile.Name = "pnlIntRefFile"
        Me.pnlIntRefFile.Size = New System.Drawing.Size(70, 70)
        Me.pnlIntRefFile.TabIndex = 8
        Me.pnlIntRefFile.Tag = "Add File"
        '
        'txtRefFileName
        '
        Me.txtRefFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefFileName.BackColor = System.Drawing.Color.White
        Me.txtRefFileName.Location = New System.Drawing.Point(49, 19)
        Me.txtRefFileName.Name = "txtRefFileName"
        Me.txtRefFileName.Size = New System.Drawing.Size(18, 20)
        Me.txtRefFileName.TabIndex = 11
        '
        'lnkBrowseRefFile
        '
        Me.lnkBrowseRefFile.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkBrowseRefFile.AutoEllipsis = True
        Me.lnkBrowseRefFile.AutoSize = True
        Me.lnkBrowseRefFile.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkBrowseRefFile.LinkColor = System.Drawing.Color.Blue
        Me.lnkBrowseRefFile.Location = New System.Drawing.Point(3, 21)
        Me.lnkBrowseRefFile.Name = "lnkBrowseRefFile"
        Me.lnkBrowseRefFile.Size = New System.Drawing.Size(46, 14)
        Me.lnkBrowseRefFile.TabIndex = 8
        Me.lnkBrowseRefFile.TabStop = True
        Me.lnkBrowseRefFile.Text = "Add File"
        Me.lnkBrowseRefFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkRefFileOK
        '
        Me.lnkRefFileOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkRefFileOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkRefFileOK.AutoSize = True
        Me.lnkRefFileOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkRefFileOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkRefFileOK.Location = New System.Drawing.Point(-6, 44)
        Me.lnkRefFileOK.Margin = New System.Windows.Forms.Padding(3)
        Me.lnkRefFileOK.Name = "lnkRefFileOK"
        Me.lnkRefFileOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkRefFileOK.TabIndex = 13
        Me.lnkRefFileOK.TabStop = True
        Me.lnkRefFileOK.Text = "Next >>"
        '
        'lblRefFileName
        '
        Me.lblRefFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRefFileName.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblRefFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRefFileName.Location = New System.Drawing.Point(3, 2)
        Me.lblRefFileName.Margin = New System.Windows.Forms.Padding(3)
        Me.lblRefFileName.Name = "lblRefFileName"
        Me.lblRefFileName.Size = New System.Drawing.Size(64, 16)
        Me.lblRefFileName.TabIndex = 6
        Me.lblRefFileName.Text = "Click Add File to select a file for this entity."
        '
        'pnlIntComment
        '
        Me.pnlIntComment.Controls.Add(Me.lnkCommentOK)
        Me.pnlIntComment.Controls.Add(Me.txtCommentText)
        Me.pnlIntComment.Controls.Add(Me.Label8)
        Me.pnlIntComment.Location = New System.Drawing.Point(139, 17)
        Me.pnlIntComment.Name = "pnlIntComment"
        Me.pnlIntComment.Size = New System.Drawing.Size(70, 70)
        Me.pnlIntComment.TabIndex = 7
        Me.pnlIntComment.Tag = "Add Note"
        '
        'lnkCommentOK
        '
        Me.lnkCommentOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkCommentOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkCommentOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkCommentOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lnkCommentOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkCommentOK.Location = New System.Drawing.Point(19, 82)
        Me.lnkCommentOK.Margin = New System.Windows.Forms.Padding(3)
        Me.lnkCommentOK.Name = "lnkCommentOK"
        Me.lnkCommentOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkCommentOK.TabIndex = 2
        Me.lnkCommentOK.TabStop = True
        Me.lnkCommentOK.Text = "Next >>"
        '
        'txtCommentText
        '
        Me.txtCommentText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommentText.BackColor = System.Drawing.Color.White
        Me.txtCommentText.Location = New System.Drawing.Point(4, 20)
        Me.txtCommentText.Multiline = True
        Me.txtCommentText.Name = "txtCommentText"
        Me.txtCommentText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCommentText.Size = New System.Drawing.Size(64, 58)
        Me.txtCommentText.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(3, 2)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 70)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Enter your note text here:"
        '
        'pnlQsCompleted
        '
        Me.pnlQsCompleted.Controls.Add(Me.lblQsCompleted)
        Me.pnlQsCompleted.Location = New System.Drawing.Point(9, 27)
        Me.pnlQsCompleted.Name = "pnlQsCompleted"
        Me.pnlQsCompleted.Size = New System.Drawing.Size(63, 15)
        Me.pnlQsCompleted.TabIndex = 16
        Me.pnlQsCompleted.Tag = ""
        '
        'lblQsCompleted
        '
        Me.lblQsCompleted.BackColor = System.Drawing.SystemColors.Window
        Me.lblQsCompleted.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblQsCompleted.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQsCompleted.Location = New System.Drawing.Point(0, 0)
        Me.lblQsCompleted.Name = "lblQsCompleted"
        Me.lblQsCompleted.ReadOnly = True
        Me.lblQsCompleted.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.lblQsCompleted.Size = New System.Drawing.Size(63, 15)
        Me.lblQsCompleted.TabIndex = 5
        Me.lblQsCompleted.TabStop = False
        Me.lblQsCompleted.Text = ""
        '
        'lnkSkip
        '
        Me.lnkSkip.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkSkip.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lnkSkip.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkSkip.LinkColor = System.Drawing.Color.Blue
        Me.lnkSkip.Location = New System.Drawing.Point(0, 151)
        Me.lnkSkip.Name = "lnkSkip"
        Me.lnkSkip.Size = New System.Drawing.Size(224, 25)
        Me.lnkSkip.TabIndex = 17
        Me.lnkSkip.TabStop = True
        Me.lnkSkip.Text = "Skip this step >>"
        Me.lnkSkip.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnkSkip.Visible = False
        '
        'pnlIntEntity
        '
        Me.pnlIntEntity.Controls.Add(Me.lnkEntityOK)
        Me.pnlIntEntity.Controls.Add(Me.txtEntityName)
        Me.pnlIntEntity.Controls.Add(Me.Label1)
        Me.pnlIntEntity.Location = New System.Drawing.Point(149, 3)
        Me.pnlIntEntity.Name = "pnlIntEntity"
        Me.pnlIntEntity.Size = New System.Drawing.Size(70, 70)
        Me.pnlIntEntity.TabIndex = 5
        Me.pnlIntEntity.Tag = "Add Entity"
        '
        'lnkEntityOK
        '
        Me.lnkEntityOK.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkEntityOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkEntityOK.AutoSize = True
        Me.lnkEntityOK.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lnkEntityOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lnkEntityOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkEntityOK.LinkColor = System.Drawing.Color.Blue
        Me.lnkEntityOK.Location = New System.Drawing.Point(9, 43)
        Me.lnkEntityOK.Margin = New System.Windows.Forms.Padding(3)
        Me.lnkEntityOK.Name = "lnkEntityOK"
        Me.lnkEntityOK.Size = New System.Drawing.Size(44, 14)
        Me.lnkEntityOK.TabIndex = 2
        Me.lnkEntityOK.TabStop = True
        Me.lnkEntityOK.Text = "Next >>"
        '
        'txtEntityName
        '
        Me.txtEntityName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEntityName.BackColor = System.Drawing.Color.White
        Me.txtEntityName.Location = New System.Drawing.Point(3, 20)
        Me.txtEntityName.Name = "txtEntityName"
        Me.txtEntityName.Size = New System.Drawing.Size(64, 20)
        Me.txtEntityName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(202, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "What do you want to name this entity?"
        '
        'pnlExplanation
        '
        Me.pnlExplanation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlExplanation.BackColor = System.Drawing.SystemColors.Window
        Me.pnlExplanation.Controls.Add(Me.lblMsg)
        Me.pnlExplanation.Controls.Add(Me.tsExplanation)
        Me.pnlExplanation.Location = New System.Drawing.Point(0, 363)
        Me.pnlExplanation.Name = "pnlExplanation"
        Me.pnlExplanation.Size = New System.Drawing.Size(224, 114)
        Me.pnlExplanation.TabIndex = 10
        '
        'lblMsg
        '
        Me.lblMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Window
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblMsg.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.lblMsg.Location = New System.Drawing.Point(8, 31)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.ReadOnly = True
        Me.lblMsg.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.lblMsg.Size = New System.Drawing.Size(216, 78)
        Me.lblMsg.TabIndex = 4
        Me.lblMsg.TabStop = False
        Me.lblMsg.Text = ""
        '
        'tsExplanation
        '
        Me.tsExplanation.AutoSize = False
        Me.tsExplanation.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsExplanation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblLC})
        Me.tsExplanation.Location = New System.Drawing.Point(0, 0)
        Me.tsExplanation.Name = "tsExplanation"
        Me.tsExplanation.Size = New System.Drawing.Size(224, 25)
        Me.tsExplanation.TabIndex = 3
        Me.tsExplanation.Text = "ToolStrip3"
        '
        'lblLC
        '
        Me.lblLC.AutoSize = False
        Me.lblLC.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLC.Name = "lblLC"
        Me.lblLC.Size = New System.Drawing.Size(111, 22)
        Me.lblLC.Text = "Learning Center"
        Me.lblLC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSequence
        '
        Me.pnlSequence.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSequence.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlSequence.BackColor = System.Drawing.SystemColors.Window
        Me.pnlSequence.Controls.Add(Me.pnlSeqMain)
        Me.pnlSequence.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlSequence.Location = New System.Drawing.Point(0, 34)
        Me.pnlSequence.Name = "pnlSequence"
        Me.pnlSequence.Size = New System.Drawing.Size(224, 164)
        Me.pnlSequence.TabIndex = 1
        '
        'pnlSeqMain
        '
        Me.pnlSeqMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSeqMain.AutoSize = True
        Me.pnlSeqMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlSeqMain.BackColor = System.Drawing.SystemColors.Window
        Me.pnlSeqMain.Controls.Add(Me.pnlSeqModelBuilder)
        Me.pnlSeqMain.Controls.Add(Me.pnlSeqQs)
        Me.pnlSeqMain.Controls.Add(Me.pnlSeqStart)
        Me.pnlSeqMain.Controls.Add(Me.pnlSeqOpen)
        Me.pnlSeqMain.Location = New System.Drawing.Point(3, 3)
        Me.pnlSeqMain.Name = "pnlSeqMain"
        Me.pnlSeqMain.Size = New System.Drawing.Size(548, 150)
        Me.pnlSeqMain.TabIndex = 7
        '
        'pnlSeqModelBuilder
        '
        ' Not anchored right: inside the auto-sizing pnlSeqMain, Mono shrinks a right-anchored panel to nothing.
        Me.pnlSeqModelBuilder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlSeqModelBuilder.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlSeqModelBuilder.BackColor = System.Drawing.SystemColors.Window
        Me.pnlSeqModelBuilder.Controls.Add(Me.Label5)
        Me.pnlSeqModelBuilder.Controls.Add(Me.Label3)
        Me.pnlSeqModelBuilder.Controls.Add(Me.lnkAddRefFile)
        Me.pnlSeqModelBuilder.Controls.Add(Me.lnkMBBack)
        Me.pnlSeqModelBuilder.Controls.Add(Me.lnkAddAtt)
        Me.pnlSeqModelBuilder.Controls.Add(Me.lnkAddComment)
        Me.pnlSeqModelBuilder.Controls.Add(Me.lnkAddEntity)
        Me.pnlSeqModelBuilder.Controls.Add(Me.Label7)
        Me.pnlSeqModelBuilder.Location = New System.Drawing.Point(0, 0)
        Me.pnlSeqModelBuilder.Name = "pnlSeqModelBuilder"
        Me.pnlSeqModelBuilder.Size = New System.Drawing.Size(152, 127)
        Me.pnlSeqModelBuilder.TabIndex = 6
        Me.pnlSeqModelBuilder.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(0, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(129, 14)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "What do you want to do?"
        Me.ToolTip1.SetToolTip(Me.Label5, "What do you want to do?")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(-1, -1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Tree Builder"
        '
        'lnkAddRefFile
        '
        Me.lnkAddRefFile.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAddRefFile.AutoSize = True
        Me.lnkAddRefFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkAddRefFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkAddRefFile.ImageList = Me.ImageList1
        Me.lnkAddRefFile.LinkArea = New System.Windows.Forms.LinkArea(6, 17)
        Me.lnkAddRefFile.LinkColor = System.Drawing.Color.Blue
        Me.lnkAddRefFile.Location = New System.Drawing.Point(2, 71)
        Me.lnkAddRefFile.Name = "lnkAddRefFile"
        Me.lnkAddRefFile.Size = New System.Drawing.Size(68, 18)
        Me.lnkAddRefFile.TabIndex = 4
        Me.lnkAddRefFile.TabStop = True
        Me.lnkAddRefFile.Text = "       Add File"
        Me.lnkAddRefFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lnkAddRefFile, "Add File")
        Me.lnkAddRefFile.UseCompatibleTextRendering = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ActionArrowRight.png")
        '
        'lnkMBBack
        '
        Me.lnkMBBack.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkMBBack.AutoSize = True
        Me.lnkMBBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkMBBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkMBBack.LinkColor = System.Drawing.Color.Blue
        Me.lnkMBBack.Location = New System.Drawing.Point(21, 105)
        Me.lnkMBBack.Name = "lnkMBBack"
        Me.lnkMBBack.Size = New System.Drawing.Size(54, 14)
        Me.lnkMBBack.TabIndex = 6
        Me.lnkMBBack.TabStop = True
        Me.lnkMBBack.Text = "<< Return"
        Me.lnkMBBack.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkAddAtt
        '
        Me.lnkAddAtt.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAddAtt.AutoSize = True
        Me.lnkAddAtt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkAddAtt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkAddAtt.ImageList = Me.ImageList1
        Me.lnkAddAtt.LinkArea = New System.Windows.Forms.LinkArea(6, 17)
        Me.lnkAddAtt.LinkColor = System.Drawing.Color.Blue
        Me.lnkAddAtt.Location = New System.Drawing.Point(2, 87)
        Me.lnkAddAtt.Name = "lnkAddAtt"
        Me.lnkAddAtt.Size = New System.Drawing.Size(92, 18)
        Me.lnkAddAtt.TabIndex = 5
        Me.lnkAddAtt.TabStop = True
        Me.lnkAddAtt.Text = "       Add Attribute"
        Me.lnkAddAtt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lnkAddAtt, "Add Attribute")
        Me.lnkAddAtt.UseCompatibleTextRendering = True
        '
        'lnkAddComment
        '
        Me.lnkAddComment.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAddComment.AutoSize = True
        Me.lnkAddComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkAddComment.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkAddComment.ImageList = Me.ImageList1
        Me.lnkAddComment.LinkArea = New System.Windows.Forms.LinkArea(6, 17)
        Me.lnkAddComment.LinkColor = System.Drawing.Color.Blue
        Me.lnkAddComment.Location = New System.Drawing.Point(2, 55)
        Me.lnkAddComment.Name = "lnkAddComment"
        Me.lnkAddComment.Size = New System.Drawing.Size(73, 18)
        Me.lnkAddComment.TabIndex = 3
        Me.lnkAddComment.TabStop = True
        Me.lnkAddComment.Text = "       Add Note"
        Me.lnkAddComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lnkAddComment, "Add Note")
        Me.lnkAddComment.UseCompatibleTextRendering = True
        '
        'lnkAddEntity
        '
        Me.lnkAddEntity.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkAddEntity.AutoSize = True
        Me.lnkAddEntity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkAddEntity.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkAddEntity.ImageList = Me.ImageList1
        Me.lnkAddEntity.LinkArea = New System.Windows.Forms.LinkArea(6, 17)
        Me.lnkAddEntity.LinkColor = System.Drawing.Color.Blue
        Me.lnkAddEntity.Location = New System.Drawing.Point(2, 39)
        Me.lnkAddEntity.Name = "lnkAddEntity"
        Me.lnkAddEntity.Size = New System.Drawing.Size(78, 18)
        Me.lnkAddEntity.TabIndex = 2
        Me.lnkAddEntity.TabStop = True
        Me.lnkAddEntity.Text = "       Add Entity"
        Me.lnkAddEntity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lnkAddEntity, "Add Entity")
        Me.lnkAddEntity.UseCompatibleTextRendering = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label7.Location = New System.Drawing.Point(-6, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(158, 19)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "________________________"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlSeqQs
        '
        Me.pnlSeqQs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlSeqQs.BackColor = System.Drawing.SystemColors.Window
        Me.pnlSeqQs.Controls.Add(Me.Label11)
        Me.pnlSeqQs.Controls.Add(Me.Label12)
        Me.pnlSeqQs.Controls.Add(Me.lblAttributeStep)
        Me.pnlSeqQs.Controls.Add(Me.lblRefFileStep)
        Me.pnlSeqQs.Controls.Add(Me.lblCommentStep)
        Me.pnlSeqQs.Controls.Add(Me.lblEntityStep)
        Me.pnlSeqQs.Controls.Add(Me.lnkQSBack)
        Me.pnlSeqQs.Controls.Add(Me.Label9)
        Me.pnlSeqQs.Location = New System.Drawing.Point(0, 0)
        Me.pnlSeqQs.Name = "pnlSeqQs"
        Me.pnlSeqQs.Size = New System.Drawing.Size(233, 147)
        Me.pnlSeqQs.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoEllipsis = True
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(0, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(183, 30)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "Quick Start teaches you the basic steps of creating items in a knowledge tree."
        Me.ToolTip1.SetToolTip(Me.Label11, "Quick Start teaches you the basic steps of creating items in a knowledge tree.")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(-1, -1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(78, 16)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Quick Start"
        '
        'lblAttributeStep
        '
        Me.lblAttributeStep.AutoEllipsis = True
        Me.lblAttributeStep.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAttributeStep.ImageList = Me.ImageList1
        Me.lblAttributeStep.Location = New System.Drawing.Point(0, 103)
        Me.lblAttributeStep.Name = "lblAttributeStep"
        Me.lblAttributeStep.Size = New System.Drawing.Size(93, 16)
        Me.lblAttributeStep.TabIndex = 20
        Me.lblAttributeStep.Text = "       Add Attribute"
        Me.lblAttributeStep.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblAttributeStep, "Add Attribute")
        '
        'lblRefFileStep
        '
        Me.lblRefFileStep.AutoEllipsis = True
        Me.lblRefFileStep.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRefFileStep.ImageList = Me.ImageList1
        Me.lblRefFileStep.Location = New System.Drawing.Point(0, 87)
        Me.lblRefFileStep.Name = "lblRefFileStep"
        Me.lblRefFileStep.Size = New System.Drawing.Size(122, 16)
        Me.lblRefFileStep.TabIndex = 19
        Me.lblRefFileStep.Text = "       Add File"
        Me.lblRefFileStep.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCommentStep
        '
        Me.lblCommentStep.AutoEllipsis = True
        Me.lblCommentStep.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCommentStep.ImageList = Me.ImageList1
        Me.lblCommentStep.Location = New System.Drawing.Point(0, 71)
        Me.lblCommentStep.Name = "lblCommentStep"
        Me.lblCommentStep.Size = New System.Drawing.Size(96, 16)
        Me.lblCommentStep.TabIndex = 18
        Me.lblCommentStep.Text = "       Add Note"
        Me.lblCommentStep.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEntityStep
        '
        Me.lblEntityStep.AutoEllipsis = True
        Me.lblEntityStep.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEntityStep.ImageList = Me.ImageList1
        Me.lblEntityStep.Location = New System.Drawing.Point(0, 55)
        Me.lblEntityStep.Name = "lblEntityStep"
        Me.lblEntityStep.Size = New System.Drawing.Size(78, 16)
        Me.lblEntityStep.TabIndex = 17
        Me.lblEntityStep.Text = "       Add Entity"
        Me.lblEntityStep.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkQSBack
        '
        Me.lnkQSBack.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkQSBack.AutoSize = True
        Me.lnkQSBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkQSBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkQSBack.LinkColor = System.Drawing.Color.Blue
        Me.lnkQSBack.Location = New System.Drawing.Point(21, 119)
        Me.lnkQSBack.Name = "lnkQSBack"
        Me.lnkQSBack.Size = New System.Drawing.Size(54, 14)
        Me.lnkQSBack.TabIndex = 0
        Me.lnkQSBack.TabStop = True
        Me.lnkQSBack.Text = "<< Return"
        Me.lnkQSBack.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label9.Location = New System.Drawing.Point(-6, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(158, 19)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "________________________"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlSeqStart
        '
        Me.pnlSeqStart.BackColor = System.Drawing.SystemColors.Window
        Me.pnlSeqStart.Controls.Add(Me.Label4)
        Me.pnlSeqStart.Controls.Add(Me.lnkModelBuilder)
        Me.pnlSeqStart.Controls.Add(Me.lnkQuickStart)
        Me.pnlSeqStart.Controls.Add(Me.lblCommandTitle)
        Me.pnlSeqStart.Location = New System.Drawing.Point(0, 0)
        Me.pnlSeqStart.Name = "pnlSeqStart"
        Me.pnlSeqStart.Size = New System.Drawing.Size(230, 70)
        Me.pnlSeqStart.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(-6, -3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(158, 19)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "________________________"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lnkModelBuilder
        '
        Me.lnkModelBuilder.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkModelBuilder.AutoSize = True
        Me.lnkModelBuilder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkModelBuilder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkModelBuilder.LinkColor = System.Drawing.Color.Blue
        Me.lnkModelBuilder.Location = New System.Drawing.Point(22, 49)
        Me.lnkModelBuilder.Name = "lnkModelBuilder"
        Me.lnkModelBuilder.Size = New System.Drawing.Size(65, 14)
        Me.lnkModelBuilder.TabIndex = 2
        Me.lnkModelBuilder.TabStop = True
        Me.lnkModelBuilder.Text = "Tree Builder"
        Me.lnkModelBuilder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lnkModelBuilder, "Tree Builder")
        '
        'lnkQuickStart
        '
        Me.lnkQuickStart.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkQuickStart.AutoSize = True
        Me.lnkQuickStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkQuickStart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkQuickStart.LinkColor = System.Drawing.Color.Blue
        Me.lnkQuickStart.Location = New System.Drawing.Point(22, 33)
        Me.lnkQuickStart.Name = "lnkQuickStart"
        Me.lnkQuickStart.Size = New System.Drawing.Size(60, 14)
        Me.lnkQuickStart.TabIndex = 1
        Me.lnkQuickStart.TabStop = True
        Me.lnkQuickStart.Text = "Quick Start"
        Me.lnkQuickStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lnkQuickStart, "Quick Start")
        '
        'lblCommandTitle
        '
        Me.lblCommandTitle.AutoSize = True
        Me.lblCommandTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCommandTitle.Location = New System.Drawing.Point(0, 17)
        Me.lblCommandTitle.Name = "lblCommandTitle"
        Me.lblCommandTitle.Size = New System.Drawing.Size(99, 14)
        Me.lblCommandTitle.TabIndex = 0
        Me.lblCommandTitle.Text = "Add to current tree"
        '
        'pnlSeqOpen
        '
        Me.pnlSeqOpen.AutoSize = True
        Me.pnlSeqOpen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlSeqOpen.BackColor = System.Drawing.SystemColors.Window
        Me.pnlSeqOpen.Controls.Add(Me.pnlOpen)
        Me.pnlSeqOpen.Controls.Add(Me.Label6)
        Me.pnlSeqOpen.Controls.Add(Me.lnkOpen)
        Me.pnlSeqOpen.Location = New System.Drawing.Point(3, 56)
        Me.pnlSeqOpen.Name = "pnlSeqOpen"
        Me.pnlSeqOpen.Size = New System.Drawing.Size(153, 33)
        Me.pnlSeqOpen.TabIndex = 11
        '
        'pnlOpen
        '
        Me.pnlOpen.AutoScroll = True
        Me.pnlOpen.AutoSize = True
        Me.pnlOpen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlOpen.Location = New System.Drawing.Point(22, 30)
        Me.pnlOpen.Name = "pnlOpen"
        Me.pnlOpen.Size = New System.Drawing.Size(0, 0)
        Me.pnlOpen.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(-8, -8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(158, 19)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "________________________"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lnkOpen
        '
        Me.lnkOpen.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkOpen.BackColor = System.Drawing.SystemColors.Window
        Me.lnkOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lnkOpen.Image = CType(resources.GetObject("lnkOpen.Image"), System.Drawing.Image)
        Me.lnkOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkOpen.LinkColor = System.Drawing.Color.Blue
        Me.lnkOpen.Location = New System.Drawing.Point(0, 9)
        Me.lnkOpen.Name = "lnkOpen"
        Me.lnkOpen.Size = New System.Drawing.Size(88, 18)
        Me.lnkOpen.TabIndex = 0
        Me.lnkOpen.TabStop = True
        Me.lnkOpen.Text = "Open..."
        Me.lnkOpen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripSeparator1, Me.ToolStripButton5})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip2.Size = New System.Drawing.Size(102, 25)
        Me.ToolStrip2.TabIndex = 4
        Me.ToolStrip2.Text = "ToolStrip2"
        Me.ToolStrip2.Visible = False
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.BackColor = System.Drawing.SystemColors.Window
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Enabled = False
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "Back"
        Me.ToolStripButton4.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator1.Visible = False
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.BackColor = System.Drawing.SystemColors.Window
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Enabled = False
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "Next"
        Me.ToolStripButton5.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = resources.GetString("OpenFileDialog1.Filter")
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
        'WizardPanelControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.MainPanel)
        Me.Name = "WizardPanelControl"
        Me.Size = New System.Drawing.Size(224, 478)
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInteraction.ResumeLayout(False)
        Me.pnlIntAttList.ResumeLayout(False)
        Me.pnlIntAttList.PerformLayout()
        Me.pnlIntSelectParent.ResumeLayout(False)
        Me.pnlIntSelectParent.PerformLayout()
        Me.pnlIntAttValue.ResumeLayout(False)
        Me.pnlIntAttValue.PerformLayout()
        Me.pnlIntAttType.ResumeLayout(False)
        Me.pnlIntAttType.PerformLayout()
        Me.pnlIntAttribute.ResumeLayout(False)
        Me.pnlIntAttribute.PerformLayout()
        Me.pnlIntRefAlias.ResumeLayout(False)
        Me.pnlIntRefAlias.PerformLayout()
        Me.pnlIntRefNotes.ResumeLayout(False)
        Me.pnlIntRefNotes.PerformLayout()
        Me.pnlIntRefFile.ResumeLayout(False)
        Me.pnlIntRefFile.PerformLayout()
        Me.pnlIntComment.ResumeLayout(False)
        Me.pnlIntComment.PerformLayout()
        Me.pnlQsCompleted.ResumeLayout(False)
        Me.pnlIntEntity.ResumeLayout(False)
        Me.pnlIntEntity.PerformLayout()
        Me.pnlExplanation.ResumeLayout(False)
        Me.tsExplanation.ResumeLayout(False)
        Me.tsExplanation.PerformLayout()
        Me.pnlSequence.ResumeLayout(False)
        Me.pnlSequence.PerformLayout()
        Me.pnlSeqMain.ResumeLayout(False)
        Me.pnlSeqMain.PerformLayout()
        Me.pnlSeqModelBuilder.ResumeLayout(False)
        Me.pnlSeqModelBuilder.PerformLayout()
        Me.pnlSeqQs.ResumeLayout(False)
        Me.pnlSeqQs.PerformLayout()
        Me.pnlSeqStart.ResumeLayout(False)
        Me.pnlSeqStart.PerformLayout()
        Me.pnlSeqOpen.ResumeLayout(False)
        Me.pnlSeqOpen.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
