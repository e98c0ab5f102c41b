' Embeds documents that are open in external applications into a tabbed viewer. Once a process has
' started, its process id and main window handle go into an AppDocData kept in the tab's Tag.
' Win32 calls then move that window and reorder it over the viewer. finishDisplayNewDocument
' builds the tab and then calls restoreappWindow and checkMaximizedMode, which rely on myPage and
' appWindow being set. setappWindow works out appWindow and docWindow for the current myPage from
' its Tag, from another tab of the same application, or from a search of running processes. The
' topmost and bottom routines then place that window relative to the viewer's screen rectangle.
Imports Microsoft.VisualBasic.Compatibility
Imports PKM.MieDoc

Imports System.runtime.interopservices
Imports DynamicTabStrip.Custom
Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing.Printing
Imports System.Diagnostics
Imports Microsoft.Win32
Imports O3 = Microsoft.Office.Interop
Imports O3WORD = Microsoft.Office.Interop.Word
Imports O3VBIDE = Office.Core
Imports OL3OUTLOOK = Microsoft.Office.Interop.Outlook
Imports System.Windows.Forms

Imports TXTextControl

Imports COREpaint = Corel.Interop.PHOTOPAINT
Imports ACRROBAT = Acrobat
Imports ACADapp = Autodesk.AutoCAD.Interop
Imports INVENTOR = Inventor

