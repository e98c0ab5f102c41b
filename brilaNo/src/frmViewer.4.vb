' Opens a document in an external application, or in the application itself for .kmm files, and
' tracks the launched program as a tab of the tbcConsole tab control. When docFile is False,
' filePath is a menu label: most labels copy a blank template to a new path, and that copy is then
' opened like any other file. The method first scans the existing tabs to avoid opening the same
' document twice. It then starts or finds the owning process and records its id and main window in
' an AppDocData stored in the tab's Tag. Finally it adds and selects a new tab and calls
' moveConsole, or reselects the tab that already holds the document. Along the way it changes
' shared form state, including myProcess, appName, TabPage1, myPage, WindowCheckCounter,
' iconicCheckEnabled and tMainForm.TopMost, and most exit paths restore the cursor and
' iconicCheckEnabled before returning.
#Region "Imports"

Imports System.IO
Imports System.IO.Directory
Imports Microsoft.VisualBasic.ControlChars
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.text.RegularExpressions
Imports Microsoft.Win32
Imports System.Threading
Imports System.Xml
Imports System.Math
Imports System.Net.Sockets
Imports System.Threading.Thread
Imports System.Diagnostics
Imports ElbeVik.Structures
Imports ElbeVik.GUIModules
Imports ElbeVik
Imports ElbeVik.frmPKMMain
Imports ElbeVik.Classifiers
Imports episTree.MainModule
Imports episTree.frmCustomViewers
Imports TXTextControl.DocumentServer

#End Region

Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form

