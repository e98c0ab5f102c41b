' Part of the search form: it counts matches case-insensitively, replaces text while matching
' case, and handles the text, list and reference tabs plus docking, undocking and closing of the
' form. Checking a group header row in either result grid copies its check to the rows beneath it,
' and each row is marked by setting SelIndex and calling a mark routine, with SearchGoToFlag
' raised meanwhile. Reference-tab controls write straight into CurrentPKM.PropertyList entries. A
' one-shot timer holds a pending grid selection in tmr_Code and tmr_Ind and applies it about 100
' ms later. Closing and undocking both call GUIModules.CloseDockedForms before restoring the main
' form's menus, focus and layout.
#Region "Imported Namespaces"
Imports C1.Win.C1FlexGrid
Imports TXTextControl
Imports TXTextControl.ReferenceField
#End Region

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Text Constant to Use as Replaceable Characters in Monitoring the Data Grids"

#End Region

#Region "Module Level Variables: Search Lists"

    'Main Form Reference

#End Region

#Region "Module Level Variables: Search Logic"


#End Region

#Region "Module Level Variables: Timer Data"

    ''' <summary>
    ''' Pending selection request shared by TimeDisplay and tmrGridFinish_Tick; "C" selects a row in
    ''' the comments grid, and the tick resets it to "" so a handled request is not applied again.
    ''' </summary>
    Private tmr_Code As String
    ''' <summary>
    ''' Row index for the pending request; the tick resets it to -1 after each run, and only values
    ''' from 1 to Rows.Count - 1 are accepted for "C".
    ''' </summary>
    Private tmr_Ind As Integer

#End Region

#Region "Search Functions Defined in Public Module: Replace All"

    'CountReplacements()
    Friend Shared Function CountReplacements(ByVal where As String, ByVal what As String) As Integer

        'Requires: None
        'Effects: Based on the text in 'what' and the string in 'where', count the number
        '               of instances of 'what' in what.
        'Modifies: CountReplacements
        'EXCEPTION: None

        'Locals
        Dim found As Boolean
        ' One-based position returned by InStr within the remaining tail, or 0 when no further
        ' match exists.
        Dim index As Integer
        ' Zero-based offset into wH where the next search starts; it only moves forward, so
        ' matches are counted without overlap.
        Dim ptr As Integer
        Dim wH As String

        'Initialize locals 
        found = True
        ' Assigning to the function name sets the return value, so the count builds up in place
        ' and is returned when the loop ends.
        CountReplacements = 0
        ptr = 0
        wH = where

        'Find number to replace
        While found
            index = 0
            ' The ptr < Length guard stops the search once the pointer reaches the end, where
            ' Substring(ptr) would leave nothing to search. CompareMethod.Text makes the match
            ' case-insensitive.
            If ptr < wH.Length Then index = InStr(wH.Substring(ptr), what, CompareMethod.Text)
            If index = 0 Then
                found = False
            Else
                ' Jumps past the whole match: the tail offset plus index - 1 is the match start,
                ' and adding what.Length moves past it. For where "abcabc" and what "bc", the
                ' first match gives ptr 0+2+2-1 = 3, the second gives 3+2+2-1 = 6, and the count
                ' ends at 2. For "aaa" with "aa" the count is 1, because overlaps are skipped.
                ptr += index + what.Length - 1
                CountReplacements += 1
            End If
        End While

    End Function 'CountReplacements

    'DoReplace
    Friend Shared Function DoReplace(ByVal where As String, ByVal what As String, _
            ByVal byWhat As String) As String

        'Requires: where represents an editor string. what represents the string that will be replaced. 
        '               byWhat is the string we want what replaced by.
        'Effects: Replaces all instances of what with byWhat. A computation of the correct
        '               case is done based on case of the first character of what and byWhat
        '               accordingly.
        'Modifies: None
        'EXCEPTION: None

        'Locals
        Dim firstChar As Char
        Dim found As Boolean
        Dim index As Integer
        Dim newWhat As String
        Dim ptr As Integer
        Dim wH As String

        'Calculate firstChar
        Dim tmp() As Char = byWhat.ToCharArray()
        ' An empty byWhat counts as starting with an upper-case letter, so it goes down the plain
        ' Replace path.
        If tmp.Length = 0 Then
            firstChar = "A"c
        Else
            firstChar = tmp(0)
        End If

        'Init locals
        wH = where
        found = True
        ptr = 0

        'Quick check: you just change the case amd call it a day. 
        If Char.IsUpper(firstChar) Then
            ' When the replacement starts with a capital, every case-insensitive match is replaced
            ' by byWhat exactly as typed, with no per-match case change.
            wH = Replace(where, what, byWhat, Compare:=CompareMethod.Text)
        Else
            ' Lower-case or non-letter replacement: each match is located in turn, and the first
            ' letter of byWhat takes on the case of the first letter of the text it replaces.
            While found
                index = 0
                If ptr < wH.Length Then index = InStr(wH.Substring(ptr), what, CompareMethod.Text)
                If index = 0 Then
                    found = False
                Else
                    ' Reads the actual matched text in wH to find the case of its first character;
                    ' index - 1 converts InStr's one-based result to a Substring offset.
                    tmp = wH.Substring(ptr).Substring(index - 1).ToCharArray()
                    firstChar = tmp(0)
                    If Char.IsUpper(firstChar) Then
                        ' The matched text starts with a capital, so only the first letter of
                        ' byWhat is upper-cased and the rest is kept as given.
                        newWhat = byWhat.Substring(0, 1).ToUpper() & _
                            byWhat.Substring(1)
                    ElseIf Char.IsLower(firstChar) Then
                        newWhat = byWhat.Substring(0, 1).ToLower() & _
                            byWhat.Substring(1)
                    Else
                        ' The matched text starts with a digit or symbol, so byWhat is inserted
                        ' unchanged.
                        newWhat = byWhat
                    End If
                    ' Splices the new text over the match: everything before ptr + index - 1, then
                    ' newWhat, then everything after the what.Length matched characters.
                    wH = wH.Substring(0, (ptr + index - 1)) & _
                        newWhat & wH.Substring((ptr + index - 1) + what.Length)
                    ' Advances by the inserted length, not the matched length, so the search
                    ' resumes right after the replacement and never matches inside it. For "Cat
                    ' cat" with what "cat" and byWhat "dog": the first match gives "Dog cat" and
                    ' ptr 3, the second gives "Dog dog" and ptr 7, and the loop ends at the
                    ' string's end.
                    ptr += index + byWhat.Length - 1
                End If
            End While
        End If
        DoReplace = wH

    End Function 'DoReplace

