' Builds a borderless viewer form and, at runtime, prepares it to host external documents in tabs:
' it loads two drag cursors from embedded resources, resolves short upper-case executable names of
' registered viewer applications from the registry, applies localized control texts, and moves tab
' pages saved on tMainForm into a newly built tab control. The Open button hands a chosen path to
' displayNewDocument, while the Close button sends a system close command to the window recorded
' in the selected page's AppDocData tag. Handlers share state through fields such as myPage,
' myPageIndex, tbcConsole and the app name fields, and through flags on tMainForm that are
' switched off around modal steps and back on afterwards. LoadfrmViewerControls sets up most of
' the fields that the handlers and helpers read.
Option Strict Off
Option Explicit On 
Imports Microsoft.Win32
Imports System
Imports System.IO
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    'Note: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewer))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cbxAnchor = New System.Windows.Forms.CheckBox
        Me.btnCloseForm = New System.Windows.Forms.Button
        Me.grpDocument = New System.Windows.Forms.GroupBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnCloseDocument = New System.Windows.Forms.Button
        Me.txtViewerFilename = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.dummyPanel = New System.Windows.Forms.Panel
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.CMClose = New System.Windows.Forms.MenuItem
        Me.pnlHeader = New System.Windows.Forms.ToolStrip
        Me.lblIcon = New System.Windows.Forms.ToolStripLabel
        Me.lblHeader = New System.Windows.Forms.ToolStripLabel
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.cmdUndock = New System.Windows.Forms.ToolStripButton
        Me.pnlButtons.SuspendLayout()
        Me.grpDocument.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cbxAnchor)
        Me.pnlButtons.Controls.Add(Me.btnCloseForm)
        Me.pnlButtons.Controls.Add(Me.grpDocument)
        Me.pnlButtons.Controls.Add(Me.txtViewerFilename)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 498)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(654, 56)
        Me.pnlButtons.TabIndex = 1
        '
        'cbxAnchor
        '
        Me.cbxAnchor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxAnchor.Checked = True
        Me.cbxAnchor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxAnchor.Location = New System.Drawing.Point(489, 23)
        Me.cbxAnchor.Name = "cbxAnchor"
        Me.cbxAnchor.Size = New System.Drawing.Size(60, 23)
        Me.cbxAnchor.TabIndex = 2
        Me.cbxAnchor.Text = "Anchor"
        Me.cbxAnchor.Visible = False
        '
        'btnCloseForm
        '
        Me.btnCloseForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseForm.Location = New System.Drawing.Point(600, 22)
        Me.btnCloseForm.Name = "btnCloseForm"
        Me.btnCloseForm.Size = New System.Drawing.Size(50, 23)
        Me.btnCloseForm.TabIndex = 4
        Me.btnCloseForm.Text = "Exit"
        '
        'grpDocument
        '
        Me.grpDocument.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDocument.Controls.Add(Me.btnBrowse)
        Me.grpDocument.Controls.Add(Me.btnCloseDocument)
        Me.grpDocument.Location = New System.Drawing.Point(368, 4)
        Me.grpDocument.Name = "grpDocument"
        Me.grpDocument.Size = New System.Drawing.Size(115, 44)
        Me.grpDocument.TabIndex = 5
        Me.grpDocument.TabStop = False
        Me.grpDocument.Text = "    Document"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(5, WM_QUIT)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(50, 23)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "Open"
        '
        'btnCloseDocument
        '
        Me.btnCloseDocument.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseDocument.Location = New System.Drawing.Point(59, WM_QUIT)
        Me.btnCloseDocument.Name = "btnCloseDocument"
        Me.btnCloseDocument.Size = New System.Drawing.Size(50, 23)
        Me.btnCloseDocument.TabIndex = 3
        Me.btnCloseDocument.Text = "Close"
        '
        'txtViewerFilename
        '
        Me.txtViewerFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtViewerFilename.Location = New System.Drawing.Point(16, 8)
        Me.txtViewerFilename.Multiline = True
        Me.txtViewerFilename.Name = "txtViewerFilename"
        Me.txtViewerFilename.ReadOnly = True
        Me.txtViewerFilename.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtViewerFilename.Size = New System.Drawing.Size(338, 40)
        Me.txtViewerFilename.TabIndex = 2
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = resources.GetString("OpenFileDialog1.Filter")
        '
        'dummyPanel
        '
        Me.dummyPanel.Location = New System.Drawing.Point(640, 0)
        Me.dummyPanel.Name = "dummyPanel"
        Me.dummyPanel.Size = New System.Drawing.Size(840, 624)
        Me.dummyPanel.TabIndex = 7
        '
        'pnlMain
        '
        Me.pnlMain.Location = New System.Drawing.Point(654, 554)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(200, 100)
        Me.pnlMain.TabIndex = 8
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMClose})
        '
        'CMClose
        '
        Me.CMClose.Index = 0
        Me.CMClose.Text = "Close"
        '
        'pnlHeader
        '
        Me.pnlHeader.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.pnlHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblIcon, Me.lblHeader, Me.cmdClose, Me.cmdUndock})
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(654, 25)
        Me.pnlHeader.TabIndex = 9
        Me.pnlHeader.Text = "ToolStrip1"
        '
        'lblIcon
        '
        Me.lblIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.lblIcon.Image = CType(resources.GetObject("lblIcon.Image"), System.Drawing.Image)
        Me.lblIcon.Name = "lblIcon"
        Me.lblIcon.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblIcon.Size = New System.Drawing.Size(16, 22)
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = False
        Me.lblHeader.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblHeader.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Image = CType(resources.GetObject("lblHeader.Image"), System.Drawing.Image)
        Me.lblHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblHeader.Size = New System.Drawing.Size(112, 22)
        Me.lblHeader.Text = "Document Console"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdClose
        '
        Me.cmdClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdClose.AutoSize = False
        Me.cmdClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdClose.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.cmdClose.Size = New System.Drawing.Size(16, 16)
        Me.cmdClose.Text = "X"
        Me.cmdClose.ToolTipText = "Close the panel"
        '
        'cmdUndock
        '
        Me.cmdUndock.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdUndock.AutoSize = False
        Me.cmdUndock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdUndock.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUndock.Image = Global.brilaNo.My.Resources.Resources.PushpinHS
        Me.cmdUndock.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdUndock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUndock.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdUndock.Name = "cmdUndock"
        Me.cmdUndock.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.cmdUndock.Size = New System.Drawing.Size(20, 20)
        Me.cmdUndock.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.cmdUndock.ToolTipText = "Undock the panel"
        '
        'frmViewer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, WM_GETTEXT)
        Me.ClientSize = New System.Drawing.Size(654, 554)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.dummyPanel)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmViewer"
        Me.Text = "Document Console"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.grpDocument.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
