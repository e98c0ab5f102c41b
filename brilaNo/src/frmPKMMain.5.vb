' Sets up and runs the main window. Load and DLoad build the window, Shown checks the licence,
' resize events keep the docked notes grid and an external browser window in line, and the rest
' loads text customisation, scales the toolbar and switches the task pane. The four recent-file
' slots sRecentFile1 to sRecentFile4 are shared fields: initRecentFiles fills them from an XML
' file or from example paths, then SetRecentFilesMenu moves them up to close gaps, shows them in
' the menu, saves them and raises MRU_Changed. oNoteGridWidth carries the grid width from
' ResizeBegin to ResizeEnd. The read-only boundary properties add up panel offsets and dock
' paddings to give panel edges in form coordinates.
#Region "Imports"
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Threading
Imports System.Management
Imports System.Diagnostics
Imports PKMIntel
Imports NewTab.Security.Enlicense
Imports ReportBuilder
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
#End Region

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region "Form Events"

    ''' <summary>
    ''' Stores the docked notes grid width before the drag starts, so that ResizeEnd can put it
    ''' back; it stores -1 when there is no notes form or it is floating.
    ''' </summary>
    Private Sub frmPKMMain_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        oNoteGridWidth = NoteGridWidth()
    End Sub

    ''' <summary>
    ''' Returns -1 as a "no docked grid" marker; otherwise it returns the grid's current pixel
    ''' width.
    ''' </summary>
    Private Function NoteGridWidth() As Integer
        Dim iWidth As Integer
        iWidth = -1
        If Not (frmComments Is Nothing) AndAlso frmComments.isDocked Then
            iWidth = frmComments.flexGrid.Width
        End If
        Return iWidth
    End Function

    Private Sub frmPKMMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If Not (frmComments Is Nothing) AndAlso frmComments.isDocked Then
            ' If the resize leaves less than 150 pixels beyond the first column, the width saved
            ' at ResizeBegin is restored; for example, grid 300 wide with column 0 at 180 leaves
            ' 120, which is under 150, so the old width comes back.
            If (NoteGridWidth() - (frmComments.flexGrid.Cols(0).Width) < 150) Then
                frmComments.flexGrid.Width = oNoteGridWidth
            End If
        End If
        ' In Browser View the external window is placed one pixel to the right of this form, with
        ' the same top and height, and stretched across the rest of the primary working area less
        ' 3 pixels; with a 1920-wide area and an 800-wide form it gets 1117. Activate then gives
        ' focus back to this form.
        If cboLayout.SelectedItem = " Browser View" AndAlso ViewBrowser <> 0 Then
            SetWindowPos(ViewBrowser, HWND_TOP, Me.Right + 1, Me.Top, Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 3, Me.Height, SWP_SHOWWINDOW)
            Me.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Shown fires after Load has finished, so the licence check runs on a fully built window and
    ''' can still end the application.
    ''' </summary>
    Private Sub frmPKMMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        VerifyLicensing()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Uses localAppDir if it exists, or else the temp path. With no saved file, only two
    ''' application types get example paths, passed straight to SetRecentFilesMenu, which raises
    ''' MRU_Changed itself. The other types return with all four slots empty and the menu left as it
    ''' was. A saved file fills the slots in document order.
    ''' </summary>
    Public Sub initRecentFiles()
        Dim tempDir As String
        Dim localAppDirObj As DirectoryInfo
        Dim recentFilesDOCFileObj As FileInfo
        Dim isLocal As Boolean
        Dim strFilePath As String
        Dim rFileNode As XmlElement
        Dim rFileValueNode As XmlElement
        Dim strAWPath As String

        sRecentFile1 = ""
        sRecentFile2 = ""
        sRecentFile3 = ""
        sRecentFile4 = ""
        displayUnableToLocateMessages = False
        tempDir = ""
        strAWPath = System.IO.Path.GetTempPath()

        'Try localDir
        strFilePath = localAppDir
        localAppDirObj = New DirectoryInfo(strFilePath)
        If (localAppDirObj.Exists) Then
            tempDir = strFilePath
        Else
            'Try strAWPath
            localAppDirObj = New DirectoryInfo(strAWPath)
            If (localAppDirObj.Exists) Then
                tempDir = strAWPath
            Else
                'Not found
            End If
        End If

        ' The file name is joined to the chosen folder with a backslash; the same folder is used
        ' by initializeKMMessagesAndControls.
        recentFilesDOCFileObj = New FileInfo(tempDir + "\recentFilesDOC.xml")
        localAppDirObj = New DirectoryInfo(tempDir)

        If localAppDirObj.Exists Then
            ' recentFilesDOC is a field and is replaced on each call, so a failed or skipped load
            ' never leaves stale content from an earlier call.
            recentFilesDOC = New XmlDocument
            isLocal = recentFilesDOCFileObj.Exists
            If Not isLocal Then
                Dim appPath As String = Application.StartupPath
                ' The example paths sit under the program's own folder, so they point at the
                ' installed samples whatever the working directory is.
                Select Case AppType
                    Case ApplicationType.brilaNo
                        sRecentFile1 = appPath + "\Examples\HR\HR Knowledge Tree.kmm"
                        sRecentFile2 = appPath + "\Examples\Manage a Project\Sample Project.kmm"
                        SetRecentFilesMenu()
                        Exit Sub
                    Case ApplicationType.evmeTra
                        sRecentFile1 = appPath + "\Examples\Global Warming\globalWarming.kmm"
                        sRecentFile2 = appPath + "\Examples\Business Core Class\BusinessClass.kmm"
                        sRecentFile3 = appPath + "\Examples\JFK Assignment\JFK Assignment.kmm"
                        SetRecentFilesMenu()
                        Exit Sub
                    Case ApplicationType.brilaNoPro
                        Exit Sub
                    Case ApplicationType.brilaNoDesign
                        Exit Sub
                    Case ApplicationType.brilaNoDrawing
                        Exit Sub
                    Case ApplicationType.brilaNoWbs
                        Exit Sub
                    Case Else
                        Exit Sub
                End Select
            Else
                ' A file that cannot be parsed leaves all four slots empty and returns before
                ' MRU_Changed is raised.
                Try
                    recentFilesDOC.Load(tempDir + "\recentFilesDOC.xml")
                Catch ex As Exception
                    Exit Sub
                End Try
            End If

            'recent file 1
            rFileNode = recentFilesDOC.SelectSingleNode("descendant::RFile")
            ' The first RFile found anywhere in the document fills slot 1, and each later slot
            ' takes the next sibling, so the file has to hold four RFile elements in a row, each
            ' with a Value inside it.
            rFileValueNode = rFileNode.SelectSingleNode("descendant::Value")
            sRecentFile1 = rFileValueNode.InnerText

            'recent file 2
            rFileNode = rFileNode.NextSibling
            rFileValueNode = rFileNode.SelectSingleNode("descendant::Value")
            sRecentFile2 = rFileValueNode.InnerText

            'recent file 3
            rFileNode = rFileNode.NextSibling
            rFileValueNode = rFileNode.SelectSingleNode("descendant::Value")
            sRecentFile3 = rFileValueNode.InnerText

            'recent file 4
            rFileNode = rFileNode.NextSibling
            rFileValueNode = rFileNode.SelectSingleNode("descendant::Value")
            sRecentFile4 = rFileValueNode.InnerText
        End If

        ' Listeners receive all four slots, and empty ones come through as empty strings.
        RaiseEvent MRU_Changed(RecentFiles)
    End Sub

    ''' <summary>
    ''' Dim sFiles(3) gives indexes 0 to 3, so the array always has four entries, one per slot, in
    ''' slot order, including empty ones.
    ''' </summary>
    Public Function RecentFiles() As String()
        Dim sFiles(3) As String
        sFiles.SetValue(sRecentFile1, 0)
        sFiles.SetValue(sRecentFile2, 1)
        sFiles.SetValue(sRecentFile3, 2)
        sFiles.SetValue(sRecentFile4, 3)
        Return sFiles
    End Function

    ''' <summary>
    ''' Chooses a registration code string by application type and shows frmDummy modally with it
    ''' and the days left. OK or Yes returns True; Cancel, No or any other result returns False. The
    ''' isRegistered and isModeExpired parameters are not read here.
    ''' </summary>
    Public Function allowToRun(ByVal daysLeft As Integer, ByVal isRegistered As Boolean, ByVal isModeExpired As Boolean) As Boolean
        Dim f As Form
        Dim reg As String
        Dim dlgr As DialogResult
        Dim results As Boolean

        Select Case AppType
            Case ApplicationType.brilaNo
                reg = "epis001"
            Case ApplicationType.evmeTra
                reg = "episU001"
            Case ApplicationType.brilaNoPro
                reg = "episP001"
            Case ApplicationType.brilaNoDesign
                reg = "episD001"
            Case ApplicationType.brilaNoDrawing
                reg = "episDR01"
            Case ApplicationType.brilaNoWbs
                reg = "episW001"
        End Select

        ' The splash screen is hidden before the modal dialog opens, so the dialog is not covered
        ' by it.
        If My.Forms.m_frmSplash IsNot Nothing Then
            My.Application.HideSplashScreen()
        End If

        f = New frmDummy(daysLeft, reg)
        dlgr = f.ShowDialog()
        Select Case dlgr
            Case System.Windows.Forms.DialogResult.Cancel
                results = False
            Case System.Windows.Forms.DialogResult.OK
                results = True
            Case System.Windows.Forms.DialogResult.Yes
                results = True
            Case System.Windows.Forms.DialogResult.No
                results = False
        End Select
        Return results
    End Function

    ''' <summary>
    ''' Queries licence mode 0. On success the three ByRef outputs come from the licensing library;
    ''' otherwise they report zero days, not registered and expired. Any exception shows a message
    ''' and then ends the process with exit code -1; Environment.Exit ends it at once, whereas
    ''' Application.Exit only closes the message loops.
    ''' </summary>
    Public Shared Sub GetInformation(ByRef daysLeft As Integer, ByRef isRegistered As Boolean, ByRef isModeExpired As Boolean)
        Dim modeOK As Boolean
        Dim msg As String
        msg = "An exception occured in Enlicense startup.  Check your installation and try again."

        Try
            Dim modeInfo As New ExModeInformation
            modeOK = Enlicense.GetModeInformation(0, modeInfo)
            If modeOK Then
                daysLeft = Enlicense.GetDaysLeft(0)
                isModeExpired = modeInfo.isModeExpired
                isRegistered = modeInfo.isRegistered
            Else
                daysLeft = 0
                isRegistered = False
                isModeExpired = True
            End If
        Catch ex As Exception
            MessageBox.Show(msg)
            Application.Exit()
            Environment.Exit(-1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the task pane with a newly created report panel on top, ticks Reports and unticks
    ''' Getting Started, copies the caption to the split button, fixes the pane at 225 pixels and
    ''' lets SetPanelWidthsRight lay out the rest.
    ''' </summary>
    Private Sub ShowReportBuilder()
        Dim panel As ReportBuilderPanel

        pnlTaskPane.Visible = True
        panel = CreateReportBuilderPanel()
        panel.Visible = True
        panel.BringToFront()
        ReportsToolStripMenuItem.Checked = True
        GettingStartedToolStripMenuItem1.Checked = False
        TaskPaneStripSplitButton.Text = ReportsToolStripMenuItem.Text
        pnlTaskPane.Width = 225
        SetPanelWidthsRight()
    End Sub

    ''' <summary>
    ''' Same steps as ShowReportBuilder but for GSPanel; it also reloads the close button's tooltip
    ''' and caption from text customisation, because that button is shared by the pane.
    ''' </summary>
    Private Sub ShowGettingStarted()
        pnlTaskPane.Visible = True
        GSPanel.Visible = True
        GSPanel.BringToFront()
        GettingStartedToolStripMenuItem1.Checked = True
        ReportsToolStripMenuItem.Checked = False
        TaskPaneStripSplitButton.Text = GettingStartedToolStripMenuItem1.Text
        pnlTaskPane.Width = 225

        TextCust.LoadToolTipText("WizardPanel.cmdCloseWizard.Tooltip", cmdCloseTaskPane, False, Nothing)
        TextCust.LoadControlText("WizardPanel.cmdCloseWizard.Text", cmdCloseTaskPane)

        SetPanelWidthsRight()
    End Sub

    ''' <summary>
    ''' Starts from the worst case, zero days and expired. isRegistered is a field that
    ''' GetInformation writes through ByRef. A registered copy skips the dialog. Otherwise
    ''' allowToRun's answer is stored back into isRegistered, and a refusal calls Application.Exit.
    ''' </summary>
    Private Sub VerifyLicensing()
        Dim daysLeft As Integer
        Dim modeExpired As Boolean
        Dim msg As String
        daysLeft = 0
        modeExpired = True

        msg = "An exception occured in Enlicense startup.  Check your installation and try again."
        Try
            GetInformation(daysLeft, isRegistered, modeExpired)
        Catch ex As Exception
            MessageBox.Show(msg)
            Application.Exit()
            Environment.Exit(-1)
        End Try

        If isRegistered = False Then
            isRegistered = allowToRun(daysLeft, isRegistered, modeExpired)
            If isRegistered = False Then
                Application.Exit()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Points CurrentEntity at the root of the current document, loads and sizes the side panels
    ''' and widens pnlPKM to at least 35 percent of pnlMain, with a floor of 500. A 1600-wide
    ''' pnlMain gives 560, while 1000 gives 350, which is raised to 500. pnlPKM is only ever
    ''' widened. MarkSaved runs after this setup, and the Getting Started pane is shown last.
    ''' </summary>
    Friend Sub DLoad()
        CurrentEntity = CurrentPKM.RootEntity
        LoadPanels()
        ResizePanels(pnlRight, True)
        ResizePanels(pnlBottom, True)
        ' The Double product is converted to Integer on assignment, with the usual Visual Basic
        ' rounding to the nearest even number on a tie.
        Dim desiredWidth As Integer = pnlMain.Width() * 0.35
        If desiredWidth < 500 Then desiredWidth = 500
        If pnlPKM.Width < desiredWidth Then pnlPKM.Width = desiredWidth
        MarkSaved()
        ShowGettingStarted()
    End Sub

    ''' <summary>
    ''' inLoad is raised before any setup. With no command-line arguments, a new document is made by
    ''' clicking MMNew and then finished by DLoad; with arguments this step is skipped.
    ''' </summary>
    Private Sub frmPKMMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        inLoad = True

        If Microsoft.VisualBasic.Command() = "" Then
            MMNew.PerformClick()
            DLoad()
        End If

        dragIndicatorColor = Color.LightSeaGreen
        lightSelectColor = System.Drawing.SystemColors.InactiveBorder
        gridSelectionColor = Color.LightBlue

        entityColor = Color.Black
        attributeColor = Color.Blue
        localVarColor = Color.Teal
        globalVarColor = Color.Black

        largeIcons = False

        ' The delays are in milliseconds: tips stay for 5 seconds and appear after half a second,
        ' even when the form is not active.
        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 500
        toolTip1.ReshowDelay = 500
        toolTip1.ShowAlways = True

        ' The close button's tooltip is replaced only when customisation supplies non-empty text;
        ' otherwise the designer text stays.
        Dim ttt As String = TextCust.GetControlText("frmPKMMain.BtnClose.ToolTipText")
        If ttt.Length > 0 Then Me.cmdClose.ToolTipText = ttt
        tmrTips.Enabled = True

        ' Sets the window title for each application type; only two types also set captions and
        ' visibility of the example menu items, and the others keep their designer state.
        Select Case AppType
            Case ApplicationType.brilaNo
                Text = MessageTitle
                MMExample1.Text = "HR Knowledge Tree"
                MMExample1.Visible = True

                MMExample2.Text = "Sample Project"
                MMExample2.Visible = True

                MMExample3.Text = ""
                MMExample3.Visible = False
                MMExample4.Text = ""
                MMExample4.Visible = False


            Case ApplicationType.evmeTra
                Text = "episTree U"

                MMExample1.Text = "Global Warming"
                MMExample1.Visible = True

                MMExample2.Text = "Business Class"
                MMExample2.Visible = True

                MMExample3.Text = "JFK Assignment"
                MMExample3.Visible = True

                MMExample4.Text = ""
                MMExample4.Visible = False

            Case ApplicationType.brilaNoPro
                Text = "episTree Pro"

            Case ApplicationType.brilaNoDesign
                Text = "episTree Design"

            Case ApplicationType.brilaNoDrawing
                Text = "episTree Drawing"
            Case ApplicationType.brilaNoWbs
                Text = "episTree WBS"
        End Select

        ResizePanels(pnlRight, True)
        ResizePanels(pnlBottom, True)
        ' The notes grid's second column takes the parent's width less 52 pixels.
        If frmComments IsNot Nothing Then
            frmComments.flexGrid.Cols(1).Width = frmComments.Parent.Width() - 52
        End If

        ' All six panels share one context menu, so one set of handlers serves every panel.
        pnlTopRightUpper.ContextMenuStrip = ContextMenu1
        pnlTopRightLower.ContextMenuStrip = ContextMenu1
        pnlTopRightMid.ContextMenuStrip = ContextMenu1
        pnlBottomLeft.ContextMenuStrip = ContextMenu1
        pnlBottomMid.ContextMenuStrip = ContextMenu1
        pnlBottomRight.ContextMenuStrip = ContextMenu1
        ' Mono binds a menu shortcut only to items shown or added with their keys set, so the hidden
        ' Admin Edit item is added again to keep its Ctrl+Alt+K.
        ContextMenu1.Items.Remove(AdminEditToolStripMenuItem) : ContextMenu1.Items.Add(AdminEditToolStripMenuItem)

        'Initialize the status bar panels

        StatusBar1.Panels(StatusBarIndex.STKEntity).Width = 225

        ' Each of the four status panels is fixed at 225 pixels with auto-size off, so their
        ' widths do not change when their text changes in UpdateStatusBar.
        StatusBar1.Panels(StatusBarIndex.STKEntity).AutoSize = StatusBarPanelAutoSize.None

        StatusBar1.Panels(StatusBarIndex.STKAttribute).Width = 225

        StatusBar1.Panels(StatusBarIndex.STKAttribute).AutoSize = StatusBarPanelAutoSize.None

        StatusBar1.Panels(StatusBarIndex.STKLocalVariable).Width = 225

        StatusBar1.Panels(StatusBarIndex.STKLocalVariable).AutoSize = StatusBarPanelAutoSize.None

        StatusBar1.Panels(StatusBarIndex.STKGlobalVariable).Width = 225

        StatusBar1.Panels(StatusBarIndex.STKGlobalVariable).AutoSize = StatusBarPanelAutoSize.None

        UpdateStatusBar(Me)


        ' The layout names begin with a space, and ResizeEnd compares against " Browser View" with
        ' that space, so any caption change must be made in both places.
        Me.cboLayout.Items.Add(New String(CType(" Info View", Char())))
        Me.cboLayout.Items.Add(New String(CType(" Doc View", Char())))

        'Drawing
        If (AppType = ApplicationType.brilaNoDrawing) Or (AppType = ApplicationType.brilaNoDesign) Then
            ' Drawing View is offered only for the Drawing and Design application types.
            Me.cboLayout.Items.Add(New String(CType(" Drawing View", Char())))
        End If

        Me.cboLayout.Items.Add(New String(CType(" Browser View", Char())))

        ' Rule View is left out for the two listed types; Custom View always comes last, and Info
        ' View is always index 0, the fallback used below.
        Select Case AppType
            Case ApplicationType.brilaNo, ApplicationType.evmeTra
                'will do something special for these if you want.
            Case Else
                Me.cboLayout.Items.Add(New String(CType(" Rule View", Char())))
        End Select
        Me.cboLayout.Items.Add(New String(CType(" Custom View", Char())))
        SetViewMenu()
        isManualSelection = True
        Try
            ' Restores the last layout, and if that assignment throws, the first layout is chosen
            ' instead.
            Me.cboLayout.SelectedItem = lastLayoutSelection
        Catch ex As Exception
            Me.cboLayout.SelectedIndex = 0
        End Try
        ' Both timers are created in the form's components container, so they are disposed with
        ' it: tmrResize waits at 500 ms, disabled, and tmrUpdateTreeTmr runs every 100 ms.
        tmrResize = New System.Windows.Forms.Timer(Me.components)
        tmrResize.Interval = 500
        tmrResize.Enabled = False
        tmrUpdateTreeTmr = New System.Windows.Forms.Timer(Me.components)
        tmrUpdateTreeTmr.Enabled = True
        tmrUpdateTreeTmr.Interval = 100

        EnableApplicationType()

        ' Any failure to show the document in the notes form, including frmComments being Nothing,
        ' is ignored so that Load can finish.
        Try
            frmComments.DisplayPKMData()
        Catch ex As Exception

        End Try

        ' Except on that OS name, the minimum working set is set to 1 byte; an exception from that
        ' call is ignored.
        If (Not osInfo.OsName.ToString.Contains("Vista")) Then
            ' As in OpenPKM, a system that refuses the working-set change is ignored.
            Try
                Process.GetCurrentProcess().MinWorkingSet = CType(1, System.IntPtr)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Chooses a folder the same way initRecentFiles does, loads text customisation from it when it
    ''' exists, applies it to this form's controls and then to each grid form that has been created.
    ''' bForceOverwrite is not read here.
    ''' </summary>
    Public Sub initializeKMMessagesAndControls(ByVal bForceOverwrite As Boolean)
        Dim localAppDirObj As DirectoryInfo
        Dim strFilePath As String
        Dim strAWPath As String

        Dim tempDir As String
        tempDir = ""
        strAWPath = System.IO.Path.GetTempPath()
        'Try localAppDir
        strFilePath = localAppDir
        localAppDirObj = New DirectoryInfo(strFilePath)
        If (localAppDirObj.Exists) Then
            tempDir = strFilePath
        Else
            'Try strAWPath
            localAppDirObj = New DirectoryInfo(strAWPath)
            If (localAppDirObj.Exists) Then
                tempDir = strAWPath
            Else
                'Not found
            End If
        End If

        strFilePath = tempDir
        localAppDirObj = New DirectoryInfo(strFilePath)
        If (localAppDirObj.Exists) Then
            TextCust.LoadTextCust(strFilePath, "")
        End If

        TextCust.LoadfrmPKMMainControls()

        If Not frmAtt Is Nothing Then frmAtt.pnlGridLoadControlText()
        If Not frmComments Is Nothing Then frmComments.pnlGridLoadControlText()
        If Not frmDerivation Is Nothing Then frmDerivation.pnlGridLoadControlText()
        If Not frmGlobal Is Nothing Then frmGlobal.pnlGridLoadControlText()
        If Not frmLocal Is Nothing Then frmLocal.pnlGridLoadControlText()
        If Not frmRefFile Is Nothing Then frmRefFile.pnlGridLoadControlText()

    End Sub

    ''' <summary>
    ''' The scale factor is 1 or 1.5. At 1.5 the toolbar is 37.5, stored as 38, and the images are
    ''' 24 by 24. Buttons become 34.5 by 33, so 34 by 33 after rounding to even. Only items whose
    ''' exact type is ToolStripButton are resized, not subclasses. pnlBase is then placed under the
    ''' toolbar and stretched down to the status bar.
    ''' </summary>
    Private Sub SetToolbarIcons(ByVal Large As Boolean)
        Dim f As Single
        Dim TSItem As System.Windows.Forms.ToolStripItem
        f = 1
        If Large Then f = 1.5
        ToolBar1.Height = 25 * f
        ToolBar1.ImageScalingSize = New Size(f * 16, f * 16)
        For Each TSItem In ToolBar1.Items
            If TSItem.GetType Is GetType(ToolStripButton) Then
                TSItem.Width = 23 * f
                TSItem.Height = 22 * f
            End If
        Next
        pnlBase.Top = ToolBar1.Bottom()
        pnlBase.Height = pnlSBar.Top() - ToolBar1.Bottom()
    End Sub

    ''' <summary>
    ''' Menu items are only enabled and shown for non-empty slots. Items for empty slots are hidden
    ''' and their captions cleared.
    ''' </summary>
    Public Sub SetRecentFilesMenu()
        Dim filesWereMoved As Boolean = False

        ' Any non-empty slot enables the parent Recent Files menu; this method never disables it.
        If sRecentFile4.Length > 0 Then
            Me.MMRFile4.Enabled = True
            Me.MMRFile4.Text = sRecentFile4
            Me.MMRFile4.Visible = True
            Me.MMRecentFiles.Enabled = True
        Else
            Me.MMRFile4.Text = ""
            Me.MMRFile4.Visible = False
        End If
        If sRecentFile3.Length > 0 Then
            Me.MMRFile3.Enabled = True
            Me.MMRFile3.Text = sRecentFile3
            Me.MMRFile3.Visible = True
            Me.MMRecentFiles.Enabled = True
        Else
            Me.MMRFile3.Text = ""
            Me.MMRFile3.Visible = False
        End If
        If sRecentFile2.Length > 0 Then
            Me.MMRFile2.Enabled = True
            Me.MMRFile2.Text = sRecentFile2
            Me.MMRFile2.Visible = True
            Me.MMRecentFiles.Enabled = True
        Else
            Me.MMRFile2.Text = ""
            Me.MMRFile2.Visible = False
        End If
        If sRecentFile1.Length > 0 Then
            Me.MMRFile1.Enabled = True
            Me.MMRFile1.Text = sRecentFile1
            Me.MMRFile1.Visible = True
            Me.MMRecentFiles.Enabled = True
        Else
            Me.MMRFile1.Text = ""
            Me.MMRFile1.Visible = False
        End If

        ' Ampersands are doubled so menus show them literally rather than as a mnemonic underline.
        ' Each caption is reassigned from its slot first, so repeated calls do not double them
        ' again.
        Me.MMRFile1.Text = Me.MMRFile1.Text.Replace("&", "&&")
        Me.MMRFile2.Text = Me.MMRFile2.Text.Replace("&", "&&")
        Me.MMRFile3.Text = Me.MMRFile3.Text.Replace("&", "&&")
        Me.MMRFile4.Text = Me.MMRFile4.Text.Replace("&", "&&")

        ' Moves non-empty paths up to close gaps. Slots "", B, "", D become B, "", D, "" in this
        ' block and B, D, "", "" in the next. Slots "", "", C, D become C, "", D, "" and then C,
        ' D, "", "". One pass leaves the slots with no gaps.
        If sRecentFile1 = "" Then
            If sRecentFile2 <> "" Then
                filesWereMoved = True
                sRecentFile1 = sRecentFile2
                sRecentFile2 = sRecentFile3
                sRecentFile3 = sRecentFile4
                sRecentFile4 = ""
            ElseIf sRecentFile3 <> "" Then
                filesWereMoved = True
                sRecentFile1 = sRecentFile3
                sRecentFile3 = sRecentFile4
                sRecentFile4 = ""
            ElseIf sRecentFile4 <> "" Then
                filesWereMoved = True
                sRecentFile1 = sRecentFile4
                sRecentFile2 = ""
                sRecentFile3 = ""
                sRecentFile4 = ""
            End If
        End If
        If sRecentFile2 = "" Then
            If sRecentFile3 <> "" Then
                filesWereMoved = True
                sRecentFile2 = sRecentFile3
                sRecentFile3 = sRecentFile4
                sRecentFile4 = ""
            ElseIf sRecentFile4 <> "" Then
                filesWereMoved = True
                sRecentFile2 = sRecentFile4
                sRecentFile3 = ""
                sRecentFile4 = ""
            End If
        End If
        If sRecentFile3 = "" AndAlso sRecentFile4 <> "" Then
            filesWereMoved = True
            sRecentFile3 = sRecentFile4
            sRecentFile4 = ""
        End If

        ' After a move the method calls itself to redraw the menu; that inner call finds nothing
        ' to move and saves, so saving happens once and after the move. MRU_Changed is then raised
        ' by both the inner and the outer call.
        If filesWereMoved Then
            Call SetRecentFilesMenu()
        Else
            saveRecentFilesInfo()
        End If

        RaiseEvent MRU_Changed(RecentFiles)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' These properties have no declared type, so they return Object. The form's own bounds start
    ''' at 0,0, and the bottom edge is 48 pixels above the form's height.
    ''' </summary>
    Public ReadOnly Property LeftBoundary()
        Get
            LeftBoundary = 0
        End Get
    End Property
    Public ReadOnly Property RightBoundary()
        Get
            RightBoundary = Me.Size.Width
        End Get
    End Property
    Public ReadOnly Property TopBoundary()
        Get
            TopBoundary = 0
        End Get
    End Property
    Public ReadOnly Property BottomBoundary()
        Get
            BottomBoundary = Me.Size.Height - 48
        End Get
    End Property

    'Upper Right
    Public ReadOnly Property pnlTopRightUpper_TopBoundary()
        Get
            ' Adds a fixed 48 to the Y offsets and top dock paddings of pnlMain, pnlRight and the
            ' panel itself; with zero offsets and padding 2 on each, this gives 54. The mid and
            ' lower panels use the same formula.
            pnlTopRightUpper_TopBoundary = 48 + _
                pnlMain.Location.Y + pnlMain.DockPadding.Top + _
                pnlRight.Location.Y + pnlRight.DockPadding.Top + _
                pnlTopRightUpper.Location.Y + pnlTopRightUpper.DockPadding.Top
        End Get
    End Property
    Public ReadOnly Property pnlTopRightMid_TopBoundary()
        Get
            pnlTopRightMid_TopBoundary = 48 + _
                pnlMain.Location.Y + pnlMain.DockPadding.Top + _
                pnlRight.Location.Y + pnlRight.DockPadding.Top + _
                pnlTopRightMid.Location.Y + pnlTopRightMid.DockPadding.Top
        End Get
    End Property
    Public ReadOnly Property pnlTopRightLower_TopBoundary()
        Get
            pnlTopRightLower_TopBoundary = 48 + _
                pnlMain.Location.Y + pnlMain.DockPadding.Top + _
                pnlRight.Location.Y + pnlRight.DockPadding.Top + _
                pnlTopRightLower.Location.Y + pnlTopRightLower.DockPadding.Top
        End Get
    End Property
    ''' <summary>
    ''' Each bottom edge is its top boundary plus the panel height, and each right edge below is its
    ''' left boundary plus the width.
    ''' </summary>
    Public ReadOnly Property pnlTopRightUpper_BottomBoundary()
        Get
            pnlTopRightUpper_BottomBoundary = _
                pnlTopRightUpper_TopBoundary + pnlTopRightUpper.Height
        End Get
    End Property
    Public ReadOnly Property pnlTopRightMid_BottomBoundary()
        Get
            pnlTopRightMid_BottomBoundary = _
                pnlTopRightMid_TopBoundary + pnlTopRightMid.Height
        End Get
    End Property
    Public ReadOnly Property pnlTopRightLower_BottomBoundary()
        Get
            pnlTopRightLower_BottomBoundary = _
                pnlTopRightLower_TopBoundary + pnlTopRightLower.Height
        End Get
    End Property
    Public ReadOnly Property pnlTopRightUpper_LeftBoundary()
        Get
            ' Left edges add the X offsets and left paddings of the same three levels but no fixed
            ' amount, unlike the top edges.
            pnlTopRightUpper_LeftBoundary = _
              pnlMain.Location.X + pnlMain.DockPadding.Left + _
              pnlRight.Location.X + pnlRight.DockPadding.Left + _
              pnlTopRightUpper.Location.X + pnlTopRightUpper.DockPadding.Left
        End Get
    End Property
    Public ReadOnly Property pnlTopRightMid_LeftBoundary()
        Get
            pnlTopRightMid_LeftBoundary = _
              pnlMain.Location.X + pnlMain.DockPadding.Left + _
              pnlRight.Location.X + pnlRight.DockPadding.Left + _
              pnlTopRightMid.Location.X + pnlTopRightMid.DockPadding.Left
        End Get
    End Property
    Public ReadOnly Property pnlTopRightLower_LeftBoundary()
        Get
            pnlTopRightLower_LeftBoundary = _
              pnlMain.Location.X + pnlMain.DockPadding.Left + _
              pnlRight.Location.X + pnlRight.DockPadding.Left + _
              pnlTopRightLower.Location.X + pnlTopRightLower.DockPadding.Left
        End Get
    End Property
    Public ReadOnly Property pnlTopRightUpper_RightBoundary()
        Get
            pnlTopRightUpper_RightBoundary = _
                pnlTopRightUpper_LeftBoundary + pnlTopRightUpper.Width
        End Get
    End Property
    Public ReadOnly Property pnlTopRightMid_RightBoundary()
        Get
            pnlTopRightMid_RightBoundary = _
                pnlTopRightMid_LeftBoundary + pnlTopRightMid.Width
        End Get
    End Property
    Public ReadOnly Property pnlTopRightLower_RightBoundary()
        Get
            pnlTopRightLower_RightBoundary = _
                pnlTopRightLower_LeftBoundary + pnlTopRightLower.Width
        End Get
    End Property

    'Bottom Left/Right
    Public ReadOnly Property pnlBottomLeft_TopBoundary()
        Get
            ' The bottom panels count only pnlBottom and the panel itself, not pnlMain; the left
            ' panel adds 30 where the middle and right ones add 48.
            pnlBottomLeft_TopBoundary = 30 + _
                pnlBottom.Location.Y + pnlBottom.DockPadding.Top + _
                pnlBottomLeft.Location.Y + pnlBottomLeft.DockPadding.Top
        End Get
    End Property

    Public ReadOnly Property pnlBottomMid_TopBoundary()
        Get
            pnlBottomMid_TopBoundary = 48 + _
                pnlBottom.Location.Y + pnlBottom.DockPadding.Top + _
                pnlBottomMid.Location.Y + pnlBottomMid.DockPadding.Top
        End Get
    End Property

    Public ReadOnly Property pnlBottomRight_TopBoundary()
        Get
            pnlBottomRight_TopBoundary = 48 + _
                pnlBottom.Location.Y + pnlBottom.DockPadding.Top + _
                pnlBottomRight.Location.Y + pnlBottomRight.DockPadding.Top
        End Get
    End Property

    Public ReadOnly Property pnlBottomLeft_BottomBoundary()
        Get
            pnlBottomLeft_BottomBoundary = _
                pnlBottomLeft_TopBoundary + pnlBottomLeft.Height
        End Get
    End Property

    Public ReadOnly Property pnlBottomMid_BottomBoundary()
        Get
            pnlBottomMid_BottomBoundary = _
                pnlBottomMid_TopBoundary + pnlBottomMid.Height
        End Get
    End Property

    Public ReadOnly Property pnlBottomRight_BottomBoundary()
        Get
            pnlBottomRight_BottomBoundary = _
                pnlBottomRight_TopBoundary + pnlBottomRight.Height
        End Get
    End Property

    Public ReadOnly Property pnlBottomLeft_LeftBoundary()
        Get
            ' Starts from LeftBoundary, which is 0, then adds pnlBottom's left offset and padding
            ' and the panel's Left; the panel's own padding is not included.
            pnlBottomLeft_LeftBoundary = _
                LeftBoundary + pnlBottom.Left + pnlBottom.DockPadding.Left + _
                pnlBottomLeft.Left
        End Get
    End Property

    Public ReadOnly Property pnlBottomMid_LeftBoundary()
        Get
            pnlBottomMid_LeftBoundary = _
                LeftBoundary + pnlBottom.Left + pnlBottom.DockPadding.Left + _
                pnlBottomMid.Left
        End Get
    End Property

    Public ReadOnly Property pnlBottomRight_LeftBoundary()
        Get
            pnlBottomRight_LeftBoundary = _
                LeftBoundary + pnlBottom.Left + pnlBottom.DockPadding.Left + _
                pnlBottomRight.Left
        End Get
    End Property

    Public ReadOnly Property pnlBottomLeft_RightBoundary()
        Get
            pnlBottomLeft_RightBoundary = _
                pnlBottomLeft_LeftBoundary + pnlBottomLeft.Width
        End Get
    End Property

    Public ReadOnly Property pnlBottomMid_RightBoundary()
        Get
            pnlBottomMid_RightBoundary = _
                pnlBottomMid_LeftBoundary + pnlBottomMid.Width
        End Get
    End Property

    Public ReadOnly Property pnlBottomRight_RightBoundary()
        Get
            pnlBottomRight_RightBoundary = _
                pnlBottomRight_LeftBoundary + pnlBottomRight.Width
        End Get
    End Property

    ''' <summary>
    ''' In globals mode it reloads the globals tree, paints the selected node in the system
    ''' highlight colours by hand and moves focus to TreeViewDataView; otherwise it reloads the
    ''' attributes tree from the current document.
    ''' </summary>
    Public Sub reloadDataView()
        If isGlobalsTree Then
            TreeViewDataViewGlobals.reloadGlobals(CurrentPKM)
            If TreeViewDataViewGlobals.SelectedNode IsNot Nothing Then
                TreeViewDataViewGlobals.SelectedNode.BackColor = System.Drawing.SystemColors.Highlight
                TreeViewDataViewGlobals.SelectedNode.ForeColor = System.Drawing.SystemColors.Window
                Me.TreeViewDataView.Focus()
            End If
        Else
            TreeViewDataView.reloadAttributes(CurrentPKM)
        End If
    End Sub

#End Region

End Class
