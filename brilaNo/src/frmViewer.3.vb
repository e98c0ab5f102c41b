' Finds the window of an external process, named by OutlookAppName, and stores its title in the
' shared field fname, which identifyProcess and findOutlookWindow both write and read.
' identifyProcess polls for the process and then for a usable title, and falls back to
' findOutlookWindow to walk the top-level windows in Z order. docFile selects the wanted kind of
' title: True wants one without the keyword OUTLOOK, False wants one containing it. A title equal
' to an existing tab's text counts as taken. mainWindowOf and mainTitleOf supply the main window
' and its text, and moveConsole shifts the form sideways.
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets fname to the first acceptable window title met while stepping from the process's main
    ''' window, or leaves it empty if none is found. up True steps with GW_HWNDNEXT (lower in Z
    ''' order) and False with GW_HWNDPREV; the loop ends when GetWindow yields 0.
    ''' </summary>
    Private Sub findOutlookWindow(ByVal myProcess As System.Diagnostics.Process, ByVal docFile As Boolean, ByVal up As Boolean)
        fname = ""
        Dim currentHwnd As Integer = mainWindowOf(myProcess).ToInt32()
        Dim currentWindowProcessId As Integer
        Dim currentStyles As Integer
        Dim mask As Integer
        Dim txt As String
        Dim starttext As String
        Dim count As Integer
        Dim duplicateName As Boolean
        While currentHwnd > 0
            If up Then
                currentHwnd = GetWindow(currentHwnd, GW_HWNDNEXT)
            Else
                currentHwnd = GetWindow(currentHwnd, GW_HWNDPREV)
            End If
            ' Only visible, enabled, non-child windows owned by the same process are considered.
            currentStyles = GetWindowLong(currentHwnd, GWL_STYLE)
            mask = (currentStyles And WS_VISIBLE)
            If mask = WS_VISIBLE Then
                mask = (currentStyles And WS_DISABLED)
                If mask <> WS_DISABLED Then
                    mask = (currentStyles And WS_CHILD)
                    If mask <> WS_CHILD Then
                        GetWindowThreadProcessId(currentHwnd, currentWindowProcessId)
                        If currentWindowProcessId = myProcess.Id Then
                            ' The buffer holds SWP_HIDEWINDOW characters, and WM_GETTEXT returns
                            ' the number copied, so Substring drops the unused padding.
                            starttext = Space(SWP_HIDEWINDOW)
                            count = SendMessage(currentHwnd, WM_GETTEXT, SWP_HIDEWINDOW, starttext)
                            txt = starttext.Substring(0, count)
                            If Not Me.tbcConsole Is Nothing Then
                                duplicateName = False
                                ' A title already used as a tab's text is rejected, so the same
                                ' window is not picked twice.
                                For Each tp As TabPage In Me.tbcConsole.TabPages
                                    If tp.Text = txt Then
                                        duplicateName = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If docFile Then
                                If Not duplicateName And (txt.Trim <> "") And txt.ToUpper.IndexOf("OUTLOOK") < 0 Then
                                    fname = txt
                                    Exit While
                                End If
                            Else
                                If Not duplicateName And (txt.Trim <> "") And txt.ToUpper.IndexOf("OUTLOOK") > -1 Then
                                    fname = txt
                                    Exit While
                                End If
                            End If

                        End If
                    End If
                End If
            End If
        End While

    End Sub

    ''' <summary>
    ''' Leaves the result in fname, which is empty if every try fails. With both loops run in full,
    ''' the sleeps add up to about 4.2 s.
    ''' </summary>
    Private Sub identifyProcess(ByVal docFile As Boolean)

        Dim myProcess As New System.Diagnostics.Process
        Dim found As Boolean
        ' Waits up to 21 polls, 100 ms apart, for the process. It keeps the first match and stops
        ' early once that match's main title is of the wanted kind.
        For ct As Integer = 0 To 20
            Dim myPrecessArray() As System.Diagnostics.Process
            Dim myI As Integer = ct
            System.Threading.Thread.Sleep(100)
            myPrecessArray = System.Diagnostics.Process.GetProcessesByName(OutlookAppName)
            If myPrecessArray.Length > 0 Then
                myProcess = myPrecessArray(0)
                If docFile Then
                    If (mainTitleOf(myProcess) <> "") And mainTitleOf(myProcess).ToUpper.IndexOf("OUTLOOK") < 0 Then
                        Exit For
                    End If
                Else
                    If (mainTitleOf(myProcess) <> "") And mainTitleOf(myProcess).ToUpper.IndexOf("OUTLOOK") > -1 Then
                        Exit For
                    End If
                End If
            End If
        Next

        For ct As Integer = 0 To 20

            System.Threading.Thread.Sleep(100)
            ' The main title is blanked when it is the wrong kind. For example, with docFile True,
            ' a title containing OUTLOOK becomes "".
            fname = mainTitleOf(myProcess)
            If docFile And fname.ToUpper.IndexOf("OUTLOOK") > -1 Then
                fname = ""
            End If
            If Not docFile And fname.ToUpper.IndexOf("OUTLOOK") < 0 Then
                fname = ""
            End If

            found = False
            If Not Me.tbcConsole Is Nothing Then
                For Each tp As TabPage In Me.tbcConsole.TabPages
                    If tp.Text = fname Then
                        found = True
                        Exit For
                    End If
                Next
            End If

            ' For a duplicate or blank title, the search goes one way through the Z order and then
            ' the other. findOutlookWindow clears fname first, so a duplicate never survives the
            ' call.
            If found Or fname = "" Then
                findOutlookWindow(myProcess, docFile, True)
            End If
            If fname = "" Then
                findOutlookWindow(myProcess, docFile, False)
            End If
            If fname <> "" Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mono's Process.MainWindowHandle is always 0, its MainWindowTitle is the text "null" and its
    ''' WaitForInputIdle returns at once. These give them as Windows does: the main window is the
    ''' process's first visible top-level window without an owner, found through EnumWindows, and
    ''' waiting for input idle waits (at most 10 s) until the process shows that window.
    ''' </summary>
    Private Function mainWindowOf(ByVal p As Process) As IntPtr
        Dim found As Integer = p.MainWindowHandle.ToInt32
        Dim pid As Integer = p.Id
        If found = 0 Then
            ' The callback returns False once a window is found, which stops EnumWindows at the
            ' first match. GWL_HWNDPARENT being 0 means the window has no owner.
            EnumWindows(Function(hwnd As Integer, lParam As Integer)
                            Dim windowPid As Integer
                            GetWindowThreadProcessId(hwnd, windowPid)
                            If windowPid = pid AndAlso (GetWindowLong(hwnd, GWL_STYLE) And WS_VISIBLE) = WS_VISIBLE AndAlso GetWindowLong(hwnd, GWL_HWNDPARENT) = 0 Then found = hwnd
                            Return found = 0
                        End Function, 0)
        End If
        Return New IntPtr(found)
    End Function

    Private Function mainTitleOf(ByVal p As Process) As String
        Dim title As String = Space(SWP_HIDEWINDOW)
        ' The title is cut to the length that WM_GETTEXT reports, just as findOutlookWindow does.
        Dim length As Integer = SendMessage(mainWindowOf(p).ToInt32, WM_GETTEXT, SWP_HIDEWINDOW, title)
        Return title.Substring(0, length)
    End Function

    Private Sub waitForMainWindow(ByVal p As Process)
        p.WaitForInputIdle()
        ' Polls up to 100 times at 100 ms. It stops early when a main window appears or the
        ' process has exited.
        For tries As Integer = 1 To 100
            If mainWindowOf(p) <> IntPtr.Zero OrElse p.HasExited Then Exit Sub
            System.Threading.Thread.Sleep(100)
        Next
    End Sub

    Public Sub moveConsole()
        ' The step's sign flips on each call. For example, with a step of 3, one call moves the
        ' form 3 pixels left and the next moves it 3 right, back to where it started.
        horisontalStep = horisontalStep * -1
        Me.Location = New Point(Me.Location.X + horisontalStep, Me.Location.Y)
        Me.Focus()

    End Sub

End Class
