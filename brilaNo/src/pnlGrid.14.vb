' Shows and edits the rows of the panel's data grid. DisplayGridRow fills one row from whichever
' list matches the panel's grid type: attributes, derivation expressions, reference files, or
' global or local references. Key handling is split across KeyDown, KeyDownEdit, KeyUp and
' SelChange. These share flags on the panel (isShiftKeyFullrowPressed, isQuestionCharPressed,
' keyDownLastSelection, afterKeyUpDownFlag) and the main form's inArrowEdit: an arrow pressed
' while editing records the caret in KeyDownEdit, then KeyUp reopens the editor at that caret. The
' editor text box's KeyPress handler turns "?" followed by "{" or "[" into a variable picker,
' whose choice is inserted as a braced or bracketed token.
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports ElbeVik

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl
#Region " CurrentGridTextBox Stuff "
#End Region
#Region "top-level objects assigned in frmPKMMain.vb LoadGridPanel sub"
#End Region

    ''' <summary>
    ''' Writes the data for RowNum into the grid, reading from the list chosen by tKMGT. RowNum is
    ''' both the grid row and the list index, so grid row N must hold item N of that list; for
    ''' example, row 3 of an attribute grid shows CurrentAttList.Item(3). Comment grids write
    ''' nothing here.
    ''' </summary>
    Public Sub DisplayGridRow(ByVal RowNum As Integer)
        Select Case Me.tKMGT
            Case KMGridType.KMAttGrid
                Dim Att As KMEntAttribute = Me.CurrentAttList.Item(RowNum)
                flexGrid.SetData(RowNum, 1, Att.Name, True)
                flexGrid.SetData(RowNum, 2, Att.Value, True)
                flexGrid.SetData(RowNum, 3, Att.Description, True)
                Exit Select
            Case KMGridType.KMCommentGrid
                Exit Select
            Case KMGridType.KMDerivationGrid
                ' Displaying a derivation row also replaces the panel's CurrentDExpression with
                ' that row's expression, as a side effect.
                CurrentDExpression = CurrentDerivation.ExpressionList(RowNum)
                Dim DExp As KMDExp = CType(CurrentDExpression, KMDExp)
                flexGrid.SetData(RowNum, 1, DExp.DExpression, True)
                Exit Select
            Case KMGridType.KMRefFileGrid
                ' The reference file list is refreshed before it is indexed, so the row reflects
                ' the main form's latest list.
                frmPKMMain.setCurrentRefFileList()
                Dim RF As KMReferenceFile = frmPKMMain.CurrentRefFileList.Item(RowNum)
                flexGrid.SetData(RowNum, 1, RF.FileAlias, True)
                ' Any exception while reading or writing the file name is swallowed, leaving
                ' column 2 unchanged while the notes and path columns are still filled.
                Try
                    flexGrid.SetData(RowNum, 2, RF.FileName, True)
                Catch ex As Exception
                End Try
                flexGrid.SetData(RowNum, 3, RF.Notes, True)
                flexGrid.SetData(RowNum, 4, RF.Path, True)
                ' Scrolls back to the first column while keeping the vertical position, then fits
                ' column 0 to its content.
                flexGrid.ScrollPosition = New Point(0, flexGrid.ScrollPosition.Y)
                flexGrid.AutoSizeCol(0)
                Exit Select
            Case KMGridType.KMGlobalGrid
                Dim GRef As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
                Dim RE As KMReference = GRef.Item(RowNum)
                ' In both reference grids, column 0 shows the row number itself.
                flexGrid.SetData(RowNum, 0, RowNum, True)
                flexGrid.SetData(RowNum, 1, RE.name, True)
                ' The wrapper supplies the fallback source attribute name and the path name shown
                ' below.
                Dim KMGV As New KMGlobalVar(RE, Me.tMainForm)
                Dim sName As String
                ' A reference with a direct source attribute shows that attribute's name and
                ' value; otherwise the name comes from the wrapper and column 4 shows the
                ' reference's embedded value.
                If RE.DirectSourceAttribute IsNot Nothing Then
                    sName = RE.DirectSourceAttribute.Name
                Else
                    sName = CType(KMGV.SourceAttributeName, String)
                End If
                flexGrid.SetData(RowNum, 2, sName, True)
                flexGrid.SetData(RowNum, 3, KMGV.Pathname, True)
                If RE.DirectSourceAttribute IsNot Nothing Then
                    flexGrid.SetData(RowNum, 4, RE.DirectSourceAttribute.Value, True)
                Else
                    flexGrid.SetData(RowNum, 4, RE.EmbeddedValue, True)
                End If
                Exit Select
            Case KMGridType.KMLocalGrid
                ' Same column layout as the global case, but items come from the main form's
                ' current local reference list and the wrapper is a KMLocalVar.
                Dim Re As KMReference = frmPKMMain.CurrentReferenceList.Item(RowNum)
                flexGrid.SetData(RowNum, 0, RowNum, True)
                flexGrid.SetData(RowNum, 1, Re.name, True)
                Dim KMLV As New KMLocalVar(Re, Me.tMainForm)
                Dim sName As String
                If Re.DirectSourceAttribute IsNot Nothing Then
                    sName = Re.DirectSourceAttribute.Name
                Else
                    sName = CType(KMLV.SourceAttributeName, String)
                End If
                flexGrid.SetData(RowNum, 2, sName, True)
                flexGrid.SetData(RowNum, 3, KMLV.Pathname, True)
                If Re.DirectSourceAttribute IsNot Nothing Then
                    flexGrid.SetData(RowNum, 4, Re.DirectSourceAttribute.Value, True)
                Else
                    flexGrid.SetData(RowNum, 4, Re.EmbeddedValue, True)
                End If
                Exit Select
        End Select
    End Sub
    ''' <summary>
    ''' When KeyDown flagged a Shift press for full-row selection, the selection is stretched to the
    ''' last column. The flag is cleared on every selection change, so it applies only once.
    ''' </summary>
    Private Sub flexGrid_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles flexGrid.SelChange
        If Me.isShiftKeyFullrowPressed Then
            flexGrid.ColSel = flexGrid.Cols.Count - 1
        End If
        Me.isShiftKeyFullrowPressed = False

    End Sub
    Public Sub flexGrid_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles flexGrid.KeyUp
        'This avoids chaos with arrow clicking on a textbox, when mouse is by chance positioned under the flexGrid while arrowing
        isShiftKeyFullrowPressed = False

        ' Only arrow keys finish an arrow-edit cycle. KeyDownEdit set inArrowEdit and saved the
        ' caret; here editing is restarted and the caret is put back at that saved position with
        ' nothing selected.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            If tMainForm.inArrowEdit Then
                e.Handled = True
                tMainForm.inArrowEdit = False
                Me.flexGrid.StartEditing()
                ' The editor is cast to TextBox, so StartEditing must have opened a text editor
                ' for the caret restore to work.
                Dim textBox As TextBox = CType(Me.flexGrid.Editor, TextBox)
                textBox.SelectionStart = Me.keyDownLastSelection

                textBox.SelectionLength = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs while the cell editor is active. Arrow keys set inArrowEdit and record the caret for
    ''' KeyUp; Delete saves an undo snapshot; plain Enter adds a line break; Ctrl+W or Tab commit
    ''' the edit; Escape cancels it. Any other key clears inArrowEdit. Exceptions anywhere in the
    ''' handler are ignored.
    ''' </summary>
    Public Sub flexGrid_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles flexGrid.KeyDownEdit
        Try
            If e.KeyCode = Keys.Down Then
                tMainForm.inArrowEdit = True

                Dim t As TextBox = CType(Me.flexGrid.Editor, TextBox)
                Me.keyDownLastSelection = t.SelectionStart

            ElseIf e.KeyCode = Keys.Up Then
                tMainForm.inArrowEdit = True
                Dim t As TextBox = CType(Me.flexGrid.Editor, TextBox)
                Me.keyDownLastSelection = t.SelectionStart

            ElseIf e.KeyCode = Keys.Right Then
                tMainForm.inArrowEdit = True
                Dim t As TextBox = CType(Me.flexGrid.Editor, TextBox)
                Me.keyDownLastSelection = t.SelectionStart

            ElseIf e.KeyCode = Keys.Left Then
                tMainForm.inArrowEdit = True
                Dim t As TextBox = CType(Me.flexGrid.Editor, TextBox)
                Me.keyDownLastSelection = t.SelectionStart

            ElseIf e.KeyCode = Keys.Delete Then
                ' The tree view's own undo saving is switched off before the main form saves the
                ' undo snapshot.
                frmPKMMain.CurrentTreeDV.isSaveUndoDisabled = True
                tMainForm.saveInUndoStack()
            ElseIf e.KeyCode = Keys.Enter And Not (e.Modifiers = Keys.Shift Or e.Modifiers = Keys.Control Or e.Modifiers = Keys.Alt) Then
                'Control added later because it was adding two carriage returns when user just leaves the mouse
                If Not Me.flexGrid.Editor Is Nothing Then
                    Try
                        ' Replaces the selection with a CR LF pair and marks the key handled, so
                        ' Enter adds a line inside the cell instead of leaving the editor. Enter
                        ' with Shift, Control or Alt falls through to the final branch.
                        Dim tb As TextBox = DirectCast(Me.flexGrid.Editor, TextBox)
                        tb.SelectedText = vbCrLf
                        e.Handled = True
                    Catch ex As Exception

                    End Try
                End If
            ElseIf (e.KeyCode = Keys.W And e.Modifiers = Keys.Control) Or e.KeyCode = Keys.Tab Then
                e.Handled = True
                Me.flexGrid.FinishEditing()
            ElseIf e.KeyCode = Keys.Escape Then
                e.Handled = True
                ' FinishEditing(True) discards the edit. The row is then auto-sized to its content
                ' after StartEdit had enlarged it.
                Me.flexGrid.FinishEditing(True)
                Me.flexGrid.AutoSizeRow(e.Row)
            Else
                ' if none of the above, then this is a change
                tMainForm.inArrowEdit = False
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Handles keys while the grid itself has focus. It can also be called with a string sender
    ''' "Up" or "Down", which is treated as a toolbar move. The checks run in order: the scroll
    ''' timer, the null tree, the read-only column filter, the flag updates, then dispatch on
    ''' KeyCodeVariable.
    ''' </summary>
    Public Sub flexGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles flexGrid.KeyDown
        ' While the main form's key-scroll timer runs, every key is swallowed.
        If Me.tMainForm.tmrKeyScrollRunning Then
            e.Handled = True
            Exit Sub
        End If
        Dim tIsVirtualKey As Boolean
        Dim KeyCodeVariable As Integer
        Try

            If CurrentTree Is Nothing Then
                Exit Sub
            End If
            ' A non-grid sender maps "Up" and "Down" to key codes. MoveFromToolBar then skips the
            ' keyboard-flag block below, and it is reset in Finally.
            If sender IsNot flexGrid Then
                tIsVirtualKey = False
                If sender = "Up" Then
                    KeyCodeVariable = 38 'up arrow key
                End If
                If sender = "Down" Then
                    KeyCodeVariable = 40 'down arrow key
                End If
                MoveFromToolBar = True
            End If
            ' The last column, and column 2 in the global, local and reference file grids, cannot
            ' be typed into here: only navigation keys, Shift and Insert pass. For example, a
            ' letter key in column 2 of a local grid is swallowed and the handler exits. This
            ' check reads e.KeyCode even for toolbar calls.
            If flexGrid.Col = flexGrid.Cols.Count - 1 Or (flexGrid.Col = 2 And (frmPKMMain.CurrentGridType = KMGridType.KMGlobalGrid Or frmPKMMain.CurrentGridType = KMGridType.KMLocalGrid Or frmPKMMain.CurrentGridType = KMGridType.KMRefFileGrid)) Then
                Select Case e.KeyCode
                    Case Keys.Tab, Keys.ShiftKey, _
                        Keys.PageUp, Keys.PageDown, _
                        Keys.End, Keys.Home, _
                        Keys.Left, Keys.Up, Keys.Right, Keys.Down, Keys.Insert
                        'allow arrow keys to be used
                    Case Else
                        'SILENT to the writing on the final column
                        e.Handled = True
                        Exit Sub
                End Select
            End If
            If Not MoveFromToolBar Then
                tIsVirtualKey = True
                KeyCodeVariable = e.KeyCode
                ' Shift sets the full-row flag when several columns are already selected or the
                ' cursor is in column 0. SelChange then widens the selection.
                If e.KeyCode = Keys.ShiftKey And (Not (flexGrid.Col = flexGrid.ColSel) Or flexGrid.Col = 0) Then
                    Me.isShiftKeyFullrowPressed = True
                Else
                    Me.isShiftKeyFullrowPressed = False
                End If
                ' A "?" key press is remembered so that a following key with code 219 starts
                ' editing; the KeyPress handler later clears the flag.
                If e.KeyCode = Keys.OemQuestion Then
                    Me.isQuestionCharPressed = True
                End If
            End If
            ' After "?", key code 219 opens the editor. If an editor text box already exists, its
            ' selection is captured before StartEditing and restored after, so the caret stays
            ' where it was.
            If Me.isQuestionCharPressed And KeyCodeVariable = 219 Then
                If Me.currentGridTextBox IsNot Nothing Then
                    Dim selectionStart As Object = Me.currentGridTextBox.SelectionStart
                    Dim selectionLength As Object = Me.currentGridTextBox.SelectionLength
                    Me.flexGrid.StartEditing()
                    Me.currentGridTextBox.SelectionStart = CType(selectionStart, Integer)
                    Me.currentGridTextBox.SelectionLength = CType(selectionLength, Integer)
                    Exit Sub
                End If
                flexGrid.StartEditing()
                Exit Sub
            Else
                ' Each clipboard shortcut clicks the matching main form menu item and marks the
                ' document modified.
                Select Case KeyCodeVariable
                    Case Keys.C
                        If e.Modifiers = Keys.Control Then
                            tMainForm.MMCopy.PerformClick()
                            tMainForm.MarkModified()
                        End If
                    Case Keys.X
                        If e.Modifiers = Keys.Control Then
                            tMainForm.MMCut.PerformClick()
                            tMainForm.MarkModified()

                        End If
                    Case Keys.V
                        If e.Modifiers = Keys.Control Then
                            tMainForm.MMPaste.PerformClick()
                            tMainForm.MarkModified()
                        End If
                    ' Alt+Insert adds a row before the current one, and Shift+Insert or
                    ' Control+Insert only beeps. Plain Insert adds a row after, except in the
                    ' reference file grid, where Row is set to -1 and the browse button picks a
                    ' file. In the two application types tested, the notes-and-files timer is then
                    ' set up and started, through late-bound CObj calls.
                    Case Keys.Insert
                        If e.Modifiers = Keys.Alt Then
                            AddPKMDataBefore()
                            If frmPKMMain.AppType = ApplicationType.brilaNoDesign OrElse frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then
                                CObj(tMainForm).tmrGetNotesAndFilesSetup()
                                CObj(tMainForm).tmrGetNotesAndFiles.Start()
                            End If
                        ElseIf e.Modifiers = Keys.Shift Or e.Modifiers = Keys.Control Then
                            Beep()
                        Else
                            If Me.tKMGT = KMGridType.KMRefFileGrid Then
                                Me.flexGrid.Row = -1
                                Me.btnBrowseFile.PerformClick()
                                If frmPKMMain.AppType = ApplicationType.brilaNoDesign OrElse frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then
                                    CObj(tMainForm).tmrGetNotesAndFilesSetup()
                                    CObj(tMainForm).tmrGetNotesAndFiles.Start()
                                End If
                            Else
                                AddPKMDataAfter()
                                If frmPKMMain.AppType = ApplicationType.brilaNoDesign OrElse frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then
                                    CObj(tMainForm).tmrGetNotesAndFilesSetup()
                                    CObj(tMainForm).tmrGetNotesAndFiles.Start()
                                End If
                            End If
                        End If
                        ' The document is marked modified on every Insert branch, including the
                        ' beep.
                        tMainForm.MarkModified()
                    Case Keys.Delete
                        tMainForm.MMDelete.PerformClick()
                        tMainForm.MarkModified()
                    Case Keys.Tab
                        afterKeyUpDownFlag = True
                    Case Keys.Up
                        afterKeyUpDownFlag = True
                        ' Rows are moved when a move is in progress, several columns are selected,
                        ' or the cursor is in column 0. An undo snapshot is saved first; Up calls
                        ' MoveRows(1) and Down calls MoveRows(-1). e.Handled is set only when the
                        ' key came from the keyboard.
                        If Me.MoveInProgressFlag Or Not (flexGrid.Col = flexGrid.ColSel) Or flexGrid.Col = 0 Then
                            Me.tMainForm.saveInUndoStack()
                            MoveRows(1) 'controller should address the movement of rows.
                            tMainForm.MarkModified()
                            If tIsVirtualKey Then
                                e.Handled = True
                            End If
                            flexGrid.Focus()

                        ElseIf Not Me.MoveInProgressFlag And Not flexGrid.Col = 0 Then
                            ' Otherwise, when Row is at least 2, the row steps up, performClick(0)
                            ' runs on it, and the row is restored; e.Handled stays unset, so the
                            ' key still reaches the grid. At row 1 or above it, afterKeyUpDownFlag
                            ' is cleared instead.
                            If flexGrid.Row - 1 > 0 Then
                                flexGrid.Row -= 1
                                Me.performClick(0)
                                'This is to get rid of odd nodes that appear when holding down the down arrow too long.
                                flexGrid.Row += 1
                            Else
                                Me.afterKeyUpDownFlag = False
                            End If
                        End If
                    Case Keys.Down
                        Me.afterKeyUpDownFlag = True
                        If MoveInProgressFlag Or Not (flexGrid.Col = flexGrid.ColSel) Or flexGrid.Col = 0 Then
                            Me.tMainForm.saveInUndoStack()
                            MoveRows(-1) 'controller should address the movement of rows
                            tMainForm.MarkModified()
                            If tIsVirtualKey Then
                                e.Handled = True
                            End If
                            flexGrid.Focus()
                        ElseIf Not Me.MoveInProgressFlag And Not flexGrid.Col = 0 Then
                            ' Down mirrors Up: with 10 rows, row 4 steps to 5, runs
                            ' performClick(0), and returns to 4. The last row clears
                            ' afterKeyUpDownFlag.
                            If flexGrid.Row + 1 < flexGrid.Rows.Count Then
                                flexGrid.Row += 1
                                Me.performClick(0)
                                'This is to get rid of odd nodes that appear when holding down the down arrow too long.
                                flexGrid.Row -= 1
                            Else
                                Me.afterKeyUpDownFlag = False
                            End If
                        End If
                End Select
            End If
        Catch ex As Exception
        Finally
            ' Reset in Finally, so even after an exception a toolbar call never leaves the flag
            ' set for the next real key press.
            MoveFromToolBar = False
        End Try

    End Sub
    ''' <summary>
    ''' In the global and local grids, a combo box editor in column 4 leaves the row height alone.
    ''' Otherwise, outside the comment grid and unless inAutoEditing is set, the edited row grows to
    ''' three quarters of the grid height; a 400-pixel grid gives a 300-pixel row. Escape in
    ''' KeyDownEdit auto-sizes it back.
    ''' </summary>
    Private Sub flexGrid_startEDit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flexGrid.StartEdit
        Select Case Me.tKMGT
            Case KMGridType.KMGlobalGrid
                If Me.flexGrid.Col = 4 Then

                    Dim EditorType As String = Me.flexGrid.Editor.GetType().ToString
                    If EditorType = "C1.Win.C1FlexGrid.GridEditorComboBox" Then
                        Exit Sub
                    End If
                End If
            Case KMGridType.KMLocalGrid
                If Me.flexGrid.Col = 4 Then

                    Dim EditorType As String = Me.flexGrid.Editor.GetType().ToString
                    If EditorType = "C1.Win.C1FlexGrid.GridEditorComboBox" Then
                        Exit Sub
                    End If
                End If

        End Select
        If tKMGT <> KMGridType.KMCommentGrid Then
            If inAutoEditing = False Then
                Me.flexGrid.Rows(Me.flexGrid.Row).Height = CInt(Me.flexGrid.Height * 0.75)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking in the editor text box disables the main form's edit menus.
    ''' </summary>
    Private Sub textBox_Clicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles currentGridTextBox.MouseClick
        tMainForm.DisableEditMenus()
    End Sub

    ''' <summary>
    ''' Runs for each character typed into the editor text box. It marks the document modified when
    ''' property 3 reads "Saved", then disables the edit menus. The text and caret are captured
    ''' before any change, so the token insertion below works from the text as it stood when the key
    ''' arrived.
    ''' </summary>
    Private Sub textBox_CharacterEntered(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles currentGridTextBox.KeyPress
        If CurrentPKM.PropertyList.Item(3).Value = "Saved" Then
            Me.tMainForm.MarkModified()
        End If
        Me.tMainForm.DisableEditMenus()
        Dim myChar As Char
        Dim curText As String
        Dim curInsertionPoint As Integer
        curText = Me.currentGridTextBox.Text
        curInsertionPoint = Me.currentGridTextBox.SelectionStart
        myChar = e.KeyChar
        Select Case e.KeyChar
            Case Chr(1)
                'Control-A -- select all text
                Me.currentGridTextBox.SelectionStart = 0
                Me.currentGridTextBox.SelectionLength = Me.currentGridTextBox.Text.Length
                e.Handled = True
            Case Chr(4)
                'Insert a tab as 8 spaces
                DirectCast(Me.flexGrid.Editor, TextBox).SelectedText = "        "
                e.Handled = True
            ' These three control characters turn the edit menus back on; the key is not marked
            ' handled.
            Case Chr(27), Chr(23), Chr(9)
                tMainForm.EnableEditMenus()
        End Select

        If myChar = "?" Then
            Me.isQuestionCharPressed = True
        End If
        If Me.isQuestionCharPressed And myChar = "{" Then
            ' In the reference file grid "?{" is left as typed. In the global and local grids "{"
            ' is swallowed in column 2 and typed normally elsewhere. In all three cases Exit Sub
            ' skips the flag reset at the end, so isQuestionCharPressed stays set.
            Select Case Me.tKMGT
                Case KMGridType.KMRefFileGrid
                    Exit Sub
                Case KMGridType.KMGlobalGrid
                    If Me.flexGrid.Col = 2 Then
                        e.Handled = True
                    End If
                    Exit Sub
                Case KMGridType.KMLocalGrid
                    If Me.flexGrid.Col = 2 Then
                        e.Handled = True
                    End If
                    Exit Sub
            End Select
            ' Get rid of the "?" from the text.  Note: curInsertionPoint points AFTER ? was inserted
            If curInsertionPoint > 0 AndAlso curText.Chars(curInsertionPoint - 1) = "?"c Then
                ' Example: text "ab?cd" with the caret at 3 becomes "abcd" with the caret at 2,
                ' where the token is then inserted.
                curText = curText.Substring(0, curInsertionPoint - 1) & curText.Substring(curInsertionPoint)
                curInsertionPoint -= 1
            End If
            e.Handled = True

            ' promptForVariable picks the token form. True wraps the choice as {{name}} and may
            ' refresh the local form; False wraps it as {name} and may refresh the global form. A
            ' refresh happens only for a new name and an open form.
            Dim findVarsForm As New FindVars(Me.tMainForm, "", False, False, False)
            If promptForVariable(findVarsForm) Then
                If findVarsForm.selectedVar = "" Then Exit Sub

                Dim newVar As String = "{{" & findVarsForm.selectedVar & "}}"
                Me.currentGridTextBox.Text = curText.Insert(curInsertionPoint, newVar)
                ' The caret lands after the closing braces, at the name length plus four brace
                ' characters. Inserting "x" at position 2 gives "{{x}}" and a caret at 7.
                Me.currentGridTextBox.SelectionStart = curInsertionPoint + findVarsForm.selectedVar.Length + 4
                Me.currentGridTextBox.SelectionLength = 0

                Me.currentGridTextBox.Focus()
                If findVarsForm.isnewname And frmPKMMain.frmLocal IsNot Nothing Then
                    frmPKMMain.frmLocal.DisplayPKMData()
                End If
            Else
                If findVarsForm.selectedVar = "" Then Exit Sub

                Dim newVar As String = "{" & findVarsForm.selectedVar & "}"
                Me.currentGridTextBox.Text = curText.Insert(curInsertionPoint, newVar)
                ' Plus two for the single pair of braces, so "x" inserted at 2 leaves the caret at
                ' 5.
                Me.currentGridTextBox.SelectionStart = curInsertionPoint + findVarsForm.selectedVar.Length + 2
                Me.currentGridTextBox.SelectionLength = 0

                Me.currentGridTextBox.Focus()
                If findVarsForm.isnewname And frmPKMMain.frmGlobal IsNot Nothing Then
                    frmPKMMain.frmGlobal.DisplayPKMData()
                End If
            End If


        End If
        If Me.isQuestionCharPressed And myChar = "[" Then
            ' Get rid of the "?" from the text.  Note: curInsertionPoint points AFTER ? was inserted
            If curInsertionPoint > 0 AndAlso curText.Chars(curInsertionPoint - 1) = "?"c Then
                curText = curText.Substring(0, curInsertionPoint - 1) & curText.Substring(curInsertionPoint)
                curInsertionPoint -= 1
            End If
            e.Handled = True

            ' The "[" picker is shown modally over the text box, with the main form's top-most
            ' state turned off while it is open. Its final position is saved to the user
            ' properties even when nothing is chosen.
            Using findVarsForm As New FindVars(Me.tMainForm, "", False, True, False)
                Me.tMainForm.frmTopOff()
                findVarsForm.ShowDialog(Me.currentGridTextBox)
                Me.tMainForm.frmTopOn()
                frmPKMMain.userProp.frmFindVariables = findVarsForm.Location.X.ToString & "," & findVarsForm.Location.Y.ToString
                tMainForm.saveUserProperties()

                If findVarsForm.selectedVar = "" Then Exit Sub

                Dim newVar As String = "[" & findVarsForm.selectedVar & "]"
                Me.currentGridTextBox.Text = curText.Insert(curInsertionPoint, newVar)
                Me.currentGridTextBox.SelectionStart = curInsertionPoint + findVarsForm.selectedVar.Length + 2
                Me.currentGridTextBox.SelectionLength = 0

                Me.currentGridTextBox.Focus()

                'Check for user defined alerts.  If user defined alert does not exist then add a generically defined user defined alert
                Dim tFound As Boolean = True
                ' tFound stays True only when no alert name matches the choice, ignoring case.
                ' Only then is an alert named after the choice appended with Me.ec.emailAddress,
                ' and the alert manager's grid is refreshed if it is open.
                For Each UA As KMAlert In frmPKMMain.CurrentPKM.UserAlertList
                    If UA.Name.ToUpper = findVarsForm.selectedVar.ToUpper Then
                        tFound = False
                        Exit For
                    End If
                Next
                If tFound Then
                    frmPKMMain.CurrentPKM.AppendUserAlert(findVarsForm.selectedVar, Me.ec.emailAddress, Nothing)
                    If frmPKMMain.formAlertManager IsNot Nothing Then
                        ' this will display the appropriate list of alerts.
                        frmPKMMain.formAlertManager.updateGrid()
                    End If
                End If
            End Using

        End If
        ' The "?" flag lasts for one following character: any other character clears it here,
        ' unless an earlier Exit Sub returns first.
        If Not myChar = "?" Then
            Me.isQuestionCharPressed = False
        End If
    End Sub

End Class
