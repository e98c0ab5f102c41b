' Runs a dialog that moves knowledge base bundles (a .kmb file plus a matching _files folder)
' between this application and a shared location. In view mode it downloads a bundle over HTTP
' into the temp folder and passes it to the main form to unbundle. In check-out, check-in and undo
' modes it works on a drive mapped to the share, and a .KMC file beside the bundle, holding the
' holder's user name, acts as the reservation. cmd_OK_Click picks the flow from the selected radio
' button, and each flow reports progress through ShowStatus and restores the OK button and cursor
' on its early exits. Unbundling is wrapped by RecentFiles_SetupStore and RecentFiles_Restore, so
' the recent-files list returns to its prior contents afterwards.
Imports System.IO
Imports System.Security
Imports System.Security.Permissions
Public Class WebShare
    Declare Function GetLogicalDriveStrings Lib "kernel32" Alias "GetLogicalDriveStringsA" (ByVal nBufferLength As Long, ByVal lpBuffer As String) As Long
    Declare Function GetDriveType Lib "kernel32" Alias "GetDriveTypeA" (ByVal nDrive As String) As Long

    ''' <summary>
    ''' Downloads WebAddr/kmbName.kmb into a fresh temp file, renames it to kmbName.kmb in the temp
    ''' folder, and unbundles it with WebAddr. For example, a WebAddr ending in /dir with kmbName
    ''' Study fetches .../dir/Study.kmb. Each failing stage shows its error, re-enables OK and
    ''' restores the cursor before leaving. On success OK is hidden and Cancel becomes Close.
    ''' </summary>
    Private Sub Process_View(ByVal WebAddr As String, ByVal kmbName As String, ByVal Username As String, ByVal Password As String)
        Me.Cursor = Cursors.WaitCursor
        Dim sFilename As String
        Dim MyCredentialCache As System.Net.CredentialCache
        Dim KMBFilename As String
        'Sets the path to the temporary location for downloads.
        Dim LocalDownload As String = System.IO.Path.GetTempFileName()

        Dim KMMFilename As String
        Dim Path As String, Filename As String, Extension As String
        cmd_OK.Enabled = False
        Dim WebClient1 As New System.Net.WebClient()

        MyCredentialCache = New System.Net.CredentialCache
        Try
            ' Credentials are attached only when a user name or password was typed. They apply
            ' with the Digest scheme to requests under WebAddr; otherwise no credentials are set
            ' on the client.
            If Username.Length > 0 Or Password.Length > 0 Then
                MyCredentialCache.Add(New System.Uri(WebAddr), "Digest", _
                             New System.Net.NetworkCredential(Username, Password))
                WebClient1.Credentials = MyCredentialCache
            End If

            ShowStatus("Opening the connection to " & WebAddr & " ...")
            WebClient1.DownloadFile(WebAddr & "/" & kmbName & ".kmb", LocalDownload)
        Catch ex As Exception
            ShowStatus("Error accessing " & WebAddr & "/" & kmbName & ".kmb:" & vbCrLf & ex.Message)
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        Try
            ' Only Path is used here: it is the temp folder, e.g. C:\Temp when the temp file is
            ' C:\Temp\tmp1A.tmp.
            BreakdownPath(LocalDownload, Path, Filename, Extension)
            KMBFilename = Path & "\" & kmbName & ".kmb"
            KMMFilename = Path & "\" & kmbName & ".kmm"
            ' Any older .kmb or .kmm of the same name in the temp folder is removed first, because
            ' Rename throws when its target already exists.
            If My.Computer.FileSystem.FileExists(KMBFilename) Then
                My.Computer.FileSystem.DeleteFile(KMBFilename)
            End If
            If My.Computer.FileSystem.FileExists(KMMFilename) Then
                My.Computer.FileSystem.DeleteFile(KMMFilename)
            End If
            ' Rename moves the downloaded temp file to kmbName.kmb in the same folder, which is
            ' the path then handed to UnBundlePkm.
            Rename(LocalDownload, KMBFilename)
        Catch ex As Exception
            ShowStatus(ex.Message)
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        ' The recent-files list is backed up before unbundling and restored after both success and
        ' failure, so any change unbundling makes to that list is discarded.
        RecentFiles_SetupStore()
        Try
            ShowStatus("Unbundling " & kmbName & ".kmb. This may take a few moments to update paths to the file references...")
            ' The site address goes along as the second argument; the final status message says
            ' file references then open from the site.
            frmPKMMain.UnBundlePkm(KMBFilename, WebAddr)
        Catch ex As Exception
            ShowStatus("Failure to unbundle. Error: """ & ex.Message & """")
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            RecentFiles_Restore()
            Exit Sub
        End Try
        RecentFiles_Restore()
        ShowStatus("Final processing...")
        'Deleting the copy of the KMB file downloaded to the temp file location.
        My.Computer.FileSystem.DeleteFile(KMBFilename)
        ShowStatus("Processing successfully completed. " & vbCrLf & _
        "File references within the knowledge base will open based " & _
        "on their availability on the Internet site.")
        WebClient1.Dispose()
        Me.Cursor = Cursors.Default
        cmd_cancel.Text = "Close"
        cmd_OK.Visible = False
    End Sub
    ''' <summary>
    ''' Copies recentFilesDOC.xml in the main form's local app folder to a .xml4webshare backup,
    ''' replacing any earlier backup. Errors, such as a missing list file, are ignored, and in that
    ''' case RecentFiles_Restore finds no backup to use.
    ''' </summary>
    Private Sub RecentFiles_SetupStore()
        Dim folder As System.IO.DirectoryInfo
        Dim recentFilesXML As String
        Dim recentFilesXMLCopy As String
        Dim appDataDir As String = frmPKMMain.localAppDir
        folder = New System.IO.DirectoryInfo(appDataDir)

        recentFilesXML = appDataDir & "\recentFilesDOC.xml"
        recentFilesXMLCopy = appDataDir & "\recentFilesDOC.xml4webshare"
        Try
            If IO.File.Exists(recentFilesXMLCopy) Then
                IO.File.Delete(recentFilesXMLCopy)
            End If
            IO.File.Copy(recentFilesXML, recentFilesXMLCopy)
        Catch ex As Exception
            'Do nothing
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the live list with the backup, deletes the backup, then reloads the main form's
    ''' four recent-file menu entries. It must follow RecentFiles_SetupStore: with no backup present
    ''' it only deletes the live list and reloads the menu. Any error silently stops the remaining
    ''' steps.
    ''' </summary>
    Private Sub RecentFiles_Restore()
        Dim recentFilesXML As String
        Dim recentFilesXMLCopy As String
        Dim appDataDir As String = frmPKMMain.localAppDir
        recentFilesXML = appDataDir & "\recentFilesDOC.xml"
        recentFilesXMLCopy = appDataDir & "\recentFilesDOC.xml4webshare"
        Try
            IO.File.Delete(recentFilesXML)
            If IO.File.Exists(recentFilesXMLCopy) Then
                IO.File.Copy(recentFilesXMLCopy, recentFilesXML)
                IO.File.Delete(recentFilesXMLCopy)
            End If
            frmPKMMain.initRecentFiles()
            frmPKMMain.MMRFile1.Text = frmPKMMain.sRecentFile1
            frmPKMMain.MMRFile2.Text = frmPKMMain.sRecentFile2
            frmPKMMain.MMRFile3.Text = frmPKMMain.sRecentFile3
            frmPKMMain.MMRFile4.Text = frmPKMMain.sRecentFile4
            frmPKMMain.SetRecentFilesMenu()
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub
    ''' <summary>
    ''' DoEvents lets the label repaint and the form respond while the long synchronous steps of
    ''' each flow run on the UI thread.
    ''' </summary>
    Public Sub ShowStatus(ByVal message As String)
        Me.lbl_Status.Text = message
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Check-out flow. The user picks a .kmb on the mapped drive, and a .KMC reservation is created
    ''' beside it. The bundle and its _files folder are copied to a local folder and unbundled. The
    ''' share path is then saved on the opened knowledge base as CheckOutPath for a later check-in.
    ''' The reservation is deleted again when the download or unbundle fails or is cancelled.
    ''' </summary>
    Private Sub Process_CheckOut(ByVal FTPDrive As String)
        Me.Cursor = Cursors.WaitCursor
        Dim sFilename As String
        Dim KMBPath As String = ""
        Dim KMBFilename As String
        Dim KMBName As String = ""
        Dim KMBExtension As String = ""
        cmd_OK.Enabled = False


        Try
            ShowStatus("Opening the connection to " & FTPDrive & "...")
            ' An empty name means the file dialog was cancelled.
            KMBFilename = UserSelectKMB(FTPDrive)
            If KMBFilename.Length = 0 Then
                Me.Cursor = Cursors.Default
                ShowStatus("Web Sharing cancelled.")
                cmd_OK.Enabled = True
                Exit Sub
            End If
        Catch ex As Exception
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            ShowStatus("Error accessing " & FTPDrive)
            Exit Sub
        End Try


        ' Picking X:\Share\Study.kmb gives KMBPath X:\Share, KMBName Study and KMBExtension kmb.
        BreakdownPath(KMBFilename, KMBPath, KMBName, KMBExtension)

        ' The extension is compared in lower case, so a .KMB pick also passes.
        If KMBExtension.ToLower <> "kmb" Then
            ShowStatus("Error: The file selected, " & KMBName & "." & KMBExtension & ", does not appear to be an brilaNo bundle." & vbCrLf & _
                        "Select a file with the extension "".kmb"".")
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            ' Backing up and restoring the recent-files list back to back leaves the file
            ' unchanged but reloads the main form's recent-file menu.
            RecentFiles_SetupStore()
            RecentFiles_Restore()
            Exit Sub
        End If

        'Reserve the checkout.
        If ReserveKMB(KMBPath, KMBName) = False Then
            'Report who has already checked out the knowledge base bundle.
            Dim CheckoutFile As String = System.IO.Path.GetTempFileName
            Dim TempPath As String = ""
            Dim TempName As String = ""
            Dim TempExt As String = ""
            BreakdownPath(CheckoutFile, TempPath, TempName, TempExt)
            Try
                ' ReserveKMB fails when a .KMC already exists, so the existing reservation is
                ' copied to a temp file and read to name its holder. If even this copy fails, the
                ' reservation failed for some other reason, and that error is shown.
                File.Copy(KMBPath & "\" & KMBName & ".KMC", CheckoutFile, True)
            Catch ex As Exception
                File.Delete(CheckoutFile)
                cmd_OK.Enabled = True
                Me.Cursor = Cursors.Default
                ShowStatus("Unable to reserve " & KMBName & " for check-out: " & ex.Message)
                Exit Sub
            End Try

            Dim CheckedOutUsername As String
            CheckedOutUsername = File.ReadAllText(CheckoutFile).Trim
            File.Delete(CheckoutFile)
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            ShowStatus(KMBName & " is already checked out by user " & CheckedOutUsername & ".")
            Exit Sub
        End If
        Dim DownloadLocation As String
        ShowStatus("Downloading the knowledge base bundle...")
        Try
            ' DownloadKMB returns an empty string when the folder choice is cancelled, and it
            ' throws when copying from the share fails. Both outcomes drop the reservation.
            DownloadLocation = DownloadKMB(KMBPath, KMBName)
        Catch ex As Exception
            DeleteCheckoutFile(KMBPath, KMBName)
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            ShowStatus("Error occurred: " & ex.Message)
            Exit Sub
        End Try
        If DownloadLocation.Length = 0 Then

            DeleteCheckoutFile(KMBPath, KMBName)

            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            ShowStatus(" Web Share cancelled.")
            Exit Sub
        End If
        ' Called with no web address, PerformUnbundle passes the full local path to the main form.
        ' On success the MMSave click stores the new CheckOutPath with the knowledge base, and
        ' Process_CheckIn later reads it to know where to upload.
        If PerformUnbundle(DownloadLocation, "") = True Then
            'Set the Check-out path for the knowledge base
            frmPKMMain.CurrentPKM.CheckOutPath = KMBPath
            'Save the next register property settings.
            frmPKMMain.MMSave.PerformClick()

        Else

            ' A failed unbundle releases the reservation, so the bundle can be checked out again.
            DeleteCheckoutFile(KMBPath, KMBName)

        End If
        Me.Cursor = Cursors.Default
        cmd_cancel.Text = "Close"
        cmd_OK.Visible = False
    End Sub
    ''' <summary>
    ''' Unbundles the knowledge base bundle
    ''' </summary>
    ''' <param name="KMBFilename">The path + filename of the knowledge base bundle.</param>
    ''' <param name="WebAddr">The Web Address to the knowledge base bundle.</param>
    ''' <returns>Success is True and failure is False.</returns>
    Private Function PerformUnbundle(ByVal KMBFilename As String, ByVal WebAddr As String) As Boolean
        Dim Path As String
        Dim Filename As String
        Dim Extension As String

        ' The recent-files backup is taken here and restored on both the failure and the success
        ' path below.
        RecentFiles_SetupStore()
        BreakdownPath(KMBFilename, Path, Filename, Extension)

        Try
            ShowStatus("Unbundling " & Filename & ".kmb. This may take a few moments to update paths to the file references...")
            Dim DoExists As New FileInfo(KMBFilename)
            Dim NumTry As Integer = 1

            ' Blocks in 500 ms steps until the file is reported as existing. Refresh is required
            ' because FileInfo caches its Exists value from the first query.
            Do Until DoExists.Exists
                System.Threading.Thread.Sleep(500)
                NumTry += 1
                DoExists.Refresh()

            Loop
            ' With a web address, only the bare file name (no folder or extension) is passed.
            ' Without one, as from the check-out flow, the full path is passed.
            If WebAddr.Length > 0 Then
                frmPKMMain.UnBundlePkm(Filename, WebAddr)

            Else
                frmPKMMain.UnBundlePkm(KMBFilename)

            End If

        Catch ex As Exception
            ShowStatus("Failure to unbundle. Error: """ & ex.Message & """")
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            RecentFiles_Restore()
            Return False
        End Try
        RecentFiles_Restore()
        ' In the check-out flow, the file deleted next is the .kmb copy in the user-chosen folder;
        ' its _files folder stays there.
        ShowStatus("Final processing...")
        'Deleting the copy of the KMB file downloaded to the temp file location.
        My.Computer.FileSystem.DeleteFile(KMBFilename)
        ShowStatus("Processing successfully completed. " & vbCrLf & _
        "Updated file references will open based " & _
        "on their availability on the Internet site.")
        Return True
    End Function
    ''' <summary>
    ''' Opens the file dialog at the mapped drive, filtered to .kmb files. It returns the chosen
    ''' full path, or an empty string when the dialog is not confirmed.
    ''' </summary>
    Private Function UserSelectKMB(ByVal FTPDrive As String) As String

        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Select the knowledge bundle (.kmb file) to check out"
        OpenFileDialog1.InitialDirectory = FTPDrive
        OpenFileDialog1.Filter = "brilaNo bundle files (*.kmb)|*.kmb"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return OpenFileDialog1.FileName
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' The .KMC file is the lock: File.Copy without overwrite throws when one already exists, and
    ''' that becomes False. Any other failure, such as an unwritable share, also returns False. The
    ''' file holds the trimmed My.User name, which UndoCheckout and IsCheckedOut compare against.
    ''' </summary>
    Private Function ReserveKMB(ByVal KMBPath As String, ByVal KMBName As String) As Boolean
        'Write the user name to a temporary file that becomes the .kmc reservation.
        Dim CheckoutFile As String = System.IO.Path.GetTempFileName
        Dim TempPath As String = ""
        Dim TempName As String = ""
        Dim TempExt As String = ""
        BreakdownPath(CheckoutFile, TempPath, TempName, TempExt)
        Try
            File.WriteAllText(CheckoutFile, My.User.Name.Trim)


            File.Copy(CheckoutFile, KMBPath & "\" & KMBName & ".KMC")
            File.Delete(CheckoutFile)

        Catch ex As Exception
            File.Delete(CheckoutFile)
            Return False

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Asks for a local folder, defaulting to Documents\brilaNo\Unbundle, which is created if
    ''' needed. It then copies the .kmb and its _files folder from the share into that folder,
    ''' replacing existing copies. It returns the local .kmb path, or an empty string when the
    ''' dialog is cancelled or fails. Copy errors after the dialog are not caught here and reach the
    ''' caller.
    ''' </summary>
    Private Function DownloadKMB(ByVal KMBPath As String, ByVal KMBName As String) As String
        Try
            'Create the download location path for unbundling the file.
            Dim DownloadLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\brilaNo\Unbundle"
            If Not System.IO.Directory.Exists(DownloadLocation) Then
                'The directory does not exist.
                System.IO.Directory.CreateDirectory(DownloadLocation)
            End If
            FolderBrowserDialog1.Description = "Select the location to receive the knowledge base bundle"
            FolderBrowserDialog1.SelectedPath = DownloadLocation
            If FolderBrowserDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Return ""
            End If


        Catch ex As Exception
            ShowStatus("Error occurred: " & ex.Message)
            Return ""

        End Try
        'Copy the KMB file to the download location.
        If File.Exists(FolderBrowserDialog1.SelectedPath & "\" & KMBName & ".kmb") Then
            File.Delete(FolderBrowserDialog1.SelectedPath & "\" & KMBName & ".kmb")

        End If
        File.Copy(KMBPath & "\" & KMBName & ".kmb", FolderBrowserDialog1.SelectedPath & "\" & KMBName & ".kmb", True)
        ' The old _files folder is removed first because CopyFiles never overwrites existing
        ' files.
        If Directory.Exists(FolderBrowserDialog1.SelectedPath & "\" & KMBName & "_files") Then
            Directory.Delete(FolderBrowserDialog1.SelectedPath & "\" & KMBName & "_files", True)

        End If
        'Copy the folder and subfolders to the download location.
        CopyKMBFolder(KMBPath & "\" & KMBName & "_files", FolderBrowserDialog1.SelectedPath & "\" & KMBName & "_files", "Download")

        Return FolderBrowserDialog1.SelectedPath & "\" & KMBName & ".kmb"
    End Function

    ''' <summary>
    ''' Releases the reservation. Errors, for example from an unreachable share, are swallowed.
    ''' </summary>
    Private Sub DeleteCheckoutFile(ByVal KMBPath As String, ByVal KMBName As String)
        Try
            File.Delete(KMBPath & "\" & KMBName & ".KMC")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Uses the same file pick and extension check as Process_CheckOut, then passes the bundle's
    ''' folder and name to UndoCheckout. UndoCheckout releases the reservation only for its holder
    ''' and resets the cursor and OK button itself.
    ''' </summary>
    Private Sub Process_UndoCheckout(ByVal FTPDrive As String)
        Me.Cursor = Cursors.WaitCursor
        Dim sFilename As String
        Dim KMBPath As String
        Dim KMBFilename As String
        Dim KMBName As String = ""
        Dim KMBExtension As String = ""
        cmd_OK.Enabled = False


        Try
            ShowStatus("Opening the connection to " & FTPDrive & "...")
            KMBFilename = UserSelectKMB(FTPDrive)
            If KMBFilename.Length = 0 Then
                Me.Cursor = Cursors.Default
                ShowStatus("Web Sharing cancelled.")
                cmd_OK.Enabled = True
                Exit Sub
            End If
        Catch ex As Exception
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            ShowStatus("Error accessing " & FTPDrive)
            Exit Sub
        End Try
        ShowStatus("Undo Status: Verifying knowledge base bundle status...")
        BreakdownPath(KMBFilename, KMBPath, KMBName, KMBExtension)
        If KMBExtension.ToLower <> "kmb" Then
            ShowStatus("Error: The file selected, " & KMBName & "." & KMBExtension & ", does not appear to be an brilaNo bundle." & vbCrLf & _
                        "Select a file with the extension "".kmb"".")
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            RecentFiles_SetupStore()
            RecentFiles_Restore()
            Exit Sub
        End If
        UndoCheckout(KMBPath, KMBName)

    End Sub
    ''' <summary>
    ''' Performs the undo checkout function
    ''' </summary>
    ''' <param name="KMBPath">The path location to the knowledge base bundle to undo the checkout.</param>
    ''' <param name="KMBName">The name of the knowledge base bundle to undo the checkout.</param>
    ''' <remarks>Makes the check-out available.</remarks>
    Private Sub UndoCheckout(ByVal KMBPath As String, ByVal KMBName As String)


        Dim CheckedOutUsername As String
        Dim KMCfile As String

        If File.Exists(KMBPath & "\" & KMBName & ".KMC") = False Then
            Me.Cursor = Cursors.Default
            ShowStatus("brilaNo bundle " & KMBName & " is currently not checked out.")
            cmd_OK.Enabled = True
            Exit Sub
        End If
        KMCfile = System.IO.Path.GetTempFileName()
        Dim TempPath As String = ""
        Dim TempName As String = ""
        Dim TempExt As String = ""
        BreakdownPath(KMCfile, TempPath, TempName, TempExt)
        ' The reservation is read through a temp copy, as in the check-out flow. Its trimmed text
        ' must equal the current trimmed user name exactly; only the holder may delete it.
        File.Copy(KMBPath & "\" & KMBName & ".KMC", KMCfile, True)
        CheckedOutUsername = File.ReadAllText(KMCfile).Trim
        File.Delete(KMCfile)
        If CheckedOutUsername <> My.User.Name.Trim Then
            Me.Cursor = Cursors.Default
            ShowStatus("Unable to undo this check-out." & vbCrLf & KMBName & " is checked out by user " & CheckedOutUsername & ".")
            cmd_OK.Enabled = True
            Exit Sub
        End If
        'Undo the check-out
        File.Delete(KMBPath & "\" & KMBName & ".KMC")
        ShowStatus("Undo check-out complete. brilaNo bundle " & KMBName & " is available for check-out.")
        Me.Cursor = Cursors.Default

        cmd_OK.Enabled = True
    End Sub
    ''' <summary>
    ''' Creates the destination folder, including any missing parents, and copies the whole source
    ''' tree into it. loadtype only chooses the wording of the status text.
    ''' </summary>
    Private Sub CopyKMBFolder(ByVal Folder_From As String, ByVal Folder_To As String, ByVal loadtype As String)
        Dim folderFrom As IO.DirectoryInfo
        Dim folderTo As IO.DirectoryInfo
        folderTo = Directory.CreateDirectory(Folder_To)
        folderFrom = New IO.DirectoryInfo(Folder_From)
        CopyFiles(folderFrom, folderTo, loadtype)
    End Sub

    ''' <summary>
    ''' Recursive, depth-first copy: the files of this folder come first, then each subfolder is
    ''' created under FolderTo and copied the same way. An empty folder gives bounds 0 to -1, so its
    ''' loop runs zero times. File.Copy does not overwrite, so an existing file of the same name
    ''' stops the copy with an exception. loadtype "Upload" shows Uploading; any other value shows
    ''' Downloading.
    ''' </summary>
    Private Sub CopyFiles(ByVal FolderFrom As IO.DirectoryInfo, ByVal FolderTo As IO.DirectoryInfo, ByVal loadtype As String)
        Dim file_source As String
        Dim file_filename As String
        Dim folder_source As IO.DirectoryInfo
        Dim lp As Integer
        Dim EyeB As Integer
        Dim folder_source_name As String
        Dim folder_destination As IO.DirectoryInfo
        file_source = ""
        file_filename = ""
        Dim source_file_structure() As String = System.IO.Directory.GetFiles( _
            FolderFrom.FullName)
        Dim source_dir_structure() As String = System.IO.Directory.GetDirectories( _
            FolderFrom.FullName)
        For lp = source_file_structure.GetLowerBound(0) To _
            source_file_structure.GetUpperBound(0)
            file_source = New IO.FileInfo(source_file_structure(lp)).Name
            If loadtype = "Upload" Then
                ShowStatus("Uploading " & file_source & "...")
            Else
                ShowStatus("Downloading " & file_source & "...")
            End If
            System.IO.File.Copy(source_file_structure(lp), FolderTo.FullName & "\" & _
                    New IO.FileInfo(source_file_structure(lp)).Name)
        Next
        For EyeB = source_dir_structure.GetLowerBound(0) To _
            source_dir_structure.GetUpperBound(0)
            folder_source_name = New IO.DirectoryInfo(source_dir_structure(EyeB)).Name
            folder_destination = New IO.DirectoryInfo(FolderTo.FullName & "\" & folder_source_name)
            folder_destination.Create()
            Call CopyFiles(New IO.DirectoryInfo(FolderFrom.FullName & "\" & _
                folder_source_name), folder_destination, loadtype)
        Next
    End Sub
    ''' <summary>
    ''' Check-in flow. The open knowledge base is bundled into the temp folder, its _files folder
    ''' and .kmb are uploaded to the share, and then the .kmc reservation is deleted. The target is
    ''' the CheckOutPath saved at check-out, or a folder the user picks when that is empty. The flow
    ''' stops when another user holds the reservation and proceeds when there is none.
    ''' </summary>
    Private Sub Process_CheckIn(ByVal FTPDrive As String)


        Me.Cursor = Cursors.WaitCursor

        Dim KMBName As String
        Dim CheckInShare As String
        cmd_OK.Enabled = False


        ShowStatus("Checking status the of active knowledge base...")
        If frmPKMMain.CurrentPKM Is Nothing Then
            ShowStatus("A knowledge base must be open to perform a check-in.")
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        CheckInShare = frmPKMMain.CurrentPKM.CheckOutPath

        ' An empty CheckOutPath means no share is recorded for this knowledge base, so the folder
        ' dialog starts at the drive chosen in the combo box.
        If CheckInShare.Length = 0 Then
            'This file has just now been downloaded for the first time to the
            'location chosen.
            Try


                FolderBrowserDialog1.Description = "This appears to be the first time uploaded. You must select the folder to receive the knowledge base."
                FolderBrowserDialog1.SelectedPath = cbo_drive.Text
                ShowStatus("Selecting upload location...")
                If FolderBrowserDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
                    ShowStatus("Check-in cancelled.")
                    cmd_OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                CheckInShare = FolderBrowserDialog1.SelectedPath

            Catch ex As Exception
                ShowStatus("Error occurred: " & ex.Message)

                cmd_OK.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try


        End If
        Dim Username As String = ""

        If frmPKMMain.CurrentPKM.URI Is Nothing Then
            ' An unsaved knowledge base has no URI, so its name is taken from PropertyList(1).
            ' After bundling, the name is recomputed from the URI.
            KMBName = frmPKMMain.CurrentPKM.PropertyList(1).Value
        Else
            KMBName = System.IO.Path.GetFileNameWithoutExtension(frmPKMMain.CurrentPKM.URI.LocalPath)
        End If


        Username = IsCheckedOut(CheckInShare, KMBName)


        ' Only a reservation held by someone else blocks. No reservation at all, or one held by
        ' this user, lets the check-in proceed.
        If Username.Length > 0 Then
            If Username <> My.User.Name Then
                cmd_OK.Enabled = True
                Me.Cursor = Cursors.Default
                ShowStatus("Knowledge base " & KMBName & " is already checked out by user " & Username & ".")
                Exit Sub
            End If
        End If

        Dim BundlePath As String = ""
        Dim BundleName As String = ""
        Dim BundleExt As String = ""
        'Bundle the knowledge base in the temporary folder, then copy the files to the share.
        Dim LocalBundlePath As String = System.IO.Path.GetTempFileName
        ' GetTempFileName is used only to locate the temp folder: the folder is split off the path
        ' and the empty file it created is deleted.
        BreakdownPath(LocalBundlePath, BundlePath, BundleName, BundleExt)
        File.Delete(LocalBundlePath)
        ShowStatus("Bundling the knowledge base...")
        ' The dialog leaves the top-most layer while bundling, which may prompt for a save, and
        ' returns to it afterwards.
        TopMost = False
        If PerformBundle(BundlePath) = False Then
            TopMost = True
            ShowStatus("The check-in process was interrupted.")
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        TopMost = True
        ' Recomputed because PerformBundle may have just saved the knowledge base, giving it a URI
        ' and file name it lacked before.
        KMBName = System.IO.Path.GetFileNameWithoutExtension(frmPKMMain.CurrentPKM.URI.LocalPath)

        ShowStatus("Uploading the knowledge base to " & CheckInShare & "...")

        Try

            ' The bundle is read from BundlePath\KMBName, where BundlePkm is expected to place
            ' KMBName.kmb and KMBName_files. The upload order is: replace the _files folder, then
            ' the .kmb, and only then delete the .kmc. This way the reservation stays in place if
            ' any copy step throws.
            If Directory.Exists(CheckInShare & "\" & KMBName & "_files") Then
                Directory.Delete(CheckInShare & "\" & KMBName & "_files", True)
            End If
            CopyKMBFolder(BundlePath & "\" & KMBName & "\" & KMBName & "_files", CheckInShare & "\" & KMBName & "_files", "Upload")

            If File.Exists(CheckInShare & "\" & KMBName & ".kmb") Then
                File.Delete(CheckInShare & "\" & KMBName & ".kmb")

            End If
            File.Copy(BundlePath & "\" & KMBName & "\" & KMBName & ".kmb", CheckInShare & "\" & KMBName & ".kmb", True)

            If File.Exists(CheckInShare & "\" & KMBName & ".kmc") Then
                File.Delete(CheckInShare & "\" & KMBName & ".kmc")

            End If

        Catch ex As Exception
            ShowStatus("Error during upload of the knowledge base: " & vbCrLf & ex.Message)
            cmd_OK.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        ' The local bundle folder in temp is removed only after a successful upload.
        Directory.Delete(BundlePath & "\" & KMBName, True)
        ShowStatus("Check-in successfully completed to " & CheckInShare & " for " & KMBName & ".")
        Me.Cursor = Cursors.Default
        cmd_cancel.Text = "Close"
        cmd_OK.Visible = False
    End Sub
    ''' <summary>
    ''' Determines whether the knowledge base has been reserved for check in.
    ''' </summary>
    ''' <param name="KMBpath">The path holding the knowledge base.</param>
    ''' <param name="KMBName">The name of the knowledge base.</param>
    ''' <returns>The current user account if reserved and empty string when not reserved.</returns>
    Private Function IsCheckedOut(ByVal KMBpath As String, ByVal KMBName As String) As String
        Dim CheckoutFile As String = System.IO.Path.GetTempFileName
        Dim TempPath As String = ""
        Dim TempName As String = ""
        Dim TempExt As String = ""
        BreakdownPath(CheckoutFile, TempPath, TempName, TempExt)
        Try
            ' A missing .KMC makes this copy throw, which is reported as an empty string (not
            ' reserved); so is any other read failure. Otherwise the text returned is whoever
            ' holds the reservation, who need not be the current user.
            File.Copy(KMBpath & "\" & KMBName & ".KMC", CheckoutFile, True)
            Dim CheckedOutUsername As String
            CheckedOutUsername = File.ReadAllText(CheckoutFile).Trim
            File.Delete(CheckoutFile)
            Return CheckedOutUsername
        Catch ex As Exception
            File.Delete(CheckoutFile)
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Makes sure the open knowledge base is saved, prompting and triggering the main form's Save
    ''' if needed, then asks the main form to bundle it into BundleLocation. It returns False when
    ''' the user declines, when the save leaves no URI, or when bundling throws. In the last case
    ''' the exception text is not shown.
    ''' </summary>
    Private Function PerformBundle(ByVal BundleLocation As String) As Boolean
        Dim BundleName As String 'KMB file 
        Dim Response As MsgBoxResult
        If frmPKMMain.CurrentPKM.URI Is Nothing Then
            Response = MsgBox("A knowledge base must be saved before a bundle operation can be performed. Do you want to save the current knowledge base?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question)
            If Response = MsgBoxResult.Ok Then
                frmPKMMain.MMSave.PerformClick()
                If frmPKMMain.CurrentPKM.URI Is Nothing Then
                    Return False
                End If
            Else
                Return False
            End If
        End If
        BundleName = System.IO.Path.GetFileNameWithoutExtension(frmPKMMain.CurrentPKM.URI.LocalPath)

        ' An older bundle folder of the same name is removed, so BundlePkm writes into an empty
        ' location.
        If Directory.Exists(BundleLocation & "\" & BundleName) = True Then
            Directory.Delete(BundleLocation & "\" & BundleName, True)
        End If
        Try
            frmPKMMain.BundlePkm(frmPKMMain.CurrentPKM, BundleLocation)

        Catch ex As Exception

            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Fetches Url with a WebRequest and returns the whole response body, read as text by a
    ''' StreamReader. Request and read failures propagate to the caller.
    ''' </summary>
    Public Function LoadTextFile(ByVal Url As String) As String
        Dim SourceURL As String
        SourceURL = Url
        Dim Stream As System.IO.Stream
        Dim FileIn As System.IO.StreamReader
        Dim GetData As System.Net.WebRequest
        Dim MyURL As System.Net.WebResponse
        Dim myWebClient As New System.Net.WebClient()
        GetData = System.Net.WebRequest.Create(Url)
        MyURL = GetData.GetResponse()
        FileIn = New System.IO.StreamReader(MyURL.GetResponseStream())
        LoadTextFile = FileIn.ReadToEnd
        FileIn.Close()
        MyURL.Close()
    End Function


    Private Sub rbtn_View_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtn_View.Click
        SetGUI("View")
    End Sub
    ''' <summary>
    ''' Any ShareType other than the three drive-based modes, including "View", shows the address
    ''' box and account fields and checks the View button, so it also serves as the reset called
    ''' from Load. Clearing the status at the end removes messages left from the previous mode.
    ''' </summary>
    Private Sub SetGUI(ByVal ShareType As String)
        Select Case ShareType
            Case "CheckOut", "CheckIn", "UndoCheckOut"
                txt_InternetAddress.Visible = False

                lbl_Drive.Visible = True
                cbo_drive.Visible = True
                grp_UserAccount.Visible = False
                Select Case ShareType
                    Case "CheckOut"

                        grp_InternetAddress.Text = "Enter the drive mapped to your FTP site containing the knowledge base to check-out "
                    Case "CheckIn"

                        grp_InternetAddress.Text = "Enter the drive mapped to your FTP site to check-in the active knowledge base "
                    Case "UndoCheckOut"

                        grp_InternetAddress.Text = "Enter the drive mapped to your FTP site containing your check-outs to undo"
                End Select
            Case Else
                grp_InternetAddress.Text = "Enter the Internet address to the knowledge base to view "
                txt_InternetAddress.Visible = True

                lbl_Drive.Visible = False
                cbo_drive.Visible = False
                grp_UserAccount.Visible = True
                rbtn_View.Checked = True


        End Select
        ShowStatus("")
    End Sub

    ''' <summary>
    ''' Shows the continue hint only once a drive has been chosen.
    ''' </summary>
    Private Sub rbtn_Checkout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtn_Checkout.Click
        SetGUI("CheckOut")
        If cbo_drive.Text.Length > 0 Then
            ShowStatus("Click OK to continue the check-out.")
        End If


    End Sub

    Private Sub rbtn_UndoCheckout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtn_UndoCheckout.Click
        SetGUI("UndoCheckOut")
        If cbo_drive.Text.Length > 0 Then
            ShowStatus("Click OK to continue undo check-out.")
        End If


    End Sub

    ''' <summary>
    ''' When a drive is already chosen, previews why a check-in would fail, or which knowledge base
    ''' it would upload.
    ''' </summary>
    Private Sub rbtn_Checkin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtn_Checkin.Click
        SetGUI("CheckIn")
        If cbo_drive.Text.Length > 0 Then
            If frmPKMMain.CurrentPKM Is Nothing Then
                ShowStatus("A knowledge base must be open to perform a check-in.")
            Else
                If frmPKMMain.CurrentPKM.URI Is Nothing Then
                    ShowStatus("The active knowledge base must be saved before you can check it in.")
                Else
                    ShowStatus("Click OK to check-in knowledge base " & System.IO.Path.GetFileNameWithoutExtension(frmPKMMain.CurrentPKM.URI.LocalPath) & ".")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing the main form's reference marks the dialog as gone; FormClosing does the same when
    ''' the dialog is closed another way.
    ''' </summary>
    Private Sub cmd_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_cancel.Click
        Me.Close()
        frmPKMMain.formWebShare = Nothing
    End Sub

    ''' <summary>
    ''' Validates the input for the chosen mode and dispatches to that mode's flow. In view mode the
    ''' typed address is split: text ending in /dir/Study.kmb gives base .../dir and name Study,
    ''' which Process_View rejoins as .../dir/Study.kmb. An address without an extension skips the
    ''' check and gets .kmb appended.
    ''' </summary>
    Private Sub cmd_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_OK.Click
        Dim KMBPath As String
        Dim KMBName As String = ""
        Dim KMBExtension As String = ""
        lbl_Status.Text = ""
        KMBPath = ""
        KMBName = ""
        KMBExtension = ""
        If rbtn_View.Checked = True And txt_InternetAddress.Text.Length = 0 Then
            ShowStatus("You must enter a complete Internet address to the knowledge base." & vbCrLf & "For example, https://www.addresshere.com/Shared/Home/Study2145.kmb")
            Exit Sub
        ElseIf (rbtn_Checkout.Checked = True Or rbtn_Checkin.Checked = True Or rbtn_UndoCheckout.Checked = True) And cbo_drive.Text.Length = 0 Then
            ShowStatus("You must enter a mapped drive to the FTP site.")
            Exit Sub

        End If
        If rbtn_View.Checked = True Then
            BreakdownPath(txt_InternetAddress.Text, KMBPath, KMBName, KMBExtension)
            If KMBExtension.Length > 0 Then
                If KMBExtension.ToLower <> "kmb" Then
                    ShowStatus("The extension on the filename is incorrect. Only a knowledge base bundle (.kmb) file may be shared.")
                    Exit Sub
                End If
            End If
            Process_View(KMBPath, KMBName, txt_Username.Text, txt_Password.Text)
        ElseIf rbtn_Checkout.Checked Then
            Process_CheckOut(cbo_drive.Text)
        ElseIf rbtn_Checkin.Checked = True Then
            Process_CheckIn(cbo_drive.Text)
        ElseIf rbtn_UndoCheckout.Checked = True Then
            Process_UndoCheckout(cbo_drive.Text)
        Else
            ShowStatus("Select the action you wish to perform.")
        End If
    End Sub
    ''' <summary>
    ''' Splits at the last "/", falling back to the last "\" when there is no "/" or it is the first
    ''' character, then splits the name at its last dot. The separator and dot are dropped. For
    ''' example, C:\Temp\tmp1A.tmp gives C:\Temp, tmp1A and tmp. Study with no separator gives Path
    ''' Study with empty name and extension, and a name without a dot gives an empty extension.
    ''' </summary>
    Public Sub BreakdownPath(ByVal FullAddress As String, ByRef Path As String, ByRef Filename As String, ByRef Extension As String)
        Dim PositionPath As Integer
        PositionPath = FullAddress.LastIndexOf("/")
        If PositionPath <= 0 Then
            PositionPath = FullAddress.LastIndexOf("\")
        End If
        If PositionPath > 0 Then
            Path = FullAddress.Substring(0, PositionPath)
            Filename = FullAddress.Substring(PositionPath + 1)
            PositionPath = Filename.LastIndexOf(".")
            If PositionPath >= 0 Then
                Extension = Filename.Substring(PositionPath + 1, Filename.Length - PositionPath - 1)
                Filename = Filename.Substring(0, PositionPath)
            Else
                Extension = ""
            End If
        Else
            Path = FullAddress
            Extension = ""
            Filename = ""
        End If
    End Sub

    ''' <summary>
    ''' Focus returns to the address box each time the dialog is activated, whatever mode is
    ''' showing.
    ''' </summary>
    Private Sub WebShare_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txt_InternetAddress.Focus()
    End Sub

    Private Sub WebShare_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmPKMMain.formWebShare = Nothing
    End Sub
    ''' <summary>
    ''' Restores the default button state, starts in view mode and fills the drive list.
    ''' </summary>
    Private Sub WebShare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmd_OK.Text = "OK"
        cmd_OK.Enabled = True
        cmd_OK.Visible = True
        cmd_cancel.Text = "Cancel"
        SetGUI("View")
        txt_InternetAddress.Focus()
        GetDrives()
    End Sub

    ''' <summary>
    ''' Enter in the address box submits the dialog.
    ''' </summary>
    Private Sub txt_InternetAddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_InternetAddress.KeyPress
        If e.KeyChar = ChrW(13) Then

            cmd_OK.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the user name moves on to the password box.
    ''' </summary>
    Private Sub txt_Username_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Username.KeyPress
        If e.KeyChar = ChrW(13) Then

            txt_Password.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the password box submits the dialog.
    ''' </summary>
    Private Sub txt_Password_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Password.KeyPress
        If e.KeyChar = ChrW(13) Then

            cmd_OK.PerformClick()
        End If
    End Sub


    ''' <summary>
    ''' Lists each logical drive root, such as C:\, as a choice for the mapped share.
    ''' </summary>
    Private Sub GetDrives()
        cbo_drive.Items.Clear()
        Dim aryDrives() As String = Directory.GetLogicalDrives
        Dim d As String
        For Each d In aryDrives
            cbo_drive.Items.Add(d)
        Next
    End Sub

    ''' <summary>
    ''' Clicking the drive list refreshes the hint for the selected mode. For check-in with no open
    ''' knowledge base, it only clears the status.
    ''' </summary>
    Private Sub cbo_drive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_drive.Click
        ShowStatus("")
        If rbtn_Checkin.Checked Then
            If frmPKMMain.CurrentPKM Is Nothing Then

            Else
                If frmPKMMain.CurrentPKM.URI Is Nothing Then
                    ShowStatus("The active knowledge base must be saved before you can check it in.")
                Else
                    ShowStatus("Click OK to check-in knowledge base " & System.IO.Path.GetFileNameWithoutExtension(frmPKMMain.CurrentPKM.URI.LocalPath) & ".")
                End If
            End If

        End If
        If rbtn_Checkout.Checked Then
            ShowStatus("Click OK to continue the check-out.")
        ElseIf rbtn_UndoCheckout.Checked Then
            ShowStatus("Click OK to continue the with undo check-out.")
        End If
    End Sub

End Class
