' Runs on each tick of a timer that polls the external application windows hosted in this viewer's
' tabs and keeps them in step with the form. A tick first serves a pending document-display
' countdown and skips while a mouse button is down. It then decides whether the hosted window may
' stay topmost, based on what is in the foreground, and re-places the hosted window when the form
' or that window has moved. Next it follows the hosted process's title to retitle or add tabs, and
' closes one process per tick during close-all. When no tabs remain it tears down the tab control.
' State is shared through form fields such as WindowCheckCounter, titleCheckEnabled,
' transitionToForeground, myPage, myPageIndex and the cached position fields.
Imports System.Threading

Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The timer restarts itself only at the normal end of this method and on the missing-parent
    ''' returns. A tick that performs the final close-all step therefore ends polling until
    ''' something else starts the timer again.
    ''' </summary>
    Private Sub tmrCheckTabs1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCheckTabs1.Tick

        Dim myTab As TabPage
        Dim titleTextLength As Int32
        Dim titleBufferLotus As String
        Dim winPid As Int32

        Dim currentWindowStyleLong As Int32

        ' WindowCheckCounter delays finishing a new document by whole ticks. With the counter at
        ' 3, three ticks only decrement it and return, and the fourth tick clears the flag and
        ' calls finishDisplayNewDocument. The timer has not been stopped at this point, so it
        ' keeps ticking.
        If toFinishDocumentDisplay = True Then
            If WindowCheckCounter > 0 Then
                WindowCheckCounter -= 1
                Exit Sub
            Else
                toFinishDocumentDisplay = False
                finishDisplayNewDocument()
                Exit Sub
            End If

        End If
        ' While any mouse button is held, for example during a drag or resize, the tick does
        ' nothing and the timer keeps running. Repositioning and title checks wait until the
        ' button is released.
        If MouseButtons <> Windows.Forms.MouseButtons.None Then
            Exit Sub
        End If

        ' The timer is stopped for the rest of the tick so the SendMessage and Sleep calls
        ' below cannot overlap with a later tick. The end of the method and the early returns
        ' for a missing parent restart it; the other early returns leave the timer stopped.
        tmrCheckTabs1.Stop()

        If (Not myPage Is Nothing) Then
            If (Not myPage.Tag Is Nothing) Then

                ' parentForm1 and parentForm3 are this control's parent and grandparent. Both are
                ' used in the foreground tests below, so both must exist before those tests run.
                Dim parentForm1 As Control = Me.Parent
                Dim parentForm3 As Control

                If (parentForm1 Is Nothing) Then
                    tmrCheckTabs1.Start()
                    Exit Sub
                End If
                parentForm3 = Me.Parent.Parent
                If (parentForm3 Is Nothing) Then
                    tmrCheckTabs1.Start()
                    Exit Sub
                End If

                ' With GWL_HWNDPARENT, GetWindowLong returns the owner of the foreground window. A
                ' dialog owned by the hosted window or by this control can then be compared
                ' against appWindow and Me.Handle and counted as one of ours.
                currentWindowStyleLong = GetWindowLong(GetForegroundWindow(), GWL_HWNDPARENT)

                ' The hosted window's edges are read once, before anything in this tick can move
                ' it. They are compared later against the values cached on the previous resize
                ' pass.
                Dim myRectLeft1 As Long = getRectLeft(appWindow)
                Dim myRectRight1 As Long = getRectRight(appWindow)
                Dim myRectTop1 As Long = getRectTop(appWindow)
                Dim myRectBottom1 As Long = getRectBottom(appWindow)
                Dim myWinText As String
                If (Not tbcConsole Is Nothing) Then

                    If cbxAnchor.Checked = True And tbcConsole.TabCount > 0 Then
                        ' The space-filled string is the receive buffer, and the same constant is
                        ' both its length and the most characters WM_GETTEXT may copy. SendMessage
                        ' returns how many characters were copied, and only that many are kept.
                        titleBufferLotus = Space(SWP_HIDEWINDOW)
                        titleTextLength = SendMessage(GetForegroundWindow(), WM_GETTEXT, SWP_HIDEWINDOW, titleBufferLotus)

                        ' Trim the null character.
                        myWinText = titleBufferLotus.Substring(0, titleTextLength)
                        ' winPid receives the id of the process that owns the foreground window,
                        ' which is matched against the current page's pid.
                        GetWindowThreadProcessId(GetForegroundWindow(), winPid)

                        ' All tabs are scanned without stopping early, and every tab's Tag is cast
                        ' to AppDocData. The flag is set when the foreground window is the main
                        ' window of any tab, not only the selected one.
                        Dim foregroundIsProjectTab As Boolean = False

                        If (Not tbcConsole Is Nothing) Then
                            If tbcConsole.TabCount > 0 Then
                                For Each myTab In tbcConsole.TabPages
                                    Dim myAppDocData As AppDocData = CType(myTab.Tag, AppDocData)
                                    If myAppDocData.mainWindow = GetForegroundWindow Then
                                        foregroundIsProjectTab = True
                                    End If
                                Next
                            End If
                        End If

                        ' Drop the topmost state and pause title tracking in these cases: the
                        ' saved page index is set, a different window titled "brilaNo" is in
                        ' front, a new, reply or forward mail window is in front, or the
                        ' foreground window belongs to none of the known windows. Otherwise
                        ' the ElseIf brings the hosted window forward once.
                        If ((tMainForm.isSavedPageindex) Or (myWinText = "brilaNo" And tMainForm.Handle.ToInt32 <> GetForegroundWindow()) Or (myWinText = "Untitled Message") Or myWinText.StartsWith("RE:") Or myWinText.StartsWith("FW:")) Or Not ((checkForeground(tMainForm) And isDocked) Or ((winPid = myPage.Tag.pid) And (appWindow = currentWindowStyleLong) Or foregroundIsProjectTab Or checkForeground(parentForm3) Or checkForeground(parentForm1) Or (GetShellWindow() = GetForegroundWindow) Or (appWindow = GetForegroundWindow) Or (docWindow = GetForegroundWindow) Or (Me.Handle.ToInt32 = currentWindowStyleLong))) Then
                            titleCheckEnabled = False
                            transitionToForeground = False
                            appWindowtopmostOffRelative()
                        ElseIf cbxAnchor.Checked = True And transitionToForeground = False And Not (GetShellWindow() = GetForegroundWindow) Then
                            externalFormCounter = 0
                            transitionToForeground = True
                            If isRestoreEnabled Then
                                If isDocked Then
                                    ' Setting TopMost to True and then False raises the main form
                                    ' above other windows without leaving it permanently topmost.
                                    tMainForm.TopMost = True
                                    tMainForm.TopMost = False
                                    tMainForm.BringToFront()
                                Else
                                    Me.Parent.Parent.Focus()
                                End If
                                appWindowtopmostOn()
                            End If
                            titleCheckEnabled = True

                        End If
                    End If
                End If
                ' A resize pass needs document updates enabled, a live tab control and no mouse
                ' button down. It is then cancelled only when all eight cached values match. For
                ' example, if the form moved 10 pixels to the right, the screen X no longer equals
                ' myLocationX, so rectangleCheck is False and the pass runs.
                Dim resize As Boolean = True
                resize = resize And (isDocumentUpdateEnabled)
                resize = resize And (Not tbcConsole Is Nothing)
                resize = resize And (MouseButtons = Windows.Forms.MouseButtons.None)
                If resize Then
                    Dim rectangleCheck As Boolean = True
                    rectangleCheck = rectangleCheck And (myRectLeft1 = myRectLeft) And (myRectRight1 = myRectRight) And (myRectTop1 = myRectTop) And (myRectBottom1 = myRectBottom) And (PointToScreen(Me.Location).X = myLocationX)
                    Dim locationYCheck As Boolean
                    locationYCheck = rectangleCheck And (PointToScreen(Me.Location).Y = myLocationY)
                    Dim sizeCheck As Boolean
                    sizeCheck = locationYCheck And (Me.Size.Width = mySizeWidth)
                    resize = resize And (Not (sizeCheck And Me.Size.Height = mySizeHeight))
                End If
                If resize Then

                    If (cbxAnchor.Checked = True) Then
                        If myPage IsNot Nothing Then
                            ' A minimized parent form is restored first when the hosted window is
                            ' also iconic, so the hosted window has a visible host to return into.
                            If Me.ParentForm.WindowState = FormWindowState.Minimized AndAlso IsIconic(appWindow) = True Then
                                Me.ParentForm.WindowState = FormWindowState.Normal
                            End If

                            ' Taken together, restoreappWindow runs when the window is iconic and
                            ' was zoomed last tick, or whenever it was not zoomed last tick. It is
                            ' skipped only for a window that was zoomed and is not iconic.
                            If (IsIconic(appWindow) = True) Then
                                If (isZoomedState = True) Then
                                    restoreappWindow()
                                End If
                            End If
                            If (isZoomedState = False) Then
                                restoreappWindow()
                            End If
                            checkMaximizedMode()
                        End If
                    End If
                    ' The cache is refreshed only after a resize pass. An unchanged layout on
                    ' later ticks then matches the cache and skips the work.
                    myLocationX = PointToScreen(Me.Location).X
                    myLocationY = PointToScreen(Me.Location).Y
                    mySizeWidth = Me.Size.Width
                    mySizeHeight = Me.Size.Height
                    myRectLeft = myRectLeft1
                    myRectRight = myRectRight1
                    myRectTop = myRectTop1
                    myRectBottom = myRectBottom1
                End If
            End If
        End If

        ' When the main form is in front and the hosted window is maximized, the maximize is
        ' undone and isNewDoc is set. isZoomedState is then recorded even when appWindow is 0, and
        ' the next tick's restore decision reads it.
        If (appWindow > 0) Then
            If (tMainForm.Handle.ToInt32 = GetForegroundWindow()) And (IsZoomed(appWindow) = True) Then
                isNewDoc = True
                restoreappWindow()
            End If
        End If
        isZoomedState = IsZoomed(appWindow)

        If (Not tbcConsole Is Nothing) Then
            checkTabs()

            ' The whole title-tracking block sits in a Try with an empty Catch. If the page's
            ' process has exited, GetProcessById throws and the rest of the block is skipped, but
            ' the tick still reaches the close-all handling below.
            Try
                Dim AppDoc1 As AppDocData = CType(myPage.Tag, AppDocData)
                Using ExtProcess1 As Process = Process.GetProcessById(AppDoc1.pid)
                Dim appDD As New AppDocData
                ' WindowCheckCounter also throttles title tracking: while it is positive, each
                ' tick only decrements it.
                If WindowCheckCounter > 0 Then
                    WindowCheckCounter -= 1
                Else
                    If (titleCheckEnabled) Then

                        Dim oldWindowTitle As String = ""
                        ' For the imaging application, the first process named appName whose pid
                        ' is in no tab supplies oldWindowTitle and the window data in appDD, and
                        ' the search stops there. If every such process already has a tab,
                        ' oldWindowTitle stays empty. All listed processes are disposed
                        ' afterwards.
                        If (AppDoc1.applicationName = OfficeImagingAppName) Then
                            Dim myProcessArray As Process() = System.Diagnostics.Process.GetProcessesByName(appName)

                            For intCounter As Int32 = 0 To myProcessArray.Length - 1
                                Dim myTabPid As Int32 = myProcessArray(intCounter).Id
                                Dim myIsContained As Boolean = False
                                For Each myTab1 As TabPage In tbcConsole.TabPages
                                    If (myTab1.Tag.pid = myTabPid) Then
                                        myIsContained = True
                                        Exit For
                                    End If
                                Next
                                If (myIsContained = False) Then
                                    Dim myProcess As Process

                                    myProcess = System.Diagnostics.Process.GetProcessById(myTabPid)
                                    oldWindowTitle = mainTitleOf(myProcess)
                                    appDD.pid = myProcess.Id
                                    appDD.docWindow = mainWindowOf(myProcess).ToInt32
                                    appDD.mainWindow = mainWindowOf(myProcess).ToInt32
                                    appDD.applicationName = myProcess.ProcessName
                                    myProcess.Dispose()
                                    Exit For
                                End If
                            Next intCounter
                            For Each listedProcess As Process In myProcessArray
                                listedProcess.Dispose()
                            Next
                        End If
                        ' Title tracking is skipped for the "Started" page, while a saved page
                        ' index is set, or when anchoring is off. The next test also excludes a
                        ' fixed set of applications, matched by name or by tab text ending in
                        ' Chr(153).
                        If (Not (myPage.Name = "Started")) And (tMainForm.isSavedPageindex = False) And (cbxAnchor.Checked) Then
                            If (AppDoc1.applicationName.ToUpper <> OutlookAppName) And (AppDoc1.applicationName.ToUpper <> "IEXPLORE") And Not myPage.Text = ("Picture Viewer" + Chr(153)) And Not myPage.Text = ("Corel Paint" + Chr(153)) And Not myPage.Text = ("Acrobat Reader" + Chr(153)) And Not myPage.Text = ("Firefox" + Chr(153)) And Not myPage.Text = ("Auto CAD" + Chr(153)) And Not myPage.Text = ("Inventor" + Chr(153)) And Not myPage.Text = ("Visio" + Chr(153)) Then
                                'pivot on processname
                                Dim cntlID As String = myPage.Text

                                ' The tab text is normalized by dropping a leading "**" and
                                ' cutting at the first dot. For example, "**Report.v2.docx"
                                ' becomes "Report.v2.docx" and then "Report". The result is
                                ' compared case-insensitively with the name taken from the
                                ' process's current main title.
                                If cntlID.StartsWith("**") Then
                                    cntlID = cntlID.Substring(2)
                                End If
                                Dim x As Int32 = cntlID.IndexOf(".")
                                If (x > -1) Then
                                    cntlID = cntlID.Substring(0, x)
                                End If
                                Dim extProcessWindow As String = FileWithoutExtension(extractFileNameFromTitle(mainTitleOf(ExtProcess1)))


                                ' In VB, And binds tighter than Or. The condition is therefore
                                ' true when the imaging search found a real new title, or when the
                                ' process title is non-empty, differs from the tab name and the
                                ' application is not projectAppName.
                                If ((oldWindowTitle <> "" And oldWindowTitle <> "Untitled Message" And Not oldWindowTitle.StartsWith("RE:") And Not oldWindowTitle.StartsWith("FW:")) Or (mainTitleOf(ExtProcess1) <> "" And cntlID.ToUpper() <> extProcessWindow.ToUpper()) And Not (AppDoc1.applicationName = projectAppName)) Then
                                    ' When a tab close is pending, the title change is taken as
                                    ' that tab closing: the flag is cleared, the document window
                                    ' is destroyed and the page is removed.
                                    If (inCloseTab = True) Then
                                        inCloseTab = False
                                        SendMessage(myPage.Tag.docWindow, WM_DESTROY, 0, 0)
                                        tbcConsole.Controls.Remove(myPage)
                                    Else
                                        Dim winMatch As Boolean = False
                                        If inCloseAllProcesses = False Then

                                            ' This loop looks for another tab, at an index other
                                            ' than myPageIndex, with the same normalized name and
                                            ' the same process name. intCount tracks the index
                                            ' alongside the For Each.
                                            Dim myTabPagecollection As TabControl.TabPageCollection = tbcConsole.TabPages
                                            Dim intCount As Int32 = 0
                                            For Each myTPage As TabPage In myTabPagecollection
                                                Dim currentWindowTitle As String = myTPage.Text

                                                If currentWindowTitle.StartsWith("**") Then
                                                    currentWindowTitle = currentWindowTitle.Substring(2)
                                                End If
                                                Dim currentX As Int32 = currentWindowTitle.IndexOf(".")
                                                If (currentX > -1) Then
                                                    currentWindowTitle = currentWindowTitle.Substring(0, currentX)
                                                End If
                                                If intCount <> myPageIndex _
                                                    And FileWithoutExtension(currentWindowTitle).ToUpper = FileWithoutExtension(extractFileNameFromTitle(mainTitleOf(ExtProcess1))).ToUpper _
                                                    And ExtProcess1.ProcessName.ToUpper.Equals(myTPage.Tag.applicationName.ToUpper) Then
                                                    winMatch = True
                                                    Exit For
                                                End If
                                                intCount += 1
                                            Next

                                            ' A new tab is considered when the imaging search
                                            ' found a title other than the bare word-processor
                                            ' title. It is also considered when no other tab
                                            ' matches and the page is not a word-processor or
                                            ' NOTEPAD page whose main window is still the
                                            ' process's main window.
                                            If (((oldWindowTitle <> "") And (oldWindowTitle <> "Microsoft Office Word")) Or ((winMatch = False) And Not ((AppDoc1.applicationName = WordAppName Or AppDoc1.applicationName = "NOTEPAD") And AppDoc1.mainWindow = mainWindowOf(ExtProcess1).ToInt32))) Then
                                                Dim extTab As New TabPage
                                                extTab.Name = ""
                                                If oldWindowTitle <> "" Then
                                                    extTab.Text = extractFileNameFromTitle(oldWindowTitle)
                                                Else
                                                    extTab.Text = extractFileNameFromTitle(mainTitleOf(ExtProcess1))
                                                End If

                                                ' testfuncDoc works through the shared documentName,
                                                ' applicationName, docWindow and appWindow fields.
                                                ' The current page's handles are saved before the
                                                ' call and put back after it, so that only appDD
                                                ' receives the found windows.
                                                Try
                                                    If appDD.applicationName = "" Then
                                                        appDD.applicationName = AppDoc1.applicationName
                                                        appDD.pid = AppDoc1.pid
                                                        appDD.mainWindow = mainWindowOf(ExtProcess1).ToInt32
                                                        documentName = FileWithoutExtension(extTab.Text)
                                                        applicationName = appDD.applicationName
                                                        Dim doc As Int32 = docWindow
                                                        Dim win As Int32 = appWindow
                                                        Call testfuncDoc()
                                                        appDD.docWindow = docWindow
                                                        appDD.mainWindow = appWindow
                                                        docWindow = doc
                                                        appWindow = win
                                                    End If

                                                    ' A missing document window falls back to the main
                                                    ' window, except for projectAppName. Word-processor
                                                    ' pages instead use the document window as the main
                                                    ' window as well.
                                                    If Not myPage.Tag.applicationName = projectAppName Then
                                                        If appDD.docWindow = 0 Then
                                                            appDD.docWindow = appDD.mainWindow
                                                        End If
                                                    End If
                                                    If myPage.Tag.applicationName = WordAppName Then
                                                        appDD.mainWindow = appDD.docWindow
                                                    End If
                                                    extTab.Tag = appDD
                                                Catch ex As Exception
                                                End Try

                                                extTab.DockPadding.Bottom = 15
                                                extTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                                                extTab.Location = New System.Drawing.Point(4, 25)
                                                extTab.Size = New System.Drawing.Size(340, 247)
                                                extTab.TabIndex = 10

                                                Dim myCount As Int32 = 0
                                                Dim tabExists As Boolean = False
                                                For Each myTab In myTabPagecollection
                                                    Dim myTabText As String = myTab.Text
                                                    If myTabText.StartsWith("**") Then
                                                        myTabText = myTabText.Substring(2)
                                                    End If

                                                    ' A tab with the same name, ignoring "**" and case,
                                                    ' and the same application already exists. No
                                                    ' duplicate is added.
                                                    If (FileWithoutExtension(myTabText).ToUpper = FileWithoutExtension(extTab.Text).ToUpper) And myTab.Tag.applicationName = extTab.Tag.applicationName Then
                                                        tabExists = True
                                                        Exit For
                                                    End If
                                                    myCount += 1
                                                Next
                                                Dim dummy As Int32
                                                If Not tabExists Then
                                                    ' A title that is only a bare application name has
                                                    ' no document yet, so the tab set is left unchanged.
                                                    If (mainTitleOf(ExtProcess1).Trim().Equals("Microsoft Excel")) Or (mainTitleOf(ExtProcess1).Trim().Equals("Microsoft PowerPoint")) Or (mainTitleOf(ExtProcess1).Trim().Equals("Microsoft Word")) Or (mainTitleOf(ExtProcess1).Trim().Equals("Microsoft Office Word")) Or mainTitleOf(ExtProcess1).StartsWith("Corel Paint Shop Pro X - ") Then
                                                    Else
                                                        ' A separate tab is added only for a different,
                                                        ' non-zero document window of the same process,
                                                        ' whose text is not a generic name and which is not
                                                        ' the explorer application. Word-processor pages are
                                                        ' excluded. The new tab becomes selected, and myPage
                                                        ' and myPageIndex follow it, so later ticks track
                                                        ' it.
                                                        If (appDD.docWindow <> AppDoc1.docWindow) And (AppDoc1.docWindow <> 0) And appDD.pid = AppDoc1.pid And Not (extTab.Text = "Microsoft Office Word") And Not (extTab.Text = "Microsoft Access") And Not (extTab.Text = "Microsoft Project") And Not (extTab.Text = "Document") And Not AppDoc1.applicationName.ToUpper = ExplorerAppName Then
                                                            If AppDoc1.applicationName <> WordAppName Then
                                                                tbcConsole.TabPages.Add(extTab)
                                                                tbcConsole.SelectedTab = extTab
                                                                myPage = tbcConsole.SelectedTab
                                                                myPageIndex = tbcConsole.SelectedIndex
                                                            End If
                                                        ElseIf (FileWithoutExtension(myPage.Text) <> FileWithoutExtension(extractFileNameFromTitle(mainTitleOf(ExtProcess1))) And FileWithoutExtension(myPage.Text) <> "**" & FileWithoutExtension(extractFileNameFromTitle(mainTitleOf(ExtProcess1)))) Then

                                                            ' Otherwise the current tab is retitled when its
                                                            ' name differs from the title-derived name, both
                                                            ' with and without "**". The window is then shown
                                                            ' and placed topmost inside the form: 5 pixels in,
                                                            ' 50 down, 10 narrower and 110 shorter. For a form
                                                            ' at screen point (100,200) sized 800x600, the
                                                            ' window goes to (105,250) at 790x490.
                                                            myPage.Text = extractFileNameFromTitle(mainTitleOf(ExtProcess1))
                                                            If AppDoc1.applicationName.ToUpper = ExplorerAppName Then
                                                                myPage.Name = mainTitleOf(ExtProcess1)
                                                                txtViewerFilename.Text = mainTitleOf(ExtProcess1)
                                                            Else
                                                                myPage.Name = ""
                                                                txtViewerFilename.Text = ""
                                                            End If
                                                            ShowWindow(appWindow, SW_SHOWNORMAL)
                                                            dummy = SetWindowPos(appWindow, HWND_TOPMOST, PointToScreen(Me.Location).X + 5, PointToScreen(Me.Location).Y + 50, Me.Width - 10, Me.Height - 110, SWP_SHOWWINDOW)
                                                            restoreappWindow()
                                                        End If
                                                    End If
                                                End If
                                            ElseIf (winMatch = False And Not (ExtProcess1.ProcessName = "soffice")) Then 'word kludge
                                                ' Reached when no new tab is warranted. A process
                                                ' showing only a bare application title is killed.
                                                ' Otherwise the tab is renamed if its name no longer
                                                ' matches the title.
                                                If (mainTitleOf(ExtProcess1).Trim().Equals("Microsoft Excel")) Or (mainTitleOf(ExtProcess1).Trim().Equals("Microsoft PowerPoint")) Or (mainTitleOf(ExtProcess1).Trim().Equals("Microsoft Word")) Or (mainTitleOf(ExtProcess1).Trim().Equals("Microsoft Office Word")) Then
                                                    ExtProcess1.Kill()
                                                Else
                                                    'check string mismatch
                                                    Dim tabPageName As String
                                                    Dim currentTitle As String = extractFileNameFromTitle(mainTitleOf(ExtProcess1))

                                                    ' The comparison ignores a leading "**" on the tab
                                                    ' and any extension on the title, and is
                                                    ' case-insensitive.
                                                    If myPage.Text.StartsWith("**") Then
                                                        tabPageName = myPage.Text.Substring(2)
                                                    Else
                                                        tabPageName = myPage.Text
                                                    End If

                                                    If (tabPageName.ToUpper <> FileWithoutExtension(currentTitle).ToUpper) Then
                                                        myPage.Text = currentTitle
                                                        myPage.Name = ""
                                                        txtViewerFilename.Text = ""
                                                        restoreappWindow()
                                                    End If

                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                End Using
            Catch ex As Exception
            End Try

            ' Close-all handles one process per tick, and only when closedNextProcess is set. The
            ' flag is cleared first, and the Catch sets it again so that a failed step is retried
            ' on the next tick.
            If ((inCloseAllProcesses = True) And (closedNextProcess = True) And tbcConsole.TabCount > 0) Then
                closedNextProcess = False

                Try
                    cbxAnchor.Checked = False
                    topOffSingleWindow(docWindow, appWindow)

                    Dim myAppDocData As AppDocData = CType(myPage.Tag, AppDocData)
                    ' The close command goes to the document window for word-processor pages or
                    ' when a separate document window exists. For the mail application, the main
                    ' window is closed, restored and closed again. The Sleep calls block the UI
                    ' thread, which is why the timer was stopped above.
                    If myAppDocData.applicationName = WordAppName Or (docWindow > 0 And docWindow <> appWindow) Then
                        SendMessage(docWindow, WM_SYSCOMMAND, SC_CLOSE, 0)
                        Thread.Sleep(100)
                    ElseIf myAppDocData.applicationName = OutlookAppName Then
                        SendMessage(appWindow, WM_SYSCOMMAND, SC_CLOSE, 0)
                        Thread.Sleep(100)
                        restoreappWindow()
                        SendMessage(appWindow, WM_SYSCOMMAND, SC_CLOSE, 0)
                    Else
                        Thread.Sleep(100)
                        SendMessage(appWindow, WM_SYSCOMMAND, SC_CLOSE, 0)
                    End If
                    Thread.Sleep(100)
                    myAppDocData.closeFlag = True
                Catch ex As Exception
                    closedNextProcess = True
                End Try
            End If
            ' With no tabs left, the tab control is removed and every reference to it is cleared,
            ' so later ticks skip title tracking. Buttons stay enabled only while the main form is
            ' exiting.
            If tbcConsole.TabCount < 1 Then
                txtViewerFilename.Text = ""

                TabPanel1.Controls.Remove(tbcConsole)
                tbcConsole = Nothing
                tMainForm.savedConsololeTabControl = Nothing
                If tMainForm.inExit = False Then
                    cbxAnchor.Enabled = False
                    btnCloseDocument.Enabled = False
                End If
                ' Ending close-all either clears inExit or unchecks the view menu and closes the
                ' docked forms, then closes the application or returns focus to the tree. An
                ' undocked viewer closes its own parent form. Exit Sub leaves the timer stopped.
                If inCloseAllProcesses Then
                    If isDocked Then
                        If tMainForm.inExit Then
                            tMainForm.inExit = False
                        Else
                            tMainForm.MMViewDocument.Checked = False
                            CloseDockedForms(Me)
                        End If
                        tMainForm.frmTopOn()
                        If tMainForm.closeApplication Then
                            tMainForm.Close()
                        Else
                            tMainForm.restoreTreeFocus()
                        End If
                    Else
                        tMainForm.MMViewDocument.Checked = False

                        frmPKMMain.formView = Nothing
                        Me.ParentForm.Close()
                        tMainForm.frmTopOn()

                        If tMainForm.closeApplication Then
                            tMainForm.Close()
                        End If
                    End If

                    Exit Sub

                End If
            End If
        ElseIf inCloseAllProcesses = True Then
            ' The tab control is already gone but close-all is still set, so the viewer closes
            ' itself and leaves the timer stopped.
            If isDocked Then
                tMainForm.MMViewDocument.Checked = False
                CloseDockedForms(Me)
                If tMainForm.closeApplication Then
                    tMainForm.Close()
                Else
                    tMainForm.restoreTreeFocus()
                End If
            Else
                If Not (Me.ParentForm Is Nothing) Then
                    Me.ParentForm.Close()
                Else
                    tMainForm.MMViewDocument.Checked = False
                    If tMainForm.closeApplication Then
                        tMainForm.Close()
                    End If
                End If
            End If
            Exit Sub
        End If

        ' Reached only on ticks that did not end close-all, and the timer is restarted for the
        ' next poll.
        Call checkRefFiles()
        tmrCheckTabs1.Start()

    End Sub
End Class