#End Region

#Region "Search Tab Event Handlers: Text Tab"

    Private Sub cboFTReplaceWith_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboFTReplaceWith.KeyDown
        'Add to the sorted list of replaceWith strings until the Maximum number of 7 items are listed
        'and replace the first item when the list reaches 7 items

        Dim ky As Keys
        ky = e.KeyCode

        ' Only Enter commits the typed text to the list of remembered replacement strings.
        If ky = Keys.Enter Then
            AddToReplaceWithList()
        End If

    End Sub 'cboFTReplaceWith_KeyDown

    ''' <summary>
    ''' Keeps the combo box items and frmPKMMain.ReplaceWithList in step: both get the same text
    ''' added, and when trimming, both drop their first entry.
    ''' </summary>
    Private Sub AddToReplaceWithList()
        'Adds the current replaceWith text to the list when it is not listed yet
        Dim found As Boolean = False
        Dim item As String

        For Each item In cboFTReplaceWith.Items
            If cboFTReplaceWith.Text = item Then found = True
        Next

        If Not found Then
            ' Trimming starts only once more than seven items are present; the oldest (first) item
            ' leaves the combo, and entry 1 leaves the shared list.
            If cboFTReplaceWith.Items.Count > 7 Then
                cboFTReplaceWith.Items.Remove(cboFTReplaceWith.Items(0))
                frmPKMMain.ReplaceWithList.Remove(1)
            End If
            cboFTReplaceWith.Items.Add(cboFTReplaceWith.Text)
            frmPKMMain.ReplaceWithList.Add(cboFTReplaceWith.Text)
        End If
    End Sub 'AddToReplaceWithList

#End Region

#Region "Search Tab Event Handlers: References Tab"

    Private Sub btnRFCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRFCancel.Click
        ' In this single-line If, both statements after Else run when the form is floating: the
        ' parent form is closed, then this form. A docked form instead reuses the Close button's
        ' handler.
        If isDocked Then cmdClose.PerformClick() Else Me.ParentForm.Close() : Me.Close()
    End Sub 'BtnRFCancel_Click

