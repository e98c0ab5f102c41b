<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SuppressibleRadioOption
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cbxDisplayProps = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.grpWebBasedEmail = New System.Windows.Forms.GroupBox
        Me.rbTextString = New System.Windows.Forms.RadioButton
        Me.rbComplete = New System.Windows.Forms.RadioButton
        Me.rbTextFile = New System.Windows.Forms.RadioButton
        Me.rbURL = New System.Windows.Forms.RadioButton
        Me.grpWebBasedEmail.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 181)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(246, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Use ""Tools / Options ..."" to update these settings. "
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(246, 147)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(161, 147)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 23)
        Me.cmdApply.TabIndex = 9
        Me.cmdApply.Text = "OK"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'cbxDisplayProps
        '
        Me.cbxDisplayProps.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbxDisplayProps.AutoSize = True
        Me.cbxDisplayProps.Location = New System.Drawing.Point(16, 149)
        Me.cbxDisplayProps.Name = "cbxDisplayProps"
        Me.cbxDisplayProps.Size = New System.Drawing.Size(127, 17)
        Me.cbxDisplayProps.TabIndex = 8
        Me.cbxDisplayProps.Text = "Do not ask me again."
        Me.cbxDisplayProps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbxDisplayProps.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(193, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "How do you want to save these items? "
        '
        'grpWebBasedEmail
        '
        Me.grpWebBasedEmail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpWebBasedEmail.Controls.Add(Me.rbTextString)
        Me.grpWebBasedEmail.Controls.Add(Me.rbComplete)
        Me.grpWebBasedEmail.Controls.Add(Me.rbTextFile)
        Me.grpWebBasedEmail.Controls.Add(Me.rbURL)
        Me.grpWebBasedEmail.Location = New System.Drawing.Point(11, 33)
        Me.grpWebBasedEmail.Name = "grpWebBasedEmail"
        Me.grpWebBasedEmail.Size = New System.Drawing.Size(309, 108)
        Me.grpWebBasedEmail.TabIndex = 12
        Me.grpWebBasedEmail.TabStop = False
        Me.grpWebBasedEmail.Text = "Web Based Email"
        '
        'rbTextString
        '
        Me.rbTextString.AutoSize = True
        Me.rbTextString.Location = New System.Drawing.Point(6, 88)
        Me.rbTextString.Name = "rbTextString"
        Me.rbTextString.Size = New System.Drawing.Size(180, 17)
        Me.rbTextString.TabIndex = 9
        Me.rbTextString.TabStop = True
        Me.rbTextString.Tag = "3"
        Me.rbTextString.Text = "Create a note from the  email text"
        Me.rbTextString.UseVisualStyleBackColor = True
        '
        'rbComplete
        '
        Me.rbComplete.AutoSize = True
        Me.rbComplete.Location = New System.Drawing.Point(6, 65)
        Me.rbComplete.Name = "rbComplete"
        Me.rbComplete.Size = New System.Drawing.Size(178, 17)
        Me.rbComplete.TabIndex = 8
        Me.rbComplete.TabStop = True
        Me.rbComplete.Tag = "2"
        Me.rbComplete.Text = "Download a complete web page"
        Me.rbComplete.UseVisualStyleBackColor = True
        '
        'rbTextFile
        '
        Me.rbTextFile.AutoSize = True
        Me.rbTextFile.Location = New System.Drawing.Point(6, 42)
        Me.rbTextFile.Name = "rbTextFile"
        Me.rbTextFile.Size = New System.Drawing.Size(121, 17)
        Me.rbTextFile.TabIndex = 7
        Me.rbTextFile.TabStop = True
        Me.rbTextFile.Tag = "1"
        Me.rbTextFile.Text = "Download to text file"
        Me.rbTextFile.UseVisualStyleBackColor = True
        '
        'rbURL
        '
        Me.rbURL.AutoSize = True
        Me.rbURL.Location = New System.Drawing.Point(6, 19)
        Me.rbURL.Name = "rbURL"
        Me.rbURL.Size = New System.Drawing.Size(160, 17)
        Me.rbURL.TabIndex = 6
        Me.rbURL.TabStop = True
        Me.rbURL.Tag = "0"
        Me.rbURL.Text = "Link to the web email source"
        Me.rbURL.UseVisualStyleBackColor = True
        '
        'SuppressibleRadioOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 203)
        Me.Controls.Add(Me.grpWebBasedEmail)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cbxDisplayProps)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SuppressibleRadioOption"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Set Item Properties"
        Me.grpWebBasedEmail.ResumeLayout(False)
        Me.grpWebBasedEmail.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cbxDisplayProps As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpWebBasedEmail As System.Windows.Forms.GroupBox
    Friend WithEvents rbTextString As System.Windows.Forms.RadioButton
    Friend WithEvents rbComplete As System.Windows.Forms.RadioButton
    Friend WithEvents rbTextFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbURL As System.Windows.Forms.RadioButton

End Class
