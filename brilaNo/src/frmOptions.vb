Imports ElbeVik
Imports mshtml
Imports brilaNo.WebArchive
Imports TXTextControl
Imports Microsoft.Win32
Imports System
Imports System.Xml
Imports System.IO
''' <summary>
''' Options dialog in which a tree on the left picks one settings panel at a time. Most settings are
''' written to frmPKMMain.userProp and saved with saveUserProperties as soon as a control changes.
''' The email settings are different: they are saved to an XML file only when the user presses
''' cmdEmailConfig.
''' </summary>
Public Class frmOptions
    ''' <summary>
    ''' Cleared only while grpNotes_VisibleChanged loads the stored font, so
    ''' TextControl2_CharFormatChanged ignores that load instead of saving it back.
    ''' </summary>
    Dim SaveFont As Boolean = True  ' Need this variable when vbcrlf causes the the CharFormatChanged event to fire.
    ''' <summary>
    ''' Holds the email settings as last loaded or saved; StoreEmailConfig compares the controls
    ''' against it to decide whether anything changed.
    ''' </summary>
    Dim ec As New emailConfig
    Dim tMainForm As frmPKMMain
    ''' <summary>
    ''' Builds the tree, copies the stored settings into the controls and stacks every group box on
    ''' the tab control's position. Setting a check box here fires its CheckedChanged handler
    ''' whenever the value differs from the designer default, and that handler writes the same value
    ''' back and saves.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GUIModules.SetFormIcon(Me)
        ' Linking the button bar lets the user change the font of the sample text on the Notes
        ' panel.
        TextControl2.ButtonBar = ButtonBar1

        TreeView1.BeginUpdate()
        TreeView1.Nodes.Add("File Locations", "File Locations", 0, 0)
        ' The Alerts node, and so grpEmailConfig, can be reached only for application types other
        ' than these three.
        If frmPKMMain.AppType <> ApplicationType.brilaNo And _
            frmPKMMain.AppType <> ApplicationType.evmeTra And _
                frmPKMMain.AppType <> ApplicationType.brilaNoDrawing Then
            TreeView1.Nodes.Add("Alerts", "Alerts", 1, 1)
        End If
        TreeView1.Nodes.Add("Messages", "Messages", 2, 2)
        TreeView1.Nodes.Add("Notes", "Notes", 6, 6)
        TreeView1.Font = New Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        ' Selecting the first node raises AfterSelect, which opens the File Locations panel.
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        TreeView1.EndUpdate()
        txtOutlookItemLocation.Text = frmPKMMain.userProp.pathOutlookSaveLocation
        cbxDisplayOutlookProps.Checked = Not frmPKMMain.userProp.skipPromptforOutlookLocation
        txtWebPageItemLocation.Text = frmPKMMain.userProp.pathWebPageSaveLocation
        cbxDisplayWebPageProps.Checked = Not frmPKMMain.userProp.skipPromptforWebPageLocation
        cbxFileVerification.Checked = frmPKMMain.userProp.verifyFiles
        SetUrlOption()
        ' Every panel occupies the same spot, so SetOptions must hide all of them before showing
        ' one.
        grpEmailConfig.Location = TabControl1.Location
        grpReactivateMsgs.Location = TabControl1.Location
        grpURL.Location = TabControl1.Location
        grpNotes.Location = TabControl1.Location
        ' The check boxes show the inverse of the stored skip flags: checked means the prompt is
        ' shown.
        cbxDisplayEmailProps.Checked = Not frmPKMMain.userProp.skipPromptforUrlDragAction
        Me.Size = New Size(640, 295)
        SetOptions("File Locations")
        InitializeEmailConfig()
        lblStatus.Text = ""
    End Sub
    ''' <summary>
    ''' Checks the radio button whose Tag equals the stored UrlDragAction and unchecks the rest.
    ''' Checking it fires rbURL_CheckedChanged, which saves the same value again.
    ''' </summary>
    Private Sub SetUrlOption()
        Dim rb
        For Each rb In grpURL.Controls
            If rb.GetType Is GetType(RadioButton) Then
                rb.Checked = (rb.Tag = frmPKMMain.userProp.UrlDragAction)
            End If
        Next
    End Sub
    ''' <summary>
    ''' The node text is the key. For example, "Notes" hides everything and then shows grpNotes,
    ''' which makes grpNotes_VisibleChanged load the font. Text that matches no branch leaves every
    ''' panel hidden but still updates the caption.
    ''' </summary>
    Private Sub SetOptions(ByVal NodeName As String)
        DisableOptions()
        txtOptionSelected.Text = "  " & NodeName
        If NodeName = "File Locations" Then
            TabControl1.Visible = True
        ElseIf NodeName = "Alerts" Then
            grpEmailConfig.Visible = True
        ElseIf NodeName = "Messages" Then
            grpReactivateMsgs.Visible = True
        ElseIf NodeName = "Web based email" Then
            grpURL.Visible = True
        ElseIf NodeName = "Notes" Then
            grpNotes.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Also resets the status label, so a message from one panel does not stay on screen when
    ''' switching to another.
    ''' </summary>
    Private Sub DisableOptions()
        TabControl1.Visible = False
        grpEmailConfig.Visible = False
        grpReactivateMsgs.Visible = False
        grpURL.Visible = False
        grpNotes.Visible = False
        lblStatus.ForeColor = Color.Black
        lblStatus.Text = ""
    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        SetOptions(e.Node.Text)
    End Sub
    ''' <summary>
    ''' An empty result from GetFolderLocation leaves the stored path unchanged; any other result is
    ''' saved at once.
    ''' </summary>
    Private Sub cmdFindFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindOutlookFolder.Click
        Dim sNewFolderLocation As String
        frmSetProperties.GetFolderLocation(sNewFolderLocation)
        If sNewFolderLocation <> "" Then
            txtOutlookItemLocation.Text = sNewFolderLocation
            frmPKMMain.userProp.pathOutlookSaveLocation = sNewFolderLocation
            frmPKMMain.saveUserProperties()
        End If
    End Sub
    Private Sub FindWebPageFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindWebPageFolder.Click
        Dim sNewFolderLocation As String
        frmSetProperties.GetFolderLocation(sNewFolderLocation)
        If sNewFolderLocation <> "" Then
            txtWebPageItemLocation.Text = sNewFolderLocation
            frmPKMMain.userProp.pathWebPageSaveLocation = sNewFolderLocation
            frmPKMMain.saveUserProperties()
        End If
    End Sub
    ''' <summary>
    ''' Both ways of closing, this button and FormClosing, clear the main form's reference to this
    ''' dialog.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
        frmPKMMain.formOptions = Nothing
    End Sub
    ''' <summary>
    ''' Clears Suppress on every entry in TextCust.CkMsg and resets skipTip. It then re-checks the
    ''' two prompt boxes, whose handlers clear their skip flags and save. Finally, for application
    ''' types other than brilaNo and evmeTra that have a current knowledge base, it marks every user
    ''' alert "Active".
    ''' </summary>
    Private Sub cmdReactivateMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReactivateMsgs.Click
        Try
            Dim de As DictionaryEntry
            For Each de In TextCust.CkMsg
                Dim cMsg As ElbeVik.CheckedMsg = de.Value
                cMsg.Suppress = False
            Next
            frmPKMMain.userProp.skipTip = False
            frmPKMMain.saveUserProperties()
            cbxDisplayOutlookProps.Checked = True
            cbxDisplayWebPageProps.Checked = True
            If frmPKMMain.AppType <> ApplicationType.brilaNo And _
                        frmPKMMain.AppType <> ApplicationType.evmeTra And _
                        frmPKMMain.CurrentPKM IsNot Nothing Then
                Dim OptAlert As KMAlert
                For Each OptAlert In frmPKMMain.CurrentPKM.UserAlertList
                    OptAlert.Status = "Active"
                Next
            End If
            lblStatus.Visible = False
            lblStatus.ForeColor = Color.Black
            lblStatus.Text = "All deactivated messages have been reactivated."
            ' The label's width is read after the new text is assigned, so its right edge sits 20
            ' pixels left of the close button.
            lblStatus.Location = New Point(cmdClose.Location.X - lblStatus.Width - 20, lblStatus.Location.Y)
            lblStatus.Visible = True
        Catch ex As Exception
            ' Any failure partway through shows the full exception. Steps already done before the
            ' failure stay done.
            GUIModules.WarnOf(" Error:" & vbCrLf & vbCrLf & ex.ToString)
        End Try
    End Sub
    Private Sub cbxDisplayOutlookProps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDisplayOutlookProps.CheckedChanged
        frmPKMMain.userProp.skipPromptforOutlookLocation = Not sender.checked
        frmPKMMain.saveUserProperties()
    End Sub
    Private Sub cbxDisplayWebPageProps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDisplayWebPageProps.CheckedChanged
        frmPKMMain.userProp.skipPromptforWebPageLocation = Not sender.checked
        frmPKMMain.saveUserProperties()
    End Sub
    ''' <summary>
    ''' Starts from a fresh emailConfig and reads the XML file one element at a time. Any exception
    ''' is swallowed, such as a missing file, a missing element (SelectSingleNode returns Nothing)
    ''' or a requiresAuth value CBool cannot read. Fields read before the failure keep their values
    ''' and the rest keep their defaults. Either way, the controls are filled from ec.
    ''' </summary>
    Public Sub InitializeEmailConfig()
        Dim node As XmlElement
        ec = New emailConfig
        Try
            Dim xdoc As New XmlDocument
            xdoc.Load(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\episTree\episTree\userEmailConfig.xml")
            Dim xroot As XmlElement = xdoc.SelectSingleNode("emailConfig")
            node = xroot.SelectSingleNode("smtpServer")
            ec.smtpServer = node.InnerText
            node = xroot.SelectSingleNode("emailAddress")
            ec.emailAddress = node.InnerText
            node = xroot.SelectSingleNode("requiresAuth")
            ' StoreEmailConfig writes this element with CStr, giving "True" or "False", which
            ' CBool reads back.
            ec.requiresAuth = CBool(node.InnerText)
            node = xroot.SelectSingleNode("userName")
            ec.userName = node.InnerText
            node = xroot.SelectSingleNode("userPasswd")
            ec.userPasswd = node.InnerText
        Catch ex As Exception

        End Try
        tbSMTP.Text = ec.smtpServer
        ' tbUserName shows the email address, while tbName shows the user name.
        tbUserName.Text = ec.emailAddress
        If ec.requiresAuth Then cbAuth.Checked = True Else cbAuth.Checked = False
        tbName.Text = ec.userName
        tbUserPasswd.Text = ec.userPasswd
    End Sub
    ''' <summary>
    ''' If any control differs from ec, for example only the SMTP text, it copies all five values
    ''' into ec and rewrites the whole file. Because ec now matches the controls, pressing the
    ''' button again without edits shows the red "no changes" message.
    ''' </summary>
    Public Sub StoreEmailConfig()

        If tbSMTP.Text <> ec.smtpServer Or _
                tbUserName.Text <> ec.emailAddress Or _
                ec.requiresAuth <> cbAuth.Checked Or _
                tbName.Text <> ec.userName Or _
                tbUserPasswd.Text <> ec.userPasswd Then
            ec.smtpServer = Me.tbSMTP.Text
            ec.emailAddress = Me.tbUserName.Text
            If Me.cbAuth.Checked Then
                ec.requiresAuth = True
            Else
                ec.requiresAuth = False
            End If
            ec.userName = Me.tbName.Text
            ec.userPasswd = Me.tbUserPasswd.Text
            Dim xmlDoc As New XmlDocument
            Dim node As XmlElement
            Dim root As XmlElement
            root = xmlDoc.CreateElement("emailConfig")
            xmlDoc.AppendChild(root)
            node = xmlDoc.CreateElement("smtpServer")
            node.InnerText = ec.smtpServer
            root.AppendChild(node)
            node = xmlDoc.CreateElement("emailAddress")
            node.InnerText = ec.emailAddress
            root.AppendChild(node)
            node = xmlDoc.CreateElement("requiresAuth")
            ' CStr of a Boolean yields "True" or "False", the form InitializeEmailConfig expects.
            node.InnerText = CStr(ec.requiresAuth)
            root.AppendChild(node)
            node = xmlDoc.CreateElement("userName")
            node.InnerText = ec.userName
            root.AppendChild(node)
            node = xmlDoc.CreateElement("userPasswd")
            node.InnerText = ec.userPasswd
            root.AppendChild(node)
            ' Same path that InitializeEmailConfig reads, so a later load sees these values.
            Dim sSaveLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\episTree\episTree\userEmailConfig.xml"
            xmlDoc.Save(sSaveLocation)
            lblStatus.Visible = False
            lblStatus.ForeColor = Color.Black
            lblStatus.Text = "Your changes have been recorded."
            lblStatus.Location = New Point(cmdClose.Location.X - lblStatus.Width - 20, lblStatus.Location.Y)
            lblStatus.Visible = True
        Else
            lblStatus.Visible = False
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "You have not made any changes."
            lblStatus.Location = New Point(cmdClose.Location.X - lblStatus.Width - 20, lblStatus.Location.Y)
            lblStatus.Visible = True
        End If
    End Sub


    Private Sub frmOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmPKMMain.formOptions = Nothing
    End Sub

    Private Sub cmdEmailConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmailConfig.Click
        StoreEmailConfig()
    End Sub
    ''' <summary>
    ''' Clicking any email field hides the status message from the last save.
    ''' </summary>
    Private Sub tbSMTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSMTP.Click
        lblStatus.Visible = False
    End Sub
    Private Sub tbUserName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbUserName.Click
        lblStatus.Visible = False
    End Sub
    Private Sub tbName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbName.Click
        lblStatus.Visible = False
    End Sub
    Private Sub tbUserPasswd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbUserPasswd.Click
        lblStatus.Visible = False
    End Sub
    Private Sub cbAuth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAuth.Click
        lblStatus.Visible = False
    End Sub
    ''' <summary>
    ''' A single handler serves all four radio buttons. Saving only when a button becomes checked
    ''' stops the button being unchecked from overwriting the new choice; its Tag is converted to
    ''' WebArchiveType.
    ''' </summary>
    Private Sub rbURL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbURL.CheckedChanged, rbComplete.CheckedChanged, rbTextFile.CheckedChanged, rbTextString.CheckedChanged
        If sender.checked Then
            frmPKMMain.userProp.UrlDragAction = CType(sender.tag, WebArchiveType)
            frmPKMMain.saveUserProperties()
        End If
    End Sub
    ''' <summary>
    ''' Checked means the drag-action prompt is shown, so the skip flag is its inverse.
    ''' </summary>
    Private Sub cbxDisplayEmailProps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDisplayEmailProps.CheckedChanged
        frmPKMMain.userProp.skipPromptforUrlDragAction = Not sender.checked
        frmPKMMain.saveUserProperties()
    End Sub

    ''' <summary>
    ''' When the Notes panel appears, the stored note font is applied with SaveFont off, so the font
    ''' changes are not saved back. The control's text is set to the font's own name as a sample.
    ''' Select then gives the control focus, so the button bar acts on it.
    ''' </summary>
    Private Sub grpNotes_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpNotes.VisibleChanged
        If sender.visible Then
            SaveFont = False
            TextControl2.Font = frmPKMMain.userProp.DefaultNoteFont
            TextControl2.Text = TextControl2.Selection.FontName
            SaveFont = True
            TextControl2.Select()
        End If
    End Sub


    ''' <summary>
    ''' After the user changes the format, this replaces the sample text with the new font name and
    ''' stores that name and size. The size is treated as twentieths of a point, so 240 is stored as
    ''' 12.
    ''' </summary>
    Private Sub TextControl2_CharFormatChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextControl2.CharFormatChanged
        If Not SaveFont Then Exit Sub
        TextControl2.Text = ""
        TextControl2.Text = TextControl2.Selection.FontName
        frmPKMMain.userProp.defaultEditorFontName = TextControl2.Selection.FontName
        frmPKMMain.userProp.defaultEditorFontSize = Me.TextControl2.Selection.FontSize / 20
        frmPKMMain.saveUserProperties()
    End Sub


    ''' <summary>
    ''' Unlike the prompt check boxes, verifyFiles follows the check state directly. Errors from
    ''' refreshing the reference-file view are ignored.
    ''' </summary>
    Private Sub cbxSkipFileVerification_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFileVerification.CheckedChanged
        frmPKMMain.userProp.verifyFiles = sender.checked
        frmPKMMain.saveUserProperties()
        Try
            frmPKMMain.frmRefFile.DisplayPKMData()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Declared WithEvents so rFile_Loaded receives the dialog's Loaded event.
    ''' </summary>
    Private WithEvents rFile As ResolveFileDialog

    ''' <summary>
    ''' Needs an active knowledge base. Each click creates a new ResolveFileDialog, and the wait
    ''' cursor stays on through ResolveFiles(True) and the refresh of the reference-file view.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If frmPKMMain.CurrentPKM Is Nothing Then
            MsgBox("A knowledge base must be active to run 'resolve files'.", MsgBoxStyle.Exclamation)
        Else
            rFile = New ResolveFileDialog
            Me.Cursor = Cursors.WaitCursor
            rFile.ResolveFiles(True)
            frmPKMMain.frmRefFile.DisplayPKMData()
            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Restores the normal cursor as soon as the dialog reports Loaded, even while Button1_Click is
    ''' still running.
    ''' </summary>
    Private Sub rFile_Loaded() Handles rFile.Loaded
        Me.Cursor = Cursors.Default
    End Sub
End Class
