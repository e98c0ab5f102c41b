Partial Class frmCheckedMsg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkSuppress As System.Windows.Forms.CheckBox
    Friend WithEvents PictureQuestion As System.Windows.Forms.PictureBox
    Friend WithEvents PictureExclamation As System.Windows.Forms.PictureBox
    Friend WithEvents PictureInformation As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureCritical As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckedMsg))
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.chkSuppress = New System.Windows.Forms.CheckBox
        Me.PictureQuestion = New System.Windows.Forms.PictureBox
        Me.PictureExclamation = New System.Windows.Forms.PictureBox
        Me.PictureInformation = New System.Windows.Forms.PictureBox
        Me.PictureCritical = New System.Windows.Forms.PictureBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        CType(Me.PictureQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureExclamation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureCritical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button1.Location = New System.Drawing.Point(175, 75)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.Location = New System.Drawing.Point(315, 75)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 24)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Button3"
        Me.Button3.Visible = False
        '
        'chkSuppress
        '
        Me.chkSuppress.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkSuppress.Location = New System.Drawing.Point(40, 75)
        Me.chkSuppress.Name = "chkSuppress"
        Me.chkSuppress.Size = New System.Drawing.Size(130, 24)
        Me.chkSuppress.TabIndex = 4
        Me.chkSuppress.Text = "Do not ask me again."
        '
        'PictureQuestion
        '
        Me.PictureQuestion.Image = CType(resources.GetObject("PictureQuestion.Image"), System.Drawing.Image)
        Me.PictureQuestion.Location = New System.Drawing.Point(10, 6)
        Me.PictureQuestion.Name = "PictureQuestion"
        Me.PictureQuestion.Size = New System.Drawing.Size(24, 24)
        Me.PictureQuestion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureQuestion.TabIndex = 5
        Me.PictureQuestion.TabStop = False
        Me.PictureQuestion.Visible = False
        '
        'PictureExclamation
        '
        Me.PictureExclamation.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureExclamation.Image = CType(resources.GetObject("PictureExclamation.Image"), System.Drawing.Image)
        Me.PictureExclamation.Location = New System.Drawing.Point(10, 30)
        Me.PictureExclamation.Name = "PictureExclamation"
        Me.PictureExclamation.Size = New System.Drawing.Size(24, 24)
        Me.PictureExclamation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureExclamation.TabIndex = 6
        Me.PictureExclamation.TabStop = False
        Me.PictureExclamation.Visible = False
        '
        'PictureInformation
        '
        Me.PictureInformation.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureInformation.Image = CType(resources.GetObject("PictureInformation.Image"), System.Drawing.Image)
        Me.PictureInformation.Location = New System.Drawing.Point(10, 56)
        Me.PictureInformation.Name = "PictureInformation"
        Me.PictureInformation.Size = New System.Drawing.Size(24, 24)
        Me.PictureInformation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureInformation.TabIndex = 7
        Me.PictureInformation.TabStop = False
        Me.PictureInformation.Visible = False
        '
        'PictureCritical
        '
        Me.PictureCritical.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureCritical.Image = CType(resources.GetObject("PictureCritical.Image"), System.Drawing.Image)
        Me.PictureCritical.Location = New System.Drawing.Point(10, 82)
        Me.PictureCritical.Name = "PictureCritical"
        Me.PictureCritical.Size = New System.Drawing.Size(24, 24)
        Me.PictureCritical.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureCritical.TabIndex = 8
        Me.PictureCritical.TabStop = False
        Me.PictureCritical.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button2.Location = New System.Drawing.Point(245, 75)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Button2"
        Me.Button2.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.MaximumSize = New System.Drawing.Size(340, 200)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(269, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(43, 56)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(0, 13)
        Me.LinkLabel1.TabIndex = 9
        Me.LinkLabel1.Visible = False
        '
        'frmCheckedMsg
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(367, 91)
        Me.ControlBox = False
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkSuppress)
        Me.Controls.Add(Me.PictureCritical)
        Me.Controls.Add(Me.PictureInformation)
        Me.Controls.Add(Me.PictureExclamation)
        Me.Controls.Add(Me.PictureQuestion)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmCheckedMsg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "episTree"
        CType(Me.PictureQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureExclamation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureInformation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureCritical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
