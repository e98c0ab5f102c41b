' Saves knowledge-tree models to .kmm files and keeps the form's saved/modified state, tab
' captions and recent-file list in step with each save. Save and SaveAs share one sequence: finish
' grid editing, close the streams held on the model file, record a removable drive, stamp the
' application version, store templates, write the model, update the recent list and mark it saved,
' then run the licence check that may show the nag dialog. Property 3 of a model holds its "Saved"
' or "Modified" state, property 2 its full path and property 1 its file name. Path helpers test
' file and folder reachability through a shared list of unreachable hosts, embed a link file as
' Base64, and rewrite reference file paths when a model's removable drive letter changes.
#Region "Imports statements"

Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO
Imports ElbeVik
Imports episTree.CrossThreadCalls
Imports System.Windows.Forms.ComboBox
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Imports System.Management
Imports Enlicense
Imports System.Math

#End Region

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form


#Region "Class variables"

    '-----------------------------------------

    '-----------------------------------------
#Region "Saving-related"
    '-----------------------------------------

    '-----------------------------------------
#End Region


    'Temporary variables

#End Region

#Region "File Link"

    ''' <summary>
    ''' Reads the whole file at FileLinkPath into a byte buffer, stores it Base64-encoded in the
    ''' reference file's ipLink, then deletes the file, so afterwards the link content is held in
    ''' the model.
    ''' </summary>
    Public Sub StoreFileLink(ByVal tRefFile As KMReferenceFile)


        'Using the app curren path get a filestream to the file
        Dim fsIn As FileStream = File.OpenRead(FileLinkPath)
        'Create the byte buffer
        Dim buf(CInt(fsIn.Length)) As Byte
        'Lets read the whole file and convert it to base64
        While fsIn.Position < fsIn.Length
            ' A VB array declared with upper bound Length holds Length+1 bytes, so reading
            ' buf.Length-1 bytes fills all but the last byte, which stays zero; a 10-byte file
            ' gives an 11-byte buffer and 11 encoded bytes. RetrieveFileLink writes Length-1 bytes
            ' back, dropping that extra byte.
            fsIn.Read(buf, 0, buf.Length - 1)

        End While
        fsIn.Close()

        Dim ipLink As String = ToBase64(buf)
        tRefFile.ipLink = ipLink
        'Remove the link file
        File.Delete(FileLinkPath)

    End Sub

    ''' <summary>
    ''' Decodes ipLink and writes the bytes back to FileLinkPath, the reverse of StoreFileLink.
    ''' </summary>
    Friend Sub RetrieveFileLink(ByVal ipLink As String)

        Dim NewBin() As Byte = FromBase64(ipLink)
        Dim fsOut As FileStream = File.OpenWrite(FileLinkPath)

        ' One Write of NewBin.Length-1 bytes moves Position to that count, so the loop body runs
        ' once; for the 11-byte buffer above, 10 bytes are written, matching the original file.
        While fsOut.Position < NewBin.Length - 1
            fsOut.Write(NewBin, 0, NewBin.Length - 1)

        End While

        ' Flushing before Close pushes buffered bytes to the file before the handle is released.
        fsOut.Flush()
        fsOut.Close()

    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Returns whether a path can be reached, without a network wait for hosts already known to be
    ''' down. Strings that do not parse as a Uri give False; a local file URI (empty host) is
    ''' checked with File.Exists; a UNC path such as \\server\share\a.doc has host "server" and is
    ''' pinged first; any non-file scheme such as http is taken as reachable with no check.
    ''' </summary>
    Friend Function FileAccessable(ByVal Path As String) As Boolean
        'handle the root entity name file path is empty case

        Dim LinkUri As Uri
        Try
            LinkUri = New Uri(Path)
        Catch ex As Exception
            Return False
        End Try

        If LinkUri.Scheme = Uri.UriSchemeFile Then
            If LinkUri.Host = "" Then
                Return File.Exists(Path)
            Else
                ' UnreachableHosts is shared with FolderAccessable; a host added by either
                ' function is skipped by both on later calls, and nothing in this file removes it.
                If Not UnreachableHosts.Contains(LinkUri.Host) Then
                    Dim connected As Boolean
                    Try
                        ' A ping that throws leaves connected at False, so it counts as a failed
                        ' ping.
                        connected = My.Computer.Network.Ping(LinkUri.Host)
                    Catch ex As Exception
                    End Try

                    ' When the ping fails the host is cached and the function ends without a
                    ' Return, so it yields the Boolean default False.
                    If Not connected Then
                        UnreachableHosts.Add(LinkUri.Host)
                    Else
                        Return File.Exists(Path)
                    End If
                Else
                    Return False
                End If
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Folder counterpart of FileAccessable: same Uri parsing, host cache and ping rules, but the
    ''' final test is Directory.Exists.
    ''' </summary>
    Friend Function FolderAccessable(ByVal Path As String) As Boolean
        'handle the root entity name file path is empty case

        Dim LinkUri As Uri
        Try
            LinkUri = New Uri(Path)
        Catch ex As Exception
            Return False
        End Try

        If LinkUri.Scheme = Uri.UriSchemeFile Then
            If LinkUri.Host = "" Then
                Return Directory.Exists(Path)
            Else
                If Not UnreachableHosts.Contains(LinkUri.Host) Then

                    Dim connected As Boolean
                    Try
                        connected = My.Computer.Network.Ping(LinkUri.Host)
                    Catch ex As Exception
                    End Try


                    If Not connected Then
                        UnreachableHosts.Add(LinkUri.Host)
                    Else
                        Return Directory.Exists(Path)
                    End If
                Else
                    Return False
                End If
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Treats a file path as a folder when it has no extension: C:\Data\Reports gives True,
    ''' C:\Data\a.txt gives False, and C:\Data\v1.2 also gives False because its extension is .2.
    ''' Non-file URIs and unparsable strings give False.
    ''' </summary>
    Friend Function isFolder(ByVal Path As String) As Boolean
        Try
            Dim LinkUri As New Uri(Path)
            If LinkUri.Scheme = Uri.UriSchemeFile Then
                Return System.IO.Path.GetExtension(Path) = ""
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rejects Nothing explicitly so the caller gets an ArgumentNullException naming data.
    ''' </summary>
    Private Function ToBase64(ByVal data() As Byte) As String
        If data Is Nothing Then Throw New ArgumentNullException("data")
        Return Convert.ToBase64String(data)
    End Function

