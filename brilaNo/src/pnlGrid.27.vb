' Provides the grid panel's button and drag handlers: opening the file, folder, URL or linked item
' named in the selected row, undocking or closing the panel, and keeping the grid selection during
' drag and drop. The open handler reads the path from column 4 of the current row and the matching
' reference entry from the main form's list. It may first resolve a missing target and write the
' result back to the grid. It then routes the path to the document viewer, to a separate
' application window or to the shell. The undock and close handlers update the main form's layout
' combo, menu checks and panel sizes, and the `isDocked` field links the two. The Drag* fields
' hold a selection that `SaveDragSelection` stores and `RestoreDragSelection` puts back.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Imports C1.Win.C1FlexGrid
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports Microsoft.Office.Interop.Word
Imports TXTextControl

Imports episTree.GUIModules
Imports ElbeVik.PKM_Library

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    'these variables are needed for draggin/dropping

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim lfilestr As String

        ' Column 4 holds the full path, so an empty cell there leaves nothing to open.
        If flexGrid.GetData(flexGrid.Row, 4) = "" Then Exit Sub

        Dim appProc As New Process()
        Dim pList() As Process
        Try
            Dim lAppName As String
            lfilestr = flexGrid.GetData(flexGrid.Row, 4)
            lfilestr = lfilestr.Trim

            Dim lfilestrLower As String
            lfilestrLower = lfilestr.ToLower

            Dim wasResolved As Boolean = False

            ' The reference entry is looked up by grid row, so grid rows and list items must stay
            ' in the same order.
            Dim lrf As ElbeVik.KMReferenceFile = frmPKMMain.CurrentRefFileList.Item(flexGrid.Row)
            ' Both checks use the path as first read and are not repeated after a link is resolved
            ' further down.
            Dim isTXApp As Boolean = checkApplication(lfilestr)
            Dim fileExists As Boolean = File.Exists(lfilestr)
            Dim tIndex As Integer

            ' Linked items with the .kmm extension are handled in this branch alone. Its Exit Try
            ' skips the viewer and application logic, but the checkbox reset after End Try still
            ' runs.
            If lfilestrLower.EndsWith(".kmm") Then
                'this is a link to a PKM object, so check that file can be found from item
                pathO = lrf.Path
                ' A resolve is tried only when the stored path is missing and ipLink is not "-1".
                If (Not System.IO.File.Exists(lrf.Path)) And (Not lrf.ipLink = "-1") Then
                    wasResolved = tMainForm.ResolveFileLink(lrf)

                    If wasResolved = True Then
                        fileExists = True
                        ' The resolved path goes back into column 4 and its file name into column
                        ' 2. The form is marked modified so the corrected link is kept.
                        flexGrid.SetData(flexGrid.Row, 4, lrf.Path)
                        flexGrid.SetData(flexGrid.Row, 2, getFileName(lrf.Path))
                        lfilestr = lrf.Path
                        tMainForm.MarkModified()
                    End If
                End If

                If Not cbViewInDocViewer.Checked Then
                    frmPKMMain.OpenPKM(lfilestr)
                    frmPKMMain.SetNewPathforFiles(lfilestr)
                Else
                    'display existing PKM file if it is already open:
                    tIndex = 0

                    ' tIndex counts items in step with the tab pages, which assumes the tab order
                    ' matches the order of PKMList. A match selects that tab and leaves the loop
                    ' early.
                    For Each lPKM As ElbeVik.PKM In PKMList
                        If lPKM.PropertyList.Length > 1 Then
                            If lfilestr = lPKM.PropertyList.Item(2).Value Then
                                tMainForm.TabControl1.Focus()
                                tMainForm.TabControl1.SelectedTab = tMainForm.TabControl1.TabPages.Item(tIndex)
                                Exit For
                            End If
                        End If
                        tIndex = tIndex + 1
                    Next
                    ' tIndex reaches PKMList.Length only when no open item had this path, and only
                    ' then is the file opened.
                    If tIndex >= PKMList.Length Then tMainForm.OpenPKM(lfilestr)
                End If

                Exit Try
            Else
                'convert to lower case
                pathO = lfilestr.ToLower
                Dim isFolder As Boolean = False

                ' The DirectoryInfo constructor can throw on a malformed path. The empty handler
                ' then leaves isFolder False, so the string is treated as a file.
                Try
                    Dim di As New IO.DirectoryInfo(lfilestr)
                    If di.Exists Then
                        isFolder = True
                    End If
                Catch ex As Exception

                End Try

                ' URLs and folders skip the existence check. A local file that is missing and
                ' cannot be resolved throws, and the outer handler then reports it and opens
                ' column 4 for editing.
                If (Not pathO.ToUpper.StartsWith("HTTP://") And Not pathO.ToUpper.StartsWith("WWW.") And Not _
                    pathO.ToUpper.StartsWith("HTTPS://") And Not pathO.ToUpper.StartsWith("FTP.") And Not pathO.ToUpper.StartsWith("FILE:///")) Then
                    If isFolder = False Then
                        If Not File.Exists(lfilestr) Then
                            wasResolved = tMainForm.ResolveFileLink(lrf)

                            If wasResolved = True Then
                                fileExists = True
                                flexGrid.SetData(flexGrid.Row, 4, lrf.Path)
                                flexGrid.SetData(flexGrid.Row, 2, getFileName(lrf.Path))
                                lfilestr = lrf.Path
                                tMainForm.MarkModified()
                            Else
                                Throw New System.ApplicationException
                            End If
                        End If
                    End If
                End If
            End If

            Dim fileNameExt As String = getFileName(lfilestr)
            Dim tp As TabPage
            Dim found As Boolean = False

            ' Console tabs are named by full path, so a case-insensitive name match shows the
            ' document is already in the viewer. That tab is selected, and found steers the
            ' branches below.
            If tMainForm.MMViewDocument.Checked Then
                If Not frmPKMMain.formView.tbcConsole Is Nothing Then
                    For Each tp In frmPKMMain.formView.tbcConsole.TabPages
                        If tp.Name.ToUpper = lfilestr.ToUpper Then
                            found = True
                            frmPKMMain.formView.tbcConsole.SelectedTab = tp
                            Exit For
                        End If
                    Next
                End If
            End If

            If tMainForm.MMViewDocument.Checked Then
                'want to open the document in the document view
                If cbViewInDocViewer.Checked Then
                    Dim isFolder As Boolean = False

                    Try
                        Dim di As New IO.DirectoryInfo(lfilestr)
                        If di.Exists Then
                            isFolder = True
                        End If
                    Catch ex As Exception

                    End Try

                    ' The viewer accepts an existing file whose type checkApplication approves, a
                    ' URL or file URI, or any folder except the drive root "C:\". Each other case
                    ' gets its own message.
                    If (isTXApp And fileExists) Or lfilestr.ToUpper.StartsWith("HTTP://") Or lfilestr.ToUpper.StartsWith("WWW.") Or
                        lfilestr.ToUpper.StartsWith("HTTPS://") Or lfilestr.ToUpper.StartsWith("FTP.") Or lfilestr.ToUpper.StartsWith("FILE:///") Or
                        (isFolder And Not lfilestr.ToUpper = "C:\") Then
                        frmPKMMain.formView.unMinimizeForm()
                        If frmPKMMain.formView IsNot Nothing Then
                            frmPKMMain.formView.isMaxChecked = False
                            Call frmPKMMain.formView.displayNewDocument(lfilestr, True)
                            frmPKMMain.formView.isDocumentUpdateEnabled = True
                        End If
                    ElseIf fileExists Then
                        tMainForm.frmTopOff()
                        Dim xTitle As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox("This file type is not recognized in the local system.", , xTitle)
                        tMainForm.frmTopOn()
                    ElseIf lfilestr.ToUpper = "C:\" Then
                        tMainForm.frmTopOff()
                        Dim xTitle As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox("The root file system cannot be opened. Please check path and/or name.", , xTitle)
                        tMainForm.frmTopOn()
                    Else
                        tMainForm.frmTopOff()
                        Dim xTitle As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox("Unable to locate """ & lfilestr & """. Please check path and/or name.", , xTitle)
                        tMainForm.frmTopOn()
                    End If
                Else 'launch in an app window
                    If found = True Then
                        tMainForm.frmTopOff()
                        Dim xTitle As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox("This document is already open in the Document Viewer. Please close it and then reopen it.", , xTitle)
                        tMainForm.frmTopOn()

                    Else
                        ' Opens the path in its own application window. Processes with the
                        ' application's name are recorded before Start so that any instance
                        ' launched now can be told apart.
                        appProc = New Process()
                        appProc.StartInfo.FileName = lfilestr
                        appProc.StartInfo.WindowStyle = ProcessWindowStyle.Normal

                        lAppName = frmPKMMain.formView.getAppName(lfilestr)

                        Try
                            pList = Process.GetProcessesByName(lAppName)

                            appProc.Start()

                            ' The 500 ms pause gives the new process time to create its main
                            ' window before the window is positioned.
                            System.Threading.Thread.Sleep(500)
                            ' In Win32, -1 is HWND_TOPMOST and -2 is HWND_NOTOPMOST, and 16 is
                            ' SWP_NOACTIVATE. Making the window topmost and then clearing that
                            ' brings it in front without leaving it always on top, at 200,250 with
                            ' a size of 700x500.
                            SetWindowPos(appProc.MainWindowHandle.ToInt32, -1, 200, 250, 700, 500, 16)
                            SetWindowPos(appProc.MainWindowHandle.ToInt32, -2, 200, 250, 700, 500, 16)

                        Catch ex As Exception 'if the application is already running
                            ' If starting or positioning fails, the first process with that name
                            ' is used. Any process whose Id was absent from the earlier list is
                            ' preferred, since it was started by this click.
                            Dim pList2() As Process
                            pList2 = Process.GetProcessesByName(lAppName)
                            If pList2.Length > 0 Then appProc = pList2(0)

                            For i As Integer = 0 To pList2.Length - 1
                                Dim tPID As Integer = pList2(i).Id
                                Dim itFound As Boolean = False

                                For k As Integer = 0 To pList.Length - 1
                                    If pList(k).Id = tPID Then
                                        itFound = True
                                        Exit For
                                    End If
                                Next

                                If itFound = False Then
                                    appProc = Process.GetProcessById(tPID)
                                    Exit For
                                End If
                            Next

                            SetWindowPos(appProc.MainWindowHandle.ToInt32, -1, 200, 250, 700, 500, 16)
                            SetWindowPos(appProc.MainWindowHandle.ToInt32, -2, 200, 250, 700, 500, 16)
                        End Try
                    End If
                End If
            Else 'use Windows to open the document
                ' The document view is off here, so without the viewer checkbox the path goes
                ' straight to Process.Start. A copy already shown in the viewer is closed first.
                If Not cbViewInDocViewer.Checked Then
                    If found = True Then
                        frmPKMMain.formView.Focus()
                        frmPKMMain.formView.btnCloseDocument.PerformClick()
                    End If
                    appProc.StartInfo.FileName = lfilestr
                    appProc.Start()
                Else
                    Dim isFolder As Boolean = False

                    Try
                        Dim di As New IO.DirectoryInfo(lfilestr)
                        If di.Exists Then
                            isFolder = True
                        End If
                    Catch ex As Exception

                    End Try

                    If (isTXApp And fileExists) Or lfilestr.ToUpper.StartsWith("HTTP://") Or lfilestr.ToUpper.StartsWith("WWW.") Or
                        lfilestr.ToUpper.StartsWith("HTTPS://") Or lfilestr.ToUpper.StartsWith("FTP.") Or
                        lfilestr.ToUpper.StartsWith("FILE:///") Or isFolder Then
                        ' With the checkbox set, clicking the document-view menu item turns the
                        ' view on before the document is shown. Unlike the branch above, the drive
                        ' root is not excluded here.
                        tMainForm.MMViewDocument.PerformClick()
                        If frmPKMMain.formView IsNot Nothing Then
                            frmPKMMain.formView.isMaxChecked = False
                            Call frmPKMMain.formView.displayNewDocument(lfilestr, True)
                        End If
                    ElseIf fileExists Then
                        tMainForm.frmTopOff()
                        Dim xTitle As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox("This file type is not recognized in the local system.", , xTitle)
                        tMainForm.frmTopOn()
                    Else
                        tMainForm.frmTopOff()
                        Dim xStr1 As String = TextCust.GetMessageText("pnlGrid.btnOpen_Click.1a")
                        Dim xStr2 As String = TextCust.GetMessageText("pnlGrid.btnOpen_Click.1b")
                        Dim xTitle As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox("Unable to locate """ & lfilestr & """. Please check path and/or name.", , xTitle)
                        tMainForm.frmTopOn()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure above, including the thrown ApplicationException for an unresolved file,
            ' ends here. Column 4 of the current row is then put into edit mode so the user can
            ' correct the path.
            MsgBox("Unable to open file: " & lfilestr, MsgBoxStyle.Exclamation)
            flexGrid.Select(flexGrid.Row, 4)
            flexGrid.ShowCell(flexGrid.Row, 4)
            flexGrid.StartEditing(flexGrid.Row, 4)
        End Try
        ' The viewer checkbox applies to a single open. It is cleared after every click, whether
        ' the open succeeded, failed or took the .kmm branch.
        cbViewInDocViewer.Checked = False
    End Sub

    Private Sub btnUndock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndock.Click
        'this undocks the grids into floating, small forms

        If Not Me.Parent Is Nothing Then
            ' A panel that already sits in the floating host is not undocked again.
            If Me.Parent.Name = "pnlFloat" Then Exit Sub
            If CurrentPKM Is Nothing Then Exit Sub

            ' Undocking changes the layout, so the layout combo is switched to " Custom View".
            ' isManualSelection is False while the combo is set and True again afterwards.
            tMainForm.saveNodePosition()
            tMainForm.isManualSelection = False
            tMainForm.cboLayout.SelectedItem = " Custom View"
            tMainForm.lastLayoutSelection = " Custom View"
            tMainForm.isManualSelection = True

            Dim xParent As Panel = CType(Me.Parent, Panel)
            Dim flexLoc As Point
            With flexGrid
                ' The screen position is taken while the grid still has its docked parent. The
                ' floating form opens 20 pixels up and left of it, with the size of the old panel.
                flexLoc = .Parent.PointToScreen(.Parent.Location)

                Dim xFlexLoc As String = Me.pnlLocation
                If xFlexLoc = "pnlFloat" Then Exit Sub

                ' The control is removed from its docked panel before the floating form is created
                ' with the same grid type.
                xParent.Controls.Remove(Me)
                .Dock = DockStyle.Fill

                Dim xGridType As KMGridType = tKMGT
                Dim xFloat As New frmFloat(CurrentMainForm, xGridType, New Point(flexLoc.X - 20, flexLoc.Y - 20),
                        New Size(xParent.Size.Width, xParent.Size.Height))
            End With

            ' isDocked False makes btnClose_Click dispose the floating host instead of resizing
            ' docked panels.
            isDocked = False
            GUIModules.ClearPanelContentsProp(xParent)
            ' The emptied panel is cleared and the sibling panels are resized to take up its
            ' space.
            Dim isSuccessful As Boolean = tMainForm.ResizePanels(xParent.Parent, False)
            tMainForm.restoreTreeFocus()

        Else
            ' With no parent, the control is only shown again.
            Me.Show()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        If CurrentPKM Is Nothing Then Exit Sub

        tMainForm.saveNodePosition()
        tMainForm.isManualSelection = False
        tMainForm.cboLayout.SelectedItem = " Custom View"
        tMainForm.lastLayoutSelection = " Custom View"
        tMainForm.isManualSelection = True

        Dim xPanel As Panel = CType(Me.Parent, Panel)
        ' The main form is reached four parent levels above the panel, so this depends on the
        ' exact nesting of containers.
        Dim xMF As frmPKMMain = CType(xPanel.Parent.Parent.Parent.Parent, frmPKMMain)
        ' For each grid type the matching View menu item is unchecked, its panel entry cleared and
        ' its shared form reference set to Nothing, so the next open creates it anew.
        Select Case tKMGT
            Case KMGridType.KMCommentGrid
                xMF.MMViewComments.Checked = False
                xMF.clearPanelProp("frmComments")
                frmPKMMain.frmComments = Nothing

            Case KMGridType.KMDerivationGrid
                xMF.MMViewDerivation.Checked = False
                xMF.clearPanelProp("frmDerivation")
                frmPKMMain.frmDerivation = Nothing

            Case KMGridType.KMRefFileGrid
                xMF.MMViewReferenceFile.Checked = False
                xMF.clearPanelProp("frmRefFile")
                frmPKMMain.frmRefFile = Nothing

            Case KMGridType.KMGlobalGrid
                xMF.MMViewGlobalVars.Checked = False
                xMF.clearPanelProp("frmGlobal")
                frmPKMMain.frmGlobal = Nothing

            Case KMGridType.KMLocalGrid
                xMF.MMViewLocalVars.Checked = False
                xMF.clearPanelProp("frmLocal")
                frmPKMMain.frmLocal = Nothing

        End Select

        If tMainForm.isDataView = True Then
            frmPKMMain.TreeViewDataView.Focus()
        Else
            tMainForm.CurrentTree.Focus()
        End If

        ' Focus moves back to the tree before the control is removed, so removing it does not
        ' leave focus on a control that is gone.
        Me.Parent.Controls.Remove(Me)

        ' A docked panel frees space for its siblings. A floating panel's host form (the panel's
        ' parent) is disposed.
        If isDocked Then
            Dim isSuccessful As Boolean = xMF.ResizePanels(xPanel.Parent, False)
            tMainForm.restoreTreeFocus()
        Else
            GUIModules.ClearPanelContentsProp(xPanel)
            xPanel.Parent.Dispose()

        End If

        tMainForm.resizeMainForm()
    End Sub

    ''' <summary>
    ''' -1 in both the stored fields and the grid means no selection. RestoreDragSelection then
    ''' skips restoring because DragRow is not above 0.
    ''' </summary>
    Public Sub ClearDragSelection()
        DragRow = -1
        DragCol = -1
        DragRowSel = -1
        DragColSel = -1

        With flexGrid
            .Row = -1
            .Col = -1
            .RowSel = -1
            .ColSel = -1
        End With
    End Sub

    Public Sub SaveDragSelection()
        With flexGrid
            DragRow = .Row
            DragCol = .Col
            DragRowSel = .RowSel
            ' The stored end column is always the last grid column, not the current ColSel. The
            ' restored selection therefore spans to the right edge, e.g. columns 2 to 5 in a
            ' 6-column grid.
            DragColSel = .Cols.Count - 1
        End With
    End Sub

    Public Sub RestoreDragSelection()
        With flexGrid
            ' ColSel is widened to the last column even when nothing is restored. The stored
            ' selection comes back only when DragRow is above 0, so a saved row of 0 or -1 is
            ' ignored.
            .ColSel = .Cols.Count - 1

            If DragRow > 0 Then
                .Row = DragRow
                .Col = DragCol
                .RowSel = DragRowSel
                .ColSel = DragColSel
            End If

        End With
    End Sub


    Private Sub flexGrid_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles flexGrid.DragOver
        ' A drag that starts while the mouse is still down over this grid gets no drop effect and
        ' clears the over-item flag.
        If isMouseDown Then
            e.Effect = DragDropEffects.None
            tMainForm.IsOverItem = False
            isDragged = False
            Exit Sub
        End If

        draggedInRow = flexGrid.MouseRow
        draggedInCol = flexGrid.MouseCol

        ' The reference-file grid takes drops anywhere, including external files. The effect is
        ' chosen from what the source allows in the order Copy, Move, Link, Scroll.
        If tKMGT = KMGridType.KMRefFileGrid Then
            'allow dragging and dropping files into the reference file grid
            tMainForm.IsOverItem = True
            droppedRow = draggedInRow

            e.Effect = DragDropEffects.All

            If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy
            ElseIf (e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move Then
                e.Effect = DragDropEffects.Move
            ElseIf (e.AllowedEffect And DragDropEffects.Link) = DragDropEffects.Link Then
                e.Effect = DragDropEffects.Link
            ElseIf (e.AllowedEffect And DragDropEffects.Scroll) = DragDropEffects.Scroll Then
                e.Effect = DragDropEffects.Scroll
            Else
                e.Effect = DragDropEffects.None
            End If

            isDragged = True

        ElseIf draggedInRow > 0 And Not tKMGT = KMGridType.KMCommentGrid Then
            tMainForm.IsOverItem = True
            droppedRow = draggedInRow

            If e.Effect = DragDropEffects.None Then
                e.Effect = DragDropEffects.Copy
            End If

            isDragged = True

        Else
            e.Effect = DragDropEffects.None
            tMainForm.IsOverItem = False
            isDragged = False
        End If
    End Sub

    Private Sub flexGrid_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles flexGrid.DragLeave
        tMainForm.IsOverItem = False
        ' The document-console drag handler runs only when the drag leaves the grid with no mouse
        ' button held.
        If Control.MouseButtons = MouseButtons.None Then
            handleDragAndDropfromDocumentConsole()
        End If
    End Sub
End Class