#Region "Public Methods"

    ''' <summary>
    ''' filePath is either a path or URL, or, when docFile is False, a label such as "Browser" or
    ''' "Notepad" chosen from a new-document menu. docFile also becomes the starting value of
    ''' multiInstance. That flag decides whether the new tab is named after the document or is a
    ''' placeholder tab named "Started".
    ''' </summary>
    Public Sub displayNewDocument(ByVal filePath As String, ByVal docFile As Boolean)

        Dim browserPath As String

        ' WindowCheckCounter and iconicCheckEnabled are shared with other members of the form.
        ' Iconic checking is switched off while a launch is in progress, and the counter is set to
        ' 3 again at the normal end of the method.
        WindowCheckCounter = 100
        iconicCheckEnabled = False
        Me.Cursor = Cursors.WaitCursor

        'Find new process by first comparing the number of processes with the applicaiton name before opening a document
        'Then find the new process that is not in the old set of processes
        Dim tempAppName As String = ""
        Dim multiInstance As Boolean
        Dim i As Integer
        Dim dotIndex As Integer
        Dim lowerFileName As String
        Dim appDocName As String
        Dim newProcess As Boolean

        ' appDocName keeps the original label. It becomes applicationName in the AppDocData of a
        ' "Started" tab, and it is compared with existing tabs to refuse a second "Started" tab
        ' for the same application.
        appDocName = filePath

        multiInstance = docFile

        ' Each template label follows the same steps. It asks newTemplateName for a fresh
        ' destination path, based on the template's last write time, and copies the file from the
        ' "Document Templates" folder under the application base directory. It then switches
        ' multiInstance on so the copy is handled as a normal document.
        If docFile = False Then
            Select Case filePath
                Case "Browser"
                    ' For example, a base directory of C:\App\ gives the template path
                    ' C:\App\Document Templates\Start.htm. filePath is then replaced by the
                    ' destination path that newTemplateName returns.
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\Start.htm"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("Start.htm", templateFileInfo.LastWriteTime)

                        ' The parent folder of the destination is created first when it does not
                        ' exist, so that File.Copy has a folder to write into.
                        Dim tempIndex As Integer = filePath.LastIndexOf("\")
                        Dim tempDirectoryString As String
                        Dim tempDirectory As DirectoryInfo
                        If tempIndex > -1 Then
                            tempDirectoryString = filePath.Substring(0, tempIndex)
                            tempDirectory = New DirectoryInfo(tempDirectoryString)
                            If tempDirectory.Exists = False Then
                                Call tempDirectory.Create()
                            End If
                        End If

                        ' File.Copy without an overwrite flag throws if the destination already
                        ' exists. Any failure in this block restores the cursor and iconic
                        ' checking and abandons the launch.
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                ' The label is built from "MS", the character Chr(153) and two spaces, so the
                ' caller must pass exactly the same string for this case to match.
                Case "MS" + CStr(Chr(153)) + "  Word"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New Document.doc"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New Document.doc", templateFileInfo.LastWriteTime)

                        Dim tempIndex As Integer = filePath.LastIndexOf("\")
                        Dim tempDirectoryString As String
                        Dim tempDirectory As DirectoryInfo
                        If tempIndex > -1 Then
                            tempDirectoryString = filePath.Substring(0, tempIndex)
                            tempDirectory = New DirectoryInfo(tempDirectoryString)
                            If tempDirectory.Exists = False Then
                                Call tempDirectory.Create()
                            End If
                        End If

                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "MS" + CStr(Chr(153)) + "  Excel"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New Book.xls"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New Book.xls", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "MS" + CStr(Chr(153)) + "  Power Point"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New Presentation.ppt"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New Presentation.ppt", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                ' No template is copied here, and multiInstance keeps the value of docFile. The
                ' label is swapped for "OUTLOOK", which the mail-client branch further down
                ' compares against OutlookAppName.
                Case "MS" + CStr(Chr(153)) + "  Outlook"
                    appDocName = "OUTLOOK"
                    tempAppName = "Outlook" + CStr(Chr(153))
                    filePath = appDocName
                Case "MS" + CStr(Chr(153)) + "  Access"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\Db.mdb"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("Db.mdb", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "MS" + CStr(Chr(153)) + "  Visio"

                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New Drawing.vsd"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New Drawing.vsd", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "MS" + CStr(Chr(153)) + "  Project"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New Project.mpp"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New Project.mpp", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "Notepad"
                    ' appDocName is changed, but multiInstance is still set to True below. The
                    ' copied text file is therefore opened as a named document, not as a "Started"
                    ' tab.
                    appDocName = "NOTEPAD"

                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New document.txt"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New document.txt", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "Wordpad"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New document.wri"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New document.wri", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "AutoCAD" + CStr(Chr(153))
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\Drawing.dwg"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("Drawing.dwg", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "OpenOffice Document"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New OpenOffice Document.sxw"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New OpenOffice Document.sxw", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "OpenOffice Presentation"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New OpenOffice Presentation.sxi"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New OpenOffice Presentation.sxi", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "OpenOffice Drawing"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New OpenOffice Drawing.sxd"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New OpenOffice Drawing.sxd", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
                Case "OpenOffice Spreadsheet"
                    Dim appTemplatePath As String = System.AppDomain.CurrentDomain.BaseDirectory() + "Document Templates\New OpenOffice Spreadsheet.sxc"
                    Dim templateFileInfo As New FileInfo(appTemplatePath)
                    Try
                        filePath = newTemplateName("New OpenOffice Spreadsheet.sxc", templateFileInfo.LastWriteTime)
                        System.IO.File.Copy(appTemplatePath, filePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Arrow
                        iconicCheckEnabled = True
                        Exit Sub
                    End Try
                    multiInstance = True
            End Select
        End If

        Dim myTabControl As TabControl
        myTabControl = tbcConsole
        ' fname is taken from filePath after any template substitution. The duplicate checks and
        ' the tab titles both compare against it.
        fname = FileWithExtension(filePath)

        lowerFileName = (fname.ToLower())
        lowerFileName = lowerFileName.Trim
        i = -1
        Dim processExists As Boolean = False
        ' When the tab control has not been created yet there is nothing to compare, so the scan
        ' is skipped.
        If Me.tbcConsole Is Nothing Then
        Else
            'First check if the CAD has been opened before.  If so, the tab exists.  Skill this 
            'When you save the file by changing the file name, an old tab exists with the new name
            'There is also a start tab.  An old tab will have a different name than "Started."
            'You click the start tab to open a new document.  After opening the document, the starting tab will be renamed
            For Each tbpTabPage As TabPage In Me.tbcConsole.TabPages
                Dim myTabString As String
                myTabString = tbpTabPage.Text
                ' A leading "**" is ignored when comparing. For example, a tab titled **Plan.doc
                ' still matches fname "Plan.doc".
                If myTabString.StartsWith("**") = True Then
                    myTabString = myTabString.Substring(2)
                End If
                ' An existing tab counts as this document when its title matches fname, when its
                ' Name equals the full path, or in the two fixed cases of the mail inbox title and
                ' a database title for .mdb files.
                If (myTabString.ToUpper) = (fname.ToUpper) Or tbpTabPage.Name.ToUpper = filePath.ToUpper Or (fname = "OUTLOOK" And myTabString = "Inbox - Microsoft Outlook") Or (fname.ToUpper.EndsWith("MDB") And myTabString = "Microsoft Access") Then
                    processExists = True
                    Exit For
                End If
                ' A tab without a Tag ends the whole call before anything is launched, because the
                ' check below reads tbpTabPage.Tag.applicationName.
                If tbpTabPage.Tag Is Nothing Then
                    Me.Cursor = Cursors.Arrow
                    iconicCheckEnabled = True
                    Exit Sub
                End If
                ' When opening an application without a document, an existing "Started" tab for
                ' the same application blocks a second launch.
                If multiInstance = False And tbpTabPage.Tag.applicationName = appDocName And tbpTabPage.Name = "Started" Then
                    Me.Cursor = Cursors.Arrow
                    iconicCheckEnabled = True
                    Exit Sub
                End If

            Next
        End If

        ' .kmm files never start an external process. They are handed to
        ' frmPKMMain.MainForm.OpenPKM in the final Else branch.
        If lowerFileName.EndsWith(".kmm") = False Then
            'Create new tab page
            TabPage1 = New System.Windows.Forms.TabPage
            ' While docked, the main form is kept topmost during the launch. The exit paths below
            ' set TopMost back to False and call bringFloatingUp.
            If isDocked = True Then tMainForm.TopMost = True
            appName = ""
            myProcess = New Process
            Dim fileTypeString As String
            newProcess = False
            ' appName starts as whatever getAppName returns for the path. Several branches below
            ' overwrite it with an executable or display name before it is used for process lookup
            ' and tab naming.
            appName = getAppName(filePath)

            If processExists = False Then
                'First, check whether file is being viewed edited in server folder.  The scenario is that you are looking at files in two folders.  So, you need to check 
                'whether the file is opened in another computer.  
                If checkExistingDocument(FileWithoutExtension(fname), appName) Then
                    Me.Cursor = Cursors.Arrow
                    iconicCheckEnabled = True
                    tMainForm.TopMost = False
                    bringFloatingUp()
                    Exit Sub
                End If

                ' The file type string drives the choice of launch branch. The PDF and MSG/EML
                ' cases also record the uppercased application name in the shared fields
                ' AcrobatAppName and OutlookAppName, which later comparisons rely on.
                fileTypeString = GetFileType(filePath)
                If fileTypeString = "PDF" Then
                    AcrobatAppName = appName.ToUpper
                End If
                If fileTypeString = "MSG" Or fileTypeString = "EML" Then
                    OutlookAppName = appName.ToUpper
                End If

                Try
                    ' Web content and URLs are opened in the browser returned by findWebBrowser.
                    ' Nothing is launched if that path is empty, and in that case newProcess stays
                    ' False.
                    If fileTypeString = "HTM" Or fileTypeString = "HTML" Or fileTypeString = "XML" Or filePath.ToUpper.StartsWith("HTTP://") Or filePath.ToUpper.StartsWith("HTTPS://") Or filePath.ToUpper.StartsWith("FTP.") Or filePath.ToUpper.StartsWith("WWW.") Or filePath.ToUpper.StartsWith("FILE:///") Then
                        'Use the web browser to launch if file name has the above formats.
                        browserPath = GUIModules.findWebBrowser()
                        If browserPath <> "" Then
                            ' The last character of the returned browser path is dropped before
                            ' the path is used as the executable.
                            appName = New String(browserPath.Substring(0, browserPath.Length - 1))
                            myProcess.StartInfo.FileName = appName
                            myProcess.StartInfo.Arguments = filePath
                            Dim myExecuteString As String
                            ' The document path is wrapped in quotes so that Shell treats a path
                            ' with spaces as one argument.
                            myExecuteString = appName.Trim + " """ + filePath + """"
                            appNameWithExtension = FileWithExtension(appName)
                            ' GetProcessesByName takes a name without an extension, so the text
                            ' from the first dot onwards is cut off. For example, "browser.exe"
                            ' becomes "browser".
                            dotIndex = appNameWithExtension.IndexOf(".")
                            If dotIndex > -1 Then appName = appNameWithExtension.Substring(0, dotIndex)
                            ' The running processes with this name are captured before the launch.
                            ' After a 200 ms pause they are listed again, and the first id not
                            ' seen before is taken as the new process.
                            myProcIds = System.Diagnostics.Process.GetProcessesByName(appName)
                            Shell(myExecuteString, AppWinStyle.NormalFocus)
                            System.Threading.Thread.Sleep(200)
                            Dim iExplore() As Process
                            Dim j As Integer
                            iExplore = System.Diagnostics.Process.GetProcessesByName(appName)
                            ' For example, ids {100, 204} before the launch and {100, 204, 311}
                            ' afterwards make 311 the new process. If no new id appears, for
                            ' instance because an existing instance took the document, myProcess
                            ' stays the unstarted Process and newProcess stays False.
                            For j = 0 To iExplore.Length - 1
                                Dim iExploreID As Integer
                                iExploreID = iExplore(j).Id
                                i = j
                                Dim matchId As Boolean = False
                                matchId = False
                                For processCounter As Integer = 0 To myProcIds.Length - 1
                                    If myProcIds(processCounter).Id = iExploreID Then
                                        matchId = True
                                        Exit For
                                    End If
                                Next
                                If matchId = False Then
                                    myProcess = iExplore(j)
                                    newProcess = True
                                    Exit For
                                End If

                            Next
                        End If
                    ElseIf fileTypeString = "SXW" Or fileTypeString = "SXD" Or fileTypeString = "SXC" Or fileTypeString = "MPP" Or fileTypeString = "MDB" Then
                        Dim fullAppName As String
                        fullAppName = getFullAppName(filePath)
                        If fullAppName = "null" Then
                            fullAppName = extensionToFile(fileTypeString)
                        End If
                        myProcIds = System.Diagnostics.Process.GetProcessesByName(appName)
                        myProcess.StartInfo.FileName = fullAppName
                        myProcess.StartInfo.Arguments = filePath
                        Dim myString As String
                        Dim shellReturnCode As Integer
                        myString = fullAppName + " """ + filePath + """"
                        shellReturnCode = Shell(myString, AppWinStyle.NormalFocus)
                        System.Threading.Thread.Sleep(200)
                        Dim procArray() As Process
                        Dim k As Integer
                        procArray = System.Diagnostics.Process.GetProcessesByName(appName)
                        For k = 0 To procArray.Length - 1
                            Dim myID As Integer
                            myID = procArray(k).Id
                            i = k
                            Dim matchId As Boolean = False
                            matchId = False
                            For processCounter As Integer = 0 To myProcIds.Length - 1
                                If myProcIds(processCounter).Id = myID Then
                                    matchId = True
                                    Exit For
                                End If
                            Next
                            If matchId = False Then
                                myProcess = procArray(k)
                                newProcess = True
                                Exit For
                            End If

                        Next
                    ElseIf appName.ToUpper = OutlookAppName Or (multiInstance = False And filePath.ToUpper = OutlookAppName) Then
                        appName = OutlookAppName
                        If multiInstance = True Then
                            myProcess.StartInfo.FileName = filePath
                            myProcess.Start()
                        Else
                            Dim outProcessArray() As Process = System.Diagnostics.Process.GetProcessesByName(OutlookAppName)
                            If outProcessArray.Length > 0 Then
                                myProcess = outProcessArray(0)
                            Else
                                myProcess.StartInfo.FileName = OutlookFullAppName
                                myProcess.Start()
                            End If
                        End If
                        identifyProcess(multiInstance)
                        ' An empty fname means no message file was given, so the client executable
                        ' is started again and identified using docFile.
                        If fname = "" Then
                            myProcess.StartInfo.FileName = OutlookFullAppName
                            myProcess.Start()
                            identifyProcess(docFile)
                        End If
                        ' From here on the mail client is treated as a named document tab, so it
                        ' is titled through getTabName and not given the "Started" placeholder.
                        multiInstance = True
                    Else
                        ' Here newProcess is set to True up front without any before/after
                        ' comparison. The Process started below is assumed to own the document.
                        newProcess = True
                        myProcess.StartInfo.FileName = filePath
                        If appName.ToUpper = AutocadAppName Then
                            myProcess.StartInfo.UseShellExecute = False
                        End If
                        ' For the application matching WordAppName the document path itself is
                        ' started, so the shell file association chooses the program. Every other
                        ' application gets a fresh Process whose executable comes from
                        ' getFullAppName, with the quoted path as its argument.
                        If appName = WordAppName Then
                            myProcess.StartInfo.FileName = filePath
                            myProcess.Start()
                        Else
                            myProcess = New Process
                            ' Mono cannot open a document through its file association, so the
                            ' program FindExecutable names for it is started with the document.
                            myProcess.StartInfo.FileName = If(appName = "null", filePath, getFullAppName(filePath))
                            myProcess.StartInfo.Arguments = """" & filePath & """"
                            savedFilePath = filePath

                            myProcess.Start()
                            ' Some applications get an extra 300 ms pause here. The one matching
                            ' corelAppName also lowers WindowCheckCounter to 10.
                            If appName = PowerPointAppName Then
                                Thread.Sleep(300)
                            End If
                            If appName = corelAppName Then
                                Thread.Sleep(300)
                                WindowCheckCounter = 10
                            End If
                            ' For OfficeImagingAppName the method returns at once with
                            ' toFinishDocumentDisplay set. No tab is added, and the wait cursor
                            ' and the disabled iconic check are left as they are.
                            If appName.ToUpper = OfficeImagingAppName Then
                                WindowCheckCounter = 10
                                toFinishDocumentDisplay = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' The application window is moved to position 200,250 with size 710x510 and
                    ' made not topmost without being activated. It is then shown normally and
                    ' switched to, so it is visible before the tab is created.
                    SetWindowPos(mainWindowOf(myProcess).ToInt32, HWND_NOTOPMOST, 200, 250, 710, 510, SWP_NOACTIVATE)

                    ShowWindow(mainWindowOf(myProcess).ToInt32, SW_SHOWNORMAL)
                    SwitchToThisWindow(mainWindowOf(myProcess).ToInt32, False)

                Catch ex As System.ComponentModel.Win32Exception
                    MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Catch ex As Exception
                End Try
                ' Only a process identified as new gets an AppDocData. If waiting for its main
                ' window or reading its id fails, the tab has no Tag and is removed again by the
                ' Tag check further down.
                If newProcess = True Then
                    Try
                        waitForMainWindow(myProcess)
                        '2.0 Create the structure for document processes
                        Dim myDocData As New AppDocData
                        myDocData.pid = myProcess.Id
                        myDocData.mainWindow = mainWindowOf(myProcess).ToInt32
                        myDocData.applicationName = appName
                        TabPage1.Tag = myDocData
                        System.Threading.Thread.Sleep(200)
                    Catch ex As Exception
                        newProcess = False
                    End Try
                End If
            End If
            ' The tab control is created on first use, filling TabPanel1 and sharing ContextMenu1.
            If Me.tbcConsole Is Nothing Then
                Me.tbcConsole = New System.Windows.Forms.TabControl
                Me.tbcConsole.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
                Me.tbcConsole.Dock = DockStyle.Fill
                Me.tbcConsole.Location = New System.Drawing.Point(10, 10)
                Me.tbcConsole.Name = "tbcConsole"
                Me.tbcConsole.Size = New System.Drawing.Size(840, 624)
                Me.tbcConsole.TabIndex = 9
                Me.tbcConsole.HotTrack = True
                Me.tbcConsole.ContextMenu = ContextMenu1
                Me.TabPanel1.Controls.Add(Me.tbcConsole)
            End If
            ' A second scan runs after the launch. Besides name and path matches, a tab with one
            ' of the fixed application titles counts as a match for its application. In that case
            ' the existing tab is reselected instead of adding a new one.
            processExists = False
            Dim myTitle As String
            'First check if the CAD has been opened before
            For Each tbpTabPage As TabPage In Me.tbcConsole.TabPages
                ' i is left holding the index of the last tab examined. The exception handler in
                ' the existing-tab branch uses it to reuse that tab.
                i = Me.tbcConsole.TabPages.IndexOf(tbpTabPage)
                myTitle = tbpTabPage.Text
                If myTitle.StartsWith("**") = True Then
                    myTitle = myTitle.Substring(2)
                End If
                If myTitle.ToUpper = fname.ToUpper Or tbpTabPage.Name.ToUpper = filePath.ToUpper Then
                    processExists = True
                    Exit For
                End If
                If tbpTabPage.Text = "Picture Viewer" + CStr(Chr(153)) And appName.ToUpper = PictureViewerAppName Then
                    processExists = True
                    Exit For
                End If
                If tbpTabPage.Text = "Corel Paint" + CStr(Chr(153)) And appName.ToUpper = corelAppName Then
                    processExists = True
                    Exit For
                End If
                If tbpTabPage.Text = "Acrobat Reader" + CStr(Chr(153)) And appName.ToUpper = AcrobatAppName Then
                    processExists = True
                    Exit For
                End If
                If tbpTabPage.Text = "Firefox" + CStr(Chr(153)) And appName.ToUpper = "FIREFOX" Then
                    processExists = True
                    Exit For
                End If
                If tbpTabPage.Text = "Auto CAD" + CStr(Chr(153)) And appName.ToUpper = AutocadAppName Then
                    processExists = True
                    Exit For
                End If

                ' When appName matches InventorAppName, the first tab examined marks
                ' processExists, whatever its title is.
                If appName.ToUpper = InventorAppName Then
                    'this part is not called probably because inventor in the process tree is renamed to Inventor with small "i"
                    processExists = True
                    Exit For
                End If

                If tbpTabPage.Text = "Visio" + CStr(Chr(153)) And appName.ToUpper = VisioAppName Then
                    processExists = True
                    Exit For
                End If
                If fname.ToUpper.EndsWith("MDB") And myTitle = "Microsoft Access" Then
                    processExists = True
                    Exit For
                End If

            Next
            ' The new tab is added and selected before its Tag is checked, so a launch that
            ' produced no window still briefly shows a tab that is then removed.
            If Not processExists Then
                TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                TabPage1.Location = New System.Drawing.Point(4, 25)
                TabPage1.Size = New System.Drawing.Size(340, 247)
                TabPage1.TabIndex = 10
                Me.tbcConsole.Controls.Add(TabPage1)
                Me.tbcConsole.Focus()
                If multiInstance = True Then
                    TabPage1.Text = getTabName(appName, fname)

                    ' Tabs with fixed application titles keep an empty Name. They are found later
                    ' by their title, not by the document path.
                    If TabPage1.Text <> "Picture Viewer" + CStr(Chr(153)) And TabPage1.Text <> "Visio" + CStr(Chr(153)) And TabPage1.Text <> "Acrobat Reader" + CStr(Chr(153)) And TabPage1.Text <> "Firefox" + CStr(Chr(153)) And TabPage1.Text <> "Auto CAD" + CStr(Chr(153)) And TabPage1.Text <> "Inventor" + CStr(Chr(153)) Then
                        TabPage1.Name = filePath
                    End If
                Else
                    ' A tab for an application started without a document is named "Started". It
                    ' is titled with tempAppName and tagged with the current process even when
                    ' newProcess is False. Failures here are ignored and leave the Tag empty.
                    TabPage1.Name = "Started"
                    TabPage1.Text = tempAppName
                    'Create a new data structure for a new tab page
                    Try
                        Dim myDocData As New AppDocData
                        myDocData.applicationName = appDocName
                        myDocData.pid = myProcess.Id
                        myDocData.mainWindow = mainWindowOf(myProcess).ToInt32
                        TabPage1.Tag = myDocData
                    Catch ex As Exception
                    End Try
                End If
                TabPage1.DockPadding.Bottom = 15
                ' These shared fields tell the rest of the form that a new document tab has just
                ' become the selected page.
                inOpeningDocument = True
                Me.tbcConsole.SelectedTab = TabPage1
                myPage = Me.tbcConsole.SelectedTab
                myPageIndex = Me.tbcConsole.SelectedIndex
                isNewDoc = True
                cbxAnchor.Enabled = True
                btnCloseDocument.Enabled = True

                If multiInstance = True Then
                    txtViewerFilename.Text = getFilePathName(appName, filePath)
                    ' The method waits up to 61 times, one second each, until a process named
                    ' "Inventor" reports a nonzero main window. Errors such as no such process
                    ' running yet are ignored, and the wait simply continues.
                    If appName.ToUpper = InventorAppName Then
                        Dim appCount As Integer
                        For appCount = 0 To 60
                            Sleep(1000)
                            Try
                                If mainWindowOf(System.Diagnostics.Process.GetProcessesByName("Inventor")(0)) <> 0 Then Exit For
                            Catch ex As Exception

                            End Try
                        Next
                    End If

                    setTabContextMenu(100)
                    myPageIndex = Me.tbcConsole.SelectedIndex
                Else
                    txtViewerFilename.Text = "Started"
                    setTabContextMenu(1)
                    myPageIndex = Me.tbcConsole.SelectedIndex
                End If


                tMainForm.isDocumentLaunched = True

                ' A tab whose Tag is missing, or whose recorded main and document windows are both
                ' zero, has no window to manage. It is removed and the launch is reported as not
                ' done.
                If myPage.Tag Is Nothing Then
                    inCloseTab = False
                    Me.tbcConsole.Controls.Remove(TabPage1)
                    Me.Cursor = Cursors.Arrow
                    iconicCheckEnabled = True
                    tMainForm.TopMost = False
                    bringFloatingUp()
                    tMainForm.isDocumentLaunched = False
                    Exit Sub
                End If
                If myPage.Tag.mainWindow = 0 And myPage.Tag.docWindow = 0 Then
                    inCloseTab = False
                    Me.tbcConsole.Controls.Remove(TabPage1)
                    Me.Cursor = Cursors.Arrow
                    iconicCheckEnabled = True
                    tMainForm.TopMost = False
                    bringFloatingUp()
                    tMainForm.isDocumentLaunched = False
                    Exit Sub
                End If
                ' moveConsole runs only after a tab has a usable Tag with at least one nonzero
                ' window.
                moveConsole()
            Else

                ' The document or application already has a tab. The picture viewer and paint
                ' application names are first changed to the display names that getTabName uses,
                ' so that the computed title matches the tab text.
                Try
                    Dim processMatch As Boolean = False
                    If appName IsNot Nothing Then
                        If appName.ToUpper = PictureViewerAppName Then
                            appName = "Picture Viewer"
                        ElseIf appName.ToUpper = corelAppName Then
                            appName = "Corel Paint"
                        End If
                    End If
                    For Each tbpTabPage As TabPage In Me.tbcConsole.TabPages
                        Dim secondTabName As String
                        secondTabName = tbpTabPage.Text
                        If secondTabName.StartsWith("**") = True Then
                            secondTabName = secondTabName.Substring(2)
                        End If
                        ' The matching tab is selected and the method returns without launching
                        ' anything further.
                        If secondTabName = getTabName(appName, fname) Or tbpTabPage.Name.ToUpper = filePath.ToUpper Then
                            'Select this page as pae1.
                            Me.tbcConsole.SelectedTab = tbpTabPage
                            processMatch = True
                            Me.Cursor = Cursors.Arrow
                            WindowCheckCounter = 10
                            tMainForm.TopMost = False
                            bringFloatingUp()
                            'After activating the tab, do we need to resize the document?
                            Me.Cursor = Cursors.Arrow
                            iconicCheckEnabled = True
                            Exit Sub
                        End If
                    Next
                    ' As a fallback, the first tab whose title ends with the file type string is
                    ' selected. For example, a tab titled "NOTES.PDF" matches fileTypeString
                    ' "PDF".
                    If processMatch = False Then
                        For Each tbpTabPage As TabPage In Me.tbcConsole.TabPages
                            If tbpTabPage.Text.ToUpper.EndsWith(fileTypeString) Then
                                Me.tbcConsole.SelectedTab = tbpTabPage
                                myAppName = appName
                                processMatch = True
                                Me.Cursor = Cursors.Arrow
                                WindowCheckCounter = 10
                                tMainForm.TopMost = False
                                bringFloatingUp()
                                'After activating the tab, do we need to resize the document?
                                Me.Cursor = Cursors.Arrow
                                iconicCheckEnabled = True
                                Exit Sub
                            End If
                        Next
                    End If
                    setTabContextMenu(100)
                    myPageIndex = Me.tbcConsole.SelectedIndex
                Catch ex As Exception
                    If appName IsNot Nothing Then
                        If appName.ToUpper = PictureViewerAppName Then
                            appName = "Picture Viewer"
                        ElseIf appName.ToUpper = corelAppName Then
                            appName = "Corel Paint"
                        End If
                        If i > -1 Then
                            Me.tbcConsole.SelectedIndex = i
                            filePath = ""
                            txtViewerFilename.Text = ""
                            Me.tbcConsole.SelectedTab.Name = ""
                            Me.tbcConsole.SelectedTab.Text = getTabName(appName, fname)
                            myAppName = appName
                            fname = appName
                        End If
                    End If
                End Try
            End If
        Else

            ' .kmm files are opened by the main PKM form, which also takes the focus.
            frmPKMMain.MainForm.OpenPKM(filePath)
            frmPKMMain.MainForm.Focus()

        End If

        ' The normal exit clears the wait cursor, turns iconic checking back on, sets
        ' WindowCheckCounter to 3 and releases the main form's topmost state.
        Me.Cursor = Cursors.Arrow
        iconicCheckEnabled = True
        WindowCheckCounter = 3
        tMainForm.TopMost = False
        bringFloatingUp()

    End Sub

#End Region

End Class
