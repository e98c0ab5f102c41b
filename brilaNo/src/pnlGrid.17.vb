' Finishes a cell edit in a FlexGrid panel that can show one of several grid kinds, chosen by
' tKMGT: derivation expressions, comments, reference files, local variables or global variables.
' The handler reads the edited cell's text and applies it to the model object behind that grid
' row. That object is an expression of the current derivation, a reference file, a local reference
' of the current attribute or a global reference of the current model. It then recalculates
' attribute and variable values and redraws the companion forms reached through tMainForm and
' frmPKMMain. Most branches push an undo snapshot first, and a shared tail redisplays values and
' marks the model modified; branches that leave with Exit Sub skip that tail. Any exception is
' reported in a message box and does not propagate.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Drawing.Color
Imports ElbeVik
Imports TXTextControl

Partial Public Class pnlGrid

    Inherits System.Windows.Forms.UserControl

#Region "Event Handling Procedures"

    ''' <summary>
    ''' The checkbox columns read their state through e.Row and e.Col, while every other branch
    ''' works from flexGrid.Row and flexGrid.Col, the grid's current cell.
    ''' </summary>
    Private Sub flexGrid_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flexGrid.AfterEdit
        'whenever the user edits the knowledge base base tree the new data is displayed in the data view tree

        If (tMainForm.inArrowEdit) And (flexGrid.Col = 4) Or tMainForm.SearchFlag Then
            e.Cancel = True
            Exit Sub
        End If

        ' Any edit that gets past the cancel check resets the open search form's NextStart to 0,
        ' even if the resize or header-row checks below then ignore the edit.
        If frmPKMMain.formSearch IsNot Nothing Then
            frmPKMMain.formSearch.NextStart = 0
        End If

        Dim strEnteredText As String

        ' Edits reported while a resize is in progress are dropped without touching the model.
        If inResizeFlag Then
            Exit Sub
        End If
        ' If enabling the edit menus throws, the handler quits silently and the edit never reaches
        ' the model.
        Try
            tMainForm.EnableEditMenus()
        Catch ex As Exception
            Exit Sub
        End Try
        ' Row 0 is the header row. Every list below is indexed by grid row, so only rows 1 and up
        ' carry data.
        If e.Row < 1 Then
            Exit Sub
        End If

        ' Only the checkbox branches set this flag. It forces MarkModified in the tail even when
        ' tMainForm's update flags would otherwise suppress it.
        Dim flag_dv_modified As Boolean = False
        ' Holds the row that is current when processing starts. Later branches pass it back
        ' through CInt to reselect that row, or hand it to DisplayGridRow to redraw it.
        Dim saveRow As Object
        Dim checkv As CheckEnum

        Try
            ' The header row is locked here before any branch runs, and again in the tail.
            flexGrid.Rows(0).AllowEditing = False
            ' Column 2's drop-down list is cleared for every grid kind except the comment grid.
            If tKMGT <> KMGridType.KMCommentGrid Then
                flexGrid.Cols(2).ComboList = ""
            End If

            ' The highlight command is created on first use. The path-resolution branches for
            ' locals and globals add red jagged-line highlights to it when a model or entity name
            ' cannot be found.
            If hdCommand Is Nothing Then
                hdCommand = New HighlightDisplayCommand()
            End If

            ' Resizes the edited row's height to fit its new content, which can span several
            ' lines.
            flexGrid.AutoSizeRow(e.Row)

            flag_dv_modified = False
            saveRow = flexGrid.Row
            ' This is the current cell's text, converted implicitly from the grid's Object value
            ' under Option Strict Off. The derivation branch reads it again, the reference-file
            ' and local branches re-read it for columns below 5, and the global branch uses this
            ' value as read here.
            strEnteredText = flexGrid.GetData(flexGrid.Row, flexGrid.Col)

            Select Case tKMGT
                ' Derivation grid: column 1 holds one expression per row. Column 2 is a checkbox
                ' controlling whether that expression belongs to the model's current group.
                Case KMGridType.KMDerivationGrid

                    ' Expression column: the text is normalised and quoted if it is a plain
                    ' string. It then runs through the brace/bracket passes and the syntax
                    ' checker, is written back to the cell and is stored on the matching
                    ' expression object. Finally every dependent value is recalculated.
                    If flexGrid.Col = 1 Then 'Expression Column
                        'handle entered text
                        If Not frmPKMMain.CurrentTreeDV.isSaveUndoDisabled Then
                            ' signifies that this save can't be undone if user selects Undo command - refer to the saveInUndoStack procedure
                            tMainForm.saveInUndoStack()
                        End If
                        strEnteredText = flexGrid.GetData(flexGrid.Row, flexGrid.Col)
                        ' These two replaces leave exactly one space before each carriage return
                        ' that had zero or one. For example "x" & vbCr & "y" becomes "x " & vbCr &
                        ' "y", and "x " & vbCr stays "x " & vbCr.
                        strEnteredText = strEnteredText.Replace(" " & vbCr, vbCr)
                        strEnteredText = strEnteredText.Replace(vbCr, " " & vbCr)
                        'trim off leading and trailing spaces
                        Dim strTrimmed As String = strEnteredText.Trim

                        ' Entries not starting with = are constants. If CDbl can parse the trimmed
                        ' text, it stays a number. Otherwise it becomes a string literal wrapped
                        ' in double quotes, unless either end already has a quote. So 12.5 stays
                        ' 12.5 and abc becomes "abc". CDbl follows the current culture, and an
                        ' empty entry does not parse, so it becomes a pair of quotes.
                        If Not strEnteredText.Trim.StartsWith("=") Then
                            Dim db As Double
                            Try
                                db = CDbl(strTrimmed)
                                ' verify successful conversion to DataType: Double
                            Catch ex As Exception
                                If Not strTrimmed.StartsWith(Chr(34)) And Not strTrimmed.EndsWith(Chr(34)) Then
                                    strTrimmed = Chr(34) & strTrimmed & Chr(34) 'add quotes to strings
                                End If
                            End Try
                        End If

                        ' The model is left alone when tMainForm.inDisplayPKMDataFlag or
                        ' updatingDerivationAfterAttrChange is set. In that case the cell keeps
                        ' whatever was written to it and no expression object changes.
                        If Not tMainForm.inDisplayPKMDataFlag And Not updatingDerivationAfterAttrChange Then
                            ' Each helper runs twice, once with True and once with False, starting
                            ' from the quoted and trimmed text. The result is kept in
                            ' tMainForm.strUserExprEntry as the fallback for when the syntax
                            ' checker's result is not used.
                            strEnteredText = insertCurlyBraces(strTrimmed, True)
                            strEnteredText = insertCurlyBraces(strEnteredText, False)
                            strEnteredText = insertSquareBrackets(strEnteredText, True)
                            strEnteredText = insertSquareBrackets(strEnteredText, False)
                            tMainForm.strUserExprEntry = strEnteredText

                            Dim saveRowDE As Integer = flexGrid.Row
                            Dim saveEnteredText As String = strEnteredText
                            ' Formulas have every % removed before checking, so =a%+b becomes
                            ' =a+b. Constants keep their % characters.
                            If strEnteredText.Trim.StartsWith("=") Then
                                strEnteredText = strEnteredText.Replace("%", "")
                            End If
                            ' checkSyntax returns the text to show. That result is kept only if
                            ' tMainForm.exprCheckerCalled or variableCheckCalledExprChecker ends
                            ' up set, as tested next.
                            strEnteredText = checkSyntax(strEnteredText)


                            ' When neither flag is set, the checker result is dropped and the
                            ' brace/bracket text from strUserExprEntry is used again, with %
                            ' stripped for formulas as before.
                            If Not tMainForm.exprCheckerCalled And Not variableCheckCalledExprChecker Then
                                strEnteredText = tMainForm.strUserExprEntry
                                If strEnteredText.Trim.StartsWith("=") Then
                                    strEnteredText = strEnteredText.Replace("%", "")
                                End If
                            End If


                            ' The saved row is restored before writing so the result lands on the
                            ' edited row. The pre-check text is written first and then
                            ' overwritten, so the cell ends holding strEnteredText.
                            flexGrid.Row = saveRowDE
                            flexGrid.SetData(flexGrid.Row, 1, saveEnteredText)
                            flexGrid.SetData(flexGrid.Row, 1, strEnteredText)

                        End If

                        ' Same guard as above: the expression object and the values that depend on
                        ' it change only when neither flag is set.
                        If Not tMainForm.inDisplayPKMDataFlag And Not updatingDerivationAfterAttrChange Then
                            ' The derivation comes from the current variable, falling back to the
                            ' saved variable, and from CurrentAttribute when there is no variable.
                            ' If a variable exists but has no embedded attribute, or if neither a
                            ' variable nor an attribute is set, CurrentDerivation keeps whatever
                            ' value it already had.
                            Dim refVar As KMReference = Nothing
                            If CurrentVariable IsNot Nothing Then
                                refVar = CType(CurrentVariable, KMReference)
                            ElseIf CurrentVariableSaved IsNot Nothing Then
                                refVar = CType(CurrentVariableSaved, KMReference)
                            End If
                            If refVar Is Nothing Then
                                If CurrentAttribute IsNot Nothing Then
                                    CurrentDerivation = CurrentAttribute.Derivation
                                End If
                            ElseIf refVar.EmbAttribute IsNot Nothing Then
                                CurrentDerivation = refVar.EmbAttribute.Derivation
                            End If

                            ' ExpressionList is indexed by grid row, so grid row n edits
                            ' expression n. The checked text becomes that expression's
                            ' DExpression.
                            Me.CurrentDExpression = CurrentDerivation.ExpressionList(flexGrid.Row)
                            CurrentDExpression.DExpression = strEnteredText

                            ' If the derivation's owner is an embedded attribute, its source
                            ' node's inner text starts with EmbededAttribute. In that case the
                            ' owner is recalculated and domain attribute values are refreshed from
                            ' PropertyList(2). Otherwise only CurrentAttribute is recalculated.
                            If CurrentDerivation.ParentObject.pr_SourceNode.InnerText.StartsWith("EmbededAttribute") Then
                                calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, CType(CurrentDerivation.ParentObject, KMEntAttribute), True)
                                updateDomainAttributeValues(CurrentPKM.PropertyList(2).Value, True, True)
                            Else
                                calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, CurrentAttribute, True)
                            End If

                            ' Variables are recomputed after the attribute so that globals, then
                            ' locals, see the new attribute value. The global, local and attribute
                            ' forms that are open are then redrawn.
                            calculateGlobalVarValues()
                            calculateLocalVarValues()

                            If frmGlobal IsNot Nothing Then
                                frmGlobal.UpdateVariablesValues()
                            End If

                            If frmLocal IsNot Nothing Then
                                frmLocal.UpdateVariablesValues()
                            End If

                            If frmAtt IsNot Nothing Then
                                frmAtt.UpdateAttributeValues()
                            End If

                            ' Highlights local and global variable names inside the stored
                            ' expression text on this row.
                            highlightLocalandGlobalVariables(flexGrid.Row, strEnteredText)

                            Me.Focus()
                        End If

                        ' Moves the selection to column 0 of the same row, off the expression
                        ' cell.
                        flexGrid.Select(flexGrid.Row, 0)

                    ElseIf flexGrid.Col = 2 Then 'Active column

                        'obtain CurrentDExpression so that GUI Status (active/checkbox), group versions and parent's currentgroup
                        'can be saved in dexpression object
                        Dim refVar As KMReference = Nothing
                        ' Same derivation lookup as in the expression column. Here it only finds
                        ' the expression whose group membership changes.
                        If CurrentVariable IsNot Nothing Then
                            refVar = CType(CurrentVariable, KMReference)
                        ElseIf CurrentVariableSaved IsNot Nothing Then
                            refVar = CType(CurrentVariableSaved, KMReference)
                        End If
                        If refVar Is Nothing Then
                            If CurrentAttribute IsNot Nothing Then
                                CurrentDerivation = CurrentAttribute.Derivation
                            End If
                        ElseIf refVar.EmbAttribute IsNot Nothing Then
                            CurrentDerivation = refVar.EmbAttribute.Derivation
                        End If

                        Me.CurrentDExpression = CurrentDerivation.ExpressionList(flexGrid.Row)

                        ' Checked adds the expression to the model's current group. Any other
                        ' check state removes it.
                        checkv = flexGrid.GetCellCheck(e.Row, e.Col)
                        If checkv = CheckEnum.Checked Then
                            CurrentDExpression.includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                        Else
                            CurrentDExpression.deleteFromGroup(frmPKMMain.CurrentPKM.currentGroup)
                        End If

                        ' A group change is not a text edit, so this flag makes the tail mark the
                        ' model modified regardless of the update flags.
                        flag_dv_modified = True
                    End If

                ' The comment grid has no per-column handling; only the shared tail runs for it.
                Case KMGridType.KMCommentGrid

                Case KMGridType.KMRefFileGrid

                    ' Reference-file grid: nothing happens unless the reference-file form exists.
                    If frmRefFile Is Nothing Then
                        Exit Sub
                    End If

                    If Not frmPKMMain.CurrentTreeDV.isSaveUndoDisabled Then
                        tMainForm.saveInUndoStack()
                    End If

                    ' The list is rebuilt before it is indexed by grid row. An empty list ends the
                    ' handler after the undo snapshot has already been pushed.
                    frmPKMMain.setCurrentRefFileList()
                    If frmPKMMain.CurrentRefFileList.Length = 0 Then
                        Exit Sub
                    End If

                    ' The reference file is the list item at the edited grid row.
                    Dim rfile As KMReferenceFile = frmPKMMain.CurrentRefFileList.Item(flexGrid.Row)
                    ' Column 5 is a checkbox, so text is read only for columns 1 to 4.
                    If flexGrid.Col < 5 Then ' no need to call GetData if only manipulating the checkbox column
                        strEnteredText = CType(flexGrid.GetData(flexGrid.Row, flexGrid.Col), String)
                    End If
                    Select Case flexGrid.Col
                        Case 1
                            rfile.FileAlias = strEnteredText
                        ' Column 2 shows the file name taken from the stored path. Anything typed
                        ' there is overwritten with getFileName(rfile.Path), so editing it never
                        ' changes the path.
                        Case 2 ' pathName
                            flexGrid.SetData(flexGrid.Row, 2, getFileName(rfile.Path))
                        Case 3
                            rfile.Notes = strEnteredText
                        ' Editing the full path in column 4 also refreshes the file name shown in
                        ' column 2.
                        Case 4
                            rfile.Path = strEnteredText
                            flexGrid.SetData(flexGrid.Row, 2, getFileName(rfile.Path))
                            Dim rpath As String = CStr(flexGrid.GetData(flexGrid.Row, 4))
                        ' Column 5 checkbox: checked adds the file to the current group, and any
                        ' other state removes it.
                        Case 5
                            checkv = flexGrid.GetCellCheck(e.Row, e.Col)
                            If checkv = CheckEnum.Checked Then
                                rfile.includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                            Else
                                rfile.deleteFromGroup(frmPKMMain.CurrentPKM.currentGroup)
                            End If
                            flag_dv_modified = True
                    End Select
                ' Local-variable grid: each row is the local reference of CurrentAttribute at the
                ' same index.
                Case KMGridType.KMLocalGrid

                    ' A current attribute is required because the locals list belongs to it.
                    If frmPKMMain.CurrentAttribute Is Nothing Then
                        Exit Sub
                    End If

                    If Not frmPKMMain.CurrentTreeDV.isSaveUndoDisabled Then
                        tMainForm.saveInUndoStack()
                    End If

                    Dim lstLocals As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
                    Dim lv As KMReference = lstLocals.Item(flexGrid.Row)
                    If flexGrid.Col < 5 Then
                        strEnteredText = CType(flexGrid.GetData(flexGrid.Row, flexGrid.Col), String)
                    End If
                    Select Case flexGrid.Col
                        ' Column 1 renames the local. A local's UID is L, then the name, then a
                        ' 36-character GUID string. So UID.Length - 37 is the name length and
                        ' Substring(1, i) is the name: a 41-character UID starting with Lrate
                        ' gives i = 4 and the name rate.
                        Case 1
                            If CurrentAttribute IsNot Nothing Then
                                If CurrentAttribute.LocalReferenceList.Length > 0 Then
                                    ' only want to check for duplicate name check if length of locals list is greater than zero
                                    Dim i As Integer
                                    i = lv.UID.Length - 37
                                    ' Re-entering the unchanged name ends the handler. This also
                                    ' keeps the duplicate scan below from matching the local
                                    ' against itself.
                                    If i > 0 Then
                                        If lv.UID.Substring(1, i) = strEnteredText Then
                                            'no change in local name - do nothing
                                            Exit Sub
                                        End If
                                    End If

                                    ' Scans every local, including this one, for a case-sensitive
                                    ' match with the entered name.
                                    Dim flag2 As Boolean = False
                                    Dim vEntered As KMReference
                                    For Each vEntered In CurrentAttribute.LocalReferenceList
                                        Dim j As Integer
                                        j = vEntered.UID.Length - 37
                                        If j > 0 Then
                                            If vEntered.UID.Substring(1, j) = strEnteredText Then
                                                flag2 = True
                                            End If
                                        End If
                                    Next ' vEntered In

                                    ' A new unique name gets a fresh GUID appended, so the UID
                                    ' changes even though the visible name is just the typed text.
                                    If flag2 = False Then ' no duplicate name found
                                        If strEnteredText.Length > 0 Then
                                            ' UID composed of "L" prepended to user given name to distinguish user named variables from system named variables
                                            lv.UID = "L" & strEnteredText & System.Guid.NewGuid.ToString
                                            lv.isSystemNamed = False
                                        Else
                                            ' An empty name produces a system name LOCALn. The
                                            ' loop looks at system-named locals whose UID starts
                                            ' with LLOCAL and takes each name, such as LOCAL3. It
                                            ' parses the part after the first five characters as
                                            ' an integer and keeps one more than the largest. With
                                            ' LOCAL1 and LOCAL4 present the result is LOCAL5; with
                                            ' none it is LOCAL1. A suffix that is not an integer
                                            ' throws and is skipped by the empty Catch.
                                            Dim maxLocalIndex As Integer = 1
                                            Dim vEntered2 As KMReference
                                            For Each vEntered2 In CurrentAttribute.LocalReferenceList
                                                Dim k As Integer = vEntered2.UID.Length - 37
                                                If vEntered2.isSystemNamed And vEntered2.UID.StartsWith("LLOCAL") Then
                                                    Try
                                                        If maxLocalIndex <= CType(vEntered2.UID.Substring(1, k).Substring(5), Integer) Then
                                                            maxLocalIndex = CType(vEntered2.UID.Substring(1, k).Substring(5), Integer) + 1
                                                        End If
                                                    Catch ex As Exception
                                                    End Try
                                                End If
                                            Next

                                            lv.UID = "LLOCAL" & maxLocalIndex.ToString & System.Guid.NewGuid.ToString
                                            lv.isSystemNamed = True
                                        End If
                                    Else
                                        ' A duplicate name is reported in a message box, and the
                                        ' local gets a generated LOCALn name instead of the typed
                                        ' one.
                                        tMainForm.frmTopOff()
                                        Dim messageText1 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1a")
                                        Dim messageText2 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1b")
                                        Dim messageText3 As String = TextCust.GetMessageText("MessageHeader")

                                        MsgBox(messageText1 & strEnteredText & messageText2, MsgBoxStyle.OkOnly, messageText3)
                                        tMainForm.frmTopOn()
                                        ' Unlike the empty-name case, this scan ignores
                                        ' isSystemNamed. A user-named local called LOCAL7
                                        ' therefore also raises the next index, here to 8.
                                        Dim maxLocalIndex As Integer = 1
                                        Dim vEntered2 As KMReference
                                        For Each vEntered2 In CurrentAttribute.LocalReferenceList
                                            Dim k As Integer = vEntered2.UID.Length - 37
                                            If vEntered2.UID.StartsWith("LLOCAL") Then
                                                Try
                                                    If maxLocalIndex <= CType(vEntered2.UID.Substring(1, k).Substring(5), Integer) Then
                                                        maxLocalIndex = CType(vEntered2.UID.Substring(1, k).Substring(5), Integer) + 1
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        Next
                                        lv.UID = "LLOCAL" & maxLocalIndex.ToString & System.Guid.NewGuid.ToString
                                        lv.isSystemNamed = True
                                    End If ' flag = true

                                Else
                                    ' Branch for an empty locals list: the name is applied with
                                    ' the same UID rules but without a duplicate scan.
                                    If strEnteredText.Length > 0 Then
                                        lv.UID = "L" & strEnteredText & System.Guid.NewGuid.ToString
                                        lv.isSystemNamed = False
                                    Else
                                        Dim maxLocalIndex As Integer = 1
                                        Dim vEntered As KMReference
                                        For Each vEntered In CurrentAttribute.LocalReferenceList
                                            Dim k As Integer = vEntered.UID.Length - 37
                                            If vEntered.isSystemNamed And vEntered.UID.StartsWith("LLOCAL") Then
                                                Try
                                                    If maxLocalIndex <= CType(vEntered.UID.Substring(1, k).Substring(5), Integer) Then
                                                        maxLocalIndex = CType(vEntered.UID.Substring(1, k).Substring(5), Integer) + 1
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        Next
                                        lv.UID = "LLOCAL" & maxLocalIndex.ToString & System.Guid.NewGuid.ToString
                                        lv.isSystemNamed = True
                                    End If
                                End If
                            End If

                            ' The cell is rewritten from lv.name. After a rejected or empty entry
                            ' the grid therefore shows the generated name instead of the typed
                            ' text.
                            flexGrid.SetData(flexGrid.Row, 1, lv.name)

                            ' Views that show local names are redrawn. CurrentDExpression is
                            ' cleared before the comments view redisplays.
                            If Not frmDerivation Is Nothing Then
                                frmDerivation.DisplayPKMData()
                            End If
                            If Not frmComments Is Nothing Then
                                CurrentDExpression = Nothing
                                frmComments.DisplayPKMData()
                            End If
                            ' names are updated starting from the root node of the data view tree
                            Dim rootNode As TreeNode = frmPKMMain.TreeViewDataView.Nodes(0)
                            ' The data-view tree must have a node at index 0 for the lookup above
                            ' to succeed; otherwise the outer Catch reports the error.
                            frmPKMMain.TreeViewDataView.UpdateNames(rootNode)
                            ' Selection returns to column 1 of the row saved at the start. Form
                            ' headers are refreshed only when the display flag is clear.
                            flexGrid.Select(CInt(saveRow), 1)
                            If Not tMainForm.inDisplayPKMDataFlag Then
                                tMainForm.UpdateFormHeaders(KMGridType.NoGrid)
                            End If
                            flexGrid.Focus()

                        ' Column 2 names an attribute of the local's source entity, which is found
                        ' from the first character of lv.SourceUID. A means the UID is an
                        ' attribute, and its parent entity is used. E or 0 means the UID is an
                        ' entity. An empty SourceUID clears the cell.
                        Case 2

                            Dim srcAttributeUID As String = CType(flexGrid.GetData(flexGrid.Row, 2), String)
                            If srcAttributeUID = "" Then Exit Sub
                            Dim selectedLocal As New KMLocalVar(lv, tMainForm)
                            Dim selPKM As ElbeVik.PKM = selectedLocal.SourcePKM
                            ' SourcePKM comes from the KMLocalVar wrapper. Without a source model
                            ' nothing changes and the typed name stays in the cell.
                            If selPKM Is Nothing Then Exit Sub
                            Dim srcEntity As KMEntity
                            If lv.SourceUID = "" Then
                                flexGrid.SetData(flexGrid.Row, 2, "")
                                Exit Sub
                            ElseIf lv.SourceUID.Substring(0, 1) = "A" Then
                                Dim att As KMEntAttribute = FindAttributeFromUID(selPKM.RootEntity, lv.SourceUID)
                                srcEntity = DirectCast(att.ParentObject, KMEntity)
                            ElseIf lv.SourceUID.Substring(0, 1) = "E" Or lv.SourceUID.Substring(0, 1) = "0" Then
                                Dim entUID As String = lv.SourceUID
                                srcEntity = FindEntFromUID(selPKM.RootEntity, entUID)
                            End If
                            Dim vAttributeList As KMAttributeList = srcEntity.AttributeList
                            Dim vAttribute As KMEntAttribute
                            Dim attFound As KMEntAttribute
                            ' Attribute names are compared case-insensitively. There is no Exit
                            ' For, so if several names match, the last one wins.
                            For Each vAttribute In vAttributeList
                                If vAttribute.Name.ToUpper = srcAttributeUID.ToUpper Then
                                    attFound = vAttribute
                                End If
                            Next
                            ' An unknown attribute name is erased from the cell, and the local's
                            ' existing link is left as it was.
                            If attFound Is Nothing Then
                                flexGrid.SetData(flexGrid.Row, 2, "")
                                Exit Sub
                            End If
                            ' Unless the display flag is set, the local is linked directly to the
                            ' found attribute and its SourceUID switches to that attribute's UID.
                            ' The current attribute is then recalculated through frmAtt and the
                            ' row is redrawn.
                            If Not tMainForm.inDisplayPKMDataFlag Then
                                lv.DirectSourceAttribute = attFound
                                lv.SourceUID = attFound.UID
                                frmPKMMain.frmAtt.calculateAttribueValue(frmPKMMain.CurrentPKM, DirectCast(CurrentAttribute.ParentObject, KMEntity), CurrentAttribute, True)
                                DisplayGridRow(saveRow)
                            End If
                            tMainForm.Refresh()
                            Me.Refresh()

                        ' Column 4 is the local's value. A local linked to a source attribute
                        ' writes the text straight into that attribute's Value. An unlinked local
                        ' stores it as its embedded value and runs it through the same brace,
                        ' bracket and syntax steps as the derivation grid.
                        Case 4 ' local value column
                            'handle entered text
                            If Not tMainForm.inDisplayPKMDataFlag And Not updatingAttributeAfterDerivChange Then
                                If lv.DirectSourceAttribute IsNot Nothing Then
                                    lv.DirectSourceAttribute.Value = strEnteredText
                                    DisplayGridRow(saveRow)
                                    updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value, True, True)
                                Else
                                    ' The trimmed text is stored as the embedded value before any
                                    ' checking, so it is kept even if the checker changes the text
                                    ' that is shown.
                                    Dim strTrimmedEntry As String = strEnteredText.Trim 'held in EmbededAttribute.Derivation.DExpression
                                    userEntry = strEnteredText 'local
                                    Dim oldExpression As String = lv.EmbeddedValue
                                    lv.EmbeddedValue = strTrimmedEntry

                                    strEnteredText = insertCurlyBraces(strTrimmedEntry, True)
                                    strEnteredText = insertCurlyBraces(strEnteredText, False)
                                    strEnteredText = insertSquareBrackets(strEnteredText, True)
                                    strEnteredText = insertSquareBrackets(strEnteredText, False)
                                    tMainForm.strUserExprEntry = strEnteredText
                                    ' pipedAttributeList is saved and restored around checkSyntax
                                    ' so anything the checker leaves in it does not outlast this
                                    ' call. Only entries starting with = are checked.
                                    Dim saveExprList As String = pipedAttributeList
                                    If strEnteredText.Trim.StartsWith("=") Then
                                        strEnteredText = checkSyntax(strEnteredText)
                                    End If
                                    pipedAttributeList = saveExprList
                                    If Not tMainForm.exprCheckerCalled And Not variableCheckCalledExprChecker Then
                                        strEnteredText = tMainForm.strUserExprEntry
                                    End If
                                    'if value included other local names add to dependency list
                                    If (pipedAttributeList = "") Or (pipedAttributeList.IndexOf(strEnteredText.Trim) < 0) Then
                                        updateDerivationFromVariable(lv.EmbAttribute, strEnteredText)
                                    End If

                                    ' The embedded attribute is recalculated on the same test.
                                    ' Here the last argument is False, where the global branch
                                    ' passes True.
                                    If (pipedAttributeList.IndexOf(strEnteredText.Trim) < 0) Or ((pipedAttributeList = "") And strEnteredText.Trim.StartsWith("=")) Then
                                        calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, lv.EmbAttribute, False)
                                    End If

                                    If currentComboBox Is Nothing Then ' updateDomainAttributeValues being called elsewhere
                                        updateDomainAttributeValues(CurrentPKM.PropertyList(2).Value, True, True)
                                    End If

                                    DisplayGridRow(saveRow)
                                End If
                            End If
                            ' These refreshes run for every column-4 edit, including edits made
                            ' while the display flag is set. Outside the globals tree, locals are
                            ' recalculated only when no combo box is active, and then globals are
                            ' recalculated on tMainForm and the global form is updated.
                            Me.Refresh()
                            tMainForm.Refresh()

                            calculateGlobalVarValues()
                            If Not tMainForm.isGlobalsTree Then

                                If currentComboBox Is Nothing Then
                                    tMainForm.calculateLocalVarValues()
                                End If
                                tMainForm.calculateGlobalVarValues()
                                If frmPKMMain.frmGlobal IsNot Nothing Then
                                    frmPKMMain.frmGlobal.UpdateGlobalVariablesValues()
                                End If
                            End If
                            If frmPKMMain.frmDerivation IsNot Nothing Then
                                frmDerivation.DisplayPKMData()
                            End If
                            flexGrid.Focus()
                        ' Column 5 stores the description and redraws the row.
                        Case 5
                            assignDescription(lv.EmbeddedDescription, strEnteredText)
                            DisplayGridRow(saveRow)
                        ' Column 3 is the local's source path, written as model::\entity\path or,
                        ' for the current model, .\entity\path.
                        Case 3

                            Dim newLocal As New KMLocalVar(lv, tMainForm)
                            ' handle entered text
                            If strEnteredText = "" Then
                                ' Clearing the path resets it to the current model's root, unlinks
                                ' the source attribute and clears column 2. When the display flag
                                ' is clear, it also recalculates values and refreshes the
                                ' attribute form, with inUpdatingVariable set during the update
                                ' and the form's selected row restored afterwards.
                                SetLocalVarPathname(".", "\")
                                lv.DirectSourceAttribute = Nothing
                                lv.SourceUID = Nothing
                                flexGrid.SetData(flexGrid.Row, 2, "")
                                If Not tMainForm.inDisplayPKMDataFlag Then
                                    calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, lv.EmbAttribute, True)
                                    updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value, True, True)
                                    If Not frmPKMMain.frmAtt Is Nothing Then
                                        inUpdatingVariable = True
                                        Dim row As Object = frmAtt.flexGrid.row
                                        frmAtt.UpdateAttributeValues()
                                        frmAtt.flexgrid.select(row, 1)
                                        inUpdatingVariable = False
                                    End If
                                End If
                                Return
                            End If
                            ' The text is split at the first ::, with the model name before it and
                            ' the entity path after it. Without :: the model is . and one leading
                            ' dot is dropped. For example, Other::Root\Pump gives Other and
                            ' Root\Pump, and .\Root\Pump gives . and \Root\Pump.
                            Dim j As Integer = strEnteredText.IndexOf("::")
                            Dim pkmName As String
                            Dim entityName As String
                            If j < 0 Then
                                pkmName = "."
                                If strEnteredText.Substring(0, 1) = "." Then
                                    entityName = strEnteredText.Substring(1)
                                Else
                                    entityName = strEnteredText
                                End If
                            Else
                                pkmName = strEnteredText.Substring(0, j)
                                entityName = strEnteredText.Substring(j + 2)
                            End If

                            ' An empty entity path, as in Other:: or a lone dot, is stored as
                            ' typed and no entity is resolved.
                            If entityName = "" Then
                                SetLocalVarPathname(pkmName, entityName)
                                Exit Sub
                            End If
                            ' A leading backslash is added if missing, and the cell is rewritten
                            ' in this form, so Other::Root\Pump becomes Other::\Root\Pump.
                            Dim x As String = entityName.Substring(0, 1)
                            If x <> "\" Then
                                entityName = "\" + entityName
                            End If

                            If pkmName <> "." Then
                                flexGrid.SetData(flexGrid.Row, flexGrid.Col, pkmName + "::" + entityName)
                            Else
                                flexGrid.SetData(flexGrid.Row, flexGrid.Col, pkmName + entityName)
                            End If

                            ' find referenced entity by identifying the PKM in the references
                            Dim selectedPKM As ElbeVik.PKM

                            ' The model is the current one for ., otherwise an opened model with
                            ' that name, then a closed one. If neither is found, the model name is
                            ' underlined in column 3 from offset 0 for its length, the path is
                            ' still stored, column 2 is cleared and the handler ends.
                            If pkmName = "." Then
                                selectedPKM = frmPKMMain.CurrentPKM
                            Else
                                selectedPKM = findOpenedPKM(pkmName, tMainForm)
                                If selectedPKM Is Nothing Then
                                    selectedPKM = findClosedPKM(pkmName)
                                End If

                                If selectedPKM Is Nothing Then
                                    hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, pkmName.Length, TextHighlightStyle.RedJaggedLine))
                                    SetLocalVarPathname(pkmName, entityName)
                                    flexGrid.SetData(flexGrid.Row, 2, "")
                                    Exit Sub
                                End If
                            End If

                            If selectedPKM Is Nothing Then Exit Sub


                            Dim list As New Microsoft.VisualBasic.Collection
                            Dim sourceEntity As ElbeVik.KMEntity
                            Dim sourceEntityUID As String
                            ' obtain the list of entity names in the path
                            list = GetEntityNameList(entityName)
                            Dim success As Boolean = False
                            ' Walks the path from the root. Item 1 must equal the root entity's
                            ' name, and each later item must equal the name of a direct sub-entity
                            ' of the entity matched so far, compared case-sensitively. For Plant,
                            ' Pump, Motor the root must be Plant, then a child Pump, then its
                            ' child Motor. Any miss clears SourceUID, stores the path, underlines
                            ' the whole entered text, clears column 2 and ends the handler.
                            For j = 1 To list.Count
                                If j = 1 Then
                                    ' position the current object pointer to the correct parent
                                    sourceEntity = selectedPKM.RootEntity
                                    sourceEntityUID = sourceEntity.UID
                                    If sourceEntity.Name <> list.Item(1) Then
                                        success = False
                                        Dim myList As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
                                        myList(flexGrid.Row).SourceUID = ""
                                        SetLocalVarPathname(pkmName, entityName)
                                        hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, strEnteredText.Length, TextHighlightStyle.RedJaggedLine))
                                        flexGrid.SetData(flexGrid.Row, 2, "")
                                        Exit Sub
                                    Else
                                        success = True
                                    End If
                                Else
                                    If Not success Then
                                        Dim myList As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
                                        myList(flexGrid.Row).SourceUID = ""
                                        SetLocalVarPathname(pkmName, entityName)
                                        hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, strEnteredText.Length, TextHighlightStyle.RedJaggedLine))
                                        flexGrid.SetData(flexGrid.Row, 2, "")
                                        Exit Sub
                                    End If
                                    Dim entList As KMEntityList = sourceEntity.SubEntityList
                                    If entList.Length = 0 Then
                                        success = False
                                        Dim myList As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
                                        myList(flexGrid.Row).SourceUID = ""
                                        SetLocalVarPathname(pkmName, entityName)
                                        hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, strEnteredText.Length, TextHighlightStyle.RedJaggedLine))
                                        flexGrid.SetData(flexGrid.Row, 2, "")
                                        Exit Sub
                                    End If
                                    Dim vSubEntity As KMEntity
                                    For Each vSubEntity In entList
                                        ' success is reset for each child tried, so it ends True
                                        ' only if some child matched. A level with no match is
                                        ' caught at the start of the next step or after the loop.
                                        success = False
                                        If vSubEntity.Name = list.Item(j) Then
                                            sourceEntity = vSubEntity
                                            sourceEntityUID = sourceEntity.UID
                                            success = True
                                            Exit For
                                        End If
                                    Next
                                End If
                            Next

                            If Not success Then

                                Dim myList As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
                                myList(flexGrid.Row).SourceUID = ""
                                SetLocalVarPathname(pkmName, entityName)
                                hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, strEnteredText.Length, TextHighlightStyle.RedJaggedLine))
                                flexGrid.SetData(flexGrid.Row, 2, "")
                                Exit Sub
                            End If
                            ' When the display flag is clear, the reference's SourceUID becomes
                            ' the resolved entity's UID. The source model's file path is appended
                            ' to referencedPKModels with a | separator, so a.pkm becomes
                            ' a.pkm|b.pkm. IndexOf is a plain substring test, so a path already
                            ' appearing anywhere in the string is not added again.
                            If Not tMainForm.inDisplayPKMDataFlag Then
                                Dim myList As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
                                Dim mylv As KMReference = myList(flexGrid.Row)
                                mylv.SourceUID = sourceEntity.UID
                                Dim sourcePKM As String = frmPKMMain.CurrentPKM.referencedPKModels
                                Dim curLocalVar As New KMLocalVar(mylv, tMainForm)
                                If sourcePKM.IndexOf(curLocalVar.SourceFilePath) < 0 Then
                                    frmPKMMain.CurrentPKM.referencedPKModels = sourcePKM & "|" & curLocalVar.SourceFilePath
                                End If
                            End If

                            ' The path is stored on every route that reaches here, including while
                            ' the display flag is set.
                            SetLocalVarPathname(pkmName, entityName)
                        ' Column 6 checkbox: checked adds the local to the current group, and any
                        ' other state removes it.
                        Case 6 'include in group column
                            checkv = flexGrid.GetCellCheck(e.Row, e.Col)
                            If checkv = CheckEnum.Checked Then
                                lv.includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                            Else
                                lv.deleteFromGroup(frmPKMMain.CurrentPKM.currentGroup)
                            End If
                            flag_dv_modified = True
                    End Select

                ' Global-variable grid: each row is the current model's global reference at the
                ' same index. An empty list ends the handler before any undo snapshot.
                Case KMGridType.KMGlobalGrid

                    If frmPKMMain.CurrentPKM.GlobalReferenceList.Length = 0 Then
                        Exit Sub
                    End If

                    If Not frmPKMMain.CurrentTreeDV.isSaveUndoDisabled Then
                        tMainForm.saveInUndoStack()
                    End If

                    Dim glist As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
                    Dim gv As KMReference = glist.Item(flexGrid.Row)
                    Select Case flexGrid.Col
                        ' A global's UID is G followed directly by the name, with no GUID, so
                        ' Substring(1, Length - 1) is the name: Grate gives rate. Re-entering the
                        ' current name ends the handler.
                        Case 1
                            ' concat "G" preceding user given name for global references
                            ' preceding local references with "L"
                            If frmPKMMain.CurrentPKM.GlobalReferenceList.Length > 0 Then
                                If gv.UID = "G" & strEnteredText Then
                                    ' no change in global name
                                    Exit Sub
                                End If
                                ' The duplicate scan is case-sensitive and includes this global,
                                ' but an unchanged name has already exited above.
                                Dim flag2 As Boolean = False
                                Dim vEntered As KMReference
                                For Each vEntered In frmPKMMain.CurrentPKM.GlobalReferenceList
                                    Dim j As Integer
                                    j = vEntered.UID.Length - 1
                                    If j > 0 Then
                                        If vEntered.UID.Substring(1, j) = strEnteredText Then
                                            flag2 = True
                                        End If
                                    End If
                                Next
                                ' A non-empty, unique name makes the global user-named. A
                                ' duplicate is reported and replaced by a generated GLOBALn name.
                                If (strEnteredText <> "") Then
                                    If flag2 = False Then
                                        gv.isSystemNamed = False
                                        gv.UID = "G" & strEnteredText
                                    Else
                                        tMainForm.frmTopOff()
                                        Dim messageText1 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1a")
                                        Dim messageText2 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.2b")
                                        Dim messageText3 As String = TextCust.GetMessageText("MessageHeader")
                                        MsgBox(messageText1 & strEnteredText & messageText2, MsgBoxStyle.OkOnly, messageText3)
                                        tMainForm.frmTopOn()
                                        ' The index is one more than the largest integer after the
                                        ' seven-character GGLOBAL prefix, counting every global
                                        ' whether system-named or not. With GGLOBAL2 and GGLOBAL9
                                        ' present it is 10. A suffix that does not parse is
                                        ' skipped by the empty Catch.
                                        Dim maxGlobalIndex As Integer = 1
                                        Dim glVar As KMReference
                                        For Each glVar In frmPKMMain.CurrentPKM.GlobalReferenceList
                                            If glVar.UID.StartsWith("GGLOBAL") Then
                                                Try
                                                    If maxGlobalIndex <= CType(glVar.UID.Substring(7), Integer) Then
                                                        maxGlobalIndex = CType(glVar.UID.Substring(7), Integer) + 1
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        Next
                                        gv.UID = "GGLOBAL" & maxGlobalIndex.ToString
                                        gv.isSystemNamed = True
                                    End If
                                Else
                                    ' An empty name generates GLOBALn the same way, but only
                                    ' system-named globals count toward the index.
                                    Dim maxGlobalIndex As Integer = 1
                                    Dim glVar As KMReference
                                    For Each glVar In frmPKMMain.CurrentPKM.GlobalReferenceList
                                        If glVar.isSystemNamed And glVar.UID.StartsWith("GGLOBAL") Then
                                            Try
                                                If maxGlobalIndex <= CType(glVar.UID.Substring(7), Integer) Then
                                                    maxGlobalIndex = CType(glVar.UID.Substring(7), Integer) + 1
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    Next

                                    gv.UID = "GGLOBAL" & maxGlobalIndex.ToString
                                    gv.isSystemNamed = True
                                End If
                            End If
                            ' The cell is rewritten from gv.name and the row redrawn. The globals
                            ' tree refreshes its names only when tMainForm.isGlobalBoxChecked is
                            ' set.
                            flexGrid.SetData(flexGrid.Row, 1, gv.name)
                            DisplayGridRow(saveRow)
                            If Not frmDerivation Is Nothing Then
                                frmDerivation.DisplayPKMData()
                            End If
                            If Not frmComments Is Nothing Then
                                CurrentDExpression = Nothing
                                frmComments.DisplayPKMData()
                            End If
                            If tMainForm.isGlobalBoxChecked Then
                                Dim rootNode As TreeNode = frmPKMMain.TreeViewDataViewGlobals.Nodes(0)
                                frmPKMMain.TreeViewDataViewGlobals.UpdateNames(rootNode)
                            End If
                            flexGrid.Select(CInt(saveRow), 1)
                            If Not tMainForm.inDisplayPKMDataFlag Then
                                tMainForm.UpdateFormHeaders(KMGridType.NoGrid)
                            End If
                            flexGrid.Focus()
                        ' Column 2 names an attribute of the global's source entity. Unlike the
                        ' local grid, a set display flag exits here at once, and the entity comes
                        ' straight from the KMGlobalVar wrapper's SourceEntity.
                        Case 2
                            'access a nametype from this PKM's RootNameList which matches curvalue and use
                            ' as sourceArg for the selected KMGlobalVar
                            If tMainForm.inDisplayPKMDataFlag Then Exit Sub

                            Dim srcAttributeUID As String = CType(flexGrid.GetData(flexGrid.Row, 2), String)
                            If srcAttributeUID = "" Then Exit Sub
                            Dim selectedGlobal As New KMGlobalVar(gv, tMainForm)
                            Dim selPKM As ElbeVik.PKM = selectedGlobal.SourcePKM
                            If selPKM Is Nothing Then Exit Sub
                            Dim srcEntity As KMEntity = selectedGlobal.SourceEntity
                            If srcEntity Is Nothing Then
                                flexGrid.SetData(flexGrid.Row, 2, "")
                                Exit Sub
                            End If
                            Dim vAttributeList As KMAttributeList = srcEntity.AttributeList
                            Dim vAttribute As KMEntAttribute
                            Dim attFound As KMEntAttribute
                            ' Case-insensitive match; Exit For makes the first matching attribute
                            ' win.
                            For Each vAttribute In vAttributeList
                                If vAttribute.Name.ToUpper = srcAttributeUID.ToUpper Then
                                    attFound = vAttribute
                                    Exit For
                                End If
                            Next
                            If attFound Is Nothing Then
                                flexGrid.SetData(flexGrid.Row, 2, "")
                                Exit Sub
                            End If
                            ' Links the global to the found attribute, refreshes domain values
                            ' through the global form if it is open, redraws the row and
                            ' redisplays the attribute form.
                            If Not tMainForm.inDisplayPKMDataFlag Then
                                gv.DirectSourceAttribute = attFound
                                gv.SourceUID = attFound.UID
                                If frmGlobal IsNot Nothing Then
                                    frmGlobal.updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value, True, True)
                                End If
                                DisplayGridRow(saveRow)
                                If frmPKMMain.frmAtt IsNot Nothing Then
                                    frmPKMMain.frmAtt.DisplayPKMData()
                                End If
                            End If
                            tMainForm.Refresh()
                            Me.Refresh()
                        ' Column 4 is the global's value and follows the local branch with three
                        ' differences. assignList is first called on the embedded description with
                        ' an empty string. pipedAttributeList is not saved around checkSyntax. The
                        ' attribute recalculation passes True.
                        Case 4 ' global value column
                            'handle entered text
                            If Not tMainForm.inDisplayPKMDataFlag And Not updatingAttributeAfterDerivChange Then
                                If gv.DirectSourceAttribute IsNot Nothing Then
                                    gv.DirectSourceAttribute.Value = strEnteredText
                                    DisplayGridRow(saveRow)
                                    updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value, True, True)
                                Else

                                    Dim strTrimmedEntry As String = strEnteredText.Trim 'held in EmbededAttribute.Derivation.DExpression
                                    userEntry = strEnteredText
                                    Dim oldExpression As String = gv.EmbeddedValue
                                    assignList(gv.EmbeddedDescription, "")
                                    gv.EmbeddedValue = strTrimmedEntry

                                    strEnteredText = insertCurlyBraces(strTrimmedEntry, True)
                                    strEnteredText = insertCurlyBraces(strEnteredText, False)
                                    strEnteredText = insertSquareBrackets(strEnteredText, True)
                                    strEnteredText = insertSquareBrackets(strEnteredText, False)
                                    tMainForm.strUserExprEntry = strEnteredText
                                    If strEnteredText.Trim.StartsWith("=") Then
                                        strEnteredText = checkSyntax(strEnteredText)
                                    End If

                                    'checkSyntax will set strEnteredText to return value
                                    If Not tMainForm.exprCheckerCalled And Not variableCheckCalledExprChecker Then
                                        strEnteredText = tMainForm.strUserExprEntry
                                    End If
                                    ' Here the row is redrawn before the dependency update; the
                                    ' local branch redraws it afterwards.
                                    DisplayGridRow(saveRow)
                                    'if value included other names add to dependency list
                                    If (pipedAttributeList = "") Or (pipedAttributeList.IndexOf(strEnteredText.Trim) < 0) Then
                                        updateDerivationFromVariable(gv.EmbAttribute, strEnteredText)
                                    End If

                                    If (pipedAttributeList.IndexOf(strEnteredText.Trim) < 0) Or ((pipedAttributeList = "") And strEnteredText.Trim.StartsWith("=")) Then
                                        calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, gv.EmbAttribute, True)
                                    End If

                                    If currentComboBox Is Nothing Then ' updateDomainAttributeValues being called elsewhere
                                        updateDomainAttributeValues(CurrentPKM.PropertyList(2).Value, True, True)
                                    End If
                                    ' Globals, then locals, are recalculated on tMainForm so that
                                    ' variables depending on this value pick it up.
                                    tMainForm.calculateGlobalVarValues()
                                    tMainForm.calculateLocalVarValues()
                                End If
                            End If
                            ' These refreshes run for every column-4 edit, including edits made
                            ' while the display flag is set. The attribute form keeps its selected
                            ' row: the row is read before the update and selected again after it,
                            ' with inUpdatingVariable set in between.
                            Me.Refresh()
                            tMainForm.Refresh()
                            If frmPKMMain.frmDerivation IsNot Nothing Then
                                frmDerivation.DisplayPKMData()
                            End If
                            If Not frmPKMMain.frmAtt Is Nothing Then
                                inUpdatingVariable = True
                                Dim row As Object = frmAtt.flexGrid.row
                                frmAtt.UpdateAttributeValues()
                                frmAtt.flexGrid.select(row, 1)
                                inUpdatingVariable = False
                            End If
                            flexGrid.Focus()

                        ' Column 5 stores the description and redraws the row.
                        Case 5
                            assignDescription(gv.EmbeddedDescription, strEnteredText)
                            DisplayGridRow(saveRow)
                        ' Column 3 sets the global's source path with the same parsing, model
                        ' lookup and entity walk as the local grid. It writes through
                        ' SetGlobalVarPathname and the model's GlobalReferenceList.
                        Case 3
                            ' handle entered text
                            Dim newGlobal As New KMLocalVar(gv, tMainForm)
                            ' An empty path resets to the current model's root and unlinks the
                            ' source, as for locals.
                            If strEnteredText = "" Then
                                SetGlobalVarPathname(".", "\")
                                gv.DirectSourceAttribute = Nothing
                                gv.SourceUID = Nothing
                                flexGrid.SetData(flexGrid.Row, 2, "")
                                If Not tMainForm.inDisplayPKMDataFlag Then
                                    calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, gv.EmbAttribute, True)
                                    updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value, True, True)
                                    If Not frmPKMMain.frmAtt Is Nothing Then
                                        inUpdatingVariable = True
                                        Dim row As Object = frmAtt.flexGrid.row
                                        frmAtt.UpdateAttributeValues()
                                        frmAtt.flexGrid.select(row, 1)
                                        inUpdatingVariable = False
                                    End If
                                End If
                                Return
                            End If
                            Dim j As Integer = strEnteredText.IndexOf("::")
                            Dim pkmName As String
                            Dim entityName As String
                            If j < 0 Then
                                pkmName = "."
                                If strEnteredText.Substring(0, 1) = "." Then
                                    entityName = strEnteredText.Substring(1)
                                Else
                                    entityName = strEnteredText
                                End If
                            Else
                                pkmName = strEnteredText.Substring(0, j)
                                entityName = strEnteredText.Substring(j + 2)
                            End If

                            ' test for good entry for global variable

                            If entityName = "" Then
                                ' An empty entity path is stored without resolving anything.
                                SetGlobalVarPathname(pkmName, entityName)
                                Exit Sub
                            End If
                            Dim x As String = entityName.Substring(0, 1)
                            If x <> "\" Then
                                entityName = "\" + entityName
                            End If

                            If pkmName <> "." Then
                                flexGrid.SetData(flexGrid.Row, flexGrid.Col, pkmName + "::" + entityName)
                            Else
                                flexGrid.SetData(flexGrid.Row, flexGrid.Col, pkmName + entityName)
                            End If


                            ' find referenced entity by identifying the PKM in the references
                            Dim selectedPKM As ElbeVik.PKM
                            ' Lookup order is the current model for ., then an opened model, then
                            ' a closed one. A miss underlines the model name and ends the handler.
                            If pkmName = "." Then
                                selectedPKM = frmPKMMain.CurrentPKM
                            Else
                                selectedPKM = findOpenedPKM(pkmName, tMainForm)
                                If selectedPKM Is Nothing Then
                                    selectedPKM = findClosedPKM(pkmName)
                                End If

                                If selectedPKM Is Nothing Then
                                    hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, pkmName.Length, TextHighlightStyle.RedJaggedLine))
                                    SetGlobalVarPathname(pkmName, entityName)
                                    flexGrid.SetData(flexGrid.Row, 2, "")
                                    Exit Sub
                                End If
                            End If

                            If selectedPKM Is Nothing Then Exit Sub

                            Dim list As New Microsoft.VisualBasic.Collection
                            Dim sourceEntity As ElbeVik.KMEntity
                            Dim sourceEntityUID As String
                            list = GetEntityNameList(entityName)
                            Dim success As Boolean = False
                            ' Same root-first, case-sensitive walk as for locals. Every failure
                            ' clears SourceUID, stores the path, underlines the entered text and
                            ' clears column 2.
                            For j = 1 To list.Count
                                If j = 1 Then
                                    ' position the current object pointer to the correct parent
                                    sourceEntity = selectedPKM.RootEntity
                                    sourceEntityUID = sourceEntity.UID
                                    If sourceEntity.Name <> list.Item(1) Then
                                        success = False
                                        Dim myList As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
                                        myList(flexGrid.Row).SourceUID = ""
                                        SetGlobalVarPathname(pkmName, entityName)
                                        hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, strEnteredText.Length, TextHighlightStyle.RedJaggedLine))
                                        flexGrid.SetData(flexGrid.Row, 2, "")
                                        Exit Sub
                                    Else
                                        success = True
                                    End If
                                Else
                                    If Not success Then
                                        Dim myList As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
                                        myList(flexGrid.Row).SourceUID = ""
                                        SetGlobalVarPathname(pkmName, entityName)
                                        flexGrid.SetData(flexGrid.Row, 2, "")
                                        hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, strEnteredText.Length, TextHighlightStyle.RedJaggedLine))
                                        Exit Sub
                                    End If
                                    Dim entList As KMEntityList = sourceEntity.SubEntityList
                                    If entList.Length = 0 Then
                                        Dim myList As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
                                        myList(flexGrid.Row).SourceUID = ""
                                        SetGlobalVarPathname(pkmName, entityName)
                                        hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, strEnteredText.Length, TextHighlightStyle.RedJaggedLine))
                                        flexGrid.SetData(flexGrid.Row, 2, "")
                                        Exit Sub
                                    End If
                                    Dim vSubEntity As KMEntity
                                    For Each vSubEntity In entList
                                        success = False
                                        If vSubEntity.Name = list.Item(j) Then
                                            sourceEntity = vSubEntity
                                            sourceEntityUID = sourceEntity.UID
                                            success = True
                                            Exit For
                                        End If
                                    Next
                                End If
                            Next

                            If Not success Then
                                Dim myList As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
                                myList(flexGrid.Row).SourceUID = ""
                                SetGlobalVarPathname(pkmName, entityName)
                                hdCommand.AddHighlight(New HighlightDisplay(flexGrid.Row, 3, 0, strEnteredText.Length, TextHighlightStyle.RedJaggedLine))
                                flexGrid.SetData(flexGrid.Row, 2, "")
                                Exit Sub
                            End If

                            ' When the display flag is clear, the global's SourceUID is set to the
                            ' resolved entity. Its source file path is appended to
                            ' referencedPKModels unless it already appears there as a substring.
                            If Not tMainForm.inDisplayPKMDataFlag Then

                                Dim myList As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
                                Dim myGv As KMReference = myList(flexGrid.Row)
                                myGv.SourceUID = sourceEntity.UID
                                Dim sourcePKM As String = frmPKMMain.CurrentPKM.referencedPKModels
                                Dim curGlobalVar As New KMGlobalVar(myGv, tMainForm)
                                If sourcePKM.IndexOf(curGlobalVar.SourceFilePath) < 0 Then
                                    frmPKMMain.CurrentPKM.referencedPKModels = sourcePKM & "|" & curGlobalVar.SourceFilePath
                                End If
                            End If

                            ' The path is stored whether or not the display flag is set.
                            SetGlobalVarPathname(pkmName, entityName)
                        ' Column 6 checkbox: checked adds the global to the current group, and any
                        ' other state removes it.
                        Case 6 'include in group column
                            checkv = flexGrid.GetCellCheck(e.Row, e.Col)
                            If checkv = CheckEnum.Checked Then
                                gv.includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                            Else
                                gv.deleteFromGroup(frmPKMMain.CurrentPKM.currentGroup)
                            End If

                            flag_dv_modified = True

                    End Select
            End Select

            ' Shared tail, reached only by branches that did not exit early. Values are
            ' redisplayed and the header row is locked again.
            tMainForm.DisplayValues()
            flexGrid.Rows(0).AllowEditing = False
            ' The current cell is moved off the header row and off column 0, which is also made
            ' read-only, so the next edit starts on a data cell.
            If flexGrid.Row = 0 Then
                flexGrid.Row = 1
            End If
            If flexGrid.Col = 0 Then
                flexGrid.Col = 1
                flexGrid.Cols(0).AllowEditing = False
            End If
            ' The model is marked modified when none of tMainForm's tree-select, subordinate-grid
            ' or display flags is set, or whenever a checkbox branch set flag_dv_modified.
            If ((Not tMainForm.inUpdateAfterTreeNodeSelectFlag) And (Not tMainForm.inUpdateSubordinateGridsFlag) And (Not tMainForm.inDisplayPKMDataFlag)) Or (flag_dv_modified) Then
                ' preceding boolean set in cases where want to see modify indicator which offers checkin of file immediately following non-editing changes
                ' such as group inclusion, active deselect, ...
                tMainForm.MarkModified()
            End If
        Catch ue As Exception
            ' Any exception in the body is shown in a message box with its text and then
            ' swallowed. Model changes made before the failure stay in place.
            tMainForm.frmTopOff()
            Dim messageText1 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.3")
            Dim messageText2 As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(messageText1 & ue.Message, MsgBoxStyle.OkOnly, messageText2)
            tMainForm.frmTopOn()
        End Try
    End Sub


#End Region

End Class
