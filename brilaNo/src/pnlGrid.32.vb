' Event handlers and helpers for a grid user control whose behaviour depends on its grid kind,
' tKMGT: reference-file, comment, derivation, global-variable or local-variable grid. Mouse
' handlers cooperate through shared state. MouseDown records isMouseDown and a drag box, MouseMove
' reads them to start a drag-and-drop of the selected rows, and MouseLeave clears them.
' Double-clicks either open files or append rows. The buttons open, replace and verify reference
' files, or open a single reusable variable-definition form. Comment tooltips are word-wrapped and
' shown only when the comment cell is not fully visible.
Imports ElbeVik
Imports C1.Win.C1FlexGrid
Imports TXTextControl
Imports ReportBuilder
Imports System.Windows.Forms.Form
Imports System.Windows.Forms.Control
Imports System.Threading
Imports System.Runtime.InteropServices
Imports brilaNo.frmPKMMain


Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Marshaled layout for a Win32 shell file-information record. ByValTStr with SizeConst embeds
    ''' fixed 260- and 80-character buffers inline, so field order and sizes must stay as they are
    ''' for native code to fill it.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
            Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
            Public szTypeName As String
    End Structure

    ''' <summary>
    ''' Opens the variable-definition form, or reuses it. If formVarDefinition is Nothing a new
    ''' frmVarDefinition is created; otherwise the same arguments go to InitializefrmVarDefinition
    ''' on the existing form. The reference passed is the selected row's entry when a row is
    ''' selected and the list is long enough; otherwise Nothing is passed, meaning a new variable.
    ''' The Boolean is True for the local grid. For example, Row 3 with a two-entry list passes
    ''' Nothing.
    ''' </summary>
    Private Sub bDefineSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bDefineSource.Click
        Dim tFormVD As frmVarDefinition

        If formVarDefinition Is Nothing Then  'This is either the base grid form or a drawing grid, not a declaration grid

            ' Late-bound: the grid kind is read from the button's grandparent control rather than
            ' from Me, so that control must expose tKMGT.
            If sender.parent.parent.tKMGT = KMGridType.KMLocalGrid Then 'This is the drawing grid. Select a variable in a local variable attribute
                If frmPKMMain.frmLocal.flexGrid.Row > 0 Then
                    If Not frmPKMMain.CurrentAttribute Is Nothing Then
                        ' Grid row n maps to tRefList(n). The check allows Row to equal Length, so
                        ' the last grid row still finds its reference; rows past the end are
                        ' treated as a place for a new variable.
                        If frmPKMMain.CurrentAttribute.LocalReferenceList.Length >= frmPKMMain.frmLocal.flexGrid.Row Then
                            Dim tRefList As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
                            tFormVD = New frmVarDefinition(tMainForm, tRefList(frmPKMMain.frmLocal.flexGrid.Row), True)
                            formVarDefinition = tFormVD
                        Else
                            tFormVD = New frmVarDefinition(tMainForm, Nothing, True)  'Selecting a place for a new, local variable 
                            formVarDefinition = tFormVD
                        End If
                    Else
                        'Do not let new variables be defined until an attribute has been selected
                    End If
                Else
                    ' With no row selected in the local grid, a new variable needs a current
                    ' attribute. Without one, the user is warned and nothing is opened.
                    ' CurrentAttribute is the same shared member reached through the frmPKMMain
                    ' import.
                    If CurrentAttribute Is Nothing Then
                        'Do not allow creation of new variables until the attribute has been selected
                        tMainForm.frmTopOff()
                        Dim msg As String = GetMessageText("frmVarDefinition_btnDefineVariable_Click.4")
                        Dim msgBoxTitle As String = GetMessageText("MessageHeader")
                        MsgBox(msg, MsgBoxStyle.Exclamation, msgBoxTitle)
                        tMainForm.frmTopOn()
                        Exit Sub
                    Else
                        tFormVD = New frmVarDefinition(tMainForm, Nothing, True)  'Selecting a place for a new, local variable 
                        formVarDefinition = tFormVD
                    End If
                End If
            Else
                ' The global branch needs no selected attribute, because the reference list
                ' belongs to CurrentPKM itself.
                If frmPKMMain.frmGlobal.flexGrid.Row > 0 Then 'This is the drawing grid. Select a variable in the global variable attribute 
                    If CurrentPKM.GlobalReferenceList.Length >= frmPKMMain.frmGlobal.flexGrid.Row Then
                        Dim tRefList As KMReferenceList = CurrentPKM.GlobalReferenceList
                        tFormVD = New frmVarDefinition(tMainForm, tRefList(frmPKMMain.frmGlobal.flexGrid.Row), False)
                        formVarDefinition = tFormVD
                    Else
                        tFormVD = New frmVarDefinition(tMainForm, Nothing, False)
                        formVarDefinition = tFormVD
                    End If
                Else
                    tFormVD = New frmVarDefinition(tMainForm, Nothing, False)
                    formVarDefinition = tFormVD
                End If

            End If

        Else
            ' This branch mirrors the creation branch above, but reinitializes the existing form
            ' instead of constructing one.
            If sender.parent.parent.tKMGT = KMGridType.KMLocalGrid Then 'This is the drawing grid. Select a variable in a local variable attribute
                If frmPKMMain.frmLocal.flexGrid.Row > 0 Then
                    If Not frmPKMMain.CurrentAttribute Is Nothing Then
                        If frmPKMMain.CurrentAttribute.LocalReferenceList.Length >= frmPKMMain.frmLocal.flexGrid.Row Then
                            Dim tRefList As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
                            formVarDefinition.InitializefrmVarDefinition(tRefList(frmPKMMain.frmLocal.flexGrid.Row), True)
                        Else
                            formVarDefinition.InitializefrmVarDefinition(Nothing, True)  'Selecting a place for a new, local variable 
                        End If

                    Else
                        'Do not let new variables be defined until an attribute has been selected
                    End If
                Else
                    formVarDefinition.InitializefrmVarDefinition(Nothing, True)  'Selecting a place for a new, local variable 
                End If
            Else
                If frmPKMMain.frmGlobal.flexGrid.Row > 0 Then 'This is the drawing grid. Select a variable in the global variable attribute 
                    If CurrentPKM.GlobalReferenceList.Length >= frmPKMMain.frmGlobal.flexGrid.Row Then
                        Dim tRefList As KMReferenceList = CurrentPKM.GlobalReferenceList
                        formVarDefinition.InitializefrmVarDefinition(tRefList(frmPKMMain.frmGlobal.flexGrid.Row), False)
                    Else
                        formVarDefinition.InitializefrmVarDefinition(Nothing, False)
                    End If
                Else
                    formVarDefinition.InitializefrmVarDefinition(Nothing, False)
                End If

            End If

        End If
        ' Restores the form from a minimized state. When the local branch skipped creation because
        ' no attribute was selected, formVarDefinition can still be Nothing here.
        If Not formVarDefinition Is Nothing Then
            formVarDefinition.WindowState = FormWindowState.Normal
        End If

    End Sub

    ''' <summary>
    ''' Waits 100 ms on the calling thread, then builds a definition form for the given reference.
    ''' The instance lives only in a local variable, so formVarDefinition is not changed.
    ''' </summary>
    Public Sub OpenReferenceFormDialog(ByVal tReference As KMReference, ByVal bLocal As Boolean)
        Thread.Sleep(100)
        Dim tFormVD As New frmVarDefinition(tMainForm, tReference, bLocal)
    End Sub

    ''' <summary>
    ''' The local grid follows the current attribute's local list, or Nothing when no attribute is
    ''' selected. Every other grid kind gets the current PKM's global list.
    ''' </summary>
    Private Sub setCurrentReferenceList()

        If tKMGT = KMGridType.KMLocalGrid Then
            If Not frmPKMMain.CurrentAttribute Is Nothing Then
                CurrentReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
            Else
                CurrentReferenceList = Nothing
            End If
        Else
            CurrentReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
        End If

    End Sub

    Private Sub flexGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flexGrid.DoubleClick

        If CurrentTreeDV.SelectedNode Is Nothing Then Exit Sub
        If CurrentTreeDV.SelectedNode.Text.Equals("Global Variables") Then Exit Sub 'DO NOT retrieve the value for the node here; it would erase the global variable list from the pkm

        ' Each file button is enabled only if it is visible, so buttons hidden for this grid kind
        ' stay disabled.
        btnOpen.Enabled = btnOpen.Visible
        btnOpenOptions.Enabled = btnOpenOptions.Visible
        btnBrowseFile.Enabled = btnBrowseFile.Visible
        btnBrowseWeb.Enabled = btnBrowseWeb.Visible
        btnReplace.Enabled = btnReplace.Visible
        ' On a filled row of the reference-file grid, a double-click in column 2 or 4 acts as the
        ' Open button.
        If (EmptyClick = False) AndAlso (tKMGT = KMGridType.KMRefFileGrid) Then
            If (flexGrid.ColSel = 2) OrElse (flexGrid.ColSel = 4) Then
                btnOpen.PerformClick()
                Exit Sub
            End If
        End If

        ' A double-click on empty grid space adds data. The reference-file grid clears its current
        ' row first, so the browse handler has no existing row selected when it runs.
        If (EmptyClick = True) Then
            If Me.tKMGT = KMGridType.KMRefFileGrid Then
                flexGrid.Row = -1
                btnBrowseFile.PerformClick()
                If (frmPKMMain.AppType = ApplicationType.brilaNoDesign) OrElse (frmPKMMain.AppType = ApplicationType.brilaNoDrawing) Then
                    ' Late-bound calls through CObj; they restart the notes-and-files timer, but
                    ' only in the design and drawing application types.
                    CObj(tMainForm).tmrGetNotesAndFilesSetup()
                    CObj(tMainForm).tmrGetNotesAndFiles.Start()
                End If
            Else
                ' Moves to the last data row so that AddPKMDataAfter appends after it. The row
                ' count taken beforehand shows whether a row was actually added. For example, 4
                ' rows (header plus 3) puts Row at 3; if 5 rows follow, row 4, column 1 is
                ' selected and the model is marked modified.
                Dim attributeRows As Integer
                attributeRows = flexGrid.Rows.Count
                If (attributeRows > 1) Then
                    flexGrid.Row = attributeRows - 1
                End If
                AddPKMDataAfter()
                If (flexGrid.Rows.Count > attributeRows) Then
                    flexGrid.Select(flexGrid.Rows.Count - 1, 1)
                    tMainForm.MarkModified()
                    If (frmPKMMain.AppType = ApplicationType.brilaNoDesign) OrElse (frmPKMMain.AppType = ApplicationType.brilaNoDrawing) Then
                        CObj(tMainForm).tmrGetNotesAndFilesSetup()
                        CObj(tMainForm).tmrGetNotesAndFiles.Start()
                    End If
                End If
            End If

        Else
            ' In the comment grid, a double-click on an existing row edits that row's comment.
            If Me.tKMGT = KMGridType.KMCommentGrid Then
                EditComment(flexGrid.Row)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Linear search of the open PKM list, comparing path with PropertyList(2).Value using
    ''' case-sensitive ordinal String.Equals. Returns the first match, or Nothing.
    ''' </summary>
    Private Function findOpenedPKM(ByVal path As String, ByVal tMainForm As frmPKMMain) As PKM
        For Each tPKM As PKM In frmPKMMain.PKMList
            If path.Equals(tPKM.PropertyList(2).Value) Then
                Return tPKM
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a cached closed PKM whose PropertyList(2) equals path. On a cache miss, an existing
    ''' file is loaded as a PKM and its local variables (from RootEntity) and global variables are
    ''' filled with source attributes. The result is then cached, so later calls return the same
    ''' instance. A missing file returns Nothing and caches nothing.
    ''' </summary>
    Private Function findClosedPKM(ByVal path As String) As PKM

        For Each tPKM As PKM In closedPKMList
            If path.Equals(tPKM.PropertyList(2).Value) Then
                Return tPKM
            End If
        Next

        Dim fileExists As Boolean
        fileExists = System.IO.File.Exists(path)
        If fileExists Then
            Dim tPKM As New PKM(path, False)

            populateLocalVariablesWithSourceAttributes(tPKM.RootEntity, tPKM)
            populateGlobalVariablesWithSourceAttributes(tPKM)
            closedPKMList.Add(tPKM)
            Return tPKM
        Else
            Return Nothing
        End If

    End Function

    Private Sub PlaceCommentToolTip(ByVal MouseX As Integer, ByVal MouseY As Integer)
        ' Static: remembers the comment last hovered across calls, so the tooltip is only reset
        ' when the pointer reaches a different comment or leaves column 1.
        Static lastTipText As KMComment
        Dim peekInfo As HitTestInfo = flexGrid.HitTest(MouseX, MouseY)
        If peekInfo.Column = 1 AndAlso peekInfo.Row > 0 Then 'mouse is over 'Comments' column and a row was selected.
            Dim lastHintRow As Integer = peekInfo.Row
            Dim tcm As KMComment
            ' A row with no matching entry in CurrentCommentList throws here; the method then
            ' leaves the tooltip and lastTipText unchanged.
            Try
                tcm = CurrentCommentList(lastHintRow)
            Catch ex As Exception
                Exit Sub
            End Try
            If lastTipText Is tcm Then Exit Sub
            lastTipText = tcm
            ' Tooltip text is set only when NoteVisible reports the comment cell is not fully
            ' shown; otherwise the tooltip is cleared.
            If Not NoteVisible(peekInfo.Row) Then
                Dim hintText As String = GetCommentToolTipText(tcm)
                ToolTip1.SetToolTip(flexGrid, hintText)
            Else
                ToolTip1.SetToolTip(flexGrid, "")
            End If
        Else
            lastTipText = Nothing
            ToolTip1.SetToolTip(flexGrid, "")
        End If
    End Sub

    ''' <summary>
    ''' Word-wraps the comment text on spaces into lines of under 100 characters.
    ''' </summary>
    Private Function GetCommentToolTipText(ByVal tcm As KMComment) As String
        Dim strArray() As String

        strArray = tcm.uText.Split(" "c)

        Dim returnString As String = ""
        Dim lenLastLine As Integer
        For i As Int16 = 0 To strArray.Length - 1
            ' When there is no vbCr, LastIndexOf gives -1, so lenLastLine is the whole length plus
            ' one.
            lenLastLine = returnString.ToString.Length - returnString.ToString.LastIndexOf(vbCr)
            Dim longestTooltipLine As Integer = 100
            ' Example: with 90 characters and no break, lenLastLine is 91; a next word of 8 gives
            ' 91 + 8 + 1 = 100, which reaches the limit, so vbCr goes in before the word. For i =
            ' 0 the assignment below overwrites any break added.
            If lenLastLine + strArray(i).Length + 1 >= longestTooltipLine Then
                returnString &= vbCr
            End If
            If i = 0 Then
                returnString = strArray(i)
            Else
                returnString &= (" " & strArray(i))
            End If
        Next
        ' Results longer than 256 characters keep their first 255 and get "..." appended. Shorter
        ' ones lose trailing vbCr and non-breaking space (Chr(160)) characters.
        If returnString.Length > 256 Then
            Return returnString.Substring(0, 255) & "..."
        Else

            Return returnString.TrimEnd(vbCr, Chr(160))
        End If
    End Function

    Private Function NoteVisible(ByVal NoteIndex As Integer) As Boolean
        'Presume that tooltips only occur in the comment column.
        'Otherwise created based on script "VB.netHint1"

        If flexGrid.ScrollPosition.X < 0 Then Return False
        ' The comment is not fully visible if column 1 has less display width than the stored note
        ' width.
        Dim rect As Rectangle = flexGrid.DisplayRectangle
        If (rect.Width - flexGrid.Cols(1).Left) < GetNoteBounds(NoteIndex).Width Then Return False
        ' ScrollPosition.Y is zero or negative, so subtracting it moves the visible window down by
        ' the scrolled distance. Example: scrolled 200 px with ScrollableRectangle.Y = 20 treats
        ' rows whose top is above 220 as hidden.
        If flexGrid.Rows(NoteIndex).Top < flexGrid.ScrollableRectangle.Y - flexGrid.ScrollPosition.Y Then Return False
        If flexGrid.Rows(NoteIndex).Bottom > flexGrid.ScrollableRectangle.Y + flexGrid.ScrollableRectangle.Height - flexGrid.ScrollPosition.Y Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Reads the Size stored in the row's UserData.tag through late binding. A Nothing tag, or any
    ''' exception such as a Nothing UserData, yields an empty 0x0 Size, which NoteVisible's width
    ''' test always passes.
    ''' </summary>
    Private Function GetNoteBounds(ByVal NoteIndex As Integer) As Size

        Dim bounds As Size
        Try
            Dim tag As Object = flexGrid.Rows(NoteIndex).UserData.tag
            If tag Is Nothing Then
                bounds = New Size
            Else
                bounds = DirectCast(tag, Size)
            End If
        Catch ex As Exception

        End Try
        Return bounds

    End Function

    Private Sub flexGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles flexGrid.MouseDown
        ' isMouseDown keeps the grid from taking its own drag (flexGrid_DragOver); the drag box is
        ' the area flexGrid_MouseMove must leave before rows are dragged. MouseUp resets both.
        isMouseDown = True
        ' The drag box is centred on the press point. Example: DragSize 4x4 pressed at (100, 50)
        ' gives a rectangle at (98, 48), 4 wide and 4 high.
        Dim dragSize As Size = SystemInformation.DragSize
        dragBoxFromMouseDown = New Rectangle(New Point(e.X - dragSize.Width \ 2, e.Y - dragSize.Height \ 2), dragSize)
    End Sub

    Private Sub flexGrid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles flexGrid.MouseMove

        Dim TstrArray(0 To 6) As String

        If Me.tKMGT = KMGridType.KMCommentGrid Then
            PlaceCommentToolTip(e.X, e.Y)
        End If

        Dim transferObject As DataObject = Nothing
        ' A drag starts only when all of these hold: the left button is held, a drag box exists,
        ' the pointer has left the box, and the selection ends in the last column but starts in
        ' another. The non-short-circuit And evaluates every part.
        If (e.Button And Windows.Forms.MouseButtons.Left) = MouseButtons.Left AndAlso (dragBoxFromMouseDown <> Rectangle.Empty And Not dragBoxFromMouseDown.Contains(e.X, e.Y) And (Not flexGrid.Col = flexGrid.ColSel And flexGrid.ColSel = flexGrid.Cols.Count - 1)) Then

            ' The selection is restored and widened to whole rows from column 1. The matching Copy
            ' method then fills a fresh list, which goes into a DataObject under a format name
            ' specific to the grid kind.
            RestoreDragSelection()
            flexGrid.ColSel = flexGrid.Cols.Count - 1
            flexGrid.Col = 1
            Select Case Me.tKMGT
                Case KMGridType.KMRefFileGrid
                    CopiedRefFileList = New KMReferenceFileList
                    CopyPKMRefrenceFileData(True)
                    transferObject = New DataObject
                    transferObject.SetData("GridReferenceFileList", CopiedRefFileList)

                Case KMGridType.KMCommentGrid
                    CopiedCommentList = New KMCommentList
                    CopyPKMCommentData(True)
                    transferObject = New DataObject
                    transferObject.SetData("GridCommentList", CopiedCommentList)

                Case KMGridType.KMDerivationGrid
                    CopiedDExpressionList = New KMAttDerivationExpressionList
                    CopyPKMDExpressionData(True)
                    transferObject = New DataObject
                    transferObject.SetData("GridDExpressionList", CopiedDExpressionList)

                ' Global and local grids share the "GridReferenceList" format, so a drop target
                ' cannot tell them apart by format.
                Case KMGridType.KMGlobalGrid, KMGridType.KMLocalGrid
                    CopiedReferenceList = New KMReferenceList
                    CopyPKMReferences(True)
                    transferObject = New DataObject
                    transferObject.SetData("GridReferenceList", CopiedReferenceList)
            End Select

            If Not transferObject Is Nothing Then  ' The drag mode is only set if a valid data object for a drag operation was created
                InDragMode = True
                ' The origin row and the selection are saved before DoDragDrop, which does not
                ' return until the drop ends or is cancelled.
                clickedOnRow = flexGrid.Row
                SaveDragSelection()
                flexGrid.DoDragDrop(transferObject, DragDropEffects.Move)
            End If
        End If

    End Sub

    Private Sub flexGrid_AfterResizeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flexGrid.AfterResizeRow
        flexGrid.Refresh()
    End Sub

    ''' <summary>
    ''' Shared so any control can use it. The width is set while the item is hidden, and the item
    ''' always ends visible, even if it was hidden before.
    ''' </summary>
    Friend Shared Sub ResizeLabel(ByVal label As ToolStripItem, ByVal newwidth As Short)

        label.Visible = False
        label.Width = newwidth
        label.Visible = True

    End Sub

    Private Sub pnlHeader_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlHeader.SizeChanged

        ' Keeps the header label 60 px narrower than the panel; the result is narrowed to Short.
        ResizeLabel(lblHeader, pnlHeader.Width - 60)

    End Sub

    Private Sub pnlHeader_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHeader.MouseClick

        sender.focus()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenOptions.Click

        Dim formloc As Point = Me.PointToScreen(Me.Location)
        Dim btnloc As Point = Me.PointToClient(btnOpen.Location)
        btnOpen.Focus()
        ' Shows the open-options menu just below the Open button, positioned in pnlButtons
        ' coordinates.
        ContextMenuStrip1.Show(pnlButtons, btnOpen.Left, btnOpen.Location.Y + btnOpen.Size.Height)

    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        ' Each menu item sets the viewer choice first, then reuses btnOpen's click handler.
        cbViewInDocViewer.Checked = False
        btnOpen.PerformClick()
        flexGrid.Focus()

    End Sub

    Private Sub OpenInDocumentViewerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenInDocumentViewerToolStripMenuItem.Click

        cbViewInDocViewer.Checked = True
        btnOpen.PerformClick()
        flexGrid.Focus()

    End Sub

    Private Sub pnlGrid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus

        SetFileBtnStatus()

    End Sub

    Private Sub SetFileBtnStatus()

        If tKMGT = KMGridType.KMRefFileGrid Then
            ' GetData returns Object, so this comparison is late-bound; a Nothing cell compares
            ' equal to "" and disables the buttons. Other grid kinds leave the buttons unchanged.
            If flexGrid.Row < 1 OrElse flexGrid.GetData(flexGrid.Row, 4) = "" Then
                btnReplace.Enabled = False
                btnOpen.Enabled = False
                btnOpenOptions.Enabled = False
            Else
                btnReplace.Enabled = True
                btnOpen.Enabled = True
                btnOpenOptions.Enabled = True
            End If

        End If

    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        If tKMGT = KMGridType.KMRefFileGrid Then
            ' These main-form flags stay set while the file dialog is open. Both the cancel path
            ' and the OK path reset them.
            tMainForm.inBrowseButton = True
            tMainForm.disableKeepDocumentConsoleWindowsTogether = True
            tMainForm.frmTopOff()
            'Ask the user which file to replace the current file (if any)
            Dim result As DialogResult = OpenFileDialog1.ShowDialog()
            If result <> Windows.Forms.DialogResult.OK Then
                tMainForm.disableKeepDocumentConsoleWindowsTogether = False
                tMainForm.frmTopOn()
                tMainForm.inBrowseButton = False
                Exit Sub
            End If
            Dim returnPath As String = OpenFileDialog1.FileName
            ' On OK, the chosen path is passed through translateDriveLetter, CurrentRefFileList is
            ' refreshed, and ProcessSelectedFile replaces the file of the current row.
            returnPath = translateDriveLetter(returnPath)
            tMainForm.disableKeepDocumentConsoleWindowsTogether = False
            tMainForm.frmTopOn()
            tMainForm.isCanceledFileOpen = False
            tMainForm.isSavedPageindex = False
            setCurrentRefFileList()
            ProcessSelectedFile("ReplaceFile", returnPath)
            tMainForm.frmTopOn()
            tMainForm.inBrowseButton = False
        Else  'tKMGT is not in the set {KMRefFileGrid}
            tMainForm.isCanceledFileOpen = True
            tMainForm.isSavedPageindex = False
        End If
        ' The steps below run for every grid kind, including the non-reference-file branch above.
        If tMainForm.MMViewDocument.Checked = True Then
            formView.isDocumentUpdateEnabled = True
            formView.iconicCheckEnabled = True
        End If
        ' Two selections in sequence leave column 4 of the current row selected.
        flexGrid.Select(flexGrid.Row, 2)
        flexGrid.Select(flexGrid.Row, 4)
        ' Resets the row's ipLink to "-1" before the row is highlighted again.
        CurrentRefFileList(flexGrid.Row).ipLink = "-1"
        HighlightRefFile(flexGrid.Row)
        tMainForm.frmTopOn()
        tMainForm.inBrowseButton = False
        SetFileBtnStatus()
        ' Scrolls back to the left edge and refits column 0 to its contents.
        flexGrid.ScrollPosition = New System.Drawing.Point(0, flexGrid.ScrollPosition.Y)
        flexGrid.AutoSizeCol(0)
    End Sub

    Private Sub flexGrid_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles flexGrid.MouseLeave

        ' Control.MouseButtons reads the live button state. Drag state is cleared only if the left
        ' button is the only one held when the pointer leaves.
        If MouseButtons = Windows.Forms.MouseButtons.Left Then
            isMouseDown = False
            Me.InDragMode = False
        End If

    End Sub

    Private Sub cmdVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVerify.Click
        ' File verification is forced on for a single redisplay. Finally always restores the saved
        ' setting and enables the button only when verification was off before.
        Dim verifyEnabled As Boolean = userProp.verifyFiles
        Try
            'Enable file verification
            userProp.verifyFiles = True
            'Update the data in the grid
            Me.DisplayPKMData()
        Catch ex As Exception
            MsgBox("Exception performing file verification: " & ex.Message, MsgBoxStyle.Exclamation)
        Finally
            'Restore the previous file verification setting
            userProp.verifyFiles = verifyEnabled
            'Disable the file verification button if file verification is no longer enabled
            cmdVerify.Enabled = Not verifyEnabled
        End Try

    End Sub

    Private Sub flexGrid_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles flexGrid.SizeChanged
        ' Static: keeps the last column-1 width applied across resize events.
        Static changeWidth As Integer = 0

        If (tKMGT = KMGridType.KMCommentGrid) AndAlso (Me.Parent IsNot Nothing) Then
            'Keeps the comments column from getting too small.
            Dim changeF As Integer = flexGrid.Width - flexGrid.Cols(0).Width - 2
            ' Outside pnlFloat, a computed width below LABELLENGTH is replaced. A width that is
            ' growing or equal snaps to LABELLENGTH; a shrinking one keeps the previous width.
            ' Example: a stored 300 against a computed 150 below LABELLENGTH keeps 300.
            If changeF < LABELLENGTH AndAlso Me.Parent.Name <> "pnlFloat" Then
                If changeF >= changeWidth Then
                    changeF = LABELLENGTH
                Else
                    changeF = changeWidth
                End If
            End If
            ' The column is resized, and rows redrawn, only when the width actually changes.
            If changeWidth <> changeF Then
                flexGrid.Cols(1).Width = changeF
                changeWidth = changeF
                RedrawGrid()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears every row's UserData, which drops the note sizes GetNoteBounds reads, and invalidates
    ''' the row so it is repainted. Exceptions are swallowed.
    ''' </summary>
    Public Sub RedrawGrid()
        Try
            For Each tr As Row In flexGrid.Rows
                tr.UserData = Nothing
                tr.Invalidate()
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmdVerify_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVerify.MouseHover

        ToolTip1.SetToolTip(cmdVerify, "Verify Files")

    End Sub

End Class
