<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTip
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTip))
        Me.lblSubject = New System.Windows.Forms.Label
        Me.lblTopic = New System.Windows.Forms.Label
        Me.chkSkipTip = New System.Windows.Forms.CheckBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.lblText = New System.Windows.Forms.Label
        Me.picSubjectImage = New System.Windows.Forms.PictureBox
        CType(Me.picSubjectImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSubject
        '
        Me.lblSubject.BackColor = System.Drawing.Color.Transparent
        Me.lblSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubject.Location = New System.Drawing.Point(26, 9)
        Me.lblSubject.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(326, 25)
        Me.lblSubject.TabIndex = 1
        Me.lblSubject.Text = "lblSubject.indexW"
        '
        'lblTopic
        '
        Me.lblTopic.BackColor = System.Drawing.Color.Transparent
        Me.lblTopic.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopic.Location = New System.Drawing.Point(107, 40)
        Me.lblTopic.MaximumSize = New System.Drawing.Size(345, 2)
        Me.lblTopic.MinimumSize = New System.Drawing.Size(2, 70)
        Me.lblTopic.Name = "lblTopic"
        Me.lblTopic.Padding = New System.Windows.Forms.Padding(3)
        Me.lblTopic.Size = New System.Drawing.Size(345, 70)
        Me.lblTopic.TabIndex = 2
        Me.lblTopic.Text = "lblTopic.indexW"
        Me.lblTopic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSkipTip
        '
        Me.chkSkipTip.AutoSize = True
        Me.chkSkipTip.Location = New System.Drawing.Point(18, 259)
        Me.chkSkipTip.Name = "chkSkipTip"
        Me.chkSkipTip.Size = New System.Drawing.Size(194, 17)
        Me.chkSkipTip.TabIndex = 4
        Me.chkSkipTip.Text = "Do not display when episTree starts"
        Me.chkSkipTip.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Location = New System.Drawing.Point(378, 256)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNext.Location = New System.Drawing.Point(275, 256)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(87, 23)
        Me.cmdNext.TabIndex = 6
        Me.cmdNext.Text = "Show another"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'lblText
        '
        Me.lblText.BackColor = System.Drawing.Color.Transparent
        Me.lblText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblText.Location = New System.Drawing.Point(19, 126)
        Me.lblText.Margin = New System.Windows.Forms.Padding(0)
        Me.lblText.MaximumSize = New System.Drawing.Size(433, 125)
        Me.lblText.Name = "lblText"
        Me.lblText.Padding = New System.Windows.Forms.Padding(3)
        Me.lblText.Size = New System.Drawing.Size(433, 125)
        Me.lblText.TabIndex = 3
        Me.lblText.Text = "lblText.index"
        '
        'picSubjectImage
        '
        Me.picSubjectImage.BackColor = System.Drawing.Color.Transparent
        Me.picSubjectImage.Image = CType(resources.GetObject("picSubjectImage.Image"), System.Drawing.Image)
        Me.picSubjectImage.Location = New System.Drawing.Point(25, 39)
        Me.picSubjectImage.Margin = New System.Windows.Forms.Padding(0)
        Me.picSubjectImage.Name = "picSubjectImage"
        Me.picSubjectImage.Size = New System.Drawing.Size(75, 75)
        Me.picSubjectImage.TabIndex = 7
        Me.picSubjectImage.TabStop = False
        '
        'frmTip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = Global.brilaNo.My.Resources.Resources.WhatCanIDo_Tab_472x285
        Me.ClientSize = New System.Drawing.Size(472, 283)
        Me.Controls.Add(Me.picSubjectImage)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.chkSkipTip)
        Me.Controls.Add(Me.lblTopic)
        Me.Controls.Add(Me.lblSubject)
        Me.Controls.Add(Me.lblText)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTip"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "What can I do with episTree?"
        Me.TopMost = True
        CType(Me.picSubjectImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents lblTopic As System.Windows.Forms.Label
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents chkSkipTip As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents picSubjectImage As System.Windows.Forms.PictureBox
End Class
