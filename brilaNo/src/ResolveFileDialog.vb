' A modal form lists the reference paths that frmPKMMain reports as unresolved, and lets the user
' drop them or point them at a new file or folder. Reload fetches the list into _UFiles, fills the
' count labels, and lays out the form through LoadForm. Each list item keeps its full path in Tag,
' and the Remove and Resolve handlers match that path against KMReferenceFile.Path in _UFiles.
' Matching entries are first gathered into a temporary list and only then taken out of _UFiles, so
' _UFiles is never changed while it is being enumerated.
Imports ElbeVik

Public Class ResolveFileDialog
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
    ''' <summary>
    ''' Filled by Reload and shrunk by the Remove and Resolve handlers. LoadForm reads its Length to
    ''' pick the layout.
    ''' </summary>
    Private _UFiles As KMReferenceFileList 'unresolved files
    ''' <summary>
    ''' Raised from Reload's Finally block, so listeners are notified even when loading throws.
    ''' </summary>
    Public Event Loaded()
    Public Sub New()
        Me.InitializeComponent()
    End Sub
    Public Sub ResolveFiles(ByVal AlwaysDisplay As Boolean)
        Reload()
        If Not AlwaysDisplay Then
            ' The dialog is skipped only for a non-null, empty list. A Nothing list still falls
            ' through and shows the dialog.
            If _UFiles IsNot Nothing AndAlso _UFiles.Length <= 0 Then Return
        End If
        Reload()
        Me.ShowDialog()
    End Sub
    Private Sub Reload()
        Try
            Me.Cursor = Cursors.WaitCursor
            frmPKMMain.UnreachableHosts.Clear()
            _UFiles = frmPKMMain.GetUnresolvedFiles(True)
            LoadFileDetails()
            LoadForm()
        Finally
            Me.Cursor = Cursors.Default
            RaiseEvent Loaded()
        End Try
    End Sub
    Private Sub LoadForm()
        frmPKMMain.ResolveMappedFiles(_UFiles)
        If _UFiles.Length > 0 Then
            LoadUnresolvedFiles()
            ' Widens the form so Panel1 fits completely, with a 6 pixel margin past its right
            ' edge.
            If Me.Width < Panel1.Right Then Me.Width = Panel1.Right + 6
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            'show the options to resolve and fix
            Me.pnlResolve.Visible = True
            Me.pnlStatus.Visible = False
            Label1.Visible = True
        Else 'no unresolved files
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            ' Setting the width to Panel1's left edge cuts off Panel1 and everything to its right.
            Me.Width = Panel1.Left
            Me.pnlResolve.Visible = False
            Me.pnlStatus.Visible = True
            Me.Label1.Visible = False
        End If
    End Sub
    Private Sub LoadFileDetails()
        Dim fd As frmPKMMain.ReferenceFileDetails = frmPKMMain.GetReferenceFileDetails
        Me.lblFile.Text = fd.Files
        Me.lblFolder.Text = fd.Folders
        Me.lblUrl.Text = fd.Urls
        Me.lblTotal.Text = fd.Urls + fd.Files + fd.Folders
    End Sub
    Private Sub LoadUnresolvedFiles()

        ListView1.Items.Clear()

        ' The item text holds only the file name. The full path goes into both Tag and the second
        ' column, because SubItems(0) is the item itself.
        For Each ufile As String In frmPKMMain.UnResolvedPaths(_UFiles)
            Dim lvItem As New ListViewItem
            'store path
            lvItem.Text = System.IO.Path.GetFileName(ufile)
            Dim lvsi As New ListViewItem.ListViewSubItem(lvItem, ufile)
            lvItem.Tag = ufile
            ListView1.Items.Add(lvItem)
            lvItem.SubItems.Add(lvsi)
        Next
    End Sub
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' With nothing selected, no entries are touched.
        If ListView1.SelectedItems.Count = 0 Then Return
        Dim tmpColl As New KMReferenceFileList
        Try
            Dim okToProceed As Boolean = False
            ' Every _UFiles entry with the selected path, including duplicates, is detached from
            ' its parent list, released and queued in tmpColl, and the main form is marked
            ' modified.
            For Each lvis As ListViewItem In ListView1.SelectedItems
                Dim tmpPath As String = CType(lvis.Tag, String)
                For Each rFile As KMReferenceFile In _UFiles
                    If rFile.Path = tmpPath Then
                        tmpColl.Add(rFile)
                        rFile.pr_ParentList.RemoveItem(rFile)
                        rFile.Release()
                        okToProceed = True
                        frmPKMMain.MarkModified()
                    End If
                Next

                If okToProceed Then
                    lvis.Remove()
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' This runs even after an exception, so queued entries still leave _UFiles and the
            ' labels and layout are refreshed.
            For Each rFile As KMReferenceFile In tmpColl
                _UFiles.RemoveItem(rFile)
            Next
            LoadFileDetails()
            LoadForm()
        End Try
    End Sub

    Private Sub btnResolve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResolve.Click

        ' Resolving needs exactly one selected item.
        If ListView1.SelectedItems.Count > 1 Then
            MsgBox("Select only one file to replace.")
            Exit Sub
        End If

        If ListView1.SelectedItems.Count = 0 Then
            MsgBox("First select the file you wish to replace.")
            Exit Sub
        End If


        Try
            Dim lvchanged As ListViewItem = ListView1.SelectedItems.Item(0)
            ' A folder that is still accessible is skipped and the search goes on. An inaccessible
            ' folder opens the folder picker. A file path ends the search after at most one
            ' picker.
            For Each reffile As KMReferenceFile In _UFiles
                If lvchanged.Tag = reffile.Path Then
                    If frmPKMMain.isFolder(reffile.Path) Then
                        If Not frmPKMMain.FolderAccessable(reffile.Path) Then
                            If ResolveFolder(reffile) Then
                                lvchanged.Remove()
                            End If
                            Exit For
                        Else
                            Continue For
                        End If
                    Else
                        If Not frmPKMMain.FileAccessable(reffile.Path) Then
                            If ResolveFile(reffile) Then lvchanged.Remove()
                        End If
                        Exit For
                    End If

                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The layout is rebuilt only once nothing is left, which switches the form to the
            ' status panel.
            If _UFiles.Length = 0 Then
                LoadForm()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' On OK, every entry sharing the original path is re-pointed and then removed from _UFiles,
    ''' and the function returns True. On Cancel it returns the default False, so the list item
    ''' stays.
    ''' </summary>
    Private Function ResolveFolder(ByVal reffile As KMReferenceFile) As Boolean
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim origPath As String = reffile.Path
            Dim tmpColl As New KMReferenceFileList
            'replace all instance of this path
            For Each ReferenceFile As KMReferenceFile In _UFiles
                If ReferenceFile.Path = origPath Then
                    ResetFile(ReferenceFile, Me.FolderBrowserDialog1.SelectedPath)
                    tmpColl.Add(ReferenceFile)
                End If
            Next
            For Each ReferenceFile As KMReferenceFile In tmpColl
                _UFiles.RemoveItem(ReferenceFile)
            Next

            Return True
        End If
    End Function

    ''' <summary>
    ''' Works like ResolveFolder, using the chosen file name as the new path.
    ''' </summary>
    Private Function ResolveFile(ByVal reffile As KMReferenceFile) As Boolean
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim origPath As String = reffile.Path
            Dim tmpColl As New KMReferenceFileList
            'replace all instance of this path
            For Each ReferenceFile As KMReferenceFile In _UFiles
                If ReferenceFile.Path = origPath Then
                    ResetFile(ReferenceFile, Me.OpenFileDialog1.FileName)
                    tmpColl.Add(ReferenceFile)
                End If
            Next
            For Each ReferenceFile As KMReferenceFile In tmpColl
                _UFiles.RemoveItem(ReferenceFile)
            Next
            Return True
        End If
    End Function
    Private Sub ResetFile(ByVal reffile As KMReferenceFile, ByVal NewPath As String)
        reffile.Path = NewPath
        ' Besides the new path, ipLink is set to "-1" before the entry is registered again through
        ' AddFileLink.
        reffile.ipLink = "-1"
        frmPKMMain.AddFileLink(reffile)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Reload()
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' A Static variable keeps its value across clicks, so the order alternates ascending,
        ' descending, ascending. Without an item sorter, ListView sorts by item text, so the
        ' column that was clicked makes no difference.
        Static u As SortOrder = Windows.Forms.SortOrder.Ascending
        ListView1.Sorting = u
        ListView1.Sort()
        If u = Windows.Forms.SortOrder.Ascending Then
            u = Windows.Forms.SortOrder.Descending
        Else
            u = Windows.Forms.SortOrder.Ascending
        End If
    End Sub
End Class