Imports System.Configuration.Install
Imports Microsoft.Office.Interop.Word

Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' When the viewer is floating rather than docked, gives focus to its parent container so it
    ''' comes forward after the hosted window has been placed.
    ''' </summary>
    Private Sub bringFloatingUp()
        If Not isDocked Then
            Me.Parent.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Registers the process just started in myProcess as the document of TabPage1. It creates the
    ''' console tab control on first use, selects the new tab, and then sizes and layers the
    ''' application window over the viewer.
    ''' </summary>
    Private Sub finishDisplayNewDocument()


        Dim a As New AppDocData
        Try

            ' If reading the process id or main window fails, the Tag stays unset, and
            ' setappWindow later takes a Nothing Tag as its cue to find the process by tab or by
            ' name.
            a.pid = Me.myProcess.Id
            a.mainWindow = mainWindowOf(Me.myProcess).ToInt32

            a.applicationName = Me.appName
            TabPage1.Tag = a
        Catch ex As Exception
            Threading.Thread.Sleep(200)
        End Try
        ' The tab control is created only once and reused for every later document; other methods
        ' test tbcConsole for Nothing before relying on it.
        If tbcConsole Is Nothing Then
            tbcConsole = New TabControl
            tbcConsole.Appearance = TabAppearance.FlatButtons
            tbcConsole.Dock = System.Windows.Forms.DockStyle.Fill
            tbcConsole.Location = New System.Drawing.Point(10, 10)
            tbcConsole.Name = "tbcConsole"
            tbcConsole.Size = New System.Drawing.Size(840, 624)
            tbcConsole.TabIndex = 9
            tbcConsole.HotTrack = True
            tbcConsole.ContextMenu = Me.ContextMenu1

            Me.TabPanel1.Controls.Add(tbcConsole)
        End If


        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Size = New System.Drawing.Size(340, 247)
        Me.TabPage1.TabIndex = 10
        Me.tbcConsole.Controls.Add(Me.TabPage1)
        Me.tbcConsole.Focus()
        ' The tab's Name holds the full saved path, and setappWindow reads it back through
        ' getAppName and FileWithoutExtension.
        TabPage1.Name = Me.savedFilePath

        Me.TabPage1.Text = getTabName(Me.appName, Me.fname)

        Me.TabPage1.DockPadding.Bottom = 15
        ' The flag brackets the tab selection and window placement below and is cleared once they
        ' finish.
        inOpeningDocument = True
        Me.tbcConsole.SelectedTab = Me.TabPage1
        Me.myPage = Me.tbcConsole.SelectedTab
        Me.myPageIndex = Me.tbcConsole.SelectedIndex
        ' isNewDoc lets restoreappWindow fit an anchored window to the viewer even when it is
        ' maximized, and restoreappWindow clears it again.
        isNewDoc = True
        Me.cbxAnchor.Enabled = True
        Me.btnCloseDocument.Enabled = True

        ' For viewer-style applications getFilePathName yields an empty string, so the filename
        ' box stays blank for them.
        Me.txtViewerFilename.Text = getFilePathName(AppName, Me.savedFilePath)
        Me.setTabContextMenu(100)
        Me.myPageIndex = Me.tbcConsole.SelectedIndex

        ' restoreappWindow runs while isNewDoc is still True and before checkMaximizedMode may
        ' maximize the window, so an anchored new document is first fitted to the viewer.
        restoreappWindow()
        moveConsole()
        checkMaximizedMode()
        tMainForm.TopMost = False
        bringFloatingUp()

        inOpeningDocument = False
        Cursor = Cursors.Arrow

        ' Re-arms the iconic check with a counter of 3, whereas unMinimizeForm sets the same
        ' counter to 50.
        iconicCheckEnabled = True
        WindowCheckCounter = 3


    End Sub
    ''' <summary>
    ''' Maximizes the hosted window once when a maximize is pending. It waits until both a window
    ''' handle and the tab control exist, and clearing isMaxChecked first makes later calls do
    ''' nothing until the flag is set again.
    ''' </summary>
    Public Sub checkMaximizedMode()
        If isMaxChecked Then
            If appWindow > 0 And Not tbcConsole Is Nothing Then
                isMaxChecked = False
                ShowWindow(appWindow, SW_MAXIMIZE)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Maps a process name to the tab label shown for it, using the file name as the key when
    ''' processName has at most one character. The key is uppercased before matching the app-name
    ''' constants, so those must be upper case to match. Example: "firefox" becomes "FIREFOX" and
    ''' yields "Firefox" plus the Chr(153) suffix. A key matching no case returns fileName
    ''' unchanged, and a Nothing processName throws on the length test.
    ''' </summary>
    Public Function getTabName(ByVal processName As String, ByVal fileName As String) As String
        Dim tabName As String = ""
        Dim shortname As String
        shortname = ProcessName
        If processName.length <= 1 Then shortname = fileName
        Select Case shortname.ToUpper
            Case PictureViewerAppName
                tabName = "Picture Viewer" & Chr(153)

            Case corelAppName
                tabName = "Corel Paint" & Chr(153)

            Case "PICTURE VIEWER"
                tabName = "Picture Viewer" & Chr(153)

            Case AcrobatAppName
                tabName = "Acrobat Reader" & Chr(153)
            Case "FIREFOX"
                tabName = "Firefox" & Chr(153)
            Case AutocadAppName
                tabName = "Auto CAD" & Chr(153)
            Case InventorAppName
                tabName = "Inventor" & Chr(153)

            Case VisioAppName
                tabName = "Visio" & Chr(153)
        End Select
        If tabName = "" Then Return fileName
        Return tabName
    End Function
    ''' <summary>
    ''' Same mapping as getTabName, with extra labels for Excel, PowerPoint and Project (WINPROJ).
    ''' Its Picture Viewer text case includes the Chr(153) suffix, unlike getTabName.
    ''' </summary>
    Public Function getExistingTabName(ByVal processName As String, ByVal fileName As String) As String
        Dim tabName As String = ""
        Dim shortname As String
        shortname = ProcessName
        If processName.length <= 1 Then shortname = fileName
        Select Case shortname.ToUpper
            Case PictureViewerAppName
                tabName = "Picture Viewer" & Chr(153)

            Case corelAppName
                tabName = "Corel Paint" & Chr(153)

            Case "PICTURE VIEWER" & Chr(153)
                tabName = "Picture Viewer" & Chr(153)
            Case "EXCEL"
                tabName = "Excel" & Chr(153)
            Case PowerPointAppName
                tabName = "PowerPoint" & Chr(153)
            Case AcrobatAppName
                tabName = "Acrobat Reader" & Chr(153)
            Case "FIREFOX"
                tabName = "Firefox" & Chr(153)
            Case AutocadAppName
                tabName = "Auto CAD" & Chr(153)
            Case InventorAppName
                tabName = "Inventor" & Chr(153)
            Case "WINPROJ"
                tabName = "Project" & Chr(153)

            Case VisioAppName
                tabName = "Visio" & Chr(153)
        End Select
        If tabName = "" Then Return fileName
        Return tabName
    End Function
    ''' <summary>
    ''' Returns the path to show in the filename box, or an empty string for the viewer applications
    ''' listed below. Like getTabName it keys on the path when processName has fewer than two
    ''' characters, and an unmatched key returns path unchanged.
    ''' </summary>
    Public Function getFilePathName(ByVal processName As String, ByVal path As String) As String
        Dim filePathName As String = path
        Dim shortname As String
        shortname = processName
        If processName.Length = 0 Or processName.Length = 1 Then shortname = path

        Select Case shortname.ToUpper

            Case PictureViewerAppName
                filePathName = ""

            Case corelAppName
                filePathName = ""

            Case AcrobatAppName
                filePathName = ""

            Case AutocadAppName
                filePathName = ""

            Case InventorAppName
                filePathName = ""

            Case VisioAppName
                filePathName = ""
        End Select
        Return filePathName
    End Function
    ''' <summary>
    ''' Finds the window handles of the application behind myPage and stores them in appWindow,
    ''' docWindow and the page's AppDocData Tag. The Tag comes, in order of preference, from an
    ''' existing Tag, from another tab already hosting the same application, or from a search of
    ''' running processes. The process's main window is then polled up to numOfTries + 1 times, 100
    ''' ms apart. For tabs that are not viewer labels, it finishes by calling testfuncDoc and
    ''' reconciling appWindow with docWindow.
    ''' </summary>
    Public Sub setappWindow(ByVal numOfTries As Integer)

        Dim i As Integer

        If myPage Is Nothing Then Exit Sub
        ' appWindow is cleared first, so every early exit leaves it at 0, which the topmost and
        ' restore routines read as no window and skip.
        appWindow = 0
        Dim wProcess As Process
        Dim thisWindow As Integer
        If myPage.Tag Is Nothing Then
            Dim procName As String = getAppName(myPage.Name).ToUpper
            If myPage.Name.ToUpper().IndexOf("OUTLOOK") > -1 Then procName = OutlookAppName
            Dim p As TabPage
            ' Tabs with the same text as myPage are skipped so a page never matches itself; the
            ' fields are copied into a fresh AppDocData, so later writes to myPage.Tag leave the
            ' other tab's Tag as it was.
            For Each p In tbcConsole.TabPages
                If myPage.Text <> p.Text And Not p.Tag Is Nothing Then
                    If p.Tag.applicationName = procName Then
                        Dim a As New AppDocData
                        a.mainWindow = p.Tag.mainWindow
                        a.applicationName = p.Tag.applicationName
                        a.pid = p.Tag.pid
                        myPage.Tag = a
                        Exit For
                    End If
                End If
            Next

        End If
        If myPage.Tag Is Nothing Then

            Try
                Dim tag As New AppDocData
                Dim useRundll As Boolean = False
                ' The Picture Viewer is searched for as a rundll32 process; this overwrites
                ' appName, so every later step of this method and later callers see "rundll32".
                If appName.ToUpper.Equals(PictureViewerAppName) Then
                    appName = "rundll32"
                    useRundll = True
                End If
                Dim processArry() As Process = Process.GetProcessesByName(AppName)
                If processArry.Length > 0 Then
                    ' Find the appropriate process for the fileName/appName
                    For Each wProcess In processArry
                        ' Since And binds tighter than Or, a process qualifies if it is rundll32
                        ' with "Picture" in its window title, or if the application is neither
                        ' rundll32 nor Word. In the second case the first process returned is
                        ' taken.
                        If AppName = "rundll32" And mainTitleOf(wProcess).IndexOf("Picture") > -1 Or (Not AppName = "rundll32" And Not AppName = WordAppName) Then
                            tag = New AppDocData
                            tag.mainWindow = mainWindowOf(wProcess).ToInt32
                            tag.applicationName = AppName
                            tag.pid = wProcess.Id
                            If AppName.ToUpper = WordAppName Then tag.docWindow = mainWindowOf(wProcess).ToInt32

                            If AppName.ToUpper() = OutlookAppName Then myPage.Text = mainTitleOf(wProcess)

                            myPage.Tag = tag
                            Exit For

                        ElseIf AppName = WordAppName Then
                            Dim runningName As String = myPage.Text
                            If runningName.StartsWith("**") Then runningName = runningName.Substring(2)
                            Dim tabIndex As Integer = runningName.IndexOf(".")
                            If tabIndex > -1 Then runningName = runningName.Substring(0, tabIndex)
                            If mainTitleOf(wProcess).ToUpper.IndexOf(runningName.ToUpper()) > -1 Then

                                tag = New AppDocData
                                tag.mainWindow = mainWindowOf(wProcess).ToInt32
                                tag.applicationName = AppName
                                tag.pid = wProcess.Id
                                tag.docWindow = mainWindowOf(wProcess).ToInt32
                                myPage.Tag = tag
                            End If
                        End If
                    Next

                End If
            Catch ex As Exception
            End Try
        End If
        ' If no process was found, the method ends here with appWindow still 0.
        If myPage.Tag Is Nothing Then Exit Sub
        If Me.appName.ToUpper = OutlookAppName And myPage.Text.ToUpper.IndexOf("OUTLOOK") > -1 Then
            Threading.Thread.Sleep(300)
        End If

        ' A pass ends the loop as soon as a non-zero handle is found, even a duplicate one, so
        ' only a zero handle or an exception leads to a retry. Example: numOfTries = 5 allows at
        ' most six attempts.
        For i = 0 To numofTries
            Try
                Dim appData As AppDocData = myPage.Tag

                Dim runningProcess As Process = Process.GetProcessById(appData.pid)
                thisWindow = mainWindowOf(runningProcess).ToInt32()

                If thisWindow > 0 Then
                    Dim appDup As Boolean = False
                    ' Several Word documents can share one process, so a handle already recorded
                    ' on another tab marks this one as a duplicate and leaves appWindow at 0.
                    ' Another tab with no Tag makes the late-bound comparison throw, and the Catch
                    ' then zeroes appWindow.
                    If appName = WordAppName And Me.tbcConsole.TabCount > 1 Then
                        Dim p As TabPage
                        For Each p In tbcConsole.TabPages
                            If (Not p Is myPage _
                                  And thisWindow = p.Tag.mainWindow) Then appDup = True
                        Next

                    End If
                    If Not appDup Then
                        appWindow = thisWindow
                        myPage.Tag.mainWindow = appWindow
                        ' Outlook tabs take the live window title as their text when both the tab
                        ' text and the window title mention Outlook.
                        If appName.ToUpper = OutlookAppName And myPage.Text.ToUpper.IndexOf("OUTLOOK") > -1 And _
 mainTitleOf(runningProcess).ToUpper.IndexOf("OUTLOOK") > -1 Then
                            myPage.Text = mainTitleOf(runningProcess)
                        End If

                        Exit For
                    End If
                    Exit For


                End If
            Catch ex As Exception
                appWindow = 0
            End Try
            Threading.Thread.Sleep(100)
        Next
        ' Tabs with one of these fixed viewer labels skip the document lookup; all others wait one
        ' second before testfuncDoc is called with documentName and applicationName set.
        If myPage.Text <> "Picture Viewer" & Chr(153) And myPage.Text <> "Visio" & Chr(153) And myPage.Text <> "Acrobat Reader" & Chr(153) And _
            myPage.Text <> "Firefox" & Chr(153) And myPage.Text <> "Auto CAD" & Chr(153) Then

            If AppName <> PowerPointAppName Then
                Threading.Thread.Sleep(1000)
            Else
                Threading.Thread.Sleep(1000)
            End If

            If AppName = OutlookAppName Then

                ' Outlook tabs use their text, which may just have been replaced with the window
                ' title; other tabs use the saved path from the tab Name without its extension.
                documentName = myPage.Text
            Else
                documentName = Me.FileWithoutExtension(myPage.Name)
            End If
            applicationName = AppName
            testfuncDoc()
            ' For Explorer a positive docWindow replaces appWindow; otherwise a positive appWindow
            ' is copied into docWindow, so the two agree whenever either is set.
            If myPage.Tag.ApplicationName.toUpper = ExplorerAppName Then
                If Not docWindow <= 0 Then
                    appWindow = docWindow

                ElseIf appWindow > 0 And docWindow <= 0 Then

                    docWindow = appWindow

                End If

            End If
            ' For Outlook, appWindow is taken from docWindow even when docWindow is 0.
            If myPage.Tag.ApplicationName.toUpper = OutlookAppName Then

                appWindow = docWindow

            End If
            ' The write-back to the Tag is late-bound; a failure is ignored and the fields keep
            ' the values computed above.
            Try
                myPage.Tag.mainWindow = appWindow

                myPage.Tag.docWindow = docWindow
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(3)
        End If
    End Sub
    ''' <summary>
    ''' Brings the hosted window to the top of the z-order. A maximized window keeps its current
    ''' rectangle; any other window is fitted inside the viewer with a 5-pixel side inset, 50 pixels
    ''' from the top, and 110 pixels less height. Example: a viewer at screen point (100, 200) sized
    ''' 800 × 600 places the window at (105, 250) sized 790 × 490.
    ''' </summary>
    Public Sub appWindowtopmostOn()

        If myPage Is Nothing Then Exit Sub
        If appWindow <= 0 Then Exit Sub
        If Not isDocumentUpdateEnabled Then Exit Sub ' Exit if revert to native process is in progress.
        isZoomedState = IsZoomed(appWindow)
        Try
            If isZoomedState Then
                SetWindowPos(appWindow, HWND_TOPMOST, getRectLeft(appWindow), _
                    getRectTop(appWindow), getRectRight(appWindow) - getRectLeft(appWindow), _
                    getRectBottom(appWindow) - getRectTop(appWindow), SWP_SHOWWINDOW)

            Else
                SetWindowPos(appWindow, HWND_TOPMOST, Me.Parent.PointToScreen(Me.Location).X + 5, _
                    Me.Parent.PointToScreen(Me.Location).Y + 50, Me.Width - 10, Me.Height - 110, SWP_SHOWWINDOW)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sends the hosted window to the bottom of the z-order without activating it, using the same
    ''' geometry as appWindowtopmostOn. It moves nothing unless the anchor box is checked, and once
    ''' past the guards it pauses 100 ms.
    ''' </summary>
    Public Sub appWindowtopmostOff()

        If myPage Is Nothing Then Exit Sub
        If appWindow <= 0 Then Exit Sub
        isZoomedState = IsZoomed(appWindow)
        Try

            If Me.cbxAnchor.Checked Then
                If isZoomedState Then
                    SetWindowPos(appWindow, HWND_BOTTOM, getRectLeft(appWindow), _
                                getRectTop(appWindow), getRectRight(appWindow) - getRectLeft(appWindow), _
                                getRectBottom(appWindow) - getRectTop(appWindow), SWP_NOACTIVATE)

                Else
                    SetWindowPos(appWindow, HWND_BOTTOM, Me.Parent.PointToScreen(Me.Location).X + 5, _
                    Me.Parent.PointToScreen(Me.Location).Y + 50, Me.Width - 10, Me.Height - 110, SWP_NOACTIVATE)
                End If
            End If
        Catch ex As Exception
        End Try
        System.Threading.Thread.Sleep(100)
    End Sub
    ''' <summary>
    ''' Like appWindowtopmostOff, but docWindow moves along with appWindow. When unanchored, both
    ''' windows still drop to the bottom at their own current rectangles.
    ''' </summary>
    Public Sub appWindowtopmostOffWithUnanchored()

        If myPage Is Nothing Then Exit Sub
        If appWindow <= 0 Then Exit Sub
        isZoomedState = IsZoomed(appWindow)
        Try

            If Me.cbxAnchor.Checked Then
                If isZoomedState Then
                    SetWindowPos(appWindow, HWND_BOTTOM, getRectLeft(appWindow), _
                                getRectTop(appWindow), getRectRight(appWindow) - getRectLeft(appWindow), _
                                getRectBottom(appWindow) - getRectTop(appWindow), SWP_NOACTIVATE)

                    SetWindowPos(docWindow, HWND_BOTTOM, getRectLeft(docWindow), _
                                getRectTop(docWindow), getRectRight(docWindow) - getRectLeft(docWindow), _
                                getRectBottom(docWindow) - getRectTop(docWindow), SWP_NOACTIVATE)

                Else
                    SetWindowPos(appWindow, HWND_BOTTOM, Me.Parent.PointToScreen(Me.Location).X + 5, _
                    Me.Parent.PointToScreen(Me.Location).Y + 50, Me.Width - 10, Me.Height - 110, SWP_NOACTIVATE)
                    SetWindowPos(docWindow, HWND_BOTTOM, Me.Parent.PointToScreen(Me.Location).X + 5, _
                    Me.Parent.PointToScreen(Me.Location).Y + 50, Me.Width - 10, Me.Height - 110, SWP_NOACTIVATE)


                End If
            Else
                SetWindowPos(appWindow, HWND_BOTTOM, getRectLeft(appWindow), _
                                getRectTop(appWindow), getRectRight(appWindow) - getRectLeft(appWindow), _
                                getRectBottom(appWindow) - getRectTop(appWindow), SWP_NOACTIVATE)

                SetWindowPos(docWindow, HWND_BOTTOM, getRectLeft(docWindow), _
                                getRectTop(docWindow), getRectRight(docWindow) - getRectLeft(docWindow), _
                                getRectBottom(docWindow) - getRectTop(docWindow), SWP_NOACTIVATE)

            End If
        Catch ex As Exception
        End Try
        System.Threading.Thread.Sleep(100)
    End Sub
    ''' <summary>
    ''' Places the hosted window directly beneath the foreground window in the z-order. It keeps
    ''' repositioning while the foreground handle changes between calls. Once a call sees the same
    ''' handle as the previous one, externalFormCounter becomes 1 and later calls exit early. They
    ''' stay blocked until the remembered window's title is empty or in the reset list, which sets
    ''' the counter back to 0.
    ''' </summary>
    Public Sub appWindowtopmostOffRelative()

        ' titleCheckEnabled is cleared before the guards, so it ends up False even when no window
        ' is hosted.
        titleCheckEnabled = False
        If myPage Is Nothing Then Exit Sub
        If appWindow <= 0 Then Exit Sub

        Threading.Thread.Sleep(100)
        Dim SENDWINDOW As Integer
        Dim lRes As Integer
        ' The buffer is sized by SWP_HIDEWINDOW, and that value is also passed as the maximum
        ' length. WM_GETTEXT returns the number of characters copied, which the Substring uses to
        ' drop the padding. The title read belongs to the fgWindow saved by the previous call, not
        ' the current foreground window.
        Dim strTextNew As String = Space(SWP_HIDEWINDOW)
        lRes = SendMessage(fgWindow, WM_GETTEXT, SWP_HIDEWINDOW, strTextNew)
        strTextInTopoffRelative = strTextNew.Substring(0, lRes)
        Threading.Thread.Sleep(100)
        If strTextInTopoffRelative = "Start Menu" Or strTextInTopoffRelative = "" Or strTextInTopoffRelative = "Untitled Message" Or strTextInTopoffRelative.StartsWith("RE:") Or strTextInTopoffRelative.StartsWith("FW:") Then externalFormCounter = 0

        ' isRestoreEnabled records whether that remembered window had any title at all.
        If strTextInTopoffRelative = "" Then
            isRestoreEnabled = False
        Else
            isRestoreEnabled = True

        End If

        If externalFormCounter > 0 Then Exit Sub
        SENDWINDOW = fgWindow
        fgWindow = GetForegroundWindow()
        If SENDWINDOW = fgWindow Then
            externalFormCounter = externalFormCounter + 1

        End If

        isZoomedState = IsZoomed(appWindow)
        Try

            If Me.cbxAnchor.Checked Then

                If isZoomedState Then
                    ' Passing fgWindow as the insert-after handle puts appWindow immediately
                    ' beneath it in the z-order.
                    SetWindowPos(appWindow, fgWindow, getRectLeft(appWindow), _
                                getRectTop(appWindow), getRectRight(appWindow) - getRectLeft(appWindow), _
                                getRectBottom(appWindow) - getRectTop(appWindow), SWP_NOACTIVATE)

                Else
                    SetWindowPos(appWindow, fgWindow, Me.Parent.PointToScreen(Me.Location).X + 5, _
                    Me.Parent.PointToScreen(Me.Location).Y + 50, Me.Width - 10, Me.Height - 110, SWP_NOACTIVATE)
                End If

                ' keepDocumentConsoleWindowsTogether runs only on the anchored path.
                keepDocumentConsoleWindowsTogether()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Restores the hosted window from minimized or maximized. Unanchored, it is shown normally and
    ''' then made non-topmost at its restored rectangle, which is read after ShowWindow. Anchored,
    ''' it is restored and made topmost over the viewer only when no maximize is pending and the
    ''' window is new or not maximized. A maximized existing document therefore keeps its state.
    ''' isNewDoc is cleared afterwards, so the new-document case applies to a single call.
    ''' </summary>
    Public Sub restoreappWindow()

        If myPage Is Nothing Then Exit Sub
        If appWindow <= 0 Then Exit Sub
        isZoomedState = IsZoomed(appWindow)
        Try
            If Not Me.cbxAnchor.Checked Then

                ShowWindow(appWindow, SW_SHOWNORMAL)

                ' If the window was maximized, the following will restore the window to its original size.

                SetWindowPos(appWindow, HWND_NOTOPMOST, getRectLeft(appWindow), _
                                getRectTop(appWindow), getRectRight(appWindow) - getRectLeft(appWindow), _
                                getRectBottom(appWindow) - getRectTop(appWindow), SWP_SHOWWINDOW)
            Else
                If Not isMaxChecked And (isNewDoc Or Not isZoomedState) Then
                    ShowWindow(appWindow, SW_SHOWNORMAL)
                    SetWindowPos(appWindow, HWND_TOPMOST, Me.Parent.PointToScreen(Me.Location).X + 5, _
                    Me.Parent.PointToScreen(Me.Location).Y + 50, Me.Width - 10, Me.Height - 110, SWP_SHOWWINDOW)
                End If
            End If
            isNewDoc = False
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Re-arms WindowCheckCounter with 50 and brings the containing form back to normal size if it
    ''' is minimized.
    ''' </summary>
    Public Sub unMinimizeForm()
        WindowCheckCounter = 50
        If Me.ParentForm.WindowState = FormWindowState.Minimized Then
            Me.ParentForm.WindowState = FormWindowState.Normal
        End If
    End Sub
End Class
