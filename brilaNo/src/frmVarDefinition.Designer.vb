<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVarDefinition
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.rbGlobalVar = New System.Windows.Forms.RadioButton
        Me.rbLocalVar = New System.Windows.Forms.RadioButton
        Me.lstVariables = New System.Windows.Forms.ListBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblValue = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblSource = New System.Windows.Forms.Label
        Me.cboSourceAttribute = New System.Windows.Forms.ComboBox
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnDefineVariable = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rbGlobalVar
        '
        Me.rbGlobalVar.AutoSize = True
        Me.rbGlobalVar.Location = New System.Drawing.Point(12, 9)
        Me.rbGlobalVar.Name = "rbGlobalVar"
        Me.rbGlobalVar.Size = New System.Drawing.Size(110, 17)
        Me.rbGlobalVar.TabIndex = 0
        Me.rbGlobalVar.Text = "Global variable"
        Me.rbGlobalVar.UseVisualStyleBackColor = True
        '
        'rbLocalVar
        '
        Me.rbLocalVar.AutoSize = True
        Me.rbLocalVar.Location = New System.Drawing.Point(130, 9)
        Me.rbLocalVar.Name = "rbLocalVar"
        Me.rbLocalVar.Size = New System.Drawing.Size(200, 17)
        Me.rbLocalVar.TabIndex = 1
        Me.rbLocalVar.Text = "Local variable of the attribute"
        Me.rbLocalVar.UseVisualStyleBackColor = True
        '
        'lstVariables
        '
        Me.lstVariables.Location = New System.Drawing.Point(12, 34)
        Me.lstVariables.Name = "lstVariables"
        Me.lstVariables.Size = New System.Drawing.Size(150, 186)
        Me.lstVariables.TabIndex = 2
        Me.lstVariables.IntegralHeight = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(172, 34)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(80, 13)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(172, 50)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(240, 20)
        Me.txtName.TabIndex = 4
        '
        'lblValue
        '
        Me.lblValue.AutoSize = True
        Me.lblValue.Location = New System.Drawing.Point(172, 76)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(80, 13)
        Me.lblValue.TabIndex = 5
        Me.lblValue.Text = "Value:"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(172, 92)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(240, 20)
        Me.txtValue.TabIndex = 6
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(172, 118)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(80, 13)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(172, 134)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(240, 20)
        Me.txtDescription.TabIndex = 8
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(172, 160)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(100, 13)
        Me.lblSource.TabIndex = 9
        Me.lblSource.Text = "Source attribute:"
        '
        'cboSourceAttribute
        '
        Me.cboSourceAttribute.Location = New System.Drawing.Point(172, 176)
        Me.cboSourceAttribute.Name = "cboSourceAttribute"
        Me.cboSourceAttribute.Size = New System.Drawing.Size(240, 21)
        Me.cboSourceAttribute.TabIndex = 10
        Me.cboSourceAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(172, 228)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 23)
        Me.btnNew.TabIndex = 11
        Me.btnNew.Text = "New"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'btnDefineVariable
        '
        Me.btnDefineVariable.Location = New System.Drawing.Point(255, 228)
        Me.btnDefineVariable.Name = "btnDefineVariable"
        Me.btnDefineVariable.Size = New System.Drawing.Size(75, 23)
        Me.btnDefineVariable.TabIndex = 12
        Me.btnDefineVariable.Text = "Define"
        Me.btnDefineVariable.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(337, 228)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmVarDefinition
        '
        Me.AcceptButton = Me.btnDefineVariable
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(424, 263)
        Me.Controls.Add(Me.rbGlobalVar)
        Me.Controls.Add(Me.rbLocalVar)
        Me.Controls.Add(Me.lstVariables)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblValue)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.cboSourceAttribute)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnDefineVariable)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmVarDefinition"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Variable Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbGlobalVar As System.Windows.Forms.RadioButton
    Friend WithEvents rbLocalVar As System.Windows.Forms.RadioButton
    Friend WithEvents lstVariables As System.Windows.Forms.ListBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents cboSourceAttribute As System.Windows.Forms.ComboBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnDefineVariable As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
