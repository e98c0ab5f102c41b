<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VftEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VftEditor))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.EnumerationComboBox = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TemplateComboBox = New System.Windows.Forms.ComboBox
        Me.CategoryComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.pnlDateOptions = New System.Windows.Forms.Panel
        Me.FormatComboBox = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnlCulture = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.CultureComboBox = New System.Windows.Forms.ComboBox
        Me.pnlUom = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.UomComboBox = New System.Windows.Forms.ComboBox
        Me.pnlPrecision = New System.Windows.Forms.Panel
        Me.PrecisionNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.SciNotatationCheckBox = New System.Windows.Forms.CheckBox
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.SaveAsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.AddTemplateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveTemplateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.AddCategoriesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveCategoriesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.AddEnumerationToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveEnumerationToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.AddUOMToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveUOMToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExportToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.DtCultureComboBox = New System.Windows.Forms.ComboBox
        Me.Panel1.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.pnlDateOptions.SuspendLayout()
        Me.pnlCulture.SuspendLayout()
        Me.pnlUom.SuspendLayout()
        Me.pnlPrecision.SuspendLayout()
        CType(Me.PrecisionNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.DtCultureComboBox)
        Me.Panel1.Controls.Add(Me.EnumerationComboBox)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TemplateComboBox)
        Me.Panel1.Controls.Add(Me.CategoryComboBox)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(1, 26)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(349, 90)
        Me.Panel1.TabIndex = 25
        '
        'EnumerationComboBox
        '
        Me.EnumerationComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnumerationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EnumerationComboBox.FormattingEnabled = True
        Me.EnumerationComboBox.Location = New System.Drawing.Point(49, 64)
        Me.EnumerationComboBox.Name = "EnumerationComboBox"
        Me.EnumerationComboBox.Size = New System.Drawing.Size(291, 21)
        Me.EnumerationComboBox.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(-1, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Template"
        '
        'TemplateComboBox
        '
        Me.TemplateComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TemplateComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TemplateComboBox.FormattingEnabled = True
        Me.TemplateComboBox.Location = New System.Drawing.Point(51, 33)
        Me.TemplateComboBox.Name = "TemplateComboBox"
        Me.TemplateComboBox.Size = New System.Drawing.Size(117, 21)
        Me.TemplateComboBox.TabIndex = 2
        '
        'CategoryComboBox
        '
        Me.CategoryComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CategoryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CategoryComboBox.FormattingEnabled = True
        Me.CategoryComboBox.Location = New System.Drawing.Point(224, 33)
        Me.CategoryComboBox.Name = "CategoryComboBox"
        Me.CategoryComboBox.Size = New System.Drawing.Size(116, 21)
        Me.CategoryComboBox.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(174, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Category"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 13)
        Me.Label4.TabIndex = 7
        '
        'grpOptions
        '
        Me.grpOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOptions.Controls.Add(Me.pnlDateOptions)
        Me.grpOptions.Controls.Add(Me.pnlCulture)
        Me.grpOptions.Controls.Add(Me.pnlUom)
        Me.grpOptions.Controls.Add(Me.pnlPrecision)
        Me.grpOptions.Controls.Add(Me.SciNotatationCheckBox)
        Me.grpOptions.Enabled = False
        Me.grpOptions.Location = New System.Drawing.Point(1, 122)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(349, 118)
        Me.grpOptions.TabIndex = 24
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'pnlDateOptions
        '
        Me.pnlDateOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDateOptions.Controls.Add(Me.FormatComboBox)
        Me.pnlDateOptions.Controls.Add(Me.Label5)
        Me.pnlDateOptions.Location = New System.Drawing.Point(2, 49)
        Me.pnlDateOptions.Name = "pnlDateOptions"
        Me.pnlDateOptions.Size = New System.Drawing.Size(341, 33)
        Me.pnlDateOptions.TabIndex = 7
        '
        'FormatComboBox
        '
        Me.FormatComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormatComboBox.DisplayMember = "label"
        Me.FormatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FormatComboBox.FormattingEnabled = True
        Me.FormatComboBox.Location = New System.Drawing.Point(58, 7)
        Me.FormatComboBox.Name = "FormatComboBox"
        Me.FormatComboBox.Size = New System.Drawing.Size(278, 21)
        Me.FormatComboBox.Sorted = True
        Me.FormatComboBox.TabIndex = 1
        Me.FormatComboBox.ValueMember = "symbol"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(0, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Format"
        '
        'pnlCulture
        '
        Me.pnlCulture.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCulture.Controls.Add(Me.Label1)
        Me.pnlCulture.Controls.Add(Me.CultureComboBox)
        Me.pnlCulture.Location = New System.Drawing.Point(2, 19)
        Me.pnlCulture.Name = "pnlCulture"
        Me.pnlCulture.Size = New System.Drawing.Size(341, 28)
        Me.pnlCulture.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Culture"
        '
        'CultureComboBox
        '
        Me.CultureComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CultureComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CultureComboBox.FormattingEnabled = True
        Me.CultureComboBox.Location = New System.Drawing.Point(58, 3)
        Me.CultureComboBox.Name = "CultureComboBox"
        Me.CultureComboBox.Size = New System.Drawing.Size(278, 21)
        Me.CultureComboBox.TabIndex = 0
        '
        'pnlUom
        '
        Me.pnlUom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlUom.Controls.Add(Me.Label8)
        Me.pnlUom.Controls.Add(Me.UomComboBox)
        Me.pnlUom.Location = New System.Drawing.Point(0, 84)
        Me.pnlUom.Name = "pnlUom"
        Me.pnlUom.Size = New System.Drawing.Size(343, 28)
        Me.pnlUom.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "UOM:"
        '
        'UomComboBox
        '
        Me.UomComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UomComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UomComboBox.FormattingEnabled = True
        Me.UomComboBox.Location = New System.Drawing.Point(60, 4)
        Me.UomComboBox.Name = "UomComboBox"
        Me.UomComboBox.Size = New System.Drawing.Size(280, 21)
        Me.UomComboBox.TabIndex = 0
        '
        'pnlPrecision
        '
        Me.pnlPrecision.Controls.Add(Me.PrecisionNumericUpDown)
        Me.pnlPrecision.Controls.Add(Me.Label6)
        Me.pnlPrecision.Location = New System.Drawing.Point(6, 53)
        Me.pnlPrecision.Name = "pnlPrecision"
        Me.pnlPrecision.Size = New System.Drawing.Size(160, 28)
        Me.pnlPrecision.TabIndex = 1
        '
        'PrecisionNumericUpDown
        '
        Me.PrecisionNumericUpDown.Location = New System.Drawing.Point(68, 4)
        Me.PrecisionNumericUpDown.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.PrecisionNumericUpDown.Name = "PrecisionNumericUpDown"
        Me.PrecisionNumericUpDown.Size = New System.Drawing.Size(37, 20)
        Me.PrecisionNumericUpDown.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Precision:"
        '
        'SciNotatationCheckBox
        '
        Me.SciNotatationCheckBox.AutoSize = True
        Me.SciNotatationCheckBox.Location = New System.Drawing.Point(172, 61)
        Me.SciNotatationCheckBox.Name = "SciNotatationCheckBox"
        Me.SciNotatationCheckBox.Size = New System.Drawing.Size(121, 17)
        Me.SciNotatationCheckBox.TabIndex = 4
        Me.SciNotatationCheckBox.Text = "Scientific Notatation"
        Me.SciNotatationCheckBox.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button6.Location = New System.Drawing.Point(203, 245)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(67, 22)
        Me.Button6.TabIndex = 27
        Me.Button6.Text = "OK"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button7.Location = New System.Drawing.Point(275, 244)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(67, 22)
        Me.Button7.TabIndex = 28
        Me.Button7.Text = "Cancel"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsToolStripButton, Me.ToolStripSeparator4, Me.AddTemplateToolStripButton, Me.RemoveTemplateToolStripButton, Me.ToolStripSeparator1, Me.AddCategoriesToolStripButton, Me.RemoveCategoriesToolStripButton, Me.ToolStripSeparator2, Me.AddEnumerationToolStripButton, Me.RemoveEnumerationToolStripButton, Me.ToolStripSeparator3, Me.AddUOMToolStripButton, Me.RemoveUOMToolStripButton, Me.ToolStripSeparator5, Me.ImportToolStripButton, Me.ExportToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(352, 25)
        Me.ToolStrip1.TabIndex = 30
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SaveAsToolStripButton
        '
        Me.SaveAsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveAsToolStripButton.Image = CType(resources.GetObject("SaveAsToolStripButton.Image"), System.Drawing.Image)
        Me.SaveAsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveAsToolStripButton.Name = "SaveAsToolStripButton"
        Me.SaveAsToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveAsToolStripButton.Text = "Save As..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'AddTemplateToolStripButton
        '
        Me.AddTemplateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddTemplateToolStripButton.Image = CType(resources.GetObject("AddTemplateToolStripButton.Image"), System.Drawing.Image)
        Me.AddTemplateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddTemplateToolStripButton.Name = "AddTemplateToolStripButton"
        Me.AddTemplateToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.AddTemplateToolStripButton.Text = "Add Template"
        '
        'RemoveTemplateToolStripButton
        '
        Me.RemoveTemplateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RemoveTemplateToolStripButton.Enabled = False
        Me.RemoveTemplateToolStripButton.Image = CType(resources.GetObject("RemoveTemplateToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveTemplateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveTemplateToolStripButton.Name = "RemoveTemplateToolStripButton"
        Me.RemoveTemplateToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RemoveTemplateToolStripButton.Text = "Remove Template"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'AddCategoriesToolStripButton
        '
        Me.AddCategoriesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddCategoriesToolStripButton.Enabled = False
        Me.AddCategoriesToolStripButton.Image = CType(resources.GetObject("AddCategoriesToolStripButton.Image"), System.Drawing.Image)
        Me.AddCategoriesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddCategoriesToolStripButton.Name = "AddCategoriesToolStripButton"
        Me.AddCategoriesToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.AddCategoriesToolStripButton.Text = "Add Categories"
        '
        'RemoveCategoriesToolStripButton
        '
        Me.RemoveCategoriesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RemoveCategoriesToolStripButton.Enabled = False
        Me.RemoveCategoriesToolStripButton.Image = CType(resources.GetObject("RemoveCategoriesToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveCategoriesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveCategoriesToolStripButton.Name = "RemoveCategoriesToolStripButton"
        Me.RemoveCategoriesToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RemoveCategoriesToolStripButton.Text = "Remove Categories"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'AddEnumerationToolStripButton
        '
        Me.AddEnumerationToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddEnumerationToolStripButton.Enabled = False
        Me.AddEnumerationToolStripButton.Image = CType(resources.GetObject("AddEnumerationToolStripButton.Image"), System.Drawing.Image)
        Me.AddEnumerationToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddEnumerationToolStripButton.Name = "AddEnumerationToolStripButton"
        Me.AddEnumerationToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.AddEnumerationToolStripButton.Text = "Add Enumeration"
        '
        'RemoveEnumerationToolStripButton
        '
        Me.RemoveEnumerationToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RemoveEnumerationToolStripButton.Enabled = False
        Me.RemoveEnumerationToolStripButton.Image = CType(resources.GetObject("RemoveEnumerationToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveEnumerationToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveEnumerationToolStripButton.Name = "RemoveEnumerationToolStripButton"
        Me.RemoveEnumerationToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RemoveEnumerationToolStripButton.Text = "Remove Enumeration"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'AddUOMToolStripButton
        '
        Me.AddUOMToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddUOMToolStripButton.Enabled = False
        Me.AddUOMToolStripButton.Image = CType(resources.GetObject("AddUOMToolStripButton.Image"), System.Drawing.Image)
        Me.AddUOMToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddUOMToolStripButton.Name = "AddUOMToolStripButton"
        Me.AddUOMToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.AddUOMToolStripButton.Text = "Add Unit of Measure"
        '
        'RemoveUOMToolStripButton
        '
        Me.RemoveUOMToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RemoveUOMToolStripButton.Enabled = False
        Me.RemoveUOMToolStripButton.Image = CType(resources.GetObject("RemoveUOMToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveUOMToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveUOMToolStripButton.Name = "RemoveUOMToolStripButton"
        Me.RemoveUOMToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RemoveUOMToolStripButton.Text = "Remove Unit of Measure"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ImportToolStripButton
        '
        Me.ImportToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ImportToolStripButton.Enabled = False
        Me.ImportToolStripButton.Image = CType(resources.GetObject("ImportToolStripButton.Image"), System.Drawing.Image)
        Me.ImportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportToolStripButton.Name = "ImportToolStripButton"
        Me.ImportToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ImportToolStripButton.Text = "Import"
        '
        'ExportToolStripButton
        '
        Me.ExportToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExportToolStripButton.Enabled = False
        Me.ExportToolStripButton.Image = CType(resources.GetObject("ExportToolStripButton.Image"), System.Drawing.Image)
        Me.ExportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportToolStripButton.Name = "ExportToolStripButton"
        Me.ExportToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ExportToolStripButton.Text = "Export"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(-1, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Culture"
        '
        'DtCultureComboBox
        '
        Me.DtCultureComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtCultureComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DtCultureComboBox.FormattingEnabled = True
        Me.DtCultureComboBox.Location = New System.Drawing.Point(51, 3)
        Me.DtCultureComboBox.Name = "DtCultureComboBox"
        Me.DtCultureComboBox.Size = New System.Drawing.Size(289, 21)
        Me.DtCultureComboBox.TabIndex = 8
        '
        'VftEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(352, 271)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VftEditor"
        Me.Text = "Edit Value Format Templates"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.pnlDateOptions.ResumeLayout(False)
        Me.pnlDateOptions.PerformLayout()
        Me.pnlCulture.ResumeLayout(False)
        Me.pnlCulture.PerformLayout()
        Me.pnlUom.ResumeLayout(False)
        Me.pnlUom.PerformLayout()
        Me.pnlPrecision.ResumeLayout(False)
        Me.pnlPrecision.PerformLayout()
        CType(Me.PrecisionNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TemplateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CategoryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EnumerationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents pnlDateOptions As System.Windows.Forms.Panel
    Friend WithEvents FormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnlCulture As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CultureComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SciNotatationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents pnlUom As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UomComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents pnlPrecision As System.Windows.Forms.Panel
    Friend WithEvents PrecisionNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AddTemplateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveTemplateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddCategoriesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveCategoriesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddEnumerationToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveEnumerationToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddUOMToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemoveUOMToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveAsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImportToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DtCultureComboBox As System.Windows.Forms.ComboBox

End Class
