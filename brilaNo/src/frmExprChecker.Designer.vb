<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExprChecker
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

    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtExpression As System.Windows.Forms.TextBox
    Friend WithEvents grp1 As System.Windows.Forms.GroupBox
    Friend WithEvents grp2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCreateLocal As System.Windows.Forms.Button
    Friend WithEvents btnCreateGlobal As System.Windows.Forms.Button
    Friend WithEvents btnSelectLocal As System.Windows.Forms.Button
    Friend WithEvents btnSelectGlobal As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnText As System.Windows.Forms.Button
    Friend WithEvents btnTextAll As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExprChecker))
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtExpression = New System.Windows.Forms.TextBox
        Me.grp1 = New System.Windows.Forms.GroupBox
        Me.btnCreateGlobal = New System.Windows.Forms.Button
        Me.btnCreateLocal = New System.Windows.Forms.Button
        Me.grp2 = New System.Windows.Forms.GroupBox
        Me.btnSelectGlobal = New System.Windows.Forms.Button
        Me.btnSelectLocal = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnText = New System.Windows.Forms.Button
        Me.btnTextAll = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grp1.SuspendLayout()
        Me.grp2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(24, 16)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(696, 32)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "The selected text is ambiguous.  What do you want to do?"
        '
        'txtExpression
        '
        Me.txtExpression.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExpression.Location = New System.Drawing.Point(24, 56)
        Me.txtExpression.Multiline = True
        Me.txtExpression.Name = "txtExpression"
        Me.txtExpression.Size = New System.Drawing.Size(696, 128)
        Me.txtExpression.TabIndex = 1
        '
        'grp1
        '
        Me.grp1.Controls.Add(Me.btnCreateGlobal)
        Me.grp1.Controls.Add(Me.btnCreateLocal)
        Me.grp1.Location = New System.Drawing.Point(24, 200)
        Me.grp1.Name = "grp1"
        Me.grp1.Size = New System.Drawing.Size(145, 56)
        Me.grp1.TabIndex = 2
        Me.grp1.TabStop = False
        Me.grp1.Text = "Create New Variable"
        '
        'btnCreateGlobal
        '
        Me.btnCreateGlobal.Location = New System.Drawing.Point(72, 24)
        Me.btnCreateGlobal.Name = "btnCreateGlobal"
        Me.btnCreateGlobal.Size = New System.Drawing.Size(56, 23)
        Me.btnCreateGlobal.TabIndex = 1
        Me.btnCreateGlobal.Text = "Global"
        '
        'btnCreateLocal
        '
        Me.btnCreateLocal.Location = New System.Drawing.Point(8, 24)
        Me.btnCreateLocal.Name = "btnCreateLocal"
        Me.btnCreateLocal.Size = New System.Drawing.Size(56, 23)
        Me.btnCreateLocal.TabIndex = 0
        Me.btnCreateLocal.Text = "Local"
        '
        'grp2
        '
        Me.grp2.Controls.Add(Me.btnSelectGlobal)
        Me.grp2.Controls.Add(Me.btnSelectLocal)
        Me.grp2.Location = New System.Drawing.Point(176, 200)
        Me.grp2.Name = "grp2"
        Me.grp2.Size = New System.Drawing.Size(145, 56)
        Me.grp2.TabIndex = 3
        Me.grp2.TabStop = False
        Me.grp2.Text = "Select From Existing List"
        '
        'btnSelectGlobal
        '
        Me.btnSelectGlobal.Location = New System.Drawing.Point(72, 24)
        Me.btnSelectGlobal.Name = "btnSelectGlobal"
        Me.btnSelectGlobal.Size = New System.Drawing.Size(56, 23)
        Me.btnSelectGlobal.TabIndex = 1
        Me.btnSelectGlobal.Text = "Global"
        '
        'btnSelectLocal
        '
        Me.btnSelectLocal.Location = New System.Drawing.Point(8, 24)
        Me.btnSelectLocal.Name = "btnSelectLocal"
        Me.btnSelectLocal.Size = New System.Drawing.Size(56, 23)
        Me.btnSelectLocal.TabIndex = 0
        Me.btnSelectLocal.Text = "Local"
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(536, 224)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(56, 24)
        Me.btnApply.TabIndex = 4
        Me.btnApply.Text = "Apply"
        '
        'btnText
        '
        Me.btnText.Location = New System.Drawing.Point(8, 24)
        Me.btnText.Name = "btnText"
        Me.btnText.Size = New System.Drawing.Size(56, 23)
        Me.btnText.TabIndex = 0
        Me.btnText.Text = "Selected"
        '
        'btnTextAll
        '
        Me.btnTextAll.Location = New System.Drawing.Point(72, 24)
        Me.btnTextAll.Name = "btnTextAll"
        Me.btnTextAll.Size = New System.Drawing.Size(56, 23)
        Me.btnTextAll.TabIndex = 1
        Me.btnTextAll.Text = "All"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnText)
        Me.GroupBox1.Controls.Add(Me.btnTextAll)
        Me.GroupBox1.Location = New System.Drawing.Point(328, 200)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(145, 56)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Convert to Text"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(664, 224)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 24)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(600, 224)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'frmExprChecker
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 262)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtExpression)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.grp2)
        Me.Controls.Add(Me.grp1)
        Me.Controls.Add(Me.lblHeader)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmExprChecker"
        Me.Text = "Expression Checker"
        Me.grp1.ResumeLayout(False)
        Me.grp2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
