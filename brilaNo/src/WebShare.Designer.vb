<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebShare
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
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.txt_InternetAddress = New System.Windows.Forms.TextBox()
        Me.cmd_OK = New System.Windows.Forms.Button()
        Me.lbl_InternetAddress = New System.Windows.Forms.Label()
        Me.rbtn_View = New System.Windows.Forms.RadioButton()
        Me.rbtn_Checkout = New System.Windows.Forms.RadioButton()
        Me.rbtn_Checkin = New System.Windows.Forms.RadioButton()
        Me.lbl_Options = New System.Windows.Forms.Label()
        Me.cmd_cancel = New System.Windows.Forms.Button()
        Me.lbl_Status = New System.Windows.Forms.Label()
        Me.grp_UserAccount = New System.Windows.Forms.GroupBox()
        Me.txt_Password = New System.Windows.Forms.TextBox()
        Me.txt_Username = New System.Windows.Forms.TextBox()
        Me.lbl_Password = New System.Windows.Forms.Label()
        Me.lbl_Username = New System.Windows.Forms.Label()
        Me.grp_Status = New System.Windows.Forms.GroupBox()
        Me.grp_Action = New System.Windows.Forms.GroupBox()
        Me.rbtn_UndoCheckout = New System.Windows.Forms.RadioButton()
        Me.cmd_Setup = New System.Windows.Forms.Button()
        Me.grp_InternetAddress = New System.Windows.Forms.GroupBox()
        Me.lbl_Drive = New System.Windows.Forms.Label()
        Me.cbo_drive = New System.Windows.Forms.ComboBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.grp_UserAccount.SuspendLayout()
        Me.grp_Status.SuspendLayout()
        Me.grp_Action.SuspendLayout()
        Me.grp_InternetAddress.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(9, 307)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(436, 146)
        Me.WebBrowser1.TabIndex = 0
        '
        'txt_InternetAddress
        '
        Me.txt_InternetAddress.Location = New System.Drawing.Point(6, 19)
        Me.txt_InternetAddress.Name = "txt_InternetAddress"
        Me.txt_InternetAddress.Size = New System.Drawing.Size(436, 20)
        Me.txt_InternetAddress.TabIndex = 2
        '
        'cmd_OK
        '
        Me.cmd_OK.Location = New System.Drawing.Point(378, 163)
        Me.cmd_OK.Name = "cmd_OK"
        Me.cmd_OK.Size = New System.Drawing.Size(76, 23)
        Me.cmd_OK.TabIndex = 5
        Me.cmd_OK.Text = "OK"
        Me.cmd_OK.UseVisualStyleBackColor = True
        '
        'lbl_InternetAddress
        '
        Me.lbl_InternetAddress.AutoSize = True
        Me.lbl_InternetAddress.Location = New System.Drawing.Point(9, 110)
        Me.lbl_InternetAddress.Name = "lbl_InternetAddress"
        Me.lbl_InternetAddress.Size = New System.Drawing.Size(262, 13)
        Me.lbl_InternetAddress.TabIndex = 0
        Me.lbl_InternetAddress.Text = "Enter the Internet address to knowledge base to view:"
        '
        'rbtn_View
        '
        Me.rbtn_View.AutoSize = True
        Me.rbtn_View.Checked = True
        Me.rbtn_View.Location = New System.Drawing.Point(17, 21)
        Me.rbtn_View.Name = "rbtn_View"
        Me.rbtn_View.Size = New System.Drawing.Size(48, 17)
        Me.rbtn_View.TabIndex = 1
        Me.rbtn_View.TabStop = True
        Me.rbtn_View.Text = "View"
        Me.rbtn_View.UseVisualStyleBackColor = True
        '
        'rbtn_Checkout
        '
        Me.rbtn_Checkout.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.rbtn_Checkout.AutoSize = True
        Me.rbtn_Checkout.Location = New System.Drawing.Point(92, 21)
        Me.rbtn_Checkout.Name = "rbtn_Checkout"
        Me.rbtn_Checkout.Size = New System.Drawing.Size(74, 17)
        Me.rbtn_Checkout.TabIndex = 1
        Me.rbtn_Checkout.TabStop = True
        Me.rbtn_Checkout.Text = "Check-out"
        Me.rbtn_Checkout.UseVisualStyleBackColor = True
        '
        'rbtn_Checkin
        '
        Me.rbtn_Checkin.AutoSize = True
        Me.rbtn_Checkin.Location = New System.Drawing.Point(92, 45)
        Me.rbtn_Checkin.Name = "rbtn_Checkin"
        Me.rbtn_Checkin.Size = New System.Drawing.Size(67, 17)
        Me.rbtn_Checkin.TabIndex = 1
        Me.rbtn_Checkin.TabStop = True
        Me.rbtn_Checkin.Text = "Check-in"
        Me.rbtn_Checkin.UseVisualStyleBackColor = True
        '
        'lbl_Options
        '
        Me.lbl_Options.AutoSize = True
        Me.lbl_Options.Location = New System.Drawing.Point(12, 12)
        Me.lbl_Options.Name = "lbl_Options"
        Me.lbl_Options.Size = New System.Drawing.Size(175, 13)
        Me.lbl_Options.TabIndex = 0
        Me.lbl_Options.Text = "Select the action you wish to make:"
        '
        'cmd_cancel
        '
        Me.cmd_cancel.Location = New System.Drawing.Point(378, 190)
        Me.cmd_cancel.Name = "cmd_cancel"
        Me.cmd_cancel.Size = New System.Drawing.Size(76, 23)
        Me.cmd_cancel.TabIndex = 6
        Me.cmd_cancel.Text = "Cancel"
        Me.cmd_cancel.UseVisualStyleBackColor = True
        '
        'lbl_Status
        '
        Me.lbl_Status.Location = New System.Drawing.Point(11, 17)
        Me.lbl_Status.MaximumSize = New System.Drawing.Size(450, 40)
        Me.lbl_Status.Name = "lbl_Status"
        Me.lbl_Status.Size = New System.Drawing.Size(445, 40)
        Me.lbl_Status.TabIndex = 0
        '
        'grp_UserAccount
        '
        Me.grp_UserAccount.Controls.Add(Me.txt_Password)
        Me.grp_UserAccount.Controls.Add(Me.txt_Username)
        Me.grp_UserAccount.Controls.Add(Me.lbl_Password)
        Me.grp_UserAccount.Controls.Add(Me.lbl_Username)
        Me.grp_UserAccount.Location = New System.Drawing.Point(12, 140)
        Me.grp_UserAccount.Name = "grp_UserAccount"
        Me.grp_UserAccount.Size = New System.Drawing.Size(355, 75)
        Me.grp_UserAccount.TabIndex = 0
        Me.grp_UserAccount.TabStop = False
        Me.grp_UserAccount.Text = "Access information (if required)"
        '
        'txt_Password
        '
        Me.txt_Password.Location = New System.Drawing.Point(92, 47)
        Me.txt_Password.Name = "txt_Password"
        Me.txt_Password.Size = New System.Drawing.Size(245, 20)
        Me.txt_Password.TabIndex = 4
        Me.txt_Password.UseSystemPasswordChar = True
        '
        'txt_Username
        '
        Me.txt_Username.Location = New System.Drawing.Point(92, 20)
        Me.txt_Username.Name = "txt_Username"
        Me.txt_Username.Size = New System.Drawing.Size(245, 20)
        Me.txt_Username.TabIndex = 3
        '
        'lbl_Password
        '
        Me.lbl_Password.AutoSize = True
        Me.lbl_Password.Location = New System.Drawing.Point(14, 50)
        Me.lbl_Password.Name = "lbl_Password"
        Me.lbl_Password.Size = New System.Drawing.Size(53, 13)
        Me.lbl_Password.TabIndex = 0
        Me.lbl_Password.Text = "Password"
        '
        'lbl_Username
        '
        Me.lbl_Username.AutoSize = True
        Me.lbl_Username.Location = New System.Drawing.Point(14, 23)
        Me.lbl_Username.Name = "lbl_Username"
        Me.lbl_Username.Size = New System.Drawing.Size(58, 13)
        Me.lbl_Username.TabIndex = 0
        Me.lbl_Username.Text = "User name"
        '
        'grp_Status
        '
        Me.grp_Status.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grp_Status.Controls.Add(Me.lbl_Status)
        Me.grp_Status.Location = New System.Drawing.Point(-7, 221)
        Me.grp_Status.Name = "grp_Status"
        Me.grp_Status.Size = New System.Drawing.Size(485, 86)
        Me.grp_Status.TabIndex = 0
        Me.grp_Status.TabStop = False
        Me.grp_Status.Text = "Status"
        '
        'grp_Action
        '
        Me.grp_Action.Controls.Add(Me.rbtn_UndoCheckout)
        Me.grp_Action.Controls.Add(Me.cmd_Setup)
        Me.grp_Action.Controls.Add(Me.rbtn_View)
        Me.grp_Action.Controls.Add(Me.rbtn_Checkout)
        Me.grp_Action.Controls.Add(Me.rbtn_Checkin)
        Me.grp_Action.Location = New System.Drawing.Point(12, 10)
        Me.grp_Action.Name = "grp_Action"
        Me.grp_Action.Size = New System.Drawing.Size(305, 72)
        Me.grp_Action.TabIndex = 0
        Me.grp_Action.TabStop = False
        Me.grp_Action.Text = "Select the action you wish to make"
        '
        'rbtn_UndoCheckout
        '
        Me.rbtn_UndoCheckout.AutoSize = True
        Me.rbtn_UndoCheckout.Location = New System.Drawing.Point(192, 21)
        Me.rbtn_UndoCheckout.Name = "rbtn_UndoCheckout"
        Me.rbtn_UndoCheckout.Size = New System.Drawing.Size(102, 17)
        Me.rbtn_UndoCheckout.TabIndex = 3
        Me.rbtn_UndoCheckout.TabStop = True
        Me.rbtn_UndoCheckout.Text = "Undo check-out"
        Me.rbtn_UndoCheckout.UseVisualStyleBackColor = True
        '
        'cmd_Setup
        '
        Me.cmd_Setup.Location = New System.Drawing.Point(192, 39)
        Me.cmd_Setup.Name = "cmd_Setup"
        Me.cmd_Setup.Size = New System.Drawing.Size(76, 23)
        Me.cmd_Setup.TabIndex = 2
        Me.cmd_Setup.Text = "Setup"
        Me.cmd_Setup.UseVisualStyleBackColor = True
        Me.cmd_Setup.Visible = False
        '
        'grp_InternetAddress
        '
        Me.grp_InternetAddress.Controls.Add(Me.lbl_Drive)
        Me.grp_InternetAddress.Controls.Add(Me.cbo_drive)
        Me.grp_InternetAddress.Controls.Add(Me.txt_InternetAddress)
        Me.grp_InternetAddress.Location = New System.Drawing.Point(12, 88)
        Me.grp_InternetAddress.Name = "grp_InternetAddress"
        Me.grp_InternetAddress.Size = New System.Drawing.Size(450, 46)
        Me.grp_InternetAddress.TabIndex = 0
        Me.grp_InternetAddress.TabStop = False
        Me.grp_InternetAddress.Text = "Enter the Internet address to knowledge base to view"
        '
        'lbl_Drive
        '
        Me.lbl_Drive.AutoSize = True
        Me.lbl_Drive.Location = New System.Drawing.Point(14, 21)
        Me.lbl_Drive.Name = "lbl_Drive"
        Me.lbl_Drive.Size = New System.Drawing.Size(55, 13)
        Me.lbl_Drive.TabIndex = 4
        Me.lbl_Drive.Text = "FTP Drive"
        '
        'cbo_drive
        '
        Me.cbo_drive.FormattingEnabled = True
        Me.cbo_drive.Location = New System.Drawing.Point(75, 18)
        Me.cbo_drive.Name = "cbo_drive"
        Me.cbo_drive.Size = New System.Drawing.Size(69, 21)
        Me.cbo_drive.TabIndex = 3
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'WebShare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 297)
        Me.Controls.Add(Me.grp_InternetAddress)
        Me.Controls.Add(Me.grp_Action)
        Me.Controls.Add(Me.grp_UserAccount)
        Me.Controls.Add(Me.cmd_cancel)
        Me.Controls.Add(Me.lbl_Options)
        Me.Controls.Add(Me.lbl_InternetAddress)
        Me.Controls.Add(Me.cmd_OK)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.grp_Status)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "WebShare"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Knowledge Base Web Sharing"
        Me.grp_UserAccount.ResumeLayout(False)
        Me.grp_UserAccount.PerformLayout()
        Me.grp_Status.ResumeLayout(False)
        Me.grp_Action.ResumeLayout(False)
        Me.grp_Action.PerformLayout()
        Me.grp_InternetAddress.ResumeLayout(False)
        Me.grp_InternetAddress.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents txt_InternetAddress As System.Windows.Forms.TextBox
    Friend WithEvents cmd_OK As System.Windows.Forms.Button
    Friend WithEvents lbl_InternetAddress As System.Windows.Forms.Label
    Friend WithEvents rbtn_View As System.Windows.Forms.RadioButton
    Friend WithEvents rbtn_Checkout As System.Windows.Forms.RadioButton
    Friend WithEvents rbtn_Checkin As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_Options As System.Windows.Forms.Label
    Friend WithEvents cmd_cancel As System.Windows.Forms.Button
    Friend WithEvents lbl_Status As System.Windows.Forms.Label
    Friend WithEvents grp_UserAccount As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents txt_Username As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Password As System.Windows.Forms.Label
    Friend WithEvents lbl_Username As System.Windows.Forms.Label
    Friend WithEvents grp_Status As System.Windows.Forms.GroupBox
    Friend WithEvents grp_Action As System.Windows.Forms.GroupBox
    Friend WithEvents grp_InternetAddress As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_Setup As System.Windows.Forms.Button
    Friend WithEvents cbo_drive As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Drive As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rbtn_UndoCheckout As System.Windows.Forms.RadioButton
End Class
