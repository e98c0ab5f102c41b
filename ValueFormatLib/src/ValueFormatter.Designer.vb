<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueFormatter
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.TemplateComboBox = New System.Windows.Forms.ComboBox
        Me.CategoryComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.EnumerationComboBox = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.pnlDateOptions = New System.Windows.Forms.Panel
        Me.FormatComboBox = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnlCulture = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.CultureComboBox = New System.Windows.Forms.ComboBox
        Me.pnlPrecision = New System.Windows.Forms.Panel
        Me.PrecisionNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.SciNotatationCheckBox = New System.Windows.Forms.CheckBox
        Me.pnlUom = New System.Windows.Forms.Panel
        Me.cbxOtherUom = New System.Windows.Forms.CheckBox
        Me.OtherUomTextBox = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.UomComboBox = New System.Windows.Forms.ComboBox
        Me.SampleGroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblSample = New System.Windows.Forms.Label
        Me.txtAttValue = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel1.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.pnlDateOptions.SuspendLayout()
        Me.pnlCulture.SuspendLayout()
        Me.pnlPrecision.SuspendLayout()
        CType(Me.PrecisionNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUom.SuspendLayout()
        Me.SampleGroupBox1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TemplateComboBox)
        Me.Panel1.Controls.Add(Me.CategoryComboBox)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.EnumerationComboBox)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(0, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(395, 54)
        Me.Panel1.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Template"
        '
        'TemplateComboBox
        '
        Me.TemplateComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TemplateComboBox.FormattingEnabled = True
        Me.TemplateComboBox.Location = New System.Drawing.Point(6, 22)
        Me.TemplateComboBox.Name = "TemplateComboBox"
        Me.TemplateComboBox.Size = New System.Drawing.Size(104, 21)
        Me.TemplateComboBox.TabIndex = 2
        '
        'CategoryComboBox
        '
        Me.CategoryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CategoryComboBox.FormattingEnabled = True
        Me.CategoryComboBox.Location = New System.Drawing.Point(123, 22)
        Me.CategoryComboBox.Name = "CategoryComboBox"
        Me.CategoryComboBox.Size = New System.Drawing.Size(104, 21)
        Me.CategoryComboBox.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(120, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Category"
        '
        'EnumerationComboBox
        '
        Me.EnumerationComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnumerationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EnumerationComboBox.FormattingEnabled = True
        Me.EnumerationComboBox.Location = New System.Drawing.Point(240, 22)
        Me.EnumerationComboBox.Name = "EnumerationComboBox"
        Me.EnumerationComboBox.Size = New System.Drawing.Size(127, 21)
        Me.EnumerationComboBox.TabIndex = 6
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
        Me.grpOptions.Controls.Add(Me.pnlPrecision)
        Me.grpOptions.Controls.Add(Me.SciNotatationCheckBox)
        Me.grpOptions.Controls.Add(Me.pnlUom)
        Me.grpOptions.Enabled = False
        Me.grpOptions.Location = New System.Drawing.Point(1, 58)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(376, 118)
        Me.grpOptions.TabIndex = 21
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'pnlDateOptions
        '
        Me.pnlDateOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDateOptions.Controls.Add(Me.FormatComboBox)
        Me.pnlDateOptions.Controls.Add(Me.Label5)
        Me.pnlDateOptions.Location = New System.Drawing.Point(0, 49)
        Me.pnlDateOptions.Name = "pnlDateOptions"
        Me.pnlDateOptions.Size = New System.Drawing.Size(373, 63)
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
        Me.FormatComboBox.Size = New System.Drawing.Size(306, 21)
        Me.FormatComboBox.Sorted = True
        Me.FormatComboBox.TabIndex = 1
        Me.FormatComboBox.ValueMember = "symbol"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 9)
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
        Me.pnlCulture.Location = New System.Drawing.Point(0, 19)
        Me.pnlCulture.Name = "pnlCulture"
        Me.pnlCulture.Size = New System.Drawing.Size(369, 28)
        Me.pnlCulture.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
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
        Me.CultureComboBox.Size = New System.Drawing.Size(306, 21)
        Me.CultureComboBox.Sorted = True
        Me.CultureComboBox.TabIndex = 0
        '
        'pnlPrecision
        '
        Me.pnlPrecision.Controls.Add(Me.PrecisionNumericUpDown)
        Me.pnlPrecision.Controls.Add(Me.Label6)
        Me.pnlPrecision.Location = New System.Drawing.Point(-1, 53)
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
        Me.SciNotatationCheckBox.Location = New System.Drawing.Point(172, 58)
        Me.SciNotatationCheckBox.Name = "SciNotatationCheckBox"
        Me.SciNotatationCheckBox.Size = New System.Drawing.Size(121, 17)
        Me.SciNotatationCheckBox.TabIndex = 4
        Me.SciNotatationCheckBox.Text = "Scientific Notatation"
        Me.SciNotatationCheckBox.UseVisualStyleBackColor = True
        Me.SciNotatationCheckBox.Visible = False
        '
        'pnlUom
        '
        Me.pnlUom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlUom.Controls.Add(Me.cbxOtherUom)
        Me.pnlUom.Controls.Add(Me.OtherUomTextBox)
        Me.pnlUom.Controls.Add(Me.Label8)
        Me.pnlUom.Controls.Add(Me.UomComboBox)
        Me.pnlUom.Location = New System.Drawing.Point(1, 84)
        Me.pnlUom.Name = "pnlUom"
        Me.pnlUom.Size = New System.Drawing.Size(371, 28)
        Me.pnlUom.TabIndex = 3
        '
        'cbxOtherUom
        '
        Me.cbxOtherUom.AutoSize = True
        Me.cbxOtherUom.Location = New System.Drawing.Point(171, 5)
        Me.cbxOtherUom.Name = "cbxOtherUom"
        Me.cbxOtherUom.Size = New System.Drawing.Size(52, 17)
        Me.cbxOtherUom.TabIndex = 3
        Me.cbxOtherUom.Text = "Other"
        Me.cbxOtherUom.UseVisualStyleBackColor = True
        '
        'OtherUomTextBox
        '
        Me.OtherUomTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OtherUomTextBox.Enabled = False
        Me.OtherUomTextBox.Location = New System.Drawing.Point(232, 4)
        Me.OtherUomTextBox.Name = "OtherUomTextBox"
        Me.OtherUomTextBox.Size = New System.Drawing.Size(131, 20)
        Me.OtherUomTextBox.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(2, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "UOM:"
        '
        'UomComboBox
        '
        Me.UomComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UomComboBox.FormattingEnabled = True
        Me.UomComboBox.Location = New System.Drawing.Point(44, 3)
        Me.UomComboBox.Name = "UomComboBox"
        Me.UomComboBox.Size = New System.Drawing.Size(116, 21)
        Me.UomComboBox.Sorted = True
        Me.UomComboBox.TabIndex = 0
        '
        'SampleGroupBox1
        '
        Me.SampleGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SampleGroupBox1.Controls.Add(Me.lblSample)
        Me.SampleGroupBox1.Location = New System.Drawing.Point(1, 170)
        Me.SampleGroupBox1.Name = "SampleGroupBox1"
        Me.SampleGroupBox1.Size = New System.Drawing.Size(376, 43)
        Me.SampleGroupBox1.TabIndex = 24
        Me.SampleGroupBox1.TabStop = False
        Me.SampleGroupBox1.Text = "Sample"
        '
        'lblSample
        '
        Me.lblSample.AutoSize = True
        Me.lblSample.Location = New System.Drawing.Point(6, 16)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(0, 13)
        Me.lblSample.TabIndex = 0
        Me.lblSample.Tag = "123.4567890123456789012345"
        '
        'txtAttValue
        '
        Me.txtAttValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAttValue.Location = New System.Drawing.Point(7, 16)
        Me.txtAttValue.Name = "txtAttValue"
        Me.txtAttValue.Size = New System.Drawing.Size(359, 20)
        Me.txtAttValue.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtAttValue)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 223)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(373, 41)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Value"
        Me.GroupBox1.Visible = False
        '
        'ValueFormatter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.SampleGroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpOptions)
        Me.Name = "ValueFormatter"
        Me.Size = New System.Drawing.Size(388, 220)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.pnlDateOptions.ResumeLayout(False)
        Me.pnlDateOptions.PerformLayout()
        Me.pnlCulture.ResumeLayout(False)
        Me.pnlCulture.PerformLayout()
        Me.pnlPrecision.ResumeLayout(False)
        Me.pnlPrecision.PerformLayout()
        CType(Me.PrecisionNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUom.ResumeLayout(False)
        Me.pnlUom.PerformLayout()
        Me.SampleGroupBox1.ResumeLayout(False)
        Me.SampleGroupBox1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TemplateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CategoryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EnumerationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents SciNotatationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents pnlUom As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UomComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents pnlPrecision As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PrecisionNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents SampleGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents pnlCulture As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CultureComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents cbxOtherUom As System.Windows.Forms.CheckBox
    Friend WithEvents OtherUomTextBox As System.Windows.Forms.TextBox
    Friend WithEvents pnlDateOptions As System.Windows.Forms.Panel
    Friend WithEvents FormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAttValue As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class
