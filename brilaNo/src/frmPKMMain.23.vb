' Handles the editing and bundle commands of the main model window. The insert handlers add a
' global or local variable to the current model (CurrentPKM, CurrentAttribute), the data-view tree
' and any open grid window, between saveInUndoStack and MarkModified, with inInsert set while they
' run. Bundling copies every Reference-File target of the model's XML into a new folder under
' BundlePath, rewrites those paths as relative ".\" paths and saves the result as a .kmb file.
' Unbundling turns the ".\" paths back into absolute paths beside the .kmb, saves a .kmm copy and
' opens it. The shared helpers list the model's reference files that are unresolved and count them
' by kind.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ElbeVik
Imports ElbeVik.objUtil
Imports C1.Win.C1FlexGrid
Imports System.Collections.Generic

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region "frmPKM code for Edits"

#Region "TreeView Menu and Floating button edits"

    ''' <summary>
    ''' Inserts a global variable. In the data view it adds a KMReference to
    ''' CurrentPKM.GlobalReferenceList, a node in the globals tree and a row in frmGlobal's grid,
    ''' placing the new entry after the selected reference or at the end when a header node is
    ''' selected. In other views it adds a grid row through frmGlobal instead.
    ''' </summary>
    Private Sub InsertGlobalVars(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMInsertGlobalVariables.Click, MMInsertGlobalReference.Click

        ' Both guards run before the undo snapshot and before inInsert is set, so nothing needs
        ' resetting here.
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentTree.SelectedNode Is Nothing Then Exit Sub

        ' The undo snapshot is taken before any change, and every later exit path that follows
        ' sets inInsert back to False.
        saveInUndoStack()
        inInsert = True
        If isDataView Then
            If ViewGlobalsToolStripMenuItem.Checked = False Then
                ViewGlobalsToolStripMenuItem.Checked = True
                Me.SplitterGlobals.Enabled = True
            End If

            ' When no globals node is selected, nothing is inserted, but the method still reaches
            ' MarkModified at the end.
            If Not Me.TreeViewDataViewGlobals.SelectedNode Is Nothing Then
                'Cast refrence to newtagg Tag
                Dim VarNTag As nTag = CType(TreeViewDataViewGlobals.SelectedNode.Tag, nTag)

                Dim varTypeKMReference As ElbeVik.KMReference
                Dim varTypeKMRNode As TreeNode

                Dim varRefType As Type = VarNTag.kmObject.GetType

                ' And binds tighter than Or, so this reads as: any KMReference, or a String tag
                ' whose text is "Global Variables".
                Dim GoodInsert As Boolean = (varRefType.Name = "KMReference") Or (varRefType.Name = "String") And (VarNTag.kmObject.ToString = "Global Variables")

                Dim VarUID As String = ""
                ' Stored UIDs are "G" plus the typed name, so the default name "GLOBAL<n>" is
                ' stored as "GGLOBAL<n>" and Substring(7) gives n. With stored UIDs GGLOBAL1 and
                ' GGLOBAL3, LastUIDNum goes 1 -> 2 -> 4 and the suggested name is GLOBAL4.
                Dim LastUIDNum As Integer = 1
                If GoodInsert Then
                    For Each varTypeKMReference In CurrentPKM.GlobalReferenceList
                        If varTypeKMReference.UID.StartsWith("GGLOBAL") Then
                            Try
                                ' A suffix that is not a number makes CInt throw, and that UID is
                                ' skipped.
                                If LastUIDNum <= CInt(varTypeKMReference.UID.Substring(7)) Then
                                    LastUIDNum = CInt(varTypeKMReference.UID.Substring(7)) + 1
                                End If
                            Catch ex As Exception

                            End Try

                        End If

                    Next
                    VarUID = "GLOBAL" & (LastUIDNum).ToString()

                    'Get original timer state                
                    If (Not formView Is Nothing) Then
                        ' Set timer state to stop
                        formView.tmrCheckTabs1.Stop()

                    End If

                    ' The top-most setting and the tab-check timer are both suspended only while
                    ' the modal InputBox is open.
                    Call frmTopOff()
                    Dim sInput As String = InputBox("Enter global variable name", MessageTitle, VarUID)
                    ' The UID is the typed name with a "G" prefix and no uniqueness check, so
                    ' typing an existing name produces a duplicate UID.
                    Dim varInputUID As String = "G" + sInput
                    Call frmTopOn()

                    'Restore original timer state.
                    If (Not formView Is Nothing) Then

                        formView.tmrCheckTabs1.Start()

                    End If

                    ' InputBox returns "" on Cancel as well as on empty input, and both cases end
                    ' here.
                    If sInput = "" Then
                        inInsert = False
                        Exit Sub
                    End If

                    ' The loop leaves varNodeIndex as the 1-based position of the selected
                    ' reference plus one. Selecting the 2nd of 4 gives 3. When nothing matches, it
                    ' ends as Length + 1.
                    Dim varNodeIndex As Integer = 1
                    Dim varExistingGlobRefList As ElbeVik.KMReference

                    If varRefType.Name = "KMReference" Then
                        Dim varNTagRefList As ElbeVik.KMReference = CType(VarNTag.kmObject, ElbeVik.KMReference)

                        For Each varExistingGlobRefList In CurrentPKM.GlobalReferenceList
                            varNodeIndex += 1
                            If varExistingGlobRefList.UID = varNTagRefList.UID Then
                                Exit For
                            End If
                        Next varExistingGlobRefList

                    End If

                    ' When the selected reference is not the last one, the entry that follows it
                    ' is passed to AppendGlobalReference, and the entry now at that index is taken
                    ' as the new reference. The list is indexed from 1, as the Length lookup in
                    ' the other branch shows.
                    If varNodeIndex < CurrentPKM.GlobalReferenceList.Length + 1 And varRefType.Name = "KMReference" Then
                        Dim varTempKMRef As KMReference = CurrentPKM.GlobalReferenceList(varNodeIndex)
                        Call CurrentPKM.AppendGlobalReference(varInputUID, "", True, varTempKMRef)
                        varTypeKMReference = CurrentPKM.GlobalReferenceList(varNodeIndex)
                    Else
                        ' This branch covers the last reference, an unmatched reference and the
                        ' "Global Variables" header; the new reference is read back from the last
                        ' index.
                        Call CurrentPKM.AppendGlobalReference(varInputUID, "", True, Nothing)

                        varTypeKMReference = CurrentPKM.GlobalReferenceList(CurrentPKM.GlobalReferenceList.Length)
                    End If

                    varTypeKMRNode = New TreeNode(sInput)
                    If varRefType.Name = "KMReference" Then
                        ' The tree index is 0-based, so varNodeIndex - 1 puts the new node right
                        ' after the selected sibling. For the 2nd of 4, it is inserted at index 2.
                        Me.TreeViewDataViewGlobals.SelectedNode.Parent.Nodes.Insert(varNodeIndex - 1, varTypeKMRNode)
                    Else
                        ' The header's last child (Mono refuses an index past the end, which .NET clamps).
                        Me.TreeViewDataViewGlobals.SelectedNode.Nodes.Add(varTypeKMRNode)
                    End If

                    Dim varNewGrandNTag As nTag = New nTag()


                    varNewGrandNTag.kmObject = varTypeKMReference
                    varTypeKMRNode.Tag = varNewGrandNTag

                    'Mark to Trigger global selection
                    TreeViewDataViewGlobals.SelectedNode = TreeViewDataViewGlobals.SelectedNode

                    If Not frmGlobal Is Nothing Then

                        If varRefType.Name = "KMReference" Then
                            ' The grid row gets the 1-based position and the name, tab-separated
                            ' into two cells, and is inserted at that row index.
                            frmGlobal.flexGrid.AddItem(varNodeIndex.ToString + vbTab + sInput, varNodeIndex)
                        Else
                            ' For a header insert, the row goes at the position of the appended
                            ' reference, which is now the list's last index.
                            varNodeIndex = CurrentPKM.GlobalReferenceList.Length
                            frmGlobal.flexGrid.AddItem(varNodeIndex.ToString + vbTab + sInput, varNodeIndex)
                        End If

                        ' Setting Row to -1 clears the grid's current row before removehighlight
                        ' runs.
                        frmGlobal.flexGrid.Row = -1
                        frmGlobal.removehighlight()
                    End If
                    Me.TreeViewDataViewGlobals.SelectedNode.Expand()
                    DisplayValues()
                    Me.TreeViewDataViewGlobals.Focus()

                End If
            End If
        Else
            ' In the other views the insert happens in the globals grid window, so that window
            ' must be shown and open.
            If MMViewGlobalVars.Checked = False Then inInsert = False : Exit Sub

            ' The tree node is painted with the selection colours while focus moves to the grid
            ' window.
            Me.CurrentTree.SelectedNode.BackColor = System.Drawing.SystemColors.Highlight
            Me.CurrentTree.SelectedNode.ForeColor = System.Drawing.SystemColors.Window

            If frmGlobal Is Nothing Then inInsert = False : Exit Sub
            CurrentGridType = KMGridType.KMGlobalGrid
            ' Insert new row.
            frmGlobal.AddPKMDataAfter()
            frmGlobal.Focus()
            frmGlobal.lblHeader.BackColor = gridSelectionColor
        End If
        MarkModified()
        inInsert = False
    End Sub

    ''' <summary>
    ''' Local counterpart of InsertGlobalVars, working on CurrentAttribute.LocalReferenceList. It
    ''' inserts after a selected local reference, or at the end when the attribute node itself is
    ''' selected, and beeps for any other node.
    ''' </summary>
    Private Sub InsertLocalVars(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMInsertLocalRefernce.Click

        If CurrentTree Is Nothing Then Exit Sub
        If CurrentTree.SelectedNode Is Nothing Then Exit Sub

        saveInUndoStack()
        inInsert = True

        If isDataView Then
            'Cast as nTag
            Dim varVarRefNTag As nTag = CType(TreeViewDataView.SelectedNode.Tag, nTag)

            Dim varTypeKMRefrence As ElbeVik.KMReference

            Dim varRefType As Type = varVarRefNTag.kmObject.GetType
            ' Only references whose UID starts with "L" count as locals; global references under
            ' the same tree are excluded.
            Dim varLocalRef As Boolean = varRefType.Name = "KMReference" AndAlso CType(varVarRefNTag.kmObject, ElbeVik.KMReference).UID.StartsWith("L")

            Dim varAttribType As Boolean = varRefType.Name = "KMEntAttribute"
            Dim varNodeIndex As Integer
            Dim VarUID As String = ""
            Dim LastUIDNum As Integer = 1
            ' Local UIDs are "L" + name + a 36-character GUID, so Length - 37 is the name length.
            ' For "LLOCAL2" plus a GUID (43 chars), Substring(1, 6) is "LOCAL2" and Substring(5)
            ' is "2", so the next suggestion is LOCAL3.
            If varLocalRef Or varAttribType Then
                For Each varTypeKMRefrence In CurrentAttribute.LocalReferenceList
                    Dim varUIDNumLength As Integer = varTypeKMRefrence.UID.Length - 37
                    If varTypeKMRefrence.UID.StartsWith("LLOCAL") Then
                        Try
                            If LastUIDNum <= CInt(varTypeKMRefrence.UID.Substring(1, varUIDNumLength).Substring(5)) Then
                                LastUIDNum = CInt(varTypeKMRefrence.UID.Substring(1, varUIDNumLength).Substring(5)) + 1
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                Next
                VarUID = "LOCAL" & (LastUIDNum).ToString()

                'Get original timer state                
                If (Not formView Is Nothing) Then
                    ' Set timer state to stop
                    formView.tmrCheckTabs1.Stop()

                End If

                Call frmTopOff()
                Dim sInput As String = InputBox("Enter local variable name", MessageTitle, VarUID)
                ' The GUID suffix keeps local UIDs distinct even when two locals share the same
                ' name.
                Dim varInputUID As String = "L" + sInput + Guid.NewGuid.ToString()
                Call frmTopOn()

                'Restore original timer state.
                If (Not formView Is Nothing) Then

                    formView.tmrCheckTabs1.Start()
                End If

                ' Cancel or an empty name stops here after the undo snapshot, without marking the
                ' model modified.
                If sInput = "" Then inInsert = False : Exit Sub

                Dim varTempKMRef As KMReference
                Dim varNTagRefList As ElbeVik.KMReference

                If varLocalRef Then
                    Dim varExistingVarRefList As ElbeVik.KMReference
                    ' Same position search as the global insert: varNodeIndex ends as the selected
                    ' entry's 1-based index plus one, or Length + 1 when the selected entry is
                    ' last.
                    varNodeIndex = 1

                    varNTagRefList = CType(varVarRefNTag.kmObject, ElbeVik.KMReference)
                    For Each varExistingVarRefList In CurrentAttribute.LocalReferenceList
                        varNodeIndex += 1
                        If varExistingVarRefList.UID = varNTagRefList.UID Then
                            Exit For
                        End If
                    Next varExistingVarRefList

                    If varNodeIndex < CurrentAttribute.LocalReferenceList.Length + 1 Then
                        varTempKMRef = CurrentAttribute.LocalReferenceList(varNodeIndex)
                        CurrentAttribute.AppendLocalReference(varInputUID, "", True, varTempKMRef)
                        varTypeKMRefrence = CurrentAttribute.LocalReferenceList(varNodeIndex)


                    Else
                        CurrentAttribute.AppendLocalReference(varInputUID, "", True, Nothing)
                        varTypeKMRefrence = CurrentAttribute.LocalReferenceList(CurrentAttribute.LocalReferenceList.Length)
                    End If
                ElseIf varAttribType Then
                    ' Captured before the append, so it equals the number of existing locals. It
                    ' serves as the 0-based tree index and, plus one, as the grid row of the new
                    ' entry.
                    varNodeIndex = CurrentAttribute.LocalReferenceList.Length
                    CurrentAttribute.AppendLocalReference(varInputUID, "", True, Nothing)
                    varTypeKMRefrence = CurrentAttribute.LocalReferenceList(CurrentAttribute.LocalReferenceList.Length)
                End If

                Dim varNewTreeNodeMan As New TreeNode(sInput)
                'In TreeView                
                varNewTreeNodeMan.ForeColor = Me.localVarColor
                ' The tree node is only created in the tree when locals are visible, but the model
                ' and grid are updated either way.
                If ViewLocalsToolStripMenuItem.Checked Then
                    If varLocalRef Then
                        TreeViewDataView.SelectedNode.Parent.Nodes.Insert(varNodeIndex - 1, varNewTreeNodeMan)
                    ElseIf varAttribType Then
                        ' Inserts at the position after the attribute's existing locals; for an
                        ' attribute with 2 locals, index 2.
                        TreeViewDataView.SelectedNode.Nodes.Insert(varNodeIndex, varNewTreeNodeMan)
                    End If

                    Dim VarNewTagNTag As New nTag
                    VarNewTagNTag.kmObject = varTypeKMRefrence
                    varNewTreeNodeMan.Tag = VarNewTagNTag

                    ' The new node follows the tree's current expand or collapse mode.
                    If TreeViewDataView.treeExpanded Then
                        varNewTreeNodeMan.Expand()
                    Else
                        varNewTreeNodeMan.Collapse()
                    End If

                    'Mark to Trigger globals selection
                    TreeViewDataView.SelectedNode = TreeViewDataView.SelectedNode
                    If varAttribType Then varNewTreeNodeMan.Parent.Expand()
                End If

                If Not frmLocal Is Nothing Then

                    If varLocalRef Then
                        frmLocal.flexGrid.AddItem(varNodeIndex.ToString + vbTab + sInput, varNodeIndex)
                    ElseIf varAttribType Then
                        ' The grid position is one past the old count, so with 2 existing locals
                        ' the row is numbered and inserted at 3.
                        frmLocal.flexGrid.AddItem((varNodeIndex + 1).ToString + vbTab + sInput, varNodeIndex + 1)
                    End If

                    frmLocal.flexGrid.Row = -1
                    frmLocal.removehighlight()

                End If

                ' Expands the selected node and sets treeExpanded to True whether or not a node
                ' was added to the tree.
                TreeViewDataView.SelectedNode.Expand()
                TreeViewDataView.treeExpanded = True
                DisplayValues()
                Me.TreeViewDataView.Focus()

            Else
                ' Local variables can only be inserted next to a local reference or under an
                ' attribute node.
                Call Beep()
            End If

        Else
            ' Non-data views insert through the locals grid window, following the same steps as
            ' the globals branch.
            If MMViewLocalVars.Checked = False Then inInsert = False : Exit Sub

            Me.CurrentTree.SelectedNode.BackColor = System.Drawing.SystemColors.Highlight
            Me.CurrentTree.SelectedNode.ForeColor = System.Drawing.SystemColors.Window

            If frmLocal Is Nothing Then inInsert = False : Exit Sub
            CurrentGridType = KMGridType.KMLocalGrid
            ' Insert new row.
            frmLocal.AddPKMDataAfter()
            frmLocal.Focus()
            frmLocal.lblHeader.BackColor = gridSelectionColor
        End If
        MarkModified()
        inInsert = False


    End Sub

    ''' <summary>
    ''' Adds an alert through the alert manager window; it runs only when that window is shown and
    ''' open.
    ''' </summary>
    Private Sub InsertAlerts(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMInsertAlerts.Click, MMinsertAlert.Click
        If MMAlertManager.Checked = False Then Exit Sub
        If formAlertManager Is Nothing Then Exit Sub

        saveInUndoStack()
        ' Position cursor in right column.
        CurrentGridType = KMGridType.NoGrid_AlertManager

        ' Insert data after.
        formAlertManager.AddAlert()
        formAlertManager.Focus()
        MarkModified()
    End Sub

    ''' <summary>
    ''' Show AdminEdit form for flagging shared nodes as systemdefined or not.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AdminEditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdminEditToolStripMenuItem.Click
        ' Any failure, including a selected tag that is not a KMSystemDef, is swallowed and leaves
        ' the tree as it was.
        Try

            ' Return if Group is selected.
            If TreeViewDataView.SelectedNode Is TreeViewDataView.Nodes(0) Then
                Exit Sub
            End If

            ' Display systemdefined value in AdminEdit.
            Dim frmAdmin As New AdminEdit(CType(TreeViewDataView.SelectedNode.Tag.kmobject, ElbeVik.KMSystemDef))
            ' The dialog opens at the selected node's on-screen position and is disposed once it
            ' closes.
            frmAdmin.Location = TreeViewDataView.PointToScreen(TreeViewDataView.SelectedNode.Bounds.Location)
            frmAdmin.ShowDialog()
            frmAdmin.Dispose()
            ' Apply system defined value
            If TreeViewDataView.SelectedNode.Tag.kmobject.sysdef AndAlso ViewFixedItemsToolStripMenuItem.Checked = False Then
                ' A node that has just become system-defined is removed from the tree when fixed
                ' items are hidden; otherwise only its font changes.
                TreeViewDataView.SelectedNode.Remove()
                DisplayValues()
            Else
                SetSelectedNodeFont()
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shows system-defined nodes in italics and all others in the regular tree font. Missing tags
    ''' or nodes are ignored.
    ''' </summary>
    Private Sub SetSelectedNodeFont()
        Try
            If TreeViewDataView.SelectedNode.Tag.kmobject.sysdef Then
                TreeViewDataView.SelectedNode.NodeFont = New System.Drawing.Font(TreeViewDataView.Font, Drawing.FontStyle.Italic)
            Else
                TreeViewDataView.SelectedNode.NodeFont = New System.Drawing.Font(TreeViewDataView.Font, Drawing.FontStyle.Regular)
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Bundle File Stuff"

    ''' <summary>
    ''' The bundle folder name is BundleFolderOverride when it is non-empty, otherwise the model's
    ''' file name.
    ''' </summary>
    Private ReadOnly Property BundleFolderName(ByVal cpkm As PKM) As String
        Get
            If BundleFolderOverride = "" Then
                Return KMMName(cpkm)
            Else
                Return BundleFolderOverride
            End If

        End Get
    End Property

    ''' <summary>
    ''' For a model at C:\m\plan.kmm this returns "plan".
    ''' </summary>
    Private Function KMMName(ByVal cpkm As PKM) As String
        Return Path.GetFileNameWithoutExtension(cpkm.URI.LocalPath)
    End Function

    ''' <summary>
    ''' Returns reference files whose paths are unresolved.
    ''' </summary>
    ''' <param name="CheckExistance">When True, inaccessible files and folders are added to the list.</param>
    ''' <returns></returns>
    ''' <remarks>Checks only files.</remarks>
    Public Shared Function GetUnresolvedFiles(ByVal CheckExistance As Boolean) As ElbeVik.KMReferenceFileList

        ' Collects every reference file reachable from the model's root entity into OrigFiles.
        Dim OrigFiles As New KMReferenceFileList

        ' Get list of all reference files associated with current PKM.
        GetAllRefFiles(CurrentPKM.RootEntity, OrigFiles)


        Dim varResult As New KMReferenceFileList

        For Each varRefFile As ElbeVik.KMReferenceFile In OrigFiles
            Dim varuri As Uri
            ' Paths that cannot be parsed as a URI are neither counted nor reported.
            Try
                varuri = New Uri(varRefFile.Path)

            Catch ex As Exception
                Continue For
            End Try

            ' Only file URIs are checked; web links are never reported as unresolved.
            If varuri.IsFile Then

                Dim varOrigValue As String = varRefFile.Path
                Dim varResolvedValue As String = translateDriveLetter(varOrigValue)

                ' A path that translateDriveLetter would rewrite counts as unresolved even if it
                ' exists.
                If varOrigValue <> varResolvedValue Then
                    varResult.Add(varRefFile)
                Else
                    ' The existence check runs only on request, and only for paths that needed no
                    ' drive-letter translation.
                    If CheckExistance Then
                        If frmPKMMain.isFolder(varOrigValue) Then
                            If Not frmPKMMain.FolderAccessable(varRefFile.Path) Then
                                varResult.Add(varRefFile)
                            End If
                        Else
                            If Not frmPKMMain.FileAccessable(varRefFile.Path) Then
                                varResult.Add(varRefFile)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Return varResult
    End Function

    ''' <summary>
    ''' Returns counts of reference files, folders and web links.
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetReferenceFileDetails() As ReferenceFileDetails

        ' Get list of all reference files associated with current PKM.
        Dim OrigFiles As New KMReferenceFileList
        GetAllRefFiles(CurrentPKM.RootEntity, OrigFiles)

        ' These counters cover all file and folder references, not only missing ones. Entries
        ' whose path does not parse as a URI are skipped by the catch.
        Dim varBadFiles As Short
        Dim varBadFolders As Short
        Dim varWebFiles As Short

        For Each varRefFile As ElbeVik.KMReferenceFile In OrigFiles
            Try

                ' A non-file URI is counted as a web link.
                Dim varuri As New Uri(varRefFile.Path)

                If varuri.IsFile Then
                    If frmPKMMain.isFolder(varRefFile.Path) Then
                        varBadFolders += 1
                    Else
                        varBadFiles += 1
                    End If
                Else
                    varWebFiles += 1
                End If

            Catch ex As Exception

            End Try

        Next

        Dim details As New ReferenceFileDetails(varBadFiles, varBadFolders, varWebFiles)
        Return details
    End Function


    ''' <summary>
    ''' Converts KMReferenceFileList to string[].
    ''' </summary>
    ''' <param name="UnresolvedFiles"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UnResolvedPaths(ByVal UnresolvedFiles As KMReferenceFileList) As String()
        ' Copies the entries first, then keeps each path once in first-seen order.
        ' ArrayList.Contains compares strings exactly, so paths that differ only in case are both
        ' kept.
        Dim buf As New System.Collections.ArrayList
        Dim resultList As New System.Collections.ArrayList
        For Each varLink As ElbeVik.KMReferenceFile In UnresolvedFiles
            buf.Add(varLink)
        Next

        For Each varOutput As ElbeVik.KMReferenceFile In buf
            If Not resultList.Contains(varOutput.Path) Then
                resultList.Add(varOutput.Path)
            End If
        Next

        ' Option Strict Off allows the Array returned here to be returned as String().
        Return resultList.ToArray(GetType(String))
    End Function

#End Region
#End Region

#Region "File>Bundle"

    ''' <summary>
    ''' Asks for a parent folder and bundles the current model into a new folder inside it.
    ''' </summary>
    Private Sub BundleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BundleToolStripMenuItem.Click
        ' The bundle goes into a new folder under the folder the user picks; a model that was
        ' never saved has no file to bundle yet.
        If CurrentPKM Is Nothing OrElse CurrentPKM.URI Is Nothing Then
            MsgBox("Save the model before bundling it.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Errors thrown by BundlePkm, such as a missing folder or an existing bundle folder, end
        ' up in this message box.
        Try
            Dim dlg As New FolderBrowserDialog
            dlg.Description = "Select the folder for the bundle"
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                BundlePkm(CurrentPKM, dlg.SelectedPath)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "File>Unbundle"

    ''' <summary>
    ''' Lets the user pick a .kmb bundle and unbundles it; errors are shown as a message box.
    ''' </summary>
    Private Sub UnbundleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnbundleToolStripMenuItem.Click
        Try
            OpenFileDialog1.Filter = "episTree bundle files (*.kmb)|*.kmb"
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                UnBundlePkm(OpenFileDialog1.FileName)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

#Region "Bundling"

    ''' <summary>
    ''' Copy Binary files to BundleFolderName appended to Path.
    ''' </summary>
    ''' <param name="Path">Strip trailing \ only if it exists.</param>
    ''' <remarks>This is where the reference files for a PKM are searched for. Currently collects links from the Source Doc.</remarks>
    Sub BundlePkm(ByVal cpkm As PKM, ByVal Path As String)
        ' Copies each Reference-File target into the bundle folder and stores bundle-relative
        ' paths in a copy of the model XML, which is saved as <name>.kmb. It throws when Path does
        ' not exist or the bundle folder already exists.
        Dim frmProgress As Progress

        ' Runs the file-resolution dialog's ResolveFiles pass before anything is copied.
        Dim varResolveDlg As New ResolveFileDialog
        varResolveDlg.ResolveFiles(False)

        ' Test Path and BundleFolderName.
        If Path.EndsWith("\") Then
            ' One trailing backslash is removed so the "\" joins below do not double it.
            Path = Path.Substring(0, Path.Length - 1)

        End If
        If Not Directory.Exists(Path) Then
            Throw New DirectoryNotFoundException
        End If
        ' The bundle must go into a new folder, so an existing one aborts before anything is
        ' written.
        If IO.Directory.Exists(Path & "\" & BundleFolderName(cpkm)) Then
            Throw New ApplicationException("Bundle Folder Exists")
        End If

        ' Create new bundle folder.
        BundlePath = Path & "\" & BundleFolderName(cpkm)
        ' BundlePath is a form field, so it keeps the last bundle location after this method
        ' returns.
        Directory.CreateDirectory(BundlePath)

        ' Get reference links from source doc.
        Dim varSrcDoc As New XmlDocument
        ' LoadXml parses a new document from the text, so the path rewrites below never touch the
        ' open model's source document.
        varSrcDoc.LoadXml(cpkm.pr_SourceDOC.OuterXml)
        ' The XPath picks up Reference-File elements at any depth.
        Dim varNodes As XmlNodeList = varSrcDoc.SelectNodes("//Reference-File")

        ' Put folder path in front of each Path found in source doc.
        Dim varBasePath As String = System.IO.Path.GetDirectoryName(cpkm.URI.LocalPath)
        Dim varKMMName As String = KMMName(cpkm)

        ' The name is cut to 34 characters only for the progress caption; file and folder names
        ' use the full name.
        If varKMMName.Length > 35 Then varKMMName = KMMName(cpkm).Substring(0, 34)

        Try

            frmProgress = New Progress("Bundling " & varKMMName & "...")
            frmProgress.Show(Me)
            frmProgress.Refresh()


            ' A Reference-File without a Path or ipLink child raises an exception outside the
            ' inner Try. That ends the loop, closes the progress form and skips the save.
            For Each varNode As XmlNode In varNodes

                Dim varFileName As String

                ' Get new folder for each file.
                Dim varPathNode As XmlNode = varNode.SelectSingleNode("Path")

                ' Targets under the model's folder keep their relative subfolder. With base C:\m
                ' and C:\m\docs\a.pdf, "\docs\a.pdf" yields the folder "\docs", so the file is
                ' copied to BundlePath\docs\a.pdf.
                If varPathNode.InnerText.StartsWith(varBasePath.TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar) Then
                    varFileName = System.IO.Path.GetDirectoryName(varPathNode.InnerText.Substring(varBasePath.Length)).Replace("/", "\")

                    If Not varFileName.StartsWith("\") Then varFileName = "\" & varFileName

                    ' A file directly in the model's folder gives "\", which is mapped to
                    ' <name>_files\<name>_subfolderfiles\ instead of the bundle root.
                    If varFileName = "\" Then varFileName = "\" & KMMName(cpkm) & "_files\" & KMMName(cpkm) & "_subfolderfiles\"

                    varFileName = BundlePath & varFileName

                Else
                    ' Targets outside the model's folder all go flat into <name>_files, so two
                    ' such files with the same name map to the same target.
                    varFileName = BundlePath & "\" & KMMName(cpkm) & "_files\"
                End If

                ' Trail with \.
                If Not varFileName.EndsWith("\") Then varFileName = varFileName & "\"

                ' Create folder if necessary.
                If Not Directory.Exists(varFileName) Then
                    ' CreateDirectory also creates any missing intermediate folders.
                    Directory.CreateDirectory(varFileName)
                End If

                ' Append filename of reference file.
                varFileName = varFileName & IO.Path.GetFileName(varPathNode.InnerText)

                ' The path rewrite follows the copy inside this Try, so any exception from the
                ' copy, including "already exists", leaves the node's original Path and ipLink
                ' unchanged. The "already exists" case is matched by its exception message text.
                Try

                    ' A folder target is copied recursively; its new path is the target folder
                    ' name with no file name appended.
                    If Directory.Exists(varPathNode.InnerText) Then
                        'Copy folder to the targetfolder
                        CopyDirectory(varPathNode.InnerText, varFileName)

                    Else
                        ' File.Copy does not overwrite, so a second reference to the same target
                        ' throws the "already exists" IOException.
                        File.Copy(varPathNode.InnerText, varFileName)
                        ' DoEvents keeps the progress form painted between copies.
                        Windows.Forms.Application.DoEvents()

                    End If


                    ' Replace all path URI origin with bundle folder.
                    varPathNode.InnerText = Replace(varFileName, BundlePath, ".")
                    ' Erase the ipLink attribute
                    varNode.SelectSingleNode("ipLink").InnerText = "-1"

                Catch ex As ArgumentException When ex.Message.ToLower.StartsWith("uri formats are not supported") = True
                    ' ip link, ignore in that case

                Catch ex2 As IO.IOException When ex2.Message.ToLower = String.Concat("The file '", varFileName, "' already exists.").ToLower()


                Catch ex As Exception
                End Try
            Next

        Finally
            ' The progress form is closed even when the loop throws.
            frmProgress.Hide()
            frmProgress.Dispose()
        End Try

        ' Save modified PKM file.
        varSrcDoc.Save(BundlePath & "\" & KMMName(cpkm) & ".kmb")

    End Sub

    ''' <summary>Copy the contents of one directory to another including subdirectories.</summary>
    Private Sub CopyDirectory(ByVal source As String, ByVal target As String)
        ' Copies files first, then recurses into each subfolder, so nested folders are rebuilt
        ' under target.
        Dim sourceRoot As New DirectoryInfo(source)

        If Not Directory.Exists(target) Then Directory.CreateDirectory(target)

        Dim varFilename As String = ""

        For Each files As FileInfo In sourceRoot.GetFiles
            varFilename = target & "\" & files.Name
            Try
                ' A file that already exists at the target is skipped; other copy errors propagate
                ' to the caller.
                files.CopyTo(varFilename)
            Catch ex2 As IO.IOException When ex2.Message.ToLower = ("The file '" & varFilename & "' already exists.").ToLower()
            End Try
            Windows.Forms.Application.DoEvents()
        Next

        ' Copies all the sub directories
        For Each dirs As DirectoryInfo In sourceRoot.GetDirectories
            ' Each subfolder is copied into a same-named folder under target.
            CopyDirectory(dirs.FullName, target & "\" & dirs.Name)
        Next
    End Sub


    ''' <summary>
    ''' Turns the bundle-relative ".\" paths back into absolute paths under the .kmb's folder, saves
    ''' the result as a .kmm next to it and opens that file.
    ''' </summary>
    Sub UnBundlePkm(ByVal InputPath As String)
        Dim varSrcDoc As New XmlDocument
        Dim varNodes As XmlNodeList

        Dim varFileInfo As New FileInfo(InputPath)
        ' FileInfo.Extension includes the dot and this comparison is case-sensitive, so only
        ' ".kmb" in lower case passes.
        If varFileInfo.Extension <> "kmb" And varFileInfo.Extension <> ".kmb" Then
            MsgBox("File selection error: " & varFileInfo.Name & " does not appear to be an episTree bundle." & vbCrLf & _
                    "Select a file with the extension "".kmb"" when performing Unbundle.")
            Exit Sub
        End If
        ' With no resolver, external resources referenced from the XML are not loaded.
        varSrcDoc.XmlResolver = Nothing
        varSrcDoc.Load(InputPath)
        varNodes = varSrcDoc.SelectNodes("//Reference-File")

        ' Modify reference file paths for sections where the original reference file path is unresolvable.
        Dim varNode As XmlNode
        For Each varNode In varNodes
            ' Get new folder for each file 
            Dim varPathNode As XmlNode = varNode.SelectSingleNode("Path")
            If varPathNode.InnerText.StartsWith(".\") Then
                ' For D:\b\x.kmb, ".\docs\a.pdf" becomes D:\b\docs\a.pdf. Paths without the ".\"
                ' prefix are left alone.
                varPathNode.InnerText = Path.GetDirectoryName(InputPath) & "\" & varPathNode.InnerText.Substring(2, varPathNode.InnerText.Length - 2)
            End If

        Next

        'Now reload this file
        Dim pkmpath As String
        ' Swaps the last character of ".kmb" for "m", so D:\b\x.kmb is saved as D:\b\x.kmm. An
        ' existing file there is overwritten.
        pkmpath = InputPath.Substring(0, InputPath.Length - 1) & "m"
        varSrcDoc.Save(pkmpath)

        OpenPKM(pkmpath)

        ' Runs on CurrentPKM after OpenPKM, so it acts on whatever model is current once the open
        ' returns.
        ResetRefFileLinks(CurrentPKM)

    End Sub

#End Region

End Class