#Region "Set RefFile Flags: All, Selected, None"

    Private Sub cbxRFAllRefFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxRFAllRefFiles.CheckedChanged
        ' flgNew suppresses writes to CurrentPKM while the form is being set up.
        If flgNew Then Exit Sub

        ' The All and Selected check boxes exclude each other. Unchecking the other box fires its
        ' own CheckedChanged handler, which writes "False" to its property, so 37 and 38 are never
        ' both "True" through these handlers.
        If cbxRFAllRefFiles.Checked Then
            CurrentPKM.PropertyList(37).Value = "True"
            If cbxRFSelRefFiles.Checked Then cbxRFSelRefFiles.Checked = False
        Else
            ' Properties are stored as the strings "True" and "False", not as Boolean values.
            CurrentPKM.PropertyList(37).Value = "False"
        End If
    End Sub 'cbxRFAllRefFiles_CheckedChanged

    Private Sub cbxRFSelRefFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxRFSelRefFiles.CheckedChanged
        If flgNew Then Exit Sub

        ' Mirror of the All handler, writing to property 38. Checking this box clears the All box,
        ' whose handler then stores "False" in property 37.
        If cbxRFSelRefFiles.Checked Then
            CurrentPKM.PropertyList(38).Value = "True"
            If cbxRFAllRefFiles.Checked Then cbxRFAllRefFiles.Checked = False
        Else
            CurrentPKM.PropertyList(38).Value = "False"
        End If
    End Sub 'cbxRFSelRefFiles_CheckedChanged

#End Region

#Region "Set KMName"

    Private Sub txtRFKMName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRFKMName.TextChanged
        ' Saves the name to property 49 on every change, with no flgNew check and no validation.
        CurrentPKM.PropertyList(49).Value = txtRFKMName.Text
    End Sub 'txtRFKMName_TextChanged

    Private Sub btnRFSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRFSelect.Click
        'Opens form to select particular reference files
        Dim selRef As frmSelRefFiles
        ' A new modeless selection form is opened on each click, so several can be open at once.
        selRef = New frmSelRefFiles()
        selRef.Show()
    End Sub 'btnRFSelect_Click

#End Region

#End Region

#Region "Form Base Event Handlers"

#Region "When closed update backcolor within forms in case the color has changed"

    ''' <summary>
    ''' Resets the header label colour of each open grid form whose View menu entry is checked. A
    ''' form reference that is Nothing is skipped, so views that were never opened are left alone.
    ''' </summary>
    Private Sub UpdateBackcolor()
        If Mainform.MMViewComments.Checked AndAlso frmPKMMain.frmComments IsNot Nothing Then
            frmPKMMain.frmComments.lblHeader.BackColor = frmPKMMain.frmComments.gridBackcolor
        End If
        If Mainform.MMViewDerivation.Checked AndAlso frmPKMMain.frmDerivation IsNot Nothing Then
            frmPKMMain.frmDerivation.lblHeader.BackColor = frmPKMMain.frmDerivation.gridBackcolor
        End If
        If Mainform.MMViewReferenceFile.Checked AndAlso frmPKMMain.frmRefFile IsNot Nothing Then
            frmPKMMain.frmRefFile.lblHeader.BackColor = frmPKMMain.frmRefFile.gridBackcolor
        End If
        If Mainform.MMViewGlobalVars.Checked AndAlso frmPKMMain.frmGlobal IsNot Nothing Then
            frmPKMMain.frmGlobal.lblHeader.BackColor = frmPKMMain.frmGlobal.gridBackcolor
        End If
        If Mainform.MMViewLocalVars.Checked AndAlso frmPKMMain.frmLocal IsNot Nothing Then
            frmPKMMain.frmLocal.lblHeader.BackColor = frmPKMMain.frmLocal.gridBackcolor
        End If
    End Sub 'UpdateBackcolor

