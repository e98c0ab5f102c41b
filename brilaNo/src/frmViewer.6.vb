' Keeps a set of external application windows, one per tab page of tbcConsole, lined up with this
' form: each tab's Tag holds an AppDocData with the process id, main window, document window and
' application name. Selecting a tab sets myPage, appWindow and docWindow. Those shared fields are
' then used to minimize the other windows, place the chosen one over the form and restore it.
' checkTabs sweeps every tab, closes tabs whose process or window is gone, and, while anchored,
' switches to a tab whose window the user brought to the front. The close buttons ask
' Yes/No/Cancel, and startCloseAllProcesses sets the flags that closeCurrentTab reads. Option
' Strict Off is what allows the late-bound reads such as page.Tag.mainWindow below.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports evmeTra.ApiFunctions
Imports brilaNo.FileUtilities

Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Minimizes the main window of every tab except the selected one, and does nothing until a
    ''' page has been recorded and the current app window handle is positive.
    ''' </summary>
    Sub minimizeappWindow()

        If myPage Is Nothing Then Exit Sub
        If appWindow <= 0 Then Exit Sub

        ' The zoom state of the app window of the page that was current is kept in isZoomedState,
        ' and tbcConsole_SelectedIndexChanged reads it later when deciding whether to reposition
        ' the new window.
        isZoomedState = IsZoomed(appWindow)

        Dim enumerator As IEnumerator
        Dim page As TabPage
        Dim docData As AppDocData


        enumerator = Me.tbcConsole.TabPages.GetEnumerator
        Dim n As Integer = 0
        ' The enumerator gives no index, so n counts tabs to compare with SelectedIndex; a failure
        ' on one tab is swallowed so the rest are still minimized.
        Do While enumerator.MoveNext

            page = DirectCast(enumerator.Current, TabPage)
            docData = DirectCast(page.Tag, AppDocData)
            Try
                If Me.tbcConsole.SelectedIndex <> n Then
                    ShowWindow(docData.mainWindow, SW_MINIMIZE)
                End If
            Catch ex As Exception

            End Try


            n = n + 1

        Loop


    End Sub
    ''' <summary>
    ''' Returns the text after the last dot, upper-cased, by cutting the name just past each dot in
    ''' turn: "report.v2.docx" gives "v2.docx", then "docx", then "DOCX". A name with no dot comes
    ''' back whole in upper case, and one ending in a dot gives "".
    ''' </summary>
    Private Function getFileType(ByVal name As String) As String

        Dim n As Integer
        Dim namePart As String = name

        n = 0
        Do While n > -1
            n = namePart.IndexOf(".")
            If n > -1 Then
                namePart = namePart.Substring(n + 1)
            Else
                Return namePart.ToUpper
            End If
        Loop

        Return ""
    End Function

    ''' <summary>
    ''' Checking anchors the selected tab as myPage and brings its window back, unless a document
    ''' close is under way, then re-enables updates and the foreground checks in checkTabs.
    ''' Unchecking turns those checks off, drops the topmost setting, restores the app window and
    ''' brings it to the front.
    ''' </summary>
    Sub cbxAnchor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxAnchor.CheckedChanged

        If Me.tbcConsole Is Nothing Then Exit Sub

        If Me.tbcConsole.SelectedIndex >= 0 Then
            If Me.tbcConsole.SelectedTab IsNot Nothing Then
                If Me.cbxAnchor.Checked Then

                    myPage = Me.tbcConsole.SelectedTab
                    myPageIndex = Me.tbcConsole.SelectedIndex
                    If Not Me.inCloseDocument Then
                        restoreappWindow()
                    End If

                    isDocumentUpdateEnabled = True
                    iconicCheckEnabled = True

                Else
                    ' This is cleared first, so checkTabs stops switching tabs while the window is
                    ' being released.
                    iconicCheckEnabled = False
                    appWindowtopmostOffWithUnanchored()
                    Me.restoreappWindow()

                    SwitchToThisWindow(appWindow, False)

                End If
            End If
        End If

    End Sub
    Private Sub txtViewer_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtViewerFilename.Click
        frmPKMMain.CurrentGridType = KMGridType.NoGrid_View
    End Sub
    ''' <summary>
    ''' Starts a close-all: the empty collection is filled by checkTabs with one entry per distinct
    ''' tab process, and while inCloseAllProcesses is True, closeCurrentTab only sets
    ''' closedNextProcess and skips its repaint work.
    ''' </summary>
    Sub startCloseAllProcesses()
        processesCollection = New Collection()
        inCloseAllProcesses = True
        closedNextProcess = True

    End Sub

    ''' <summary>
    ''' With a tab selected, asks whether to close the documents. Cancel puts the viewer back as it
    ''' was. No closes only the viewer and leaves the external windows open at the back. Yes starts
    ''' closing all processes. With no tab, the docked forms are closed straight away.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        If Me.tbcConsole IsNot Nothing AndAlso Me.tbcConsole.SelectedTab IsNot Nothing Then
                WindowCheckCounter = 100
                tMainForm.inExit = False
                tMainForm.closeApplication = False
                ' The main form's top handling is switched off just before the prompt and back on
                ' right after it, whatever the answer.
                tMainForm.frmTopOff()

                Dim response As MsgBoxResult
                Dim msg As String = TextCust.GetMessageText("frmViewer_btnClose_Click.1")
                Dim header As String = TextCust.GetMessageText("MessageHeader")
                response = MsgBox(msg, MsgBoxStyle.YesNoCancel, header)

                tMainForm.FrmTopOn()

                If response = MsgBoxResult.Cancel Then
                    isDocumentUpdateEnabled = True
                    inCloseAllProcesses = False
                    ' A counter of 1 here, against 100 set above, is the value the main form's
                    ' window checking reads after a cancel.
                    WindowCheckCounter = 1 ' DECLARED LOCALLY AND USED IN MAINFORM
                    moveConsole()
                    Exit Sub
                End If
                If response = MsgBoxResult.No Then
                    isDocumentUpdateEnabled = False
                    ' Setting Checked to False raises CheckedChanged when it was checked, so the
                    ' unanchored branch there runs before the windows are pushed to the back.
                    Me.cbxAnchor.Checked = False
                    tMainForm.SendToBack()
                    topOffAllWindows()

                    tMainForm.MMViewDocument.Checked = False

                    CloseDockedForms(Me)
                    tMainForm.clearPanelProp("frmViewer")
                    frmPKMMain.formView = Nothing

                    ' The layout items carry a leading space, and the equality tests against "
                    ' Browser View" elsewhere depend on the same exact spelling.
                    tMainForm.cboLayout.SelectedItem = " Custom View"
                    tMainForm.lastLayoutSelection = " Custom View"

                    Exit Sub
                End If

                startCloseAllProcesses()

                frmPKMMain.formView = Nothing
                tMainForm.cboLayout.SelectedItem = " Custom View"

                tMainForm.lastLayoutSelection = " Custom View"
        Else
            CloseDockedForms(Me)

            If Not tMainForm.cboLayout.SelectedItem = " Browser View" Then
                tMainForm.cboLayout.SelectedItem = " Custom View"
                tMainForm.lastLayoutSelection = " Custom View"
            End If

            tMainForm.MMViewDocument.Checked = False
            tMainForm.clearPanelProp("frmViewer")
            frmPKMMain.formView = Nothing
        End If

        ' Runs after any branch that did not exit early, so a docked viewer always gives its panel
        ' back and the main form regains tree focus and re-lays itself out.
        If isDocked Then
            tMainForm.clearPanelProp("frmViewer")
            tMainForm.restoreTreeFocus()
            tMainForm.resizeMainForm()

            frmPKMMain.formView = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Stores the tab control and anchor state on the main form before CloseDockedForms removes
    ''' this form. It then opens a floating window of fixed size 654 by 554 and marks the viewer as
    ''' not docked.
    ''' </summary>
    Private Sub btnUndock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndock.Click
        ' this undocks the viewer window
        tMainForm.savedConsololeTabControl = Me.tbcConsole
        tMainForm.savedAnchorChecked = Me.cbxAnchor.Checked

        isDocumentUpdateEnabled = False

        ' The layout is forced to custom only when the browser layout is not the one selected, so
        ' that choice is left alone.
        If Not frmPKMMain.cboLayout.SelectedItem = " Browser View" Then
            tMainForm.cboLayout.SelectedItem = " Custom View"
            tMainForm.lastLayoutSelection = " Custom View"
        End If

        CloseDockedForms(Me)
        Dim floatWindow = New frmFloat(tMainForm, KMGridType.NoGrid_View)
        floatWindow.Width = 654
        floatWindow.Height = 554
        Me.tMainForm.restoreTreeFocus()
        Me.tMainForm.resizeMainForm()
        isDocked = False
    End Sub

    ''' <summary>
    ''' Unchecks the view menu item when the form goes away, and clears the viewer panel only when
    ''' undocked. Any error from the main form is ignored so disposal always finishes.
    ''' </summary>
    Private Sub frmViewer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' this is not getting reset by unloading the form... resetting it here
        Try
            tMainForm.MMViewDocument.Checked = False

            If Not isDocked Then
                tMainForm.clearPanelProp("frmViewer")
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The previous tab's zoom state is read before appWindow is reassigned below.
    ''' setTabContextMenu(1) then minimizes the other windows when anchored and makes the new tab
    ''' myPage.
    ''' </summary>
    Private Sub tbcConsole_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbcConsole.SelectedIndexChanged

        WindowCheckCounter = 20
        savedZoomedState = IsZoomed(appWindow)
        setTabContextMenu(1)

        If tbcConsole.SelectedIndex >= 0 Then
            If tbcConsole.SelectedTab IsNot Nothing Then
                ' will be nothing in the first loop
                If myPage.Tag IsNot Nothing Then
                    Dim appData As AppDocData = DirectCast(myPage.Tag, AppDocData)

                    ' A zero docWindow means the document window was never found. testfuncDoc is
                    ' run with this tab's document and application names, and the result is stored
                    ' in the tab data; applications other than projectAppName fall back to the
                    ' main window if it is still zero.
                    If appData.docWindow = 0 Then
                        documentName = FileWithoutExtension(myPage.Name)

                        applicationName = appData.applicationName

                        testfuncDoc()
                        myPage.Tag.docWindow = docWindow
                        If myPage.Tag.applicationName <> projectAppName Then
                            If appData.docWindow = 0 Then
                                myPage.Tag.docWindow = myPage.Tag.mainWindow
                            End If
                        End If

                    End If
                    appWindow = appData.mainWindow
                    docWindow = appData.docWindow

                End If


                ' While a document is being opened, window placement is skipped for this one
                ' change; the flag is cleared at the end so later changes do place windows.
                If Not inOpeningDocument Then
                    Try
                        ' The document window is made topmost over the form's area: for a form at
                        ' screen (100,200) sized 800 by 600, it goes to (105,250) at 790 by 490.
                        If docWindow <> appWindow Then
                            SetWindowPos(docWindow, HWND_TOPMOST,
                          Me.Parent.PointToScreen(Me.Location).X + 5,
                          (Me.Parent.PointToScreen(Me.Location)).Y + 50,
                          Me.Width - 10, Me.Height - 110,
                          SWP_SHOWWINDOW)
                        End If
                        ' If the previous window was maximized, the new one is maximized too and
                        ' kept topmost at its own rectangle. Unanchored windows are shown normal
                        ' and not topmost where they already are.
                        If savedZoomedState Then
                            ShowWindow(appWindow, SW_MAXIMIZE)
                            SetWindowPos(appWindow, HWND_TOPMOST,
                                         getRectLeft(appWindow),
                                         getRectTop(appWindow),
                                         getRectRight(appWindow) - getRectLeft(appWindow),
                                         getRectBottom(appWindow) - getRectTop(appWindow),
                                         SWP_SHOWWINDOW)

                        Else
                            If cbxAnchor.Checked = False Then
                                ShowWindow(appWindow, SW_SHOWNORMAL)
                                SetWindowPos(appWindow, HWND_NOTOPMOST,
                                         getRectLeft(appWindow),
                                         getRectTop(appWindow),
                                         getRectRight(appWindow) - getRectLeft(appWindow),
                                         getRectBottom(appWindow) - getRectTop(appWindow),
                                         SWP_SHOWWINDOW)

                            Else

                                ' Anchored windows are fitted over the form only when maximize is
                                ' not checked and the window is new or was not zoomed. In VB, And
                                ' binds tighter than Or, hence the brackets.
                                If Not isMaxChecked And (isNewDoc Or Not isZoomedState) Then

                                    ShowWindow(appWindow, SW_SHOWNORMAL)
                                    SetWindowPos(appWindow, HWND_TOPMOST,
                                                 Me.Parent.PointToScreen(Me.Location).X + 5,
                                                 (Me.Parent.PointToScreen(Me.Location)).Y + 50,
                                                 Me.Width - 10, Me.Height - 110,
                                                 SWP_SHOWWINDOW)

                                End If
                            End If

                            restoreappWindow()

                            ' A minimized parent form is brought back so the placed window is not
                            ' left over a hidden viewer.
                            If Me.ParentForm.WindowState = FormWindowState.Minimized Then
                                Me.ParentForm.WindowState = FormWindowState.Normal

                            End If
                        End If
                    Catch ex As Exception

                    End Try

                End If

                inOpeningDocument = False
                txtViewerFilename.Text = myPage.Name
                myPageIndex = Me.tbcConsole.SelectedIndex
            End If

        End If


        Me.tbcConsole.Refresh()
    End Sub

    Private Sub CMClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMClose.Click
        btnCloseDocument.PerformClick()

    End Sub

    ''' <summary>
    ''' For counts above 1, setappWindow is called first. For a count of 1 with an anchored current
    ''' page, the other windows are minimized while myPage still holds the previous page. Only after
    ''' that does myPage move to the selected tab, and the context menu reads "Close" plus the tab
    ''' text.
    ''' </summary>
    Private Sub setTabContextMenu(ByVal numOfTries As Integer)

        If numOfTries > 1 Then
            setappWindow(numOfTries)

        End If

        If tbcConsole.SelectedTab IsNot Nothing Then
            If myPage IsNot Nothing Then
                If cbxAnchor.Checked Then
                    If numOfTries = 1 Then
                        minimizeappWindow()
                    End If


                End If
            End If

            myPage = tbcConsole.SelectedTab
            Dim txtClose As String = TextCust.GetControlText("frmViewer.CMClose.Text")
            CMClose.Text = txtClose + " " + tbcConsole.SelectedTab.Text
        End If
    End Sub
    ''' <summary>
    ''' Works like btnClose_Click but also handles the floating window. The keep-together flag is
    ''' set for the whole method and cleared on every exit path, so the window moves made here do
    ''' not trigger further tab changes.
    ''' </summary>
    Sub btnCloseForm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCloseForm.Click
        Dim response As MsgBoxResult
        iconicCheckEnabled = False

        tMainForm.inExit = False
        tMainForm.closeApplication = False
        WindowCheckCounter = 100

        ' this is to prevent countless indexchange events
        tMainForm.disableKeepDocumentConsoleWindowsTogether = True

        If tbcConsole IsNot Nothing Then
            inCloseAllProcesses = True

            tMainForm.frmTopOff()
            ' The current document window is sent to the bottom before the prompt, using the same
            ' offsets from the form as when it is placed on top.
            SetWindowPos(docWindow, HWND_BOTTOM,
                            Me.Parent.PointToScreen(Me.Location).X + 5,
                            (Me.Parent.PointToScreen(Me.Location)).Y + 50,
                            Me.Width - 10, Me.Height - 110,
                            16)

            Dim msg As String = TextCust.GetMessageText("frmViewer_btnClose_Click.1")
            Dim header As String = TextCust.GetMessageText("MessageHeader")
            response = MsgBox(msg, MsgBoxStyle.YesNoCancel, header)
            tMainForm.FrmTopOn()
            If response = MsgBoxResult.Cancel Then
                isDocumentUpdateEnabled = True
                inCloseAllProcesses = False
                iconicCheckEnabled = True
                WindowCheckCounter = 1 ' DECLARED LOCALLY AND USED IN MAINFORM
                moveConsole()
                tMainForm.disableKeepDocumentConsoleWindowsTogether = False
                Exit Sub
            End If

            If response = MsgBoxResult.No Then
                isDocumentUpdateEnabled = False
                Me.cbxAnchor.Checked = False
                tMainForm.SendToBack()


                topOffAllWindows()

                ' On No the console documents are marked for release. An undocked viewer closes
                ' its floating parent form and leaves at once; a docked one closes its docked
                ' forms and clears the panel.
                tMainForm.ReleaseConsoleDocuments = True

                If isDocked Then
                    tMainForm.MMViewDocument.Checked = False

                    CloseDockedForms(Me)
                    tMainForm.clearPanelProp("frmViewer")


                Else
                    If Not Me.ParentForm Is Nothing Then
                        Me.ParentForm.Close()
                        tMainForm.clearPanelProp("frmViewer")
                        frmPKMMain.formView = Nothing

                        tMainForm.disableKeepDocumentConsoleWindowsTogether = False
                        Exit Sub


                    Else
                        tMainForm.MMViewDocument.Checked = False
                        tMainForm.clearPanelProp("frmViewer")

                    End If

                End If
                frmPKMMain.formView = Nothing
                tMainForm.disableKeepDocumentConsoleWindowsTogether = False

                If Not tMainForm.cboLayout.SelectedItem = " Browser View" Then
                    tMainForm.cboLayout.SelectedItem = " Custom View"
                    tMainForm.lastLayoutSelection = " Custom View"
                End If
                Exit Sub
            Else
                startCloseAllProcesses()
                frmPKMMain.formView = Nothing
                If Not tMainForm.cboLayout.SelectedItem = " Browser View" Then
                    tMainForm.cboLayout.SelectedItem = " Custom View"
                    tMainForm.lastLayoutSelection = " Custom View"
                End If
            End If
        Else
            ' With no tab control, a docked viewer reuses the close button's handler and an
            ' undocked one closes its parent form.
            If isDocked Then
                cmdClose.PerformClick()
            Else
                frmPKMMain.formView = Nothing
                Me.ParentForm.Close()
            End If
        End If
        tMainForm.disableKeepDocumentConsoleWindowsTogether = False


    End Sub
    ''' <summary>
    ''' inc always ends at 80, so both windows are shown normal and sent to the bottom at (130,130),
    ''' sized 700 by 500, without being activated. The document window is moved only when it differs
    ''' from the app window.
    ''' </summary>
    Sub topOffSingleWindow(ByVal docW As Integer, ByVal appW As Integer)
        Dim inc As Integer = 100
        inc = inc - 20
        ShowWindow(appW, SW_SHOWNORMAL)
        SetWindowPos(appW, HWND_BOTTOM, 50 + inc, 50 + inc, 700, 500, SWP_NOACTIVATE)

        If appW <> docW Then
            ShowWindow(docW, SW_SHOWNORMAL)
            SetWindowPos(docW, HWND_BOTTOM, 50 + inc, 50 + inc, 700, 500, SWP_NOACTIVATE)
        End If
    End Sub
    ''' <summary>
    ''' Cascades the main window of every tab to the bottom without activating it, then switches to
    ''' it. x starts at 200 and drops 20 per tab, so tabs land at (180,130), (160,110) and so on;
    ''' after seven tabs x resets, and the eighth lands at (180,130) again.
    ''' </summary>
    Sub topOffAllWindows()


        Dim enumerator As IEnumerator
        Dim page As TabPage
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer

        enumerator = Me.tbcConsole.TabPages.GetEnumerator
        y = 200
        x = y
        i = 0
        Do While enumerator.MoveNext
            page = DirectCast(enumerator.Current, TabPage)

            x = x - 20
            ShowWindow(page.Tag.mainWindow, SW_SHOWNORMAL)
            SetWindowPos(page.Tag.mainWindow, HWND_BOTTOM, x, x - 50, 700, 500, SWP_NOACTIVATE)
            SwitchToThisWindow(page.Tag.mainWindow, False)
            i = i + 1
            If i > 6 Then
                i = 0
                x = y
            End If

        Loop

    End Sub
    ''' <summary>
    ''' Removes the tab, then kills its process only when the trimmed main window title equals one
    ''' of the five listed titles; other applications are left running.
    ''' </summary>
    Private Sub closeCurrentTab(ByVal cPage As TabPage)
        inCloseTab = False

        Dim AppData = DirectCast(cPage.Tag, AppDocData)

        Dim n As Integer = tbcConsole.SelectedIndex
        tbcConsole.Controls.Remove(cPage)
        Try

            ' GetProcessById throws when no process has that id, and the empty Catch lets the tab
            ' removal stand.
            Dim excisting As System.Diagnostics.Process = Process.GetProcessById(AppData.pid)

            If mainTitleOf(excisting).Trim = "Microsoft Excel" Or
               mainTitleOf(excisting).Trim = "Microsoft PowerPoint" Or
               mainTitleOf(excisting).Trim = "Microsoft Word" Or
               mainTitleOf(excisting).Trim = "Microsoft Project" Or
               mainTitleOf(excisting).Trim = "Microsoft Office Word" Then

                excisting.Kill()
            End If
        Catch ex As Exception

        End Try
        ' During a close-all, only the signal that this process is done is set, and the repaint
        ' below is skipped.
        If inCloseAllProcesses Then
            closedNextProcess = True
            Exit Sub
        End If

        If tbcConsole.TabCount > 0 Then

            tbcConsole.Invalidate()
            tbcConsole.Update()
            tbcConsole.Refresh()

            Me.Refresh()
        Else

            ' Once the last tab is gone, the maximize choice is reset for the next document.
            isMaxChecked = False

        End If

    End Sub
    ''' <summary>
    ''' The first pass checks each tab for a gone process, a hidden window, a zero pid or an invalid
    ''' main window, and closes those tabs. While anchored, it may also select a tab whose window
    ''' the user brought forward and return. The second pass runs only when anchored and selects the
    ''' first matching tab from another process.
    ''' </summary>
    Private Sub checkTabs()
        Dim enumerator As IEnumerator
        Dim page As TabPage
        enumerator = Me.tbcConsole.TabPages.GetEnumerator
        Dim proc As System.Diagnostics.Process

        Dim processId As Integer
        Dim n As Object = 0
        Dim docData As AppDocData
        Dim withinProcessCollection As Boolean

        Do While enumerator.MoveNext

            page = DirectCast(enumerator.Current, TabPage)
            docData = DirectCast(page.Tag, AppDocData)
            Dim DocText As String
            Dim ProcIdText As String


            Try
                ' If the pid no longer names a process, the tab is closed and the pass stops,
                ' leaving the remaining tabs for a later call.
                proc = System.Diagnostics.Process.GetProcessById(docData.pid)

                ' During a close-all, each tab's process is added once, with duplicates found by
                ' comparing ids.
                If processesCollection IsNot Nothing Then

                    withinProcessCollection = False
                    For Each workProc As System.Diagnostics.Process In processesCollection
                        If workProc.Id = proc.Id Then
                            withinProcessCollection = True

                        End If

                    Next
                    If Not withinProcessCollection Then
                        processesCollection.Add(proc)

                    End If

                End If
                processId = mainWindowOf(proc).ToInt32
            Catch ex As Exception
                closeCurrentTab(page)
                Exit Do

            End Try


            If Not docData Is Nothing Then


                If iconicCheckEnabled And Me.cbxAnchor.Checked Then
                    If myPage IsNot Nothing Then
                        Try
                            Dim proc1 As Process = System.Diagnostics.Process.GetProcessById(docData.pid)
                            Dim title1 As String = mainTitleOf(proc1)

                            Dim Proc2 = System.Diagnostics.Process.GetProcessById(myPage.Tag.pid)
                            Dim title2 = mainTitleOf(Proc2)
                            Dim fileName2 As String = extractFileNameFromTitle(title2)

                            ' Tab text loses a leading "**", and ProcIdText is the text before its
                            ' first dot: "**plan.v2.xlsx" gives DocText "plan.v2.xlsx" and
                            ' ProcIdText "plan". Both are compared case-insensitively with the
                            ' file name from the current page's window title.
                            DocText = page.Text
                            If DocText.StartsWith("**") Then
                                DocText = DocText.Substring(2)
                            End If

                            ProcIdText = ""

                            Dim loc As Integer = DocText.IndexOf(".")
                            If loc > -1 Then
                                ProcIdText = DocText.Substring(0, loc)
                            End If

                            ' For a tab other than the current one, it matches on either of two
                            ' cases. The first is a name match while this tab's window is in front
                            ' and the current page is not WordAppName. The second is both pages
                            ' being WordAppName with this window not minimized, or this tab being
                            ' the literal application name with a window in front.
                            If n <> myPageIndex And
                                    ((((fileName2.ToUpper.Equals(DocText.ToUpper) Or
                                            fileName2.ToUpper.Equals(ProcIdText.ToUpper)) And
                                        (docData.docWindow = GetForegroundWindow Or
                                            docData.mainWindow = GetForegroundWindow)) And
                                            myPage.Tag.applicationName <> WordAppName) Or
                                    ((myPage.Tag.applicationName = WordAppName And
                                    docData.applicationName = WordAppName) And
                                            Not IsIconic(docData.mainWindow) Or
                                      ((docData.applicationName = "soffice") And
                                        ((docData.docWindow = GetForegroundWindow) Or
                                         (docData.mainWindow = GetForegroundWindow))))) Then

                                ' A saved page index on the main form means the tab is left as it
                                ' is.
                                If tMainForm.isSavedPageindex Then
                                    Exit Sub

                                End If
                                ' After a cancelled file open the flag is cleared, and the saved
                                ' index overrides the tab that was just selected.
                                If tMainForm.isCanceledFileOpen Then
                                    tMainForm.isCanceledFileOpen = False
                                    tbcConsole.SelectedTab = page
                                    tbcConsole.SelectedIndex = tMainForm.savedPageIndex
                                Else

                                    tbcConsole.SelectedTab = page
                                End If
                                Exit Sub
                            End If

                        Catch ex As Exception
                        End Try

                    End If
                End If

                If docData.docWindow > 0 Then


                    ' A window whose style lacks WS_VISIBLE is treated as closed, and so is a tab
                    ' with a zero pid.
                    Dim style = GetWindowLong(docData.docWindow, GWL_STYLE)
                    Dim isVisible As Integer = style And WS_VISIBLE


                    If isVisible <> WS_VISIBLE Then
                        closeCurrentTab(page)
                    Else
                        If docData.pid = 0 Then
                            closeCurrentTab(page)

                        Else
                            Dim processid1 As Integer
                            ' A zero process id from GetWindowThreadProcessId means the main
                            ' window no longer exists. A tab for OutlookAppName with closeFlag set
                            ' is closed as well.
                            Dim hwnd As Integer = GetWindowThreadProcessId(docData.mainWindow, processid1)
                            If processid1 = 0 Or (docData.closeFlag And docData.applicationName.ToUpper = OutlookAppName) Then
                                closeCurrentTab(page)
                            End If
                        End If
                    End If
                Else
                    ' need check for pic viewer and reader.
                    If docData.mainWindow > 0 Then
                        ' With no document window, the same visibility, pid and window checks are
                        ' applied to the main window, and a tab with neither handle is left alone.
                        Dim style = GetWindowLong(docData.mainWindow, GWL_STYLE)
                        Dim isVisible As Integer = style And WS_VISIBLE


                        If isVisible <> WS_VISIBLE Then
                            closeCurrentTab(page)
                        Else
                            If docData.pid = 0 Then
                                closeCurrentTab(page)

                            Else
                                Dim processid1 As Integer
                                Dim hwnd As Integer = GetWindowThreadProcessId(docData.mainWindow, processid1)
                                If processid1 = 0 Or (docData.closeFlag And docData.applicationName.ToUpper = OutlookAppName) Then
                                    closeCurrentTab(page)
                                End If
                            End If
                        End If

                    End If


                End If


            End If

            n += 1
        Loop

        If iconicCheckEnabled And Me.cbxAnchor.Checked Then
            n = 0

            enumerator = Me.tbcConsole.TabPages.GetEnumerator
            Do While enumerator.MoveNext

                page = DirectCast(enumerator.Current, TabPage)
                Dim DocText As String = page.Text
                If DocText.StartsWith("**") Then
                    DocText = DocText.Substring(2)
                End If
                Dim ProcIdText = ""

                Dim loc As Integer = DocText.IndexOf(".")
                If loc > -1 Then
                    ProcIdText = DocText.Substring(0, loc)
                End If

                docData = DirectCast(page.Tag, AppDocData)

                If Not docData Is Nothing Then

                    If myPage IsNot Nothing Then

                        Try
                            Dim proc3 As Process = System.Diagnostics.Process.GetProcessById(docData.pid)
                            Dim title3 As String = mainTitleOf(proc3)
                            Dim fileName3 As String = extractFileNameFromTitle(title3)

                            ' Needs a tab other than the current one, from a different process,
                            ' whose window is either not minimized or, for applications other than
                            ' projectAppName, in front.
                            If n <> myPageIndex And
                                (docData.applicationName <> projectAppName And
                                 (docData.docWindow = GetForegroundWindow Or
                                  docData.mainWindow = GetForegroundWindow) Or
                                 Not IsIconic(docData.mainWindow)) And docData.pid <> myPage.Tag.pid Then

                                ' Such a tab is selected when its title's file name matches the
                                ' tab text or its part before the first dot, or when its
                                ' application is one of the listed names, whatever its title.
                                If (fileName3.ToUpper.Equals(DocText.ToUpper) Or
                                   fileName3.ToUpper.Equals(ProcIdText.ToUpper)) Or
                                   DirectCast(page.Tag, AppDocData).applicationName.ToUpper = PictureViewerAppName Or
                                   DirectCast(page.Tag, AppDocData).applicationName.ToUpper = AcrobatAppName Or
                                   DirectCast(page.Tag, AppDocData).applicationName.ToUpper = "FIREFOX" Or
                                   DirectCast(page.Tag, AppDocData).applicationName.ToUpper = AutocadAppName Or
                                   DirectCast(page.Tag, AppDocData).applicationName.ToUpper = InventorAppName Or
                                   DirectCast(page.Tag, AppDocData).applicationName.ToUpper = VisioAppName Or
                                   DirectCast(page.Tag, AppDocData).applicationName.ToUpper = CorelAppName Then
                                    tbcConsole.SelectedTab = page
                                    Exit Sub
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                    End If

                    ' n counts only tabs that carry data, which is the index compared with
                    ' myPageIndex above.
                    n += 1
                End If

            Loop
        End If

    End Sub


End Class
