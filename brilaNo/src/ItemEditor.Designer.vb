<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItemEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemEditor))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.EditTemplatesLinkLabel = New System.Windows.Forms.LinkLabel
        Me.PropertiesTabPage = New System.Windows.Forms.TabPage
        Me.cbFunction = New System.Windows.Forms.ComboBox
        Me.cbType = New System.Windows.Forms.ComboBox
        Me.cbDataDictionary = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cbxRulesFixed = New System.Windows.Forms.CheckBox
        Me.cbxValueFixed = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cbxNameFixed = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SysDefCheckBox = New System.Windows.Forms.CheckBox
        Me.GeneralTabPage = New System.Windows.Forms.TabPage
        Me.pnlAtt = New System.Windows.Forms.Panel
        Me.ValueFormatter1 = New ValueFormatLib.ValueFormatter
        Me.pnlValue = New System.Windows.Forms.Panel
        Me.pnlIntAttValue = New System.Windows.Forms.Panel
        Me.txtAttValue = New System.Windows.Forms.TextBox
        Me.lblAttValue = New System.Windows.Forms.Label
        Me.cmdFormat = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlIntAttList = New System.Windows.Forms.Panel
        Me.txtLstAttValues = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlRb = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbEntity = New System.Windows.Forms.RadioButton
        Me.rbAttribute = New System.Windows.Forms.RadioButton
        Me.pnlIntAttribute = New System.Windows.Forms.Panel
        Me.chkList = New System.Windows.Forms.CheckBox
        Me.txtItemName = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PropertiesTabPage.SuspendLayout()
        Me.GeneralTabPage.SuspendLayout()
        Me.pnlAtt.SuspendLayout()
        Me.pnlValue.SuspendLayout()
        Me.pnlIntAttValue.SuspendLayout()
        Me.pnlIntAttList.SuspendLayout()
        Me.pnlRb.SuspendLayout()
        Me.pnlIntAttribute.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(265, 289)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(5, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(63, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(78, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(63, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'EditTemplatesLinkLabel
        '
        Me.EditTemplatesLinkLabel.AutoSize = True
        Me.EditTemplatesLinkLabel.Location = New System.Drawing.Point(5, 343)
        Me.EditTemplatesLinkLabel.Name = "EditTemplatesLinkLabel"
        Me.EditTemplatesLinkLabel.Size = New System.Drawing.Size(77, 13)
        Me.EditTemplatesLinkLabel.TabIndex = 2
        Me.EditTemplatesLinkLabel.TabStop = True
        Me.EditTemplatesLinkLabel.Text = "Edit Templates"
        '
        'PropertiesTabPage
        '
        Me.PropertiesTabPage.Controls.Add(Me.cbFunction)
        Me.PropertiesTabPage.Controls.Add(Me.cbType)
        Me.PropertiesTabPage.Controls.Add(Me.cbDataDictionary)
        Me.PropertiesTabPage.Controls.Add(Me.Label5)
        Me.PropertiesTabPage.Controls.Add(Me.cbxRulesFixed)
        Me.PropertiesTabPage.Controls.Add(Me.cbxValueFixed)
        Me.PropertiesTabPage.Controls.Add(Me.Label3)
        Me.PropertiesTabPage.Controls.Add(Me.cbxNameFixed)
        Me.PropertiesTabPage.Controls.Add(Me.Label4)
        Me.PropertiesTabPage.Controls.Add(Me.SysDefCheckBox)
        Me.PropertiesTabPage.Location = New System.Drawing.Point(4, 22)
        Me.PropertiesTabPage.Name = "PropertiesTabPage"
        Me.PropertiesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.PropertiesTabPage.Size = New System.Drawing.Size(392, 248)
        Me.PropertiesTabPage.TabIndex = 1
        Me.PropertiesTabPage.Text = "Properties"
        Me.PropertiesTabPage.UseVisualStyleBackColor = True
        '
        'cbFunction
        '
        Me.cbFunction.FormattingEnabled = True
        Me.cbFunction.Location = New System.Drawing.Point(124, 104)
        Me.cbFunction.Name = "cbFunction"
        Me.cbFunction.Size = New System.Drawing.Size(210, 21)
        Me.cbFunction.TabIndex = 11
        '
        'cbType
        '
        Me.cbType.FormattingEnabled = True
        Me.cbType.Location = New System.Drawing.Point(124, 75)
        Me.cbType.Name = "cbType"
        Me.cbType.Size = New System.Drawing.Size(210, 21)
        Me.cbType.TabIndex = 10
        '
        'cbDataDictionary
        '
        Me.cbDataDictionary.FormattingEnabled = True
        Me.cbDataDictionary.Location = New System.Drawing.Point(124, 44)
        Me.cbDataDictionary.Name = "cbDataDictionary"
        Me.cbDataDictionary.Size = New System.Drawing.Size(210, 21)
        Me.cbDataDictionary.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Data Dictionary"
        '
        'cbxRulesFixed
        '
        Me.cbxRulesFixed.AutoSize = True
        Me.cbxRulesFixed.Location = New System.Drawing.Point(15, 192)
        Me.cbxRulesFixed.Name = "cbxRulesFixed"
        Me.cbxRulesFixed.Size = New System.Drawing.Size(96, 17)
        Me.cbxRulesFixed.TabIndex = 7
        Me.cbxRulesFixed.Text = "Rules are fixed"
        Me.cbxRulesFixed.UseVisualStyleBackColor = True
        Me.cbxRulesFixed.Visible = False
        '
        'cbxValueFixed
        '
        Me.cbxValueFixed.AutoSize = True
        Me.cbxValueFixed.Location = New System.Drawing.Point(15, 165)
        Me.cbxValueFixed.Name = "cbxValueFixed"
        Me.cbxValueFixed.Size = New System.Drawing.Size(88, 17)
        Me.cbxValueFixed.TabIndex = 6
        Me.cbxValueFixed.Text = "Value is fixed"
        Me.cbxValueFixed.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Function"
        '
        'cbxNameFixed
        '
        Me.cbxNameFixed.AutoSize = True
        Me.cbxNameFixed.Location = New System.Drawing.Point(15, 136)
        Me.cbxNameFixed.Name = "cbxNameFixed"
        Me.cbxNameFixed.Size = New System.Drawing.Size(89, 17)
        Me.cbxNameFixed.TabIndex = 5
        Me.cbxNameFixed.Text = "Name is fixed"
        Me.cbxNameFixed.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Type"
        '
        'SysDefCheckBox
        '
        Me.SysDefCheckBox.AutoSize = True
        Me.SysDefCheckBox.Location = New System.Drawing.Point(15, 16)
        Me.SysDefCheckBox.Name = "SysDefCheckBox"
        Me.SysDefCheckBox.Size = New System.Drawing.Size(112, 17)
        Me.SysDefCheckBox.TabIndex = 0
        Me.SysDefCheckBox.Text = "This is a fixed item"
        Me.SysDefCheckBox.UseVisualStyleBackColor = True
        '
        'GeneralTabPage
        '
        Me.GeneralTabPage.Controls.Add(Me.pnlAtt)
        Me.GeneralTabPage.Controls.Add(Me.pnlRb)
        Me.GeneralTabPage.Controls.Add(Me.pnlIntAttribute)
        Me.GeneralTabPage.Location = New System.Drawing.Point(4, 22)
        Me.GeneralTabPage.Name = "GeneralTabPage"
        Me.GeneralTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.GeneralTabPage.Size = New System.Drawing.Size(392, 248)
        Me.GeneralTabPage.TabIndex = 0
        Me.GeneralTabPage.Text = "General"
        Me.GeneralTabPage.UseVisualStyleBackColor = True
        '
        'pnlAtt
        '
        Me.pnlAtt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlAtt.Controls.Add(Me.EditTemplatesLinkLabel)
        Me.pnlAtt.Controls.Add(Me.ValueFormatter1)
        Me.pnlAtt.Controls.Add(Me.pnlValue)
        Me.pnlAtt.Location = New System.Drawing.Point(18, 82)
        Me.pnlAtt.Name = "pnlAtt"
        Me.pnlAtt.Size = New System.Drawing.Size(398, 360)
        Me.pnlAtt.TabIndex = 3
        '
        'ValueFormatter1
        '
        Me.ValueFormatter1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValueFormatter1.CategoryLabel = "Category"
        Me.ValueFormatter1.cbxOtherUomLabel = "Other"
        Me.ValueFormatter1.CultureLabel = "Culture"
        Me.ValueFormatter1.EnumLabel = ""
        Me.ValueFormatter1.FormatLabel = "Format"
        Me.ValueFormatter1.groupBox1Label = "Value"
        Me.ValueFormatter1.grpOptionsLabel = "Options"
        Me.ValueFormatter1.Location = New System.Drawing.Point(-1, 120)
        Me.ValueFormatter1.Name = "ValueFormatter1"
        Me.ValueFormatter1.PrecisionLabel = "Precision:"
        Me.ValueFormatter1.SampleGroupBoxLabel = "Sample"
        Me.ValueFormatter1.sciNotationCheckBoxLabel = "Scientific Notatation"
        Me.ValueFormatter1.Size = New System.Drawing.Size(373, 226)
        Me.ValueFormatter1.TabIndex = 1
        Me.ValueFormatter1.TemplateLabel = "Template"
        Me.ValueFormatter1.UomLabel = "UOM:"
        Me.ValueFormatter1.Value = ""
        Me.ValueFormatter1.Visible = False
        '
        'pnlValue
        '
        Me.pnlValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlValue.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlValue.Controls.Add(Me.pnlIntAttValue)
        Me.pnlValue.Controls.Add(Me.cmdFormat)
        Me.pnlValue.Controls.Add(Me.pnlIntAttList)
        Me.pnlValue.Location = New System.Drawing.Point(1, 3)
        Me.pnlValue.Name = "pnlValue"
        Me.pnlValue.Size = New System.Drawing.Size(394, 112)
        Me.pnlValue.TabIndex = 0
        '
        'pnlIntAttValue
        '
        Me.pnlIntAttValue.Controls.Add(Me.txtAttValue)
        Me.pnlIntAttValue.Controls.Add(Me.lblAttValue)
        Me.pnlIntAttValue.Location = New System.Drawing.Point(2, 3)
        Me.pnlIntAttValue.Name = "pnlIntAttValue"
        Me.pnlIntAttValue.Size = New System.Drawing.Size(287, 43)
        Me.pnlIntAttValue.TabIndex = 1
        Me.pnlIntAttValue.Tag = "Add Attribute"
        Me.pnlIntAttValue.Visible = False
        '
        'txtAttValue
        '
        Me.txtAttValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAttValue.BackColor = System.Drawing.Color.White
        Me.txtAttValue.Location = New System.Drawing.Point(3, 16)
        Me.txtAttValue.Name = "txtAttValue"
        Me.txtAttValue.Size = New System.Drawing.Size(280, 20)
        Me.txtAttValue.TabIndex = 4
        '
        'lblAttValue
        '
        Me.lblAttValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAttValue.AutoSize = True
        Me.lblAttValue.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblAttValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAttValue.Location = New System.Drawing.Point(0, 2)
        Me.lblAttValue.Margin = New System.Windows.Forms.Padding(3)
        Me.lblAttValue.Name = "lblAttValue"
        Me.lblAttValue.Size = New System.Drawing.Size(149, 14)
        Me.lblAttValue.TabIndex = 1
        Me.lblAttValue.Text = "Enter a value for this attribute"
        '
        'cmdFormat
        '
        Me.cmdFormat.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFormat.ImageIndex = 0
        Me.cmdFormat.ImageList = Me.ImageList1
        Me.cmdFormat.Location = New System.Drawing.Point(308, 87)
        Me.cmdFormat.Name = "cmdFormat"
        Me.cmdFormat.Size = New System.Drawing.Size(63, 25)
        Me.cmdFormat.TabIndex = 8
        Me.cmdFormat.Text = "Format"
        Me.cmdFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdFormat.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "BuilderDialog_movedown.bmp")
        Me.ImageList1.Images.SetKeyName(1, "BuilderDialog_moveup.bmp")
        '
        'pnlIntAttList
        '
        Me.pnlIntAttList.Controls.Add(Me.txtLstAttValues)
        Me.pnlIntAttList.Controls.Add(Me.Label2)
        Me.pnlIntAttList.Location = New System.Drawing.Point(-1, 3)
        Me.pnlIntAttList.Name = "pnlIntAttList"
        Me.pnlIntAttList.Size = New System.Drawing.Size(372, 87)
        Me.pnlIntAttList.TabIndex = 3
        Me.pnlIntAttList.Tag = "Add Attribute"
        Me.pnlIntAttList.Visible = False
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
        Me.txtLstAttValues.Size = New System.Drawing.Size(361, 59)
        Me.txtLstAttValues.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 2)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(364, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Enter the values for the list (enter each value on a new line)"
        '
        'pnlRb
        '
        Me.pnlRb.Controls.Add(Me.Label1)
        Me.pnlRb.Controls.Add(Me.rbEntity)
        Me.pnlRb.Controls.Add(Me.rbAttribute)
        Me.pnlRb.Location = New System.Drawing.Point(18, 6)
        Me.pnlRb.Name = "pnlRb"
        Me.pnlRb.Size = New System.Drawing.Size(377, 31)
        Me.pnlRb.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This item is an"
        '
        'rbEntity
        '
        Me.rbEntity.AutoSize = True
        Me.rbEntity.Location = New System.Drawing.Point(83, 7)
        Me.rbEntity.Name = "rbEntity"
        Me.rbEntity.Size = New System.Drawing.Size(51, 17)
        Me.rbEntity.TabIndex = 1
        Me.rbEntity.TabStop = True
        Me.rbEntity.Text = "Entity"
        Me.rbEntity.UseVisualStyleBackColor = True
        '
        'rbAttribute
        '
        Me.rbAttribute.AutoSize = True
        Me.rbAttribute.Location = New System.Drawing.Point(139, 7)
        Me.rbAttribute.Name = "rbAttribute"
        Me.rbAttribute.Size = New System.Drawing.Size(64, 17)
        Me.rbAttribute.TabIndex = 2
        Me.rbAttribute.TabStop = True
        Me.rbAttribute.Text = "Attribute"
        Me.rbAttribute.UseVisualStyleBackColor = True
        '
        'pnlIntAttribute
        '
        Me.pnlIntAttribute.Controls.Add(Me.chkList)
        Me.pnlIntAttribute.Controls.Add(Me.txtItemName)
        Me.pnlIntAttribute.Controls.Add(Me.Label10)
        Me.pnlIntAttribute.Location = New System.Drawing.Point(18, 44)
        Me.pnlIntAttribute.Name = "pnlIntAttribute"
        Me.pnlIntAttribute.Size = New System.Drawing.Size(378, 32)
        Me.pnlIntAttribute.TabIndex = 1
        Me.pnlIntAttribute.Tag = "Add Attribute"
        '
        'chkList
        '
        Me.chkList.AutoSize = True
        Me.chkList.Checked = True
        Me.chkList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkList.Location = New System.Drawing.Point(235, 5)
        Me.chkList.Name = "chkList"
        Me.chkList.Size = New System.Drawing.Size(93, 17)
        Me.chkList.TabIndex = 4
        Me.chkList.Text = "Drop-down list"
        Me.chkList.UseVisualStyleBackColor = True
        '
        'txtItemName
        '
        Me.txtItemName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItemName.BackColor = System.Drawing.Color.White
        Me.txtItemName.Location = New System.Drawing.Point(70, 3)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(133, 20)
        Me.txtItemName.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(3, 6)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 14)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Enter name"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.GeneralTabPage)
        Me.TabControl1.Controls.Add(Me.PropertiesTabPage)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(400, 274)
        Me.TabControl1.TabIndex = 0
        '
        'ItemEditor
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 330)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ItemEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ItemEditor"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PropertiesTabPage.ResumeLayout(False)
        Me.PropertiesTabPage.PerformLayout()
        Me.GeneralTabPage.ResumeLayout(False)
        Me.pnlAtt.ResumeLayout(False)
        Me.pnlAtt.PerformLayout()
        Me.pnlValue.ResumeLayout(False)
        Me.pnlIntAttValue.ResumeLayout(False)
        Me.pnlIntAttValue.PerformLayout()
        Me.pnlIntAttList.ResumeLayout(False)
        Me.pnlIntAttList.PerformLayout()
        Me.pnlRb.ResumeLayout(False)
        Me.pnlRb.PerformLayout()
        Me.pnlIntAttribute.ResumeLayout(False)
        Me.pnlIntAttribute.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents EditTemplatesLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents PropertiesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents cbxRulesFixed As System.Windows.Forms.CheckBox
    Friend WithEvents cbxValueFixed As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbxNameFixed As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SysDefCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GeneralTabPage As System.Windows.Forms.TabPage
    Friend WithEvents pnlRb As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbEntity As System.Windows.Forms.RadioButton
    Friend WithEvents rbAttribute As System.Windows.Forms.RadioButton
    Friend WithEvents pnlIntAttribute As System.Windows.Forms.Panel
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnlAtt As System.Windows.Forms.Panel
    Friend WithEvents pnlValue As System.Windows.Forms.Panel
    Friend WithEvents pnlIntAttValue As System.Windows.Forms.Panel
    Friend WithEvents txtAttValue As System.Windows.Forms.TextBox
    Friend WithEvents lblAttValue As System.Windows.Forms.Label
    Friend WithEvents pnlIntAttList As System.Windows.Forms.Panel
    Friend WithEvents txtLstAttValues As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents chkList As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdFormat As System.Windows.Forms.Button
    Friend WithEvents ValueFormatter1 As ValueFormatLib.ValueFormatter
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbFunction As System.Windows.Forms.ComboBox
    Friend WithEvents cbType As System.Windows.Forms.ComboBox
    Friend WithEvents cbDataDictionary As System.Windows.Forms.ComboBox
End Class