#End Region

    Private Sub frmSearch_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Only a floating form clears its panel entry here; the docked case is handled in
        ' btnClose_Click.
        If Not isDocked Then Mainform.clearPanelProp("frmSearch")
    End Sub 'frmSearch_Disposed

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Grid highlights are removed before the docked forms are closed, while the grids are
        ' still reachable.
        unhighlightPanelGrids()
        Dim pnl As Panel = Me.Parent

        GUIModules.CloseDockedForms(Me)
        ' Resets the Search menu check and re-enables the menu and toolbar entries so the search
        ' can be opened again.
        Mainform.MMSearch.Checked = False
        Mainform.MMSearch.Enabled = True
        Mainform.SearchToolStripButton.Enabled = True

        If isDocked Then
            Mainform.clearPanelProp("frmSearch")
            Mainform.restoreTreeFocus()
            Mainform.resizeMainForm()
            ' Drops the main form's reference to this docked instance so the next search creates a
            ' new one.
            frmPKMMain.formSearch = Nothing
        End If

    End Sub 'BtnClose_Click

    Private Sub btnUndock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndock.Click
        Dim frm As frmFloat
        GUIModules.CloseDockedForms(Me)

        ' The floating form gets the current tab index, so it opens on the same tab the docked
        ' form was showing.
        frm = New frmFloat(Mainform, KMGridType.NoGrid_Search, tctrlSearch.SelectedIndex)
        isDocked = False
        ' brilaNo and evmeTra get a smaller floating window (540 x 150); all other application
        ' types get 605 x 430.
        Select Case frmPKMMain.AppType
            Case ApplicationType.brilaNo, ApplicationType.evmeTra
                frm.Width = 540
                frm.Height = 150
            Case Else
                frm.Width = 605
                frm.Height = 430
        End Select

        Mainform.restoreTreeFocus()
        Mainform.resizeMainForm()

    End Sub 'btnUndock_Click

