<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtOptionSelected = New System.Windows.Forms.TextBox
        Me.grpOutlookItems = New System.Windows.Forms.GroupBox
        Me.cbxDisplayOutlookProps = New System.Windows.Forms.CheckBox
        Me.txtOutlookItemLocation = New System.Windows.Forms.TextBox
        Me.cmdFindOutlookFolder = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.grpEmailConfig = New System.Windows.Forms.GroupBox
        Me.cmdEmailConfig = New System.Windows.Forms.Button
        Me.tbUserPasswd = New System.Windows.Forms.TextBox
        Me.tbName = New System.Windows.Forms.TextBox
        Me.tbUserName = New System.Windows.Forms.TextBox
        Me.tbSMTP = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cbAuth = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.grpReactivateMsgs = New System.Windows.Forms.GroupBox
        Me.cmdReactivateMsgs = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.cbxFileVerification = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbxDisplayWebPageProps = New System.Windows.Forms.CheckBox
        Me.txtWebPageItemLocation = New System.Windows.Forms.TextBox
        Me.cmdFindWebPageFolder = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.grpURL = New System.Windows.Forms.GroupBox
        Me.cbxDisplayEmailProps = New System.Windows.Forms.CheckBox
        Me.rbTextString = New System.Windows.Forms.RadioButton
        Me.rbComplete = New System.Windows.Forms.RadioButton
        Me.rbTextFile = New System.Windows.Forms.RadioButton
        Me.rbURL = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextControl2 = New TXTextControl.TextControl
        Me.ButtonBar1 = New TXTextControl.ButtonBar
        Me.grpNotes = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.grpOutlookItems.SuspendLayout()
        Me.grpEmailConfig.SuspendLayout()
        Me.grpReactivateMsgs.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpURL.SuspendLayout()
        Me.grpNotes.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(12, 12)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(206, 232)
        Me.TreeView1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "AlignTableCellMiddleLeftJustHS.png")
        Me.ImageList1.Images.SetKeyName(6, "note-16.bmp")
        '
        'txtOptionSelected
        '
        Me.txtOptionSelected.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.txtOptionSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOptionSelected.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.txtOptionSelected.Location = New System.Drawing.Point(236, 12)
        Me.txtOptionSelected.Multiline = True
        Me.txtOptionSelected.Name = "txtOptionSelected"
        Me.txtOptionSelected.Size = New System.Drawing.Size(379, 22)
        Me.txtOptionSelected.TabIndex = 1
        '
        'grpOutlookItems
        '
        Me.grpOutlookItems.Controls.Add(Me.cbxDisplayOutlookProps)
        Me.grpOutlookItems.Controls.Add(Me.txtOutlookItemLocation)
        Me.grpOutlookItems.Controls.Add(Me.cmdFindOutlookFolder)
        Me.grpOutlookItems.Controls.Add(Me.Label2)
        Me.grpOutlookItems.Controls.Add(Me.Label1)
        Me.grpOutlookItems.Location = New System.Drawing.Point(5, 9)
        Me.grpOutlookItems.Name = "grpOutlookItems"
        Me.grpOutlookItems.Size = New System.Drawing.Size(360, 140)
        Me.grpOutlookItems.TabIndex = 2
        Me.grpOutlookItems.TabStop = False
        Me.grpOutlookItems.Text = "Outlook "
        '
        'cbxDisplayOutlookProps
        '
        Me.cbxDisplayOutlookProps.AutoSize = True
        Me.cbxDisplayOutlookProps.Location = New System.Drawing.Point(13, 117)
        Me.cbxDisplayOutlookProps.Name = "cbxDisplayOutlookProps"
        Me.cbxDisplayOutlookProps.Size = New System.Drawing.Size(231, 17)
        Me.cbxDisplayOutlookProps.TabIndex = 5
        Me.cbxDisplayOutlookProps.Text = "Ask me to set file location for Outlook items."
        Me.cbxDisplayOutlookProps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbxDisplayOutlookProps.UseVisualStyleBackColor = True
        '
        'txtOutlookItemLocation
        '
        Me.txtOutlookItemLocation.Location = New System.Drawing.Point(11, 69)
        Me.txtOutlookItemLocation.Multiline = True
        Me.txtOutlookItemLocation.Name = "txtOutlookItemLocation"
        Me.txtOutlookItemLocation.ReadOnly = True
        Me.txtOutlookItemLocation.Size = New System.Drawing.Size(340, 44)
        Me.txtOutlookItemLocation.TabIndex = 4
        '
        'cmdFindOutlookFolder
        '
        Me.cmdFindOutlookFolder.Location = New System.Drawing.Point(276, 18)
        Me.cmdFindOutlookFolder.Name = "cmdFindOutlookFolder"
        Me.cmdFindOutlookFolder.Size = New System.Drawing.Size(75, 23)
        Me.cmdFindOutlookFolder.TabIndex = 3
        Me.cmdFindOutlookFolder.Text = "Find Folder"
        Me.cmdFindOutlookFolder.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(186, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Select a folder to save Outlook items: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Current save location:"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(537, 233)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'grpEmailConfig
        '
        Me.grpEmailConfig.Controls.Add(Me.cmdEmailConfig)
        Me.grpEmailConfig.Controls.Add(Me.tbUserPasswd)
        Me.grpEmailConfig.Controls.Add(Me.tbName)
        Me.grpEmailConfig.Controls.Add(Me.tbUserName)
        Me.grpEmailConfig.Controls.Add(Me.tbSMTP)
        Me.grpEmailConfig.Controls.Add(Me.Label4)
        Me.grpEmailConfig.Controls.Add(Me.Label5)
        Me.grpEmailConfig.Controls.Add(Me.cbAuth)
        Me.grpEmailConfig.Controls.Add(Me.Label6)
        Me.grpEmailConfig.Controls.Add(Me.Label7)
        Me.grpEmailConfig.Location = New System.Drawing.Point(236, 240)
        Me.grpEmailConfig.Name = "grpEmailConfig"
        Me.grpEmailConfig.Size = New System.Drawing.Size(375, 184)
        Me.grpEmailConfig.TabIndex = 5
        Me.grpEmailConfig.TabStop = False
        Me.grpEmailConfig.Text = "Email Configuration"
        '
        'cmdEmailConfig
        '
        Me.cmdEmailConfig.Location = New System.Drawing.Point(276, 153)
        Me.cmdEmailConfig.Name = "cmdEmailConfig"
        Me.cmdEmailConfig.Size = New System.Drawing.Size(75, 23)
        Me.cmdEmailConfig.TabIndex = 18
        Me.cmdEmailConfig.Text = "Apply"
        Me.cmdEmailConfig.UseVisualStyleBackColor = True
        '
        'tbUserPasswd
        '
        Me.tbUserPasswd.Enabled = False
        Me.tbUserPasswd.Location = New System.Drawing.Point(74, 156)
        Me.tbUserPasswd.Name = "tbUserPasswd"
        Me.tbUserPasswd.Size = New System.Drawing.Size(173, 20)
        Me.tbUserPasswd.TabIndex = 15
        '
        'tbName
        '
        Me.tbName.Enabled = False
        Me.tbName.Location = New System.Drawing.Point(74, 128)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(173, 20)
        Me.tbName.TabIndex = 13
        '
        'tbUserName
        '
        Me.tbUserName.Location = New System.Drawing.Point(7, 69)
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.Size = New System.Drawing.Size(346, 20)
        Me.tbUserName.TabIndex = 10
        '
        'tbSMTP
        '
        Me.tbSMTP.Location = New System.Drawing.Point(7, 31)
        Me.tbSMTP.Name = "tbSMTP"
        Me.tbSMTP.Size = New System.Drawing.Size(344, 20)
        Me.tbSMTP.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 156)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 20)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Password:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 20)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "User Name:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbAuth
        '
        Me.cbAuth.Enabled = False
        Me.cbAuth.Location = New System.Drawing.Point(7, 100)
        Me.cbAuth.Name = "cbAuth"
        Me.cbAuth.Size = New System.Drawing.Size(304, 24)
        Me.cbAuth.TabIndex = 12
        Me.cbAuth.Text = "My outgoing server (SMTP) requires authentication"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 23)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Email Address:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 23)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "SMTP Server:"
        '
        'grpReactivateMsgs
        '
        Me.grpReactivateMsgs.Controls.Add(Me.cmdReactivateMsgs)
        Me.grpReactivateMsgs.Controls.Add(Me.Label3)
        Me.grpReactivateMsgs.Location = New System.Drawing.Point(236, 430)
        Me.grpReactivateMsgs.Name = "grpReactivateMsgs"
        Me.grpReactivateMsgs.Size = New System.Drawing.Size(375, 82)
        Me.grpReactivateMsgs.TabIndex = 6
        Me.grpReactivateMsgs.TabStop = False
        Me.grpReactivateMsgs.Text = "Reactivate Messages"
        '
        'cmdReactivateMsgs
        '
        Me.cmdReactivateMsgs.Location = New System.Drawing.Point(209, 45)
        Me.cmdReactivateMsgs.Name = "cmdReactivateMsgs"
        Me.cmdReactivateMsgs.Size = New System.Drawing.Size(75, 23)
        Me.cmdReactivateMsgs.TabIndex = 1
        Me.cmdReactivateMsgs.Text = "Apply"
        Me.cmdReactivateMsgs.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(321, 41)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Clicking Apply will cause any messages that you have marked as ""Do not ask me agai" & _
            "n"" to display."
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(305, 237)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(223, 13)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = "All appropriate messages have been updated."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(236, 40)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(379, 187)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpOutlookItems)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(371, 161)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Outlook"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(371, 161)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Files"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.cbxFileVerification)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(359, 140)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Files"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(13, 73)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(82, 24)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "&Resolve Files"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cbxFileVerification
        '
        Me.cbxFileVerification.AutoSize = True
        Me.cbxFileVerification.Location = New System.Drawing.Point(13, 24)
        Me.cbxFileVerification.Name = "cbxFileVerification"
        Me.cbxFileVerification.Size = New System.Drawing.Size(116, 17)
        Me.cbxFileVerification.TabIndex = 5
        Me.cbxFileVerification.Text = "Verify file existence"
        Me.cbxFileVerification.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbxFileVerification.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbxDisplayWebPageProps)
        Me.GroupBox1.Controls.Add(Me.txtWebPageItemLocation)
        Me.GroupBox1.Controls.Add(Me.cmdFindWebPageFolder)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(359, 140)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Web Pages"
        '
        'cbxDisplayWebPageProps
        '
        Me.cbxDisplayWebPageProps.AutoSize = True
        Me.cbxDisplayWebPageProps.Location = New System.Drawing.Point(13, 117)
        Me.cbxDisplayWebPageProps.Name = "cbxDisplayWebPageProps"
        Me.cbxDisplayWebPageProps.Size = New System.Drawing.Size(223, 17)
        Me.cbxDisplayWebPageProps.TabIndex = 5
        Me.cbxDisplayWebPageProps.Text = "Ask me to set file location for Web Pages."
        Me.cbxDisplayWebPageProps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbxDisplayWebPageProps.UseVisualStyleBackColor = True
        '
        'txtWebPageItemLocation
        '
        Me.txtWebPageItemLocation.Location = New System.Drawing.Point(11, 69)
        Me.txtWebPageItemLocation.Multiline = True
        Me.txtWebPageItemLocation.Name = "txtWebPageItemLocation"
        Me.txtWebPageItemLocation.ReadOnly = True
        Me.txtWebPageItemLocation.Size = New System.Drawing.Size(340, 44)
        Me.txtWebPageItemLocation.TabIndex = 4
        '
        'cmdFindWebPageFolder
        '
        Me.cmdFindWebPageFolder.Location = New System.Drawing.Point(276, 18)
        Me.cmdFindWebPageFolder.Name = "cmdFindWebPageFolder"
        Me.cmdFindWebPageFolder.Size = New System.Drawing.Size(75, 23)
        Me.cmdFindWebPageFolder.TabIndex = 3
        Me.cmdFindWebPageFolder.Text = "Find Folder"
        Me.cmdFindWebPageFolder.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(178, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Select a folder to save Web Pages: "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Current save location:"
        '
        'grpURL
        '
        Me.grpURL.Controls.Add(Me.cbxDisplayEmailProps)
        Me.grpURL.Controls.Add(Me.rbTextString)
        Me.grpURL.Controls.Add(Me.rbComplete)
        Me.grpURL.Controls.Add(Me.rbTextFile)
        Me.grpURL.Controls.Add(Me.rbURL)
        Me.grpURL.Controls.Add(Me.Label10)
        Me.grpURL.Location = New System.Drawing.Point(237, 519)
        Me.grpURL.Name = "grpURL"
        Me.grpURL.Size = New System.Drawing.Size(375, 163)
        Me.grpURL.TabIndex = 9
        Me.grpURL.TabStop = False
        Me.grpURL.Text = "Web based email"
        '
        'cbxDisplayEmailProps
        '
        Me.cbxDisplayEmailProps.AutoSize = True
        Me.cbxDisplayEmailProps.Location = New System.Drawing.Point(11, 138)
        Me.cbxDisplayEmailProps.Name = "cbxDisplayEmailProps"
        Me.cbxDisplayEmailProps.Size = New System.Drawing.Size(224, 17)
        Me.cbxDisplayEmailProps.TabIndex = 6
        Me.cbxDisplayEmailProps.Text = "Ask me to set web based email save type."
        Me.cbxDisplayEmailProps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbxDisplayEmailProps.UseVisualStyleBackColor = True
        '
        'rbTextString
        '
        Me.rbTextString.AutoSize = True
        Me.rbTextString.Location = New System.Drawing.Point(11, 103)
        Me.rbTextString.Name = "rbTextString"
        Me.rbTextString.Size = New System.Drawing.Size(180, 17)
        Me.rbTextString.TabIndex = 5
        Me.rbTextString.TabStop = True
        Me.rbTextString.Tag = "3"
        Me.rbTextString.Text = "Create a note from the  email text"
        Me.rbTextString.UseVisualStyleBackColor = True
        '
        'rbComplete
        '
        Me.rbComplete.AutoSize = True
        Me.rbComplete.Location = New System.Drawing.Point(11, 81)
        Me.rbComplete.Name = "rbComplete"
        Me.rbComplete.Size = New System.Drawing.Size(178, 17)
        Me.rbComplete.TabIndex = 4
        Me.rbComplete.TabStop = True
        Me.rbComplete.Tag = "2"
        Me.rbComplete.Text = "Download a complete web page"
        Me.rbComplete.UseVisualStyleBackColor = True
        '
        'rbTextFile
        '
        Me.rbTextFile.AutoSize = True
        Me.rbTextFile.Location = New System.Drawing.Point(11, 59)
        Me.rbTextFile.Name = "rbTextFile"
        Me.rbTextFile.Size = New System.Drawing.Size(121, 17)
        Me.rbTextFile.TabIndex = 3
        Me.rbTextFile.TabStop = True
        Me.rbTextFile.Tag = "1"
        Me.rbTextFile.Text = "Download to text file"
        Me.rbTextFile.UseVisualStyleBackColor = True
        '
        'rbURL
        '
        Me.rbURL.AutoSize = True
        Me.rbURL.Location = New System.Drawing.Point(11, 37)
        Me.rbURL.Name = "rbURL"
        Me.rbURL.Size = New System.Drawing.Size(160, 17)
        Me.rbURL.TabIndex = 2
        Me.rbURL.TabStop = True
        Me.rbURL.Tag = "0"
        Me.rbURL.Text = "Link to the web email source"
        Me.rbURL.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(344, 14)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Save web email as ..."
        '
        'TextControl2
        '
        Me.TextControl2.BorderStyle = TXTextControl.BorderStyle.FixedSingle
        Me.TextControl2.EditMode = CType(3, TXTextControl.EditMode)
        Me.TextControl2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextControl2.Location = New System.Drawing.Point(8, 68)
        Me.TextControl2.Name = "TextControl2"
        Me.TextControl2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextControl2.Size = New System.Drawing.Size(359, 71)
        Me.TextControl2.TabIndex = 1
        Me.TextControl2.Text = "Arial"
        Me.TextControl2.ViewMode = CType(512, TXTextControl.ViewMode)
        '
        'ButtonBar1
        '
        Me.ButtonBar1.ButtonOffsets = New Integer() {CType(1, Short), CType(0, Short), CType(0, Short), CType(10, Short), CType(0, Short), CType(0, Short), CType(10, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(10, Short), CType(0, Short), CType(10, Short), CType(10, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short)}
        Me.ButtonBar1.ButtonPositions = New TXTextControl.Button() {CType(1, Short), CType(2, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short), CType(0, Short)}
        Me.ButtonBar1.Location = New System.Drawing.Point(8, 16)
        Me.ButtonBar1.Name = "ButtonBar1"
        Me.ButtonBar1.Size = New System.Drawing.Size(229, 28)
        Me.ButtonBar1.TabIndex = 0
        '
        'grpNotes
        '
        Me.grpNotes.Controls.Add(Me.Label11)
        Me.grpNotes.Controls.Add(Me.TextControl2)
        Me.grpNotes.Controls.Add(Me.ButtonBar1)
        Me.grpNotes.Location = New System.Drawing.Point(12, 519)
        Me.grpNotes.Name = "grpNotes"
        Me.grpNotes.Size = New System.Drawing.Size(375, 163)
        Me.grpNotes.TabIndex = 11
        Me.grpNotes.TabStop = False
        Me.grpNotes.Text = "Default Font"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Preview"
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 748)
        Me.Controls.Add(Me.grpNotes)
        Me.Controls.Add(Me.grpURL)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.grpReactivateMsgs)
        Me.Controls.Add(Me.grpEmailConfig)
        Me.Controls.Add(Me.txtOptionSelected)
        Me.Controls.Add(Me.TreeView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.grpOutlookItems.ResumeLayout(False)
        Me.grpOutlookItems.PerformLayout()
        Me.grpEmailConfig.ResumeLayout(False)
        Me.grpEmailConfig.PerformLayout()
        Me.grpReactivateMsgs.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpURL.ResumeLayout(False)
        Me.grpURL.PerformLayout()
        Me.grpNotes.ResumeLayout(False)
        Me.grpNotes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents txtOptionSelected As System.Windows.Forms.TextBox
    Friend WithEvents grpOutlookItems As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdFindOutlookFolder As System.Windows.Forms.Button
    Friend WithEvents txtOutlookItemLocation As System.Windows.Forms.TextBox
    Friend WithEvents cbxDisplayOutlookProps As System.Windows.Forms.CheckBox
    Friend WithEvents cmdReactivateMsgs As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbUserPasswd As System.Windows.Forms.TextBox
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents tbUserName As System.Windows.Forms.TextBox
    Friend WithEvents tbSMTP As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbAuth As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents grpEmailConfig As System.Windows.Forms.GroupBox
    Friend WithEvents grpReactivateMsgs As System.Windows.Forms.GroupBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdEmailConfig As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbxDisplayWebPageProps As System.Windows.Forms.CheckBox
    Friend WithEvents txtWebPageItemLocation As System.Windows.Forms.TextBox
    Friend WithEvents cmdFindWebPageFolder As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents grpURL As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents rbURL As System.Windows.Forms.RadioButton
    Friend WithEvents rbTextFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbTextString As System.Windows.Forms.RadioButton
    Friend WithEvents rbComplete As System.Windows.Forms.RadioButton
    Friend WithEvents cbxDisplayEmailProps As System.Windows.Forms.CheckBox
    Friend WithEvents TextControl2 As TXTextControl.TextControl
    Friend WithEvents ButtonBar1 As TXTextControl.ButtonBar
    Friend WithEvents grpNotes As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbxFileVerification As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
