Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.ComponentModel
Imports System.Environment
Imports ElbeVik
Imports episTreeU.EpisTreeU
Imports C1.Win.C1FlexGrid

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl
#Region " Component Designer generated code "

#End Region
    ''' <summary>
    ''' Runs only once per drop: isDragged and DCtabDragFlag are cleared before any branch. A second
    ''' call therefore does nothing until a new drag sets isDragged again.
    ''' </summary>
    Private Sub handleDragAndDropfromDocumentConsole()
        'This function handles "non standard" cases on the 
        'drag & drop event which are "out of standard"
        '1. Expression Reference combo drop
        '2. Variable Reference combo drop
        '3. Derivation Reference combo drop
        '4. Attribute Reference combo drop
        '5. Global Variable Value combo drop
        '6. Non-Global Local Attribute Evalue combo drop
        '7. Attribute ComboList selection
        '------------------START LOCAL VARIABLES for GRID in FORM------------------
        Dim RefFile As KMReferenceFile
        Dim dragString As String
        Dim myNodeIndex As Integer
        '------------------END LOCAL VARIABLES for GRID in FORM------------------

        If isDragged Then
            isDragged = False
            tMainForm.DCtabDragFlag = False
            ' Grid types not listed here, such as the comment grid, change no data. They only
            ' reach the form view restore below.
            Select Case tKMGT
                Case KMGridType.KMRefFileGrid
                    frmPKMMain.setCurrentRefFileList()
                    ' CurrentRefFileList is read as 1-based, so a drop outside rows 1..Length
                    ' lands on no existing entry. It is appended to the current item rather than
                    ' replacing anything. This branch exits early, so the undocked form view is
                    ' not restored at the end.
                    If droppedRow < 1 Or droppedRow > frmPKMMain.CurrentRefFileList.Length Then
                        myNodeIndex = 0

                        dragString = tMainForm.DCtabDragString
                        'reload following section by calling DisplayData routines for each state
                        Select Case frmPKMMain.CurrentItem
                            Case ItemType.Entity
                                frmPKMMain.CurrentEntity.AppendReferenceFile(dragString)
                            Case ItemType.Attribute
                                frmPKMMain.CurrentAttribute.AppendReferenceFile(dragString)
                            Case ItemType.Global
                                frmPKMMain.CurrentVariable.AppendReferenceFile(True, dragString)
                            Case ItemType.Local
                                myNodeIndex = frmLocal.flexGrid.RowSel
                                frmPKMMain.CurrentVariable.AppendReferenceFile(True, dragString)
                            Case ItemType.AttributeDerivation
                                ' The derivation grid's selected row, not droppedRow, picks which
                                ' expression receives the appended reference.
                                myNodeIndex = frmDerivation.flexGrid.RowSel
                                CurrentDerivation.ExpressionList.Item(myNodeIndex).AppendReferenceFile(True, dragString)
                            Case ItemType.Variable
                                frmPKMMain.CurrentVariable.AppendReferenceFile(True, dragString)
                        End Select
                        'Form is to be DisplayedPKMdata
                        DisplayPKMData()
                        ' DropMode goes back to Automatic on both reference-file paths before the
                        ' model is marked modified.
                        flexGrid.DropMode = DropModeEnum.Automatic
                        tMainForm.MarkModified()                   ' make sure the modified mark is set
                        Exit Sub
                    End If

                    'dont want unassigned entries to be overdropped by replacement warning'
                    RefFile = frmPKMMain.CurrentRefFileList(droppedRow)
                    ' An entry with an empty Path is treated as unassigned and is overwritten
                    ' without asking. Only a filled entry triggers the replace question.
                    If RefFile.Path <> "" Then

                        ' remember current TopOrderValue of TXtextcontrol and reset it to lowest possible value'
                        ' so that replacingmessagebox appears in the TopMost level'
                        tMainForm.frmTopOff()
                        Dim msg As String = "Do you want to replace existing reference?"
                        Dim msgHeader As String = TextCust.GetMessageText("MessageHeader")
                        If Not (frmPKMMain.formView Is Nothing) Then
                            If Not frmPKMMain.formView.isDocked Then
                                ' Reset only when a form view exists and is undocked.
                                frmPKMMain.formView.externalFormCounter = 0
                            End If
                        End If
                        ' On No the existing reference is left unchanged and the form view restore
                        ' at the end is skipped.
                        If MsgBox(msg, MsgBoxStyle.YesNo, msgHeader) = MsgBoxResult.No Then
                            tMainForm.frmTopOn()
                            tMainForm.DCtabDragFlag = False
                            Exit Sub
                        End If
                    End If
                    'if we get this far, these things really need to happen 

                    tMainForm.frmTopOn()                        ' Prepare TX Windows back to their orginal TopOrder Level if needed'

                    ' The stored path always goes through translateDriveLetter. Grid columns 2 and
                    ' 4 are then written directly from the entry, so the whole grid is not
                    ' reloaded.
                    RefFile.Path = frmPKMMain.translateDriveLetter(tMainForm.DCtabDragString)
                    frmRefFile.flexGrid.SetData(droppedRow, 2, RefFile.FileName)
                    frmRefFile.flexGrid.SetData(droppedRow, 4, RefFile.Path)
                    ' Sized after both cells are set so the row fits the new file name and path.
                    frmRefFile.flexGrid.AutoSizeRow(droppedRow)
                    ' deselect the active row so that highlighted row follows the Datachain node selected by user'
                    HighlightRefFile(droppedRow)
                    frmRefFile.refresh()
                    ' v 2.1.2.9 fix Changes flag needs also be set to TRUE here
                    flexGrid.DropMode = DropModeEnum.Automatic
                    tMainForm.MarkModified()                   ' make sure the modified mark is set

                Case KMGridType.KMAttGrid
                    If Not frmPKMMain.CurrentEntity Is Nothing Then
                        Dim currAttribute As KMEntAttribute
                        ' Rows outside 1..Length exit without marking the model modified and
                        ' without restoring the undocked form view.
                        If droppedRow < 1 Or droppedRow > frmPKMMain.CurrentEntity.AttributeList.Length Then Exit Sub
                        currAttribute = frmPKMMain.CurrentEntity.AttributeList(droppedRow)

                        If Not currAttribute Is Nothing Then
                            'First check to see whether this reference already exists
                            Dim existingReference As Boolean = False
                            ' The duplicate test compares paths case-insensitively against the
                            ' drag string as dropped, before translateDriveLetter is applied. The
                            ' loop sets a flag only and never stops early.
                            For Each RefFile In currAttribute.ReferenceFileList
                                If RefFile.Path.ToUpper = tMainForm.DCtabDragString.ToUpper Then
                                    existingReference = True
                                End If
                            Next
                            If existingReference Then
                                Dim msg As String = "This reference already exists for attribute " & currAttribute.Name & Chr(13) & Chr(10) & _
                                                    "Do you want to add a duplicate reference?"
                                Dim msgHeader As String = TextCust.GetMessageText("MessageHeader")
                                If MsgBox(msg, MsgBoxStyle.YesNo, msgHeader) = MsgBoxResult.No Then
                                    tMainForm.DCtabDragFlag = False
                                    Exit Sub
                                End If
                            End If
                            tMainForm.DCtabDragFlag = False                       ' to permit attribute to continue executing'

                            currAttribute.AppendReferenceFile()
                            ' The new entry is read back at index Length. This relies on
                            ' AppendReferenceFile adding at the end of a 1-based list. The same
                            ' pattern is used for derivation expressions and variables below.
                            Dim newRefFile As KMReferenceFile = currAttribute.ReferenceFileList(currAttribute.ReferenceFileList.Length)
                            newRefFile.Path = frmPKMMain.translateDriveLetter(tMainForm.DCtabDragString)

                            If Not frmPKMMain.frmRefFile Is Nothing Then                    ' if RefFile window is open, update any changes'

                                ' The reference window is refreshed only when the attribute
                                ' dropped on is the one it currently shows, matched by UID.
                                If Not CurrentAttribute Is Nothing Then                              ' prevents ErrorsthatWon'tGo here'
                                    If currAttribute.UID = CurrentAttribute.UID Then
                                        frmPKMMain.frmRefFile.updateAttributeRefFilePaths()
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' MarkModified runs even when no entity or attribute was found and nothing was
                    ' appended. Only the row check and a No answer skip it.
                    tMainForm.MarkModified()

                Case KMGridType.KMDerivationGrid
                    'only thing that works here is drop into an empty row       
                    If Not CurrentDerivation Is Nothing Then
                        If droppedRow < 1 Or droppedRow > CurrentDerivation.ExpressionList.Length Then Exit Sub
                        Dim dexp As KMDExp = CType(CurrentDerivation.ExpressionList(droppedRow), KMDExp)

                        If Not dexp Is Nothing Then
                            'First check to see whether this reference already exists
                            Dim existingReference As Boolean = False
                            For Each RefFile In dexp.ReferenceFileList
                                If RefFile.Path.ToUpper = tMainForm.DCtabDragString.ToUpper Then
                                    existingReference = True
                                End If
                            Next
                            If existingReference Then
                                Dim msg As String = "This reference already exists for Derivation expression #" & CStr(droppedRow) _
                                                    & Chr(13) & Chr(10) _
                                                    & "Do you want to add a duplicate reference?"
                                Dim msgHeader As String = TextCust.GetMessageText("MessageHeader")
                                If MsgBox(msg, MsgBoxStyle.YesNo, msgHeader) = MsgBoxResult.No Then
                                    tMainForm.DCtabDragFlag = False
                                    Exit Sub
                                End If
                            End If

                            tMainForm.DCtabDragFlag = False                       ' to permit attribute to continue executing'

                            dexp.AppendReferenceFile()
                            Dim newRefFile As KMReferenceFile = dexp.ReferenceFileList(dexp.ReferenceFileList.Length)
                            newRefFile.Path = frmPKMMain.translateDriveLetter(tMainForm.DCtabDragString)
                            If Not frmPKMMain.frmRefFile Is Nothing Then                    ' if RefFile window is open, update any changes'
                                If Not CurrentDExpression Is Nothing Then                              ' prevents ErrorsthatWon'tGo here'
                                    If dexp.UID = CurrentDExpression.UID Then
                                        frmPKMMain.frmRefFile.updateDerivationRefFilePaths()
                                    End If
                                End If
                            End If
                        End If
                    End If
                    tMainForm.MarkModified()

                Case KMGridType.KMGlobalGrid
                    Dim gVar As KMReference
                    If droppedRow < 1 Or droppedRow > CurrentPKM.GlobalReferenceList.Length Then Exit Sub
                    Dim currGVar As KMReferenceList = CurrentPKM.GlobalReferenceList
                    gVar = currGVar.Item(droppedRow)

                    If Not gVar Is Nothing Then
                        ' Only entries whose UID starts with "G" get the reference here. The local
                        ' grid below takes exactly the opposite set, so each entry is handled by
                        ' only one grid.
                        If gVar.UID.StartsWith("G") Then

                            'First check to see whether this reference already exists
                            Dim existingReference As Boolean = False
                            ' Global and local variables keep their references in the embedded
                            ' attribute's list.
                            For Each RefFile In gVar.EmbAttribute.ReferenceFileList
                                If RefFile.Path.ToUpper = tMainForm.DCtabDragString.ToUpper Then
                                    existingReference = True
                                End If
                            Next
                            If existingReference Then
                                Dim msg As String = "This reference already exists for global variable " & gVar.name & Chr(13) & Chr(10) & _
                                                    "Do you want to add a duplicate reference?"
                                Dim msgHeader As String = TextCust.GetMessageText("MessageHeader")
                                If MsgBox(msg, MsgBoxStyle.YesNo, msgHeader) = MsgBoxResult.No Then
                                    tMainForm.DCtabDragFlag = False
                                    Exit Sub
                                End If
                            End If

                            tMainForm.DCtabDragFlag = False                       ' to permit attribute to continue executing'

                            gVar.EmbAttribute.AppendReferenceFile()
                            Dim newRefFile As KMReferenceFile = gVar.EmbAttribute.ReferenceFileList(gVar.EmbAttribute.ReferenceFileList.Length)
                            newRefFile.Path = frmPKMMain.translateDriveLetter(tMainForm.DCtabDragString)

                            If Not frmPKMMain.frmRefFile Is Nothing Then                    ' if RefFile window is open, update any changes'
                                If Not CurrentVariable Is Nothing _
                                 AndAlso gVar.UID = CurrentVariable.uid Then
                                    frmPKMMain.frmRefFile.updateVariableRefFilePaths()
                                End If
                            End If
                        End If
                    End If

                    tMainForm.MarkModified()                   ' make sure the modified mark is set
                Case KMGridType.KMLocalGrid
                    If Not CurrentAttribute Is Nothing Then
                        Dim lVar As KMReference
                        If droppedRow < 1 Or droppedRow > CurrentAttribute.LocalReferenceList.Length Then Exit Sub
                        Dim currLVar As KMReferenceList = CurrentAttribute.LocalReferenceList
                        lVar = currLVar.Item(droppedRow)

                        If Not lVar Is Nothing _
                         AndAlso Not lVar.UID.StartsWith("G") Then

                            'First check to see whether this reference already exists
                            Dim existingReference As Boolean = False
                            For Each RefFile In lVar.EmbAttribute.ReferenceFileList
                                If RefFile.Path.ToUpper = tMainForm.DCtabDragString.ToUpper Then
                                    existingReference = True
                                End If
                            Next
                            If existingReference Then
                                Dim msg As String = "This reference already exists for local variable " & lVar.name & Chr(13) & Chr(10) & _
                                                    "Do you want to add a duplicate reference?"
                                Dim msgHeader As String = TextCust.GetMessageText("MessageHeader")
                                If MsgBox(msg, MsgBoxStyle.YesNo, msgHeader) = MsgBoxResult.No Then
                                    tMainForm.DCtabDragFlag = False
                                    Exit Sub
                                End If
                            End If

                            tMainForm.DCtabDragFlag = False                       ' to permit attribute to continue executing'

                            lVar.EmbAttribute.AppendReferenceFile()
                            Dim newRefFile As KMReferenceFile = lVar.EmbAttribute.ReferenceFileList(lVar.EmbAttribute.ReferenceFileList.Length)
                            newRefFile.Path = frmPKMMain.translateDriveLetter(tMainForm.DCtabDragString)
                            If Not frmPKMMain.frmRefFile Is Nothing Then                    ' if RefFile window is open, update any changes'
                                If Not CurrentVariable Is Nothing _
                                     AndAlso lVar.UID = CurrentVariable.uid Then
                                    frmPKMMain.frmRefFile.updateVariableRefFilePaths()
                                End If
                            End If
                        End If
                    End If

                    tMainForm.MarkModified()                   ' make sure the modified mark is set
            End Select

            ' Reached only by paths that did not exit early. Parent.Parent is the main form that
            ' receives focus.
            If Not frmPKMMain.formView Is Nothing Then
                If Not frmPKMMain.formView.isDocked Then
                    frmPKMMain.formView.restoreappWindow()
                    frmPKMMain.formView.Parent.Parent.Focus()          ' send focus back to main form rather than DocumentConsole
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any pressed mouse button stops the timer, so the combo reset happens at most once per timer
    ''' start.
    ''' </summary>
    Private Sub tmrDroppedComboboxTick(ByVal sender As Object, _
        ByVal e As EventArgs) Handles tmrDroppedCombobox.Tick

        ' not working properly at this point'
        If MouseButtons <> Windows.Forms.MouseButtons.None Then
            tmrDroppedCombobox.Stop()
            tMainForm.isComboBox = False
            resetComboBox()
        End If

    End Sub
    Private Sub flexGrid_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles flexGrid.MouseUp

        'FrameWork upgrade - tscrollpos property of flexgrid is passed to frmLocal or frmDerivation for storing, then
        ' restored when form is becoming active.   If we get an error here, then the variable tspos is initialized to empty
        ' because (Point) type has not been determined.
        Try
            ' sender is typed Object, so this is a late-bound property set. Any failure is
            ' swallowed and the scroll position stays as it was.
            sender.scrollposition = tspos
        Catch f As Exception        'Don't do anything if an error.

        End Try


        isMouseDown = False                             'reset MouseDown flag

        dragBoxFromMouseDown = Rectangle.Empty         'Drop all -movement action and reset dragbox point'

        ' Runs on every mouse-up, before InDragMode is cleared.
        SaveDragSelection()

        ' set dragmode to false in order to make sure that cell selection works independently from rowmove'
        If InDragMode Then InDragMode = False
        ' set focus on the gridOBject
        If tKMGT = KMGridType.KMCommentGrid Then sender.focus()

    End Sub
    Public Sub resetComboBox()              'moved and renamed by eliminating m from init corrupts rxd when called inside pnlgrid'

        Dim xs As Integer
        ' The cursor is in screen coordinates and ClientRectangle in grid coordinates, hence
        ' PointToClient. When the cursor is inside the grid, no editing state changes.
        If flexGrid.ClientRectangle.Contains(flexGrid.PointToClient(Cursor.Position)) Then
            xs = Cursor.Position.X
        Else
            ' Focus is set before FinishEditing so the edit is committed on the grid itself.
            ' isComboBox is cleared only on this path.
            flexGrid.Focus()
            flexGrid.FinishEditing()
            tMainForm.isComboBox = False
        End If

    End Sub

    Private Sub tmrUpdateForms_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrUpdateForms.Tick
        Try
            ' Stopped first so each start gives exactly one tick, even if the code below throws.
            tmrUpdateForms.Stop()
            'system is so fast that event triggers even before MouseUp code is executed,
            'leading to a situation where flexGrid.DroppedRow really is 0.

            If RestoreRow Then
                RestoreRow = False
                ' Columns from 1 up are restored, column 0 is not. cells must hold at least
                ' Cols.Count entries, indexed by column number.
                For i As Integer = 1 To flexGrid.Cols.Count - 1
                    flexGrid(draggedInRow, i) = cells(i)
                Next
                ' Resetting to 0 marks that no dragged row is pending.
                draggedInRow = 0
            End If

            ' The reference window is redisplayed on every tick while it is open.
            If Not frmPKMMain.frmRefFile Is Nothing Then
                frmPKMMain.frmRefFile.DisplayPKMData()
            End If
        Catch x As Exception
            WarnOf("tmrUpdateForms_Tick:" & ControlChars.CrLf & x.ToString)
        End Try

    End Sub
End Class