#Region "Events"

    ''' <summary>
    ''' With Option Strict Off, focus is called late-bound on whatever object raised the click.
    ''' </summary>
    Private Sub pnlHeader_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHeader.MouseClick
        sender.focus()
    End Sub

    Public Sub LoadfrmViewerControls()
        AllowDrop = True
        'Create controls dynamically
        Dim myStream As System.IO.Stream

        ' Each cursor is loaded in its own Try, so a failure on the first resource is reported in
        ' a message box and the second load is still attempted.
        Try
            'Get stream exposed by the assembly
            myStream = Me.GetType().Assembly.GetManifestResourceStream("brilaNo.DRAGCOPY.CUR")
            'Now set the dropcursor
            MyDropCursor = New Cursor(myStream)

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message, "No Stream!")
        Finally
            'Close stream down
            If Not IsNothing(myStream) Then
                ' The Finally closes the stream whether or not the Cursor was built from it.
                myStream.Close()
            End If
        End Try
        Try
            'same for the non-drop cursor
            myStream = Me.GetType().Assembly.GetManifestResourceStream("brilaNo.nodrop.cur")

            MyNoDropCursor = New Cursor(myStream)

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message, "No Stream!")
        Finally
            'close stream down
            If Not IsNothing(myStream) Then
                myStream.Close()
            End If
        End Try

        MyNormalCursor = Cursors.Arrow
        dragBoxFromMouseDown = Rectangle.Empty

        tMainForm.isSavedPageindex = False
        iconicCheckEnabled = True
        tMainForm.ReleaseConsoleDocuments = False
        ' The registry lookup returns the path up to ".exe", and FileWithoutExtension reduces it
        ' to an upper-case bare name, e.g. "C:\Prog\acad.exe" becomes "ACAD"; when no association
        ' exists the literal "null" comes back and the field becomes "NULL".
        AutocadAppName = extensionToFile("dwg")
        AutocadAppName = FileWithoutExtension(AutocadAppName).ToUpper
        ' No lookup is made here, and FileWithoutExtension finds no dot, so the result is simply
        ' "INVENTOR".
        InventorAppName = "Inventor"
        InventorAppName = FileWithoutExtension(InventorAppName).ToUpper
        VisioAppName = extensionToFile("vsd")
        VisioAppName = FileWithoutExtension(VisioAppName).ToUpper
        horisontalStep = -1
        ' These names are fixed strings rather than registry lookups; elsewhere an application
        ' name is upper-cased before it is compared with them, as in the Explorer check of the
        ' close handler.
        WordAppName = "WINWORD"
        PowerPointAppName = "POWERPNT"
        OfficeImagingAppName = "MSPVIEW"
        PictureViewerAppName = "SHIMGVW"
        corelAppName = "PAINTS~1"
        ExplorerAppName = "EXPLORER"
        AcrobatAppName = extensionToFile("pdf")
        AcrobatAppName = FileWithoutExtension(AcrobatAppName).ToUpper
        projectAppName = extensionToFile("mpp")
        projectAppName = FileWithoutExtension(projectAppName).ToUpper
        ' Outlook keeps the full executable path in its own field, and only the short upper-case
        ' name goes into OutlookAppName.
        OutlookFullAppName = extensionToFile("msg")
        OutlookAppName = FileWithoutExtension(OutlookFullAppName).ToUpper
        AccessAppName = extensionToFile("mdb")
        AccessAppName = FileWithoutExtension(AccessAppName).ToUpper


        Dim dispStr As String

        ' Each localized text replaces the designer default only when it is non-empty; note that
        ' some keys differ from the control they fill, such as btnViewDocument for cbxAnchor and
        ' btnClose for cmdClose.
        dispStr = TextCust.GetControlText("frmViewer.btnCloseForm.Text")
        If dispStr.Length > 0 Then
            btnCloseForm.Text = dispStr
        End If
        dispStr = TextCust.GetControlText("frmViewer.btnBrowse.Text")
        If dispStr.Length > 0 Then
            btnBrowse.Text = dispStr
        End If
        dispStr = TextCust.GetControlText("frmViewer.btnViewDocument.Text")
        If dispStr.Length > 0 Then
            cbxAnchor.Text = dispStr
        End If
        dispStr = TextCust.GetControlText("frmViewer.btnCloseDocument.Text")
        If dispStr.Length > 0 Then
            btnCloseDocument.Text = dispStr
        End If
        dispStr = TextCust.GetControlText("frmViewer.btnClose.Text")
        If dispStr.Length > 0 Then
            cmdClose.Text = dispStr
        End If
        dispStr = TextCust.GetControlText("frmViewer.lblHeader.Text")
        If dispStr.Length > 0 Then
            lblHeader.Text = dispStr
        End If
        dispStr = TextCust.GetControlText("frmViewer.CMClose.Text")
        If dispStr.Length > 0 Then
            CMClose.Text = dispStr
        End If

        dispStr = TextCust.GetControlText("frmViewer.Text")
        If dispStr.Length > 0 Then
            Me.Text = dispStr
        End If
        ' with saved tab pages from main form - must create new panel for the tab control
        TabPanel1 = New Panel
        ' Dock Fill overrides the Location and Size below; the 25 top padding matches the 25-pixel
        ' header strip so tabs are not hidden under it.
        TabPanel1.Dock = DockStyle.Fill
        TabPanel1.Location = New Point(10, 10)
        TabPanel1.Name = "TabPanel1"
        TabPanel1.Size = New System.Drawing.Size(840, 624)
        TabPanel1.TabIndex = 9
        TabPanel1.DockPadding.Top = 25
        TabPanel1.DockPadding.Bottom = 35
        Me.Controls.Add(TabPanel1)
        ' Window handles and the remembered rectangle start at zero, meaning none is tracked yet.
        fgWindow = 0
        appWindow = 0
        myRectLeft = 0
        myRectRight = 0
        myRectTop = 0
        myRectBottom = 0
        ' The timer is created here but is only enabled at the end, after all flags it may depend
        ' on are set.
        tmrCheckTabs1 = New Timer
        isDocumentUpdateEnabled = True
        inCloseAllProcesses = False
        Dim mytabControl As TabControl
        ' When the main form holds no saved tab control, no new tbcConsole is built and the panel
        ' stays empty.
        mytabControl = tMainForm.savedConsololeTabControl
        If Not mytabControl Is Nothing Then
            Dim savedIndex As Integer
            ' The selected index is read before any page is moved, because adding a page to
            ' tbcConsole takes it out of the saved control and changes its selection.
            savedIndex = mytabControl.SelectedIndex
            tbcConsole = New TabControl
            tbcConsole.Appearance = TabAppearance.FlatButtons
            tbcConsole.Dock = DockStyle.Fill
            tbcConsole.Location = New Point(10, 10)
            tbcConsole.Name = "tbcConsole"
            tbcConsole.Size = New System.Drawing.Size(840, 624)
            tbcConsole.TabIndex = 9
            tbcConsole.HotTrack = True
            tbcConsole.ContextMenu = ContextMenu1
            If mytabControl.TabPages.Count > 0 Then
                cbxAnchor.Enabled = True
                btnCloseDocument.Enabled = True
                ' myPage and myPageIndex take the saved selection, so the Close and Open handlers
                ' act on it immediately.
                myPage = mytabControl.SelectedTab
                myPageIndex = mytabControl.SelectedIndex
                Dim oPage As TabPage
                Dim appDatatagadded As AppDocData
                Dim appmainWindow As Integer
                Dim err As Exception
                For Each oPage In mytabControl.TabPages
                    Try
                        ' With Option Strict Off, Tag is cast implicitly; a page whose Tag is
                        ' Nothing or not AppDocData throws here, is skipped by the empty Catch and
                        ' is not moved.
                        appDatatagadded = oPage.Tag
                        appmainWindow = appDatatagadded.mainWindow
                        ' The owning application's main window is minimized before its page is
                        ' shown in this console.
                        ShowWindow(appmainWindow, SW_MINIMIZE)
                        tbcConsole.TabPages.Add(oPage)
                    Catch err
                    End Try
                Next oPage
                If Not tbcConsole Is Nothing Then
                    ' Restores the selection that was current before the move.
                    tbcConsole.SelectedIndex = savedIndex
                    TabPanel1.Controls.Add(tbcConsole)
                End If
                If tMainForm.savedAnchorChecked Then
                    cbxAnchor.Checked = True
                Else
                    cbxAnchor.Checked = False
                End If

                cbxAnchor.Enabled = True
                btnCloseDocument.Enabled = True
            Else
                ' With zero saved pages the anchor and close controls are disabled and the empty
                ' tbcConsole is never added to TabPanel1.
                cbxAnchor.Enabled = False
                btnCloseDocument.Enabled = False
            End If

        End If


        titleCheckEnabled = True
        externalFormCounter = 0
        transitionToForeground = True
        myAppName = ""
        ' The timer is switched on before its interval is set to 100 ms.
        tmrCheckTabs1.Enabled = True
        tmrCheckTabs1.Interval = 100

    End Sub
    ''' <summary>
    ''' On success the method leaves at the Exit Sub inside the Try, so the last four lines, which
    ''' clear inCloseDocument and refocus the button, run only when tbcConsole is Nothing or an
    ''' exception was caught.
    ''' </summary>
    Private Sub btnCloseDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseDocument.Click
        If Not tbcConsole Is Nothing Then
            WindowCheckCounter = 50
            inCloseDocument = True
            Try
                inCloseAllProcesses = False
                Dim mytagAssigned As AppDocData
                mytagAssigned = myPage.Tag

                Dim pageIndexSave As Integer
                pageIndexSave = myPageIndex
                ' For a page with no document window, the selection is moved to the previous tab
                ' and back; the Tag is read again afterwards so any change made during the
                ' reselect is picked up.
                If mytagAssigned.docWindow = 0 And myPageIndex > 0 Then
                    tbcConsole.SelectedIndex = pageIndexSave - 1
                    tbcConsole.SelectedIndex = pageIndexSave
                End If
                mytagAssigned = myPage.Tag
                ' GetProcessById throws when the recorded pid no longer runs, and the empty Catch
                ' then drops straight to the closing lines below.
                Dim MyProc As Process = Process.GetProcessById(mytagAssigned.pid)
                appWindow = mytagAssigned.mainWindow
                docWindow = mytagAssigned.docWindow

                If Not (myPage Is Nothing) Then
                    isDocumentUpdateEnabled = False
                    Dim frmViewerAnchorStatus As Boolean
                    ' The anchor state is saved and cleared while the close message is sent, then
                    ' restored once the main form is topmost again.
                    frmViewerAnchorStatus = cbxAnchor.Checked
                    cbxAnchor.Checked = False
                    tMainForm.frmTopOff()
                    'temporarily disable anchor
                    topOffSingleWindow(docWindow, appWindow)
                    inCloseTab = True
                    ' Explorer gets its main window closed after a short pause; Outlook is sent
                    ' close, restored and sent close again; otherwise a known document window is
                    ' closed alone, leaving the application running, and only without one is the
                    ' main window closed.
                    If mytagAssigned.applicationName.ToUpper = ExplorerAppName Then
                        System.Threading.Thread.Sleep(100)
                        SendMessage(appWindow, WM_SYSCOMMAND, SC_CLOSE, 0)
                    ElseIf mytagAssigned.applicationName.ToUpper = OutlookAppName Then

                        SendMessage(appWindow, WM_SYSCOMMAND, SC_CLOSE, 0)
                        System.Threading.Thread.Sleep(100)
                        restoreappWindow()
                        SendMessage(appWindow, WM_SYSCOMMAND, SC_CLOSE, 0)

                    ElseIf docWindow > 0 Then
                        SendMessage(docWindow, WM_SYSCOMMAND, SC_CLOSE, 0)
                    Else
                        SendMessage(appWindow, WM_SYSCOMMAND, SC_CLOSE, 0)
                    End If
                    tMainForm.frmTopOn()
                    isDocumentUpdateEnabled = True
                    System.Threading.Thread.Sleep(100)
                    If frmViewerAnchorStatus Then
                        cbxAnchor.Checked = True
                    Else
                        cbxAnchor.Checked = False
                    End If
                End If
                tMainForm.TopMost = False
                bringFloatingUp()
                Exit Sub

            Catch ex As Exception


            End Try
        End If
        tMainForm.TopMost = False
        bringFloatingUp()
        inCloseDocument = False
        btnCloseDocument.Focus()
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        isDocumentUpdateEnabled = False
        inCloseAllProcesses = False
        closedNextProcess = False
        iconicCheckEnabled = False
        tMainForm.inExit = False
        isMaxChecked = False
        tMainForm.disableKeepDocumentConsoleWindowsTogether = True
        ' The current page index is handed to the main form for the duration of the modal dialog;
        ' the saved-index flag is cleared again on both outcomes.
        tMainForm.savedPageIndex = myPageIndex
        tMainForm.isSavedPageindex = True
        tMainForm.isCanceledFileOpen = False
        tMainForm.frmTopOff()
        appWindowtopmostOff()
        Dim itab As TabPage
        itab = myPage
        Dim mydialogResult As DialogResult
        mydialogResult = OpenFileDialog1.ShowDialog
        ' Refreshing the main form while docked repaints the area the dialog covered.
        If isDocked Then
            tMainForm.Refresh()
        End If
        If mydialogResult = DialogResult.OK Then
            tMainForm.isSavedPageindex = False
            displayNewDocument(OpenFileDialog1.FileName, True)
            tMainForm.isCanceledFileOpen = False
        Else
            tMainForm.isSavedPageindex = False
            tMainForm.isCanceledFileOpen = True
            ' On cancel the console is repositioned after a half-second pause and the update and
            ' minimize checks are re-enabled at once.
            System.Threading.Thread.Sleep(500)
            moveConsole()
            isDocumentUpdateEnabled = True
            iconicCheckEnabled = True
        End If
        ' This check reads FileName whether the dialog was accepted or cancelled; only names not
        ' ending in ".KMM" get the application window restored and made topmost.
        If Not OpenFileDialog1.FileName.ToUpper.EndsWith(".KMM") Then
            restoreappWindow()
            appWindowtopmostOn()
        End If

        isDocumentUpdateEnabled = True
        tMainForm.disableKeepDocumentConsoleWindowsTogether = False
        btnBrowse.Focus()
    End Sub
    ''' <summary>
    ''' Follows the shell association: HKCR\.ext gives a ProgID, whose shell\open\command (or
    ''' shell\Read\command as fallback) holds the launch command; "null" is returned when any step
    ''' is missing. Example: "\"C:\P\acad.exe\" \"%1\"" has ".exe" at index 10, so Substring(1, 13)
    ''' gives "C:\P\acad.exe".
    ''' </summary>
    Public Function extensionToFile(ByVal extension As String) As String
        Dim myCommand As String

        Dim rootkey As RegistryKey
        Dim subkey As RegistryKey
        rootkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("." & extension, False)
        Try
            If Not (rootkey Is Nothing) Then
                subkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(rootkey.GetValue("").ToString & "\shell\open\command", False)
            Else
                Return "null"
            End If
        Catch ex As Exception
            ' A key with no default value makes ToString throw; the root key is closed and "null"
            ' returned.
            If Not (rootkey Is Nothing) Then rootkey.Close()
            Return "null"
        End Try
        If Not (subkey Is Nothing) Then
            myCommand = subkey.GetValue("").ToString
            subkey.Close()
            rootkey.Close()
            ' The leading quote is skipped and the cut ends right after ".exe", dropping the
            ' argument part of the command.
            myCommand = myCommand.Substring(1, myCommand.ToLower.IndexOf(".exe") + 3)
        Else    'get secondary AcrobatAppName
            Dim progId As String = rootkey.GetValue("").ToString
            rootkey.Close()
            rootkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(progId & "\shell\Read\command", False)
            If Not (rootkey Is Nothing) Then
                myCommand = rootkey.GetValue("").ToString
                rootkey.Close()
                myCommand = myCommand.Substring(1, myCommand.ToLower.IndexOf(".exe") + 3)
            Else
                Return "null"
            End If
        End If

        Return myCommand
    End Function
    ''' <summary>
    ''' Keeps the text after the last backslash or slash (Mono's paths use "/"); with neither the whole
    ''' name is returned, e.g. "C:\A\b.exe" gives "b.exe".
    ''' </summary>
    Private Function FileWithExtension(ByVal name As String) As String
        Dim linkPosition As Integer
        Dim locLength As Integer
        linkPosition = name.LastIndexOfAny("\/".ToCharArray)
        locLength = name.Length
        Return name.Substring(linkPosition + 1, locLength - linkPosition - 1)

    End Function
    ''' <summary>
    ''' Cuts at the first dot after the last backslash or slash, e.g. "C:\Apps\Viewer.exe" gives "Viewer" and
    ''' "a.b.exe" gives "a".
    ''' </summary>
    Private Function FileWithoutExtension(ByVal name As String) As String
        Dim linkPosition As Integer
        Dim locLength As Integer
        Dim extensionPosition As Integer
        linkPosition = name.LastIndexOfAny("\/".ToCharArray)
        locLength = name.Length

        name = name.Substring(linkPosition + 1, locLength - linkPosition - 1)
        extensionPosition = name.IndexOf(".")
        If extensionPosition > -1 Then
            Return name.Substring(0, extensionPosition)
        Else
            Return name
        End If
    End Function
    ''' <summary>
    ''' Asks FindExecutable which program opens the file; a return value of 32 or less, or an empty
    ''' buffer, shows a localized warning with the main form's topmost turned off and yields "null".
    ''' </summary>
    Private Function getFullAppName(ByVal filePath As String) As String

        Dim s As String
        Dim FileFound As String
        Dim retval As Long
        FileFound = Space(255) 'pre-allocate string space
        retval = FindExecutable(filePath, "", FileFound) 'find the executable               
        ' Trim to returned, null terminated string      
        FileFound = Trim$(FileFound)
        If (retval <= 32) Or (FileFound.Trim = "") Then
            tMainForm.frmTopOff()
            Dim dispStr As String = TextCust.GetMessageText("pnlGrid.btnBrowseWeb_Click.2")
            Dim Msg As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(dispStr, MsgBoxStyle.Exclamation, Msg)
            tMainForm.frmTopOn()
            Return "null"
        End If

        Dim startposition As Integer
        ' The match ignores case, so a path with ".EXE" is found as well.
        startposition = FileFound.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)
        If startposition > -1 Then
            ' The result ends right after the match, which drops any characters that follow the
            ' path in the buffer, e.g. "C:\Prog\Viewer.exe" with ".exe" at 14 keeps 18 characters.
            s = FileFound.Substring(0, startposition + 4)
        Else
            Return "null"
        End If
        Return s

    End Function
    ''' <summary>
    ''' Uses the same lookup as getFullAppName but returns only the bare program name with its case
    ''' kept, e.g. "C:\Prog\Viewer.exe" gives "Viewer".
    ''' </summary>
    Public Function getAppName(ByVal filePath As String) As String
        Dim s As String
        Dim FileFound As String
        Dim retval As Long
        FileFound = Space(255) 'pre-allocate string space
        retval = FindExecutable(filePath, "", FileFound) 'find the executable               
        ' Trim to returned, null terminated string      
        FileFound = Trim(FileFound)
        If (retval <= 32) Or (FileFound.Trim = "") Then

            tMainForm.frmTopOff()
            Dim dispStr As String = TextCust.GetMessageText("pnlGrid.btnBrowseWeb_Click.2")
            Dim Msg As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(dispStr, MsgBoxStyle.Exclamation, Msg)
            tMainForm.frmTopOn()
            Return "null"
        Else
            s = FileWithExtension(FileFound)
            Dim extensionbegin As Integer
            extensionbegin = s.IndexOf(".")
            If extensionbegin > -1 Then
                s = s.Substring(0, extensionbegin)
            Else
                ' A program name with no dot is reported as "explorer".
                s = "explorer"
            End If
            Return s
        End If
    End Function
    ''' <summary>
    ''' Finds a free numbered name in the local DocumentTemplates folder: for "report.docx" it tries
    ''' report1.docx, report2.docx and so on, returning the first path that does not exist, or
    ''' deleting and reusing a file whose last write time equals fileModifiedDate.
    ''' </summary>
    Private Function newTemplateName(ByVal inputName As String,
                    ByVal fileModifiedDate As Date) As String
        'determines if files with the same name as the file on the shared drive 
        'exist in the local application's document template directory
        Dim fileName As String
        Dim seedName As String
        Dim extension As String
        Dim location As Integer
        fileName = inputName
        location = fileName.IndexOf(".")
        ' The split is at the first dot, so "a.b.txt" gives seed "a" and extension ".b.txt"; a
        ' name with no dot makes Substring throw here.
        seedName = fileName.Substring(0, location)
        extension = fileName.Substring(location)

        Dim numCounter As Integer = 1
        fileName = seedName & numCounter.ToString & extension
        Dim testPath As String = tMainForm.localAppDir & "\DocumentTemplates\"
        Dim sourcePath As String = testPath & fileName
        Do While File.Exists(sourcePath)
            Try
                Dim fInfo As IO.FileInfo = New System.IO.FileInfo(sourcePath)
                ' The comparison is exact, so a time differing by even one tick keeps the file and
                ' the counter moves on.
                If fInfo.LastWriteTime = fileModifiedDate Then
                    File.Delete(sourcePath)
                    Exit Do
                End If
            Catch fileEx As Exception
            End Try
            ' An exception while reading or deleting a file is ignored and the next number is
            ' tried.
            numCounter = numCounter + 1
            'generating a new file name 
            fileName = seedName & numCounter.ToString & extension
            sourcePath = testPath & fileName
        Loop
        Return testPath & fileName
    End Function

#End Region
End Class