#End Region

    Private Sub fgLTListDisplay_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLTListDisplay.AfterEdit
        'Marks selected listed items by going through the items in the listed selection. 
        Dim col As Integer
        Dim check As CheckEnum
        Dim row As Integer

        ' Ignores edits while the check column is locked.
        If Not fgLTListDisplay.Cols(0).AllowEditing Then Exit Sub
        Mainform.SearchGoToFlag = True

        col = e.Col
        ' Only edits to column 0, the check box column, mark items.
        If col > 0 Then Exit Sub

        ' The new check state is read from the edited cell and then copied to the other rows when
        ' a group header was toggled.
        check = fgLTListDisplay.GetCellCheck(e.Row, e.Col)

        ' Uses the grid's current row, not e.Row, to decide whether a group header was toggled.
        ' Row 0 and dashes separator rows match neither header branch below, so nothing is marked
        ' for them.
        If fgLTListDisplay.Row < 1 Or fgLTListDisplay.GetData(fgLTListDisplay.Row, 1) = "Comments ..." _
                Or fgLTListDisplay.GetData(fgLTListDisplay.Row, 1) = "Derivation Expressions ..." _
                Or fgLTListDisplay.GetData(fgLTListDisplay.Row, 1) = dashes Then
            row = fgLTListDisplay.Row
            If fgLTListDisplay.GetData(row, 1) = "Comments ..." Then
                row += 1
                ' Walks the rows under the Comments header until a dashes separator. Because the
                ' test is row + 1 < Count, the last grid row is never reached: with 10 rows the
                ' walk stops at row 8.
                While row + 1 < fgLTListDisplay.Rows.Count
                    If fgLTListDisplay.GetData(row, 1) = dashes Then Exit While
                    ' Each row becomes SelIndex before its own mark call, so the rows are marked
                    ' one call at a time.
                    SelIndex = row
                    If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        fgLTListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
                        GoToOrMarkSelectedListedTextitems(True, True)
                    Else
                        fgLTListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                        GoToOrMarkSelectedListedTextitems(True, False)
                    End If
                    row += 1
                End While
            ElseIf fgLTListDisplay.GetData(row, 1) = "Derivation Expressions ..." Then
                row += 1
                ' Derivation rows are walked with no separator check, from the row after the
                ' header up to Rows.Count - 2.
                While row + 1 < fgLTListDisplay.Rows.Count
                    SelIndex = row
                    If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        fgLTListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
                        GoToOrMarkSelectedListedTextitems(True, True)
                    Else
                        fgLTListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                        GoToOrMarkSelectedListedTextitems(True, False)
                    End If
                    row += 1
                End While
            End If
        Else
            ' A single, non-header row was toggled, so only that row is marked or unmarked.
            SelIndex = fgLTListDisplay.Row
            If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                GoToOrMarkSelectedListedTextitems(True, True)
            Else
                GoToOrMarkSelectedListedTextitems(True, False)
            End If
        End If
        ' Every handled edit flags the document as modified, even when no row was marked.
        Mainform.MarkModified()
        Mainform.SearchGoToFlag = False
    End Sub 'fgLTListDisplay_AfterEdit

    Private Sub fgLIListDisplay_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLIListDisplay.AfterEdit
        'Marks selected listed items by going through the items in the listed selection. 
        Dim col As Integer
        Dim check As CheckEnum
        Dim row As Integer

        If Not fgLIListDisplay.Cols(0).AllowEditing Then Exit Sub
        Mainform.SearchGoToFlag = True

        col = e.Col
        If col > 0 Then Exit Sub

        check = fgLIListDisplay.GetCellCheck(e.Row, e.Col)

        ' Same group-toggle logic as the list-text grid, but with five section headers, each ended
        ' by a dashes separator row.
        If fgLIListDisplay.Row < 1 Or fgLIListDisplay.GetData(fgLIListDisplay.Row, 1) = "Entities ..." _
                Or fgLIListDisplay.GetData(fgLIListDisplay.Row, 1) = "Attributes ..." _
                Or fgLIListDisplay.GetData(fgLIListDisplay.Row, 1) = "Reference Files ..." _
                Or fgLIListDisplay.GetData(fgLIListDisplay.Row, 1) = "Global Variables ..." _
                Or fgLIListDisplay.GetData(fgLIListDisplay.Row, 1) = "Local Variables ..." _
                Or fgLIListDisplay.GetData(fgLIListDisplay.Row, 1) = dashes Then
            row = fgLIListDisplay.Row
            If fgLIListDisplay.GetData(row, 1) = "Entities ..." Then
                row += 1
                ' Unlike the list-text grid, row + 1 <= Count lets the walk reach the last row
                ' (Count - 1) when no separator follows.
                While row + 1 <= fgLIListDisplay.Rows.Count
                    If fgLIListDisplay.GetData(row, 1) = dashes Then Exit While
                    SelIndex = row
                    If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
                        GoToOrMarkSelectedListedItem(True, True)
                    Else
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                        GoToOrMarkSelectedListedItem(True, False)
                    End If
                    row += 1
                End While
            ElseIf fgLIListDisplay.GetData(row, 1) = "Attributes ..." Then
                row += 1
                While row + 1 <= fgLIListDisplay.Rows.Count
                    If fgLIListDisplay.GetData(row, 1) = dashes Then Exit While
                    SelIndex = row
                    If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
                        GoToOrMarkSelectedListedItem(True, True)
                    Else
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                        GoToOrMarkSelectedListedItem(True, False)
                    End If
                    row += 1
                End While
            ElseIf fgLIListDisplay.GetData(row, 1) = "Reference Files ..." Then
                row += 1
                While row + 1 <= fgLIListDisplay.Rows.Count
                    If fgLIListDisplay.GetData(row, 1) = dashes Then Exit While
                    SelIndex = row
                    If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
                        GoToOrMarkSelectedListedItem(True, True)
                    Else
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                        GoToOrMarkSelectedListedItem(True, False)
                    End If
                    row += 1
                End While
            ElseIf fgLIListDisplay.GetData(row, 1) = "Global Variables ..." Then
                row += 1
                While row + 1 <= fgLIListDisplay.Rows.Count
                    If fgLIListDisplay.GetData(row, 1) = dashes Then Exit While
                    SelIndex = row
                    If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
                        GoToOrMarkSelectedListedItem(True, True)
                    Else
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                        GoToOrMarkSelectedListedItem(True, False)
                    End If
                    row += 1
                End While
            ElseIf fgLIListDisplay.GetData(row, 1) = "Local Variables ..." Then
                row += 1
                While row + 1 <= fgLIListDisplay.Rows.Count
                    If fgLIListDisplay.GetData(row, 1) = dashes Then Exit While
                    SelIndex = row
                    If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
                        GoToOrMarkSelectedListedItem(True, True)
                    Else
                        fgLIListDisplay.SetCellCheck(row, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                        GoToOrMarkSelectedListedItem(True, False)
                    End If
                    row += 1
                End While
            End If
        Else
            SelIndex = fgLIListDisplay.Row
            If check = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                GoToOrMarkSelectedListedItem(True, True)
            Else
                GoToOrMarkSelectedListedItem(True, False)
            End If
        End If
        Mainform.MarkModified()
        Mainform.SearchGoToFlag = False
    End Sub 'fgLIListDisplay_AfterEdit

    ''' <summary>
    ''' Defers a grid selection: the request is stored in the fields and carried out by
    ''' tmrGridFinish_Tick about 100 ms later.
    ''' </summary>
    Private Sub TimeDisplay(ByVal Code As String, ByVal ind As Integer)

        tmr_Code = Code
        tmr_Ind = ind
        tmrGridFinish.Enabled = True
        tmrGridFinish.Interval = 100

    End Sub 'TimeDisplay

    Private Sub tmrGridFinish_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrGridFinish.Tick
        ' Stopping first makes each request fire only once.
        tmrGridFinish.Stop()

        Select Case tmr_Code
            Case "C"
                ' The row must exist and lie past the fixed header row 0. With tmr_Ind 3,
                ' Rows.Count 5 selects row 3, column 1; Rows.Count 3 produces the range warning.
                If tmr_Ind > 0 And frmPKMMain.frmComments.flexGrid.Rows.Count > 1 And frmPKMMain.frmComments.flexGrid.Rows.Count > tmr_Ind Then
                    frmPKMMain.frmComments.flexGrid.Focus()
                    ' Sets focus and selection before and after assigning Row, so the comments
                    ' grid ends focused on the requested cell.
                    frmPKMMain.frmComments.flexGrid.Select(tmr_Ind, 1)
                    frmPKMMain.frmComments.flexGrid.Row = tmr_Ind
                    frmPKMMain.frmComments.flexGrid.Select(tmr_Ind, 1)
                    frmPKMMain.frmComments.flexGrid.Focus()
                Else
                    ' The warning is wrapped in frmTopOff and frmTopOn calls.
                    Mainform.frmTopOff()
                    GUIModules.WarnOf("frmSearch_SelectKMComment.3: Index Range Error ind=" + CStr(tmr_Ind) + " Rows=" + CStr(frmPKMMain.frmComments.flexGrid.Rows.Count))
                    Mainform.frmTopOn()
                End If
            ' "LV" and "GV" requests are accepted but do nothing.
            Case "LV"

            Case "GV"

        End Select
        tmr_Code = ""
        tmr_Ind = -1
    End Sub 'tmrGridFinish_Tick

#Region "Find Next and Find Previous"

#Region "Prevent Highlighted Text from being Overwritten"

    Private Sub btnFTFindNext_focused(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTFindNext.GotFocus
        ' Clears the selection in both combo boxes and puts the caret at the start when a find
        ' button takes focus, so the highlighted text is not overwritten.
        cboFTFindWhat.SelectionLength = 0
        cboFTFindWhat.SelectionStart = 0
        cboFTReplaceWith.SelectionLength = 0
        cboFTReplaceWith.SelectionStart = 0
    End Sub 'btnFTFindNext_focused

    Private Sub btnFTFindPrevious_focused(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTFindPrevious.GotFocus
        cboFTFindWhat.SelectionLength = 0
        cboFTFindWhat.SelectionStart = 0
        cboFTReplaceWith.SelectionLength = 0
        cboFTReplaceWith.SelectionStart = 0
    End Sub 'btnFTFindPrevious_focused

#End Region

#End Region

    Private Sub pnlHeader_SizeChanged(sender As Object, e As System.EventArgs) Handles pnlHeader.SizeChanged
        ' Keeps the header label 54 pixels narrower than the panel. A width of 400 gives a label
        ' of 346, converted to Short for ResizeLabel.
        pnlGrid.ResizeLabel(lblHeader, CType(pnlHeader.Width - 54, Short))
    End Sub 'pnlHeader_SizeChanged

#Region "Enable Edit Menus when editing text"

    '   EditableControl_Leave
    Private Sub EditableControl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLTListText.Leave, _
        cboFTReplaceWith.Leave

        'Enables the Cut and Copy menu options when leaving the Insert Link text box.
        Mainform.EnableEditMenus()

    End Sub 'EditableControl_Leave

#End Region

    Private Sub pnlHeader_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHeader.MouseClick
        ' Late-bound call on the sender, which gives the clicked header panel focus.
        sender.focus()
    End Sub 'pnlHeader_MouseClick

    Private Sub cbxIgnoreSysdef_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbxIgnoreSysdef.CheckedChanged, cbxIgnoreReadOnly.CheckedChanged
        ' Either ignore option changes which entries may match, so the match list is rebuilt at
        ' once.
        InitMatchList()
    End Sub
End Class