#End Region

    ''' <summary>
    ''' Creates a tab holding a new tree view sized to the tab control, makes that tree the current
    ''' tree and selects the new tab.
    ''' </summary>
    Public Sub AddPage(ByVal tabName As String)

        Dim NewTabPage As New TabPage()
        NewTabPage.Size = New System.Drawing.Size(Me.TabControl1.Size.Width, Me.TabControl1.Size.Height)
        NewTabPage.Name = tabName

        Dim NewTree As PKMTreeView
        NewTree = New PKMTreeView(Me)

#Region "Debugging Code"
        NewTree.ContextMenuStrip = ContextMenu1
        NewTree.LabelEdit = False
        NewTree.Text = "TreeView-" + tabName
#End Region

        '---------------------------------------------------------------------------
        'add E-I tree to the current tab
        '---------------------------------------------------------------------------
        NewTabPage.Controls.Add(NewTree)
        ' CurrentTree is read back from the page's control collection; the new tree is the page's
        ' first and only control at this point.
        CurrentTree = CType(NewTabPage.Controls(0), PKMTreeView)

        CurrentTree.AllowDrop = True

        TabControl1.Focus()

        TabControl1.TabPages.Add(NewTabPage)
        ' inMMOpen is True only while SelectedTab is assigned, so events raised by that selection
        ' change run with it set.
        inMMOpen = True
        TabControl1.SelectedTab = NewTabPage
        inMMOpen = False
        setTabContextMenu()

        ' TreeToolStripLabel is sized from CurrentTreeDV; any exception, for example when
        ' CurrentTreeDV is not set, is ignored so the tab still opens.
        Try
            TreeToolStripLabel.Width = CurrentTreeDV.Width - 4
        Catch ex As Exception
        End Try

        ' CurrentTP is recorded last, after the selection and context menu setup.
        CurrentTP = TabControl1.SelectedTab
    End Sub

    ''' <summary>
    ''' Saves the current model to the path in property 2. Pending grid edits are committed first,
    ''' and both streams on the model file are closed before writing; any exception during the
    ''' sequence falls back to Save As through MMSaveAs.PerformClick.
    ''' </summary>
    Private Sub Save(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click, MMSave.Click, CM2Save.Click
        If CurrentTree Is Nothing Then Return
        If CurrentPKM Is Nothing Then Return

        '-----------------------------------------
        CurrentTreeDV.finishGridEditing()

        ' The path is captured before saving so RearrangeFileList gets the same path that was
        ' written.
        Dim tSavedFile As String = CurrentPKM.PropertyList(2).Value.ToString

        Try
            If CurrentPKM.fs IsNot Nothing Then
                CurrentPKM.fs.Close()
            End If

            If pkmFileStream IsNot Nothing Then
                pkmFileStream.Close()
            End If

            SaveRemoveableDiskID(CurrentPKM.PropertyList(2).Value)
            areFilesSaved = True

            System.Threading.Thread.Sleep(500)
            ' AppVersion is stamped just before StoreTemplates and Save so the written file
            ' carries the running version.
            CurrentPKM.AppVersion = My.Application.Info.Version

            StoreTemplates()
            CurrentPKM.Save()
            RearrangeFileList(tSavedFile)
            MarkSaved()

            ' During exit the method stops here, so the model file is not reopened and no licence
            ' check or nag dialog runs.
            If inExit Then
                Exit Sub
            End If

            Dim myDaysLeft As Integer
            Dim bNoShow As Boolean
            Dim bShowNagMessage As Boolean
            bShowNagMessage = True
            Dim myErrMessage As String = "An exception occured in Enlicense startup.  Check your installation and try again."
            Try
                ' GetInformation fills myDaysLeft and bNoShow by reference; if it throws, the
                ' message is shown and the process ends with exit code -1.
                GetInformation(myDaysLeft, bNoShow, bShowNagMessage)
            Catch ex As Exception
                MessageBox.Show(myErrMessage)
                Application.Exit()
                Environment.Exit(-1)
            End Try
            ' The model file is reopened for read/write with FileShare.Read and handed to the
            ' model, so other processes can only read it until the next save closes it again.
            pkmFileStream = New FileStream(CurrentPKM.PropertyList(2).Value.ToString, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read)
            If CurrentPKM IsNot Nothing Then
                CurrentPKM.fs = pkmFileStream
            End If

            If bNoShow Then
                Exit Sub
            End If

            Dim myAppName As String
            ' Each application type maps to its own licence product code for frmNagging; a type
            ' not listed leaves myAppName as Nothing.
            Select Case AppType
                Case Is = ApplicationType.brilaNo
                    myAppName = "epis001"
                Case Is = ApplicationType.evmeTra
                    myAppName = "episU001"
                Case Is = ApplicationType.brilaNoPro
                    myAppName = "episP001"
                Case Is = ApplicationType.brilaNoDesign
                    myAppName = "episD001"
                Case Is = ApplicationType.brilaNoDrawing
                    myAppName = "episDR01"
                Case Is = ApplicationType.brilaNoWbs
                    myAppName = "episW001"
            End Select

            Dim frmnag As New frmNagging(myDaysLeft, myAppName, Me)
            frmnag.ShowDialog()

        Catch ex As Exception
            MMSaveAs.PerformClick()
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a new .kmm path, moves the model's path properties to it, writes the file there and
    ''' renames the tab. Unlike Save, it does not reopen pkmFileStream afterwards.
    ''' </summary>
    Private Sub SaveAs(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMSaveAs.Click
        Dim result As DialogResult
        Dim Path As String

        If CurrentTree Is Nothing Then
            Exit Sub
        End If

        If CurrentPKM Is Nothing Then
            Exit Sub
        End If

        CurrentTreeDV.finishGridEditing()

        SaveFileDialog1.DefaultExt = ".kmm"
        SaveFileDialog1.Filter = "episTree files (*.kmm)|*.kmm"
        SaveFileDialog1.FileName = CurrentPKM.PropertyList(2).Value

        ' The default folder under My Documents is created if missing, and InitialDirectory is set
        ' only on that creation; otherwise the dialog keeps whatever starting folder it already
        ' has.
        Path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\episTree\Knowledge trees"
        If Not Directory.Exists(Path) Then
            Directory.CreateDirectory(Path)
            SaveFileDialog1.InitialDirectory = Path
        End If

        frmTopOff()

        ' While the document view is shown, its updates are paused and the current page index is
        ' remembered before the dialog opens.
        If MMViewDocument.Checked = True Then
            formView.iconicCheckEnabled = False
            formView.isDocumentUpdateEnabled = False

            savedPageIndex = formView.myPageIndex
            isSavedPageindex = True
            isCanceledFileOpen = False

        End If
        result = SaveFileDialog1.ShowDialog()

        frmTopOn()

        Try
            If Not result = DialogResult.Cancel Then
                'If canceled in frmViewer Ok canceled scenario
                '-----------------------------------------
                If MMViewDocument.Checked = True Then
                    'Added Ok canceled in frmViewer Ok canceled scenario
                    isCanceledFileOpen = False

                    isSavedPageindex = False

                End If

                ' Property 1 takes the new file name before UpdateRootname, which reads it.
                CurrentPKM.PropertyList(1).Value = getFileName(SaveFileDialog1.FileName)

                Dim rootnameUpdated As Boolean = UpdateRootname(CurrentPKM.PropertyList(1).Value)
                ' Properties 47 and 48 follow the model only when they still equal the old path in
                ' property 2, so these comparisons must run before property 2 is overwritten
                ' below.
                If CurrentPKM.PropertyList(47).Value = CurrentPKM.PropertyList(2).Value Then
                    CurrentPKM.PropertyList(47).Value = SaveFileDialog1.FileName
                End If

                If CurrentPKM.PropertyList(48).Value = CurrentPKM.PropertyList(2).Value Then
                    CurrentPKM.PropertyList(48).Value = SaveFileDialog1.FileName
                End If

                CurrentPKM.PropertyList(2).Value = SaveFileDialog1.FileName

                With CurrentPKM
                    ' With no source document base URI, a value in 47 or 48 that still starts with
                    ' KMM is also moved to the new path.
                    If .pr_SourceDOC.BaseURI = "" Then
                        If CurrentPKM.PropertyList(47).Value.StartsWith("KMM") Then
                            CurrentPKM.PropertyList(47).Value = SaveFileDialog1.FileName

                        End If

                        If CurrentPKM.PropertyList(48).Value.StartsWith("KMM") Then
                            CurrentPKM.PropertyList(48).Value = SaveFileDialog1.FileName

                        End If
                    End If
                End With

                SaveRemoveableDiskID(SaveFileDialog1.FileName)

                CurrentPKM.AppVersion = My.Application.Info.Version

                If CurrentPKM.fs IsNot Nothing Then
                    CurrentPKM.fs.Close()
                End If
                If pkmFileStream IsNot Nothing Then
                    pkmFileStream.Close()
                End If
                StoreTemplates()
                CurrentPKM.Save(SaveFileDialog1.FileName)
                ' initRecentFiles runs when any of the four recent-file slots is Nothing; Or
                ' evaluates all four tests.
                If sRecentFile1 Is Nothing Or sRecentFile2 Is Nothing Or sRecentFile3 Is Nothing Or sRecentFile4 Is Nothing Then
                    initRecentFiles()
                End If
                RearrangeFileList(SaveFileDialog1.FileName)
                Dim myFilename As String = getFileName(SaveFileDialog1.FileName)

                ' InStr matches .kmm anywhere in the name, ignoring case, but the last four
                ' characters are cut: Plan.kmm becomes Plan for the tab name and text.
                If InStr(myFilename, ".kmm", CompareMethod.Text) Then
                    myFilename = myFilename.Substring(0, Len(myFilename) - 4)
                End If
                TabControl1.SelectedTab.Name = myFilename
                TabControl1.SelectedTab.Text = myFilename
                If AppType = ApplicationType.brilaNoDesign _
                    OrElse AppType = ApplicationType.brilaNoDrawing Then
                    If CurrentPKM.dxfEntity.Data <> "" Then
                        ' DxfViewer is reached late-bound through CObj(Me), and is renamed only
                        ' for the design or drawing types when the model has DXF data.
                        CObj(Me).DxfViewer.Name = myFilename
                        CObj(Me).DxfViewer.Text = "Drawing Viewer - " & myFilename
                    End If
                End If
                If formSearch IsNot Nothing Then
                    formSearch.InitializeCheckBoxes()
                End If

                setTabContextMenu()
                MarkSaved()

                ' A renamed root entity triggers a refresh so the tree shows the new name.
                If rootnameUpdated Then MMRefresh.PerformClick()

            Else
                '-----------------------------------------
                isCanceledFileOpen = True

                ' On cancel the document viewer's iconic check is turned back on and the
                ' remembered page index dropped before leaving.
                If MMViewDocument.Checked = True Then
                    isCanceledFileOpen = True

                    isSavedPageindex = False

                    formView.iconicCheckEnabled = True

                End If


                Exit Sub

            End If


            ' The exit check, licence check and nag dialog below match Save and run only after a
            ' successful save.
            If inExit Then
                Exit Sub

            End If

            Dim myDaysLeft As Integer
            Dim bNoShow As Boolean
            Dim bShowNagMessage As Boolean
            bShowNagMessage = True
            Dim myErrMessage As String = "An exception occured in Enlicense startup.  Check your installation and try again."
            Try
                GetInformation(myDaysLeft, bNoShow, bShowNagMessage)
            Catch ex As Exception
                MessageBox.Show(myErrMessage)
                Application.Exit()
                Environment.Exit(-1)
            End Try

            If bNoShow Then
                Exit Sub
            End If
            Dim myAppName As String
            Select Case AppType
                Case Is = ApplicationType.brilaNo
                    myAppName = "epis001"
                Case Is = ApplicationType.evmeTra
                    myAppName = "episU001"
                Case Is = ApplicationType.brilaNoPro
                    myAppName = "episP001"
                Case Is = ApplicationType.brilaNoDesign
                    myAppName = "episD001"
                Case Is = ApplicationType.brilaNoDrawing
                    myAppName = "episDR01"
                Case Is = ApplicationType.brilaNoWbs
                    myAppName = "episW001"
            End Select
            Dim frmnag As New frmNagging(myDaysLeft, myAppName, Me)
            frmnag.ShowDialog()

        Catch ex As Exception

            ' Errors are shown in a message box with the customised header, between frmTopOff and
            ' frmTopOn as around the save dialog.
            frmTopOff()
            Dim msgheader As String
            Const OK As Integer = 0
            msgheader = TextCust.GetMessageText("frmPKMMain.MessageHeader")
            MsgBox(ex.Message, OK, msgheader)
            frmTopOn()

        End Try

        ' Document updates resume here after a completed save or a caught error.
        If MMViewDocument.Checked = True Then
            formView.isDocumentUpdateEnabled = True

        End If

    End Sub

    ''' <summary>
    ''' Records the drive root in the last property slot when the file is on a removable drive. The
    ''' root is the text up to one past the colon: E:\maps\a.kmm gives IndexOf 1 and length 3, so
    ''' E:\. GetDriveType returns 2 for a removable drive; on any other drive the stored value is
    ''' left as it was.
    ''' </summary>
    Private Sub SaveRemoveableDiskID(ByVal FullPath As String)

        Dim DriveLetter As String = FullPath.Substring(0, FullPath.IndexOf(":") + 2)
        If DriveLetter <> "" Then
            Const DRIVE_REMOVABLE As Integer = 2
            Dim myDriveType As Integer = GetDriveType(DriveLetter)
            If myDriveType = DRIVE_REMOVABLE Then
                CurrentPKM.PropertyList(NUMBEROFPROPRTIES).Value = DriveLetter
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when a removable drive was recorded. If the new path is on a removable drive whose
    ''' root differs, for example recorded E:\ and path F:\maps\x.kmm, the user is asked whether to
    ''' rewrite reference file paths to F:\; a path on a non-removable drive returns without asking.
    ''' </summary>
    Public Sub SetNewPathforFiles(ByVal FullPath As String)

        If CurrentPKM.PropertyList(NUMBEROFPROPRTIES).Value <> "" Then

            Dim DriveLetter As String = FullPath.Substring(0, FullPath.IndexOf(":") + 2)
            If DriveLetter <> "" Then
                Const DRIVE_REMOVABLE As Integer = 2
                Dim myDriveType As Integer = GetDriveType(DriveLetter)
                If myDriveType <> DRIVE_REMOVABLE Then
                    Return
                End If
            End If

            If CurrentPKM.PropertyList(NUMBEROFPROPRTIES).Value <> DriveLetter Then
                Dim msg As String = TextCust.GetMessageText("frmPKMMain.RemoveableFilePathUpdateRequest.1")
                Dim myResponse As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo, TextCust.GetMessageText("MessageHeader"))
                If myResponse = MsgBoxResult.Yes Then
                    UpdateFilesWithDriveID(FullPath.Substring(0, FullPath.IndexOf(":") + 2))
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Rewrites reference file paths from the recorded drive to newDriveID, first across the entity
    ''' tree and then across global references, and refreshes the view at the end.
    ''' </summary>
    Public Sub UpdateFilesWithDriveID(ByVal newDriveID As String)
        Dim oldDriveID As String = CurrentPKM.PropertyList(NUMBEROFPROPRTIES).Value
        Recursive_UpdateDriveID(CurrentPKM.RootEntity, newDriveID)

        Dim GlobalReference As KMReference
        ' For each global reference, both the embedded attribute's files and the files of each
        ' derivation expression are rewritten.
        For Each GlobalReference In CurrentPKM.GlobalReferenceList
            For Each refFile As KMReferenceFile In GlobalReference.EmbAttribute.ReferenceFileList
                refFile.Path = frmSearch.DoReplace(refFile.Path, oldDriveID, newDriveID)
            Next

            For Each dExp As KMDExp In GlobalReference.EmbAttribute.Derivation.ExpressionList
                For Each refFile As KMReferenceFile In dExp.ReferenceFileList
                    refFile.Path = frmSearch.DoReplace(refFile.Path, oldDriveID, newDriveID)
                Next
            Next
        Next

        MMRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' Depth-first walk: an entity's own reference files, then for each attribute its files, its
    ''' derivation expressions' files and its local references' embedded attribute and expression
    ''' files are rewritten before the method recurses into sub-entities. Each path is passed with
    ''' the recorded and new drive ids to frmSearch.DoReplace and the result stored back.
    ''' </summary>
    Public Sub Recursive_UpdateDriveID(ByVal ParentEntity As KMEntity, ByVal newDriveID As String)
        Dim childEntity As KMEntity
        Dim childAttribute As KMEntAttribute
        Dim childAttributeList As KMAttributeList
        Dim childEntityList As KMEntityList = ParentEntity.SubEntityList
        Dim oldDriveID As String
        Dim refFile As KMReferenceFile
        Dim refFiles As KMReferenceFileList = ParentEntity.ReferenceFileList
        ' The old drive id is read from the model on each call, so every level uses the same value
        ' as long as the property is unchanged during the walk.
        oldDriveID = CurrentPKM.PropertyList(NUMBEROFPROPRTIES).Value

        For Each refFile In refFiles
            refFile.Path = frmSearch.DoReplace(refFile.Path, oldDriveID, newDriveID)
        Next

        childAttributeList = ParentEntity.AttributeList
        For Each childAttribute In childAttributeList
            'Change drives to update
            refFiles = childAttribute.ReferenceFileList
            For Each refFile In refFiles
                refFile.Path = frmSearch.DoReplace(refFile.Path, oldDriveID, newDriveID)
            Next

            For Each expr As KMDExp In childAttribute.Derivation.ExpressionList
                Dim re As KMReferenceFileList = expr.ReferenceFileList
                For Each refFile In re
                    refFile.Path = frmSearch.DoReplace(refFile.Path, oldDriveID, newDriveID)
                Next
            Next

            For Each childRef As KMReference In childAttribute.LocalReferenceList
                refFiles = childRef.EmbAttribute.ReferenceFileList
                For Each refFile In refFiles
                    refFile.Path = frmSearch.DoReplace(refFile.Path, oldDriveID, newDriveID)
                Next

                For Each expr As KMDExp In childRef.EmbAttribute.Derivation.ExpressionList
                    refFiles = expr.ReferenceFileList
                    For Each refFile In refFiles
                        refFile.Path = frmSearch.DoReplace(refFile.Path, oldDriveID, newDriveID)
                    Next
                Next
            Next
        Next

        For Each childEntity In childEntityList
            Recursive_UpdateDriveID(childEntity, newDriveID)
        Next
    End Sub

    ''' <summary>
    ''' Renames the root entity after the file only when it still has the default name Knowledge
    ''' Tree and the file name does not start with KMM. Budget.kmm gives Budget, and the match on
    ''' .kmm ignores case. Returns True when a rename happened so SaveAs can refresh.
    ''' </summary>
    Private Function UpdateRootname(ByVal NewFilename As String) As Boolean

        Dim curName As String
        Dim updatedRootEntityName As Boolean = False
        curName = CurrentPKM.RootEntity.Name

        If curName = "Knowledge Tree" Then
            Dim pkmFilePath As String = CurrentPKM.PropertyList(1).Value

            If pkmFilePath.Substring(0, 3) <> "KMM" Then
                CurrentPKM.RootEntity.Name = pkmFilePath.Substring(0, pkmFilePath.IndexOf(".kmm", StringComparison.OrdinalIgnoreCase))

                ' The first tree node's Name is kept equal to the root entity's new name.
                TreeViewDataView.Nodes(0).Name = CurrentPKM.RootEntity.Name
                updatedRootEntityName = True

            End If
        End If

        Return updatedRootEntityName
    End Function

    ''' <summary>
    ''' Saves a given model, not necessarily the current one, through the save dialog, setting its
    ''' name, path and property 47 to the chosen file. Only a cancelled dialog makes the result
    ''' False; errors during saving are shown in a message box.
    ''' </summary>
    Private Function savePKM(ByVal km As PKM) As Boolean

        Dim result As DialogResult
        Dim OK As Boolean = True

        SaveFileDialog1.DefaultExt = ".kmm"
        SaveFileDialog1.Filter = "episTree files (*.kmm)|*.kmm"

        SaveFileDialog1.FileName = km.PropertyList(1).Value

        frmTopOff()

        '-------------------------------------------------
        result = SaveFileDialog1.ShowDialog()

        frmTopOn()
        '-------------------------------------------------
        Try

            If result = DialogResult.Cancel Then
                isCanceledFileOpen = True

                OK = False
                ' Exit Try skips the property updates and the save, leaving OK False.
                Exit Try
            End If

            km.PropertyList(1).Value = getFileName(SaveFileDialog1.FileName)
            km.PropertyList(2).Value = SaveFileDialog1.FileName
            km.PropertyList(47).Value = SaveFileDialog1.FileName

            km.AppVersion = My.Application.Info.Version

            StoreTemplates()
            km.Save(SaveFileDialog1.FileName)

        Catch ex As Exception
            frmTopOff()
            Dim HEADER As String
            HEADER = TextCust.GetMessageText("MessageHeader")
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, HEADER)
            frmTopOn()
        End Try

        Return OK

    End Function

    ''' <summary>
    ''' Marks the current model modified and clears the search form's lists. When SearchGoToFlag is
    ''' set or the search form is initialising, it returns without marking anything.
    ''' </summary>
    Public Sub MarkModified()
        If formSearch IsNot Nothing Then
            If Not (SearchGoToFlag Or formSearch.flgInitializing) Then
                formSearch.LIListItemsClear()
                formSearch.LTListTextClear()
            Else
                Exit Sub
            End If

        End If

        ' The timer starts only on the change from Saved to Modified; a model already Modified is
        ' left alone.
        If CurrentPKM.PropertyList(3).Value = "Saved" Then
            CurrentPKM.PropertyList(3).Value = "Modified"
            tmrSave.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' MarkModifiedFromPropagation is for the processes that call MarkModified, such as SetKMObj, that would cause unneeded
    ''' changes to formSearch
    ''' </summary>
    ''' <param name="model"></param>
    Public Sub MarkModifiedFromPropagation(ByVal model As PKM)
        ' Same state change as MarkModified, on the model passed in rather than CurrentPKM.
        If model.PropertyList(3).Value = "Saved" Then
            model.PropertyList(3).Value = "Modified"
            tmrSave.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Sets the current model to Saved and strips trailing asterisks from its tab caption. PKMIndex
    ''' is 1-based: index 2 maps to TabPages(1). TrimEnd removes every trailing asterisk, so Plan*
    ''' becomes Plan; any exception, such as from PKMIndex 0, is ignored.
    ''' </summary>
    Public Sub MarkSaved()
        If CurrentPKM Is Nothing Then Return
        Try
            CurrentPKM.PropertyList(3).Value = "Saved"
            Dim t As String
            If PKMIndex <= TabControl1.TabPages.Count Then
                t = TabControl1.TabPages(PKMIndex - 1).Text
                Dim isModified As Boolean = t.EndsWith("*")
                If isModified Then
                    t = t.TrimEnd(New [Char]() {"*"c})
                    TabControl1.TabPages(PKMIndex - 1).Text = t
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same as MarkSaved but for a given model and 1-based tab index, with no range check or
    ''' exception handling, so an index outside 1 to the tab count throws.
    ''' </summary>
    Public Sub MarkSaved(ByVal km As PKM, ByVal ind As Integer)
        km.PropertyList(3).Value = "Saved"
        Dim t As String
        t = TabControl1.TabPages(ind - 1).Text
        Dim isModified As Boolean = t.EndsWith("*")
        If isModified Then
            t = t.TrimEnd(New [Char]() {"*"c})
            TabControl1.TabPages(ind - 1).Text = t
        End If
    End Sub

End Class
