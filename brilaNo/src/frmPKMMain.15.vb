' Handles Paste from both the main menu and the context menu. It reads the clipboard through
' GetClipboardData, then routes the paste using CurrentGridType, isDataView and the current
' selection in the target panel's C1FlexGrid. A paste lands in one of four ways: as text typed
' into an open cell editor or text box, as a block of values written down one grid column, as
' items attached to the selected tree node through Paste_At_Node or a panel's own Paste... method,
' or as comments appended to the node's object. An undo snapshot is taken before anything else.
' Most paths that change data end with MarkModified and DisplayValues. Option Strict Off lets
' late-bound calls on Object values, such as Tag.kmobject.appendcomment and the clipboard data
' object, compile and resolve at run time.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports ElbeVik
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Linq
Imports Enlicense

Partial Public Class frmPKMMain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every Exit Sub before the Try block leaves without MarkModified and without the Finally
    ''' cleanup. An Exit Sub inside the Try still runs the Finally block.
    ''' </summary>
    Public Sub Paste(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMPaste.Click, CMPaste.Click

        ' The undo snapshot is taken before the tree checks below. A paste that is refused or
        ' finds nothing to do still leaves an entry on the undo stack.
        saveInUndoStack()

        Dim cbText As String = ""
        Dim CopiedItem As String = ""
        Dim CurrentPanel As pnlGrid
        Dim flx As C1FlexGrid = Nothing
        Dim ItemType As String = ""

        ' The flag is set to True on entry, and nothing in this method sets it back.
        PasteErrorFlag = True

        ' Both the tree and its selected node must exist for any paste, even when the target is a
        ' grid panel rather than the tree.
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentTree.SelectedNode Is Nothing Then Exit Sub

        ' The three variables are passed in, and all later branching reads cbText, CopiedItem and
        ' CurrentCopiedCellContents afterwards. The last one is a shared field and outlives this
        ' call.
        Call GetClipboardData(cbText, CopiedItem, CurrentCopiedCellContents)

        ' A CopiedItem of "*" marks a cell-level copy. ItemType calls it "New", and several
        ' branches rename it to "NewKMCommentGrid" before passing it to Paste_At_Node. CopiedItem
        ' itself keeps the "*" for the cell-paste test further down.
        If CopiedItem = "*" Then
            ItemType = "New"
        Else
            ItemType = CopiedItem
        End If

        ' A FileDrop never uses the in-cell editor shortcut. It is redirected to the tree node
        ' path just below.
        If ItemType = "FileDrop" Then
            '   Ignore
        Else

            Select Case CurrentGridType
                Case KMGridType.KMAttGrid
                    flx = frmAtt.flexGrid
                Case KMGridType.KMDerivationGrid
                    flx = frmDerivation.flexGrid
                Case KMGridType.KMCommentGrid
                    flx = frmComments.flexGrid
                Case KMGridType.KMRefFileGrid
                    flx = frmRefFile.flexGrid
                Case KMGridType.KMGlobalGrid
                    flx = frmGlobal.flexGrid
                Case KMGridType.KMLocalGrid
                    flx = frmLocal.flexGrid

            End Select

            ' This is the shortcut for an open in-cell editor. When the active grid is editing a
            ' cell, the clipboard text replaces the editor's selected text and the paste ends
            ' here. The cast assumes the editor is a TextBox. This code sits before the Try block,
            ' so this method's Catch does not handle a failure here.
            If flx IsNot Nothing Then
                Dim ctrl As Windows.Forms.Control
                ctrl = flx.Editor
                If ctrl IsNot Nothing Then
                    Dim tb As Windows.Forms.TextBox
                    tb = CType(ctrl, Windows.Forms.TextBox)
                    tb.SelectedText = cbText
                    Call MarkModified()
                    Exit Sub

                End If
            End If

        End If

        ' Forcing NoGrid sends a dropped file past every grid branch to the node paste in the
        ' NoGrid case of the Select below.
        If ItemType = "FileDrop" Then CurrentGridType = KMGridType.NoGrid

        CurrentPanel = Nothing

        ' Each grid branch records its panel in CurrentPanel for the single-cell test that
        ' follows. A branch with no data row selected (Row or RowSel below 1, that is the header
        ' or nothing) pastes at the tree node instead, and only in data view.
        If CurrentGridType = KMGridType.KMAttGrid Then

            CurrentPanel = frmAtt
            ' The attribute grid has no case in the later Select. With a data row selected, its
            ' only possible paste is the single-cell Paste_Cells test. Otherwise the Try block
            ' just marks the document modified and redisplays.
            If frmAtt.flexGrid.Row < 1 Then
                If Not isDataView Then Exit Sub
                If ItemType = "New" Then ItemType = "NewKMCommentGrid"
                ' The Like pattern accepts any item type whose name contains "Att", for example
                ' "KMAttribute". Every other type, including "NewKMCommentGrid" made from a cell
                ' copy, gets the localized refusal message.
                If ItemType Like "*Att*" Then
                    Call Paste_At_Node(ItemType, 0, cbText, CurrentCopiedCellContents, "KMAttGrid")
                Else
                    Call TextCust.CkMsg.Display("frmPKMMain.MMPaste_Click.3", "")
                End If
                Exit Sub
            End If

        ElseIf CurrentGridType = KMGridType.KMDerivationGrid Then
            CurrentPanel = frmDerivation

        ElseIf CurrentGridType = KMGridType.KMCommentGrid Then
            CurrentPanel = frmComments
            ' The comment grid decides here, before the general cell test, whenever no editor is
            ' open. Every ItemType except "KMCommentGrid" and "New" with no copied comment list on
            ' the header row ends the method inside this block.
            Dim tb As Windows.Forms.Control = frmComments.flexGrid.Editor
            If tb Is Nothing Then
                Select Case ItemType
                    Case "KMCommentGrid", "New"

                        ' With the header row or no row selected, copied comments are appended to
                        ' the selected data-view node's object. When no copied comment list
                        ' exists, execution falls through with ItemType already renamed.
                        If frmComments.flexGrid.Row < 1 Then
                            If ItemType = "New" Then ItemType = "NewKMCommentGrid"
                            If CurrentCopiedCommentList IsNot Nothing Then
                                For Each u As KMComment In CurrentCopiedCommentList
                                    Try
                                        ' Each comment is appended separately, and a failure only
                                        ' shows a message for that comment, so the rest are still
                                        ' tried. MarkModified and the node image refresh run after
                                        ' each successful append.
                                        CurrentTreeDV.SelectedNode.Tag.kmobject.appendcomment(u.Text)
                                        Call MarkModified()
                                        CurrentTreeDV.SetSelectedNodeImage()
                                    Catch ex As System.Exception
                                        MsgBox(ex.Message(), MsgBoxStyle.Exclamation)
                                    End Try
                                Next
                                frmComments.DisplayPKMData()
                                Exit Sub
                            End If

                        Else
                            ' With a data row selected, the clipboard text goes to ConvertComment
                            ' for that row rather than being added as a new comment.
                            frmComments.ConvertComment(frmComments.flexGrid.Row, cbText)
                            Exit Sub
                        End If

                    ' A copied entity is also handed to ConvertComment on the current row,
                    ' whatever row that is.
                    Case "KMEntity"

                        Call frmComments.ConvertComment(frmComments.flexGrid.Row, cbText)
                        Exit Sub

                    Case "FileDrop"
                        Call Paste_At_Node(ItemType, 0, cbText, CurrentCopiedCellContents)
                        Exit Sub
                    ' Any other copied item type is refused with a fixed English message rather
                    ' than a localized one.
                    Case Else
                        MsgBox("This item cannot be pasted into the selected panel", MsgBoxStyle.Exclamation, "Invalid paste operation")
                        Exit Sub

                End Select
            End If

        ElseIf CurrentGridType = KMGridType.KMRefFileGrid Then
            CurrentPanel = frmRefFile
            ' The reference file, global and local grids test RowSel, not Row. Only the reference
            ' file branch calls MarkModified itself before leaving.
            If frmRefFile.flexGrid.RowSel < 1 Then
                If Not isDataView Then Exit Sub
                If ItemType = "New" Then ItemType = "NewKMCommentGrid"
                Call Paste_At_Node(ItemType, 0, cbText, CurrentCopiedCellContents, "KMRefFileGrid")
                Call MarkModified()
                Exit Sub
            End If

        ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
            CurrentPanel = frmGlobal
            If frmGlobal.flexGrid.RowSel < 1 Then
                If Not isDataView Then Exit Sub
                If ItemType = "New" Then ItemType = "NewKMCommentGrid"
                Call Paste_At_Node(ItemType, 0, cbText, CurrentCopiedCellContents, "KMGlobalGrid")
                Exit Sub
            End If

        ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
            CurrentPanel = frmLocal
            If frmLocal.flexGrid.RowSel < 1 Then
                If Not isDataView Then Exit Sub
                If ItemType = "New" Then ItemType = "NewKMCommentGrid"
                Call Paste_At_Node(ItemType, 0, cbText, CurrentCopiedCellContents, "KMLocalGrid")
                Exit Sub
            End If

        End If

        ' This test covers every grid panel. NoGrid and NoGrid_View go straight on to the node or
        ' text paste below.
        Select Case CurrentGridType
            Case KMGridType.NoGrid, KMGridType.NoGrid_View 'Skip down to selected node notes

            Case Else   'Otherwise see if one or more cells are selected and, if so, paste cell
                ' A cell paste needs exactly one selected data cell. For example, Row=3, RowSel=3,
                ' Col=2, ColSel=2 passes, but Row=3, RowSel=5 is a row range and falls through to
                ' the per-grid handling. And evaluates every comparison, and CurrentPanel is set
                ' for every grid type that reaches this line.
                If CurrentPanel.flexGrid.Row > 0 And CurrentPanel.flexGrid.Row = CurrentPanel.flexGrid.RowSel And CurrentPanel.flexGrid.Col = CurrentPanel.flexGrid.ColSel Then
                    ' The test reads CopiedItem, so only a raw "*" cell copy triggers Paste_Cells
                    ' here. A renamed ItemType has no effect on this test.
                    If CopiedItem = "*" Then
                        Call Paste_Cells(CurrentPanel)
                        Exit Sub
                    End If
                End If

        End Select

        ' Exceptions from here on are reported by the Catch, except the silent empty-message
        ' ApplicationException. MarkModified and DisplayValues at the end run only for paths that
        ' leave the Select normally.
        Try
            Select Case CurrentGridType

                Case KMGridType.NoGrid_View
                    ' NoGrid_View pastes plain text into the active control of formView, cast as a
                    ' TextBox. Any exception here ends in the Catch below.
                    Dim dob As Object = Clipboard.GetDataObject()
                    If dob.getDataPresent(DataFormats.Text) Then
                        Dim tb As Windows.Forms.Control = formView.ActiveControl
                        If tb IsNot Nothing Then
                            CType(tb, Windows.Forms.TextBox).SelectedText = dob.GetData(DataFormats.Text)
                        End If
                    End If

                Case KMGridType.NoGrid

                    ' While a tree node's label is being edited, the paste is refused with a
                    ' localized message. This stops a node paste from landing under an open label
                    ' edit.
                    If CurrentTree.SelectedNode.IsEditing = True Then
                        frmTopOff()
                        Dim S1 As String = TextCust.GetMessageText("frmPKMMain.MMPaste_Click.1")
                        Dim S2 As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox(S1, MsgBoxStyle.OkOnly, S2)
                        frmTopOn()
                        Exit Sub

                    Else
                        ' A cell copy pasted onto a node first tries the copied comment list, but
                        ' only when the clipboard still holds the "Comment" format. Otherwise the
                        ' text becomes a new comment through Paste_At_Node, and LoadNotes runs
                        ' with a throwaway FieldEditor that the Using block disposes.
                        If ItemType = "New" Then
                            If CurrentCopiedCommentList IsNot Nothing AndAlso Clipboard.GetDataObject().GetDataPresent("Comment") Then
                                For Each u As KMComment In CurrentCopiedCommentList
                                    Try
                                        CurrentTreeDV.SelectedNode.Tag.kmobject.appendcomment(u.Text)
                                    Catch ex As System.Exception
                                        MsgBox(ex.Message(), MsgBoxStyle.Exclamation)
                                    End Try
                                Next
                            Else
                                Call Paste_At_Node("NewKMCommentGrid", 0, cbText, CurrentCopiedCellContents)
                                Using ui As New FieldEditor
                                    Call LoadNotes(CurrentTreeDV.SelectedNode.Tag.kmobject, ui)
                                End Using
                            End If

                            ' Redisplaying the comment panel is done on a best-effort basis, and
                            ' any exception is ignored so the tree refresh below still runs.
                            Try
                                frmComments.DisplayPKMData()
                            Catch ex As System.Exception
                            End Try

                        ElseIf ItemType = "FileDrop" Then
                            Call Paste_At_Node(ItemType, 0, cbText, CurrentCopiedCellContents)
                        Else
                            ' Ordinary items are pasted by CurrentCopiedItemType, a shared field,
                            ' rather than by the local ItemType.
                            Call Paste_At_Node(CurrentCopiedItemType)
                        End If

                        ' After a node paste the domain attribute values are recalculated from the
                        ' third entry (index 2) of the current property list, then the values
                        ' display is rebuilt. DisplayValues runs a second time at the end of the
                        ' Try.
                        Call updateDomainAttributeValues(CurrentPKM.PropertyList(2).Value)

                        Call DisplayValues()

                        ' Clearing SelectedNode and then setting it back to the same node makes
                        ' the TreeView treat the selection as a new one. Assigning the node that
                        ' is already selected would not count as a change.
                        If isGlobalsTree Then
                            Dim X As TreeNode = TreeViewDataViewGlobals.SelectedNode
                            TreeViewDataViewGlobals.SelectedNode = Nothing
                            TreeViewDataViewGlobals.SelectedNode = X
                            TreeViewDataViewGlobals.Refresh()
                        Else
                            Dim X As TreeNode = TreeViewDataView.SelectedNode
                            TreeViewDataView.SelectedNode = Nothing
                            TreeViewDataView.SelectedNode = X
                            TreeViewDataView.Refresh()

                        End If

                    End If

                Case KMGridType.KMDerivationGrid
                    ' Each grid case does nothing when its panel's view menu item is unchecked.
                    If MMViewDerivation.Checked = False Then Exit Sub
                    Dim tb As Windows.Forms.Control = frmDerivation.flexGrid.Editor
                    If tb Is Nothing Then
                        Dim row As Integer = frmDerivation.flexGrid.Row
                        ' The grid row maps to the derivation index as Row - 1, so row 4 pastes at
                        ' index 3. Rows 1 and 2 both end up at index 1, and from row 1 or the
                        ' header a "New..." item is not pasted at all.
                        If frmDerivation.flexGrid.Row > 1 Then
                            Call Paste_At_Node(CurrentCopiedItemType, frmDerivation.flexGrid.Row - 1, , , "KMDerivationGrid")
                        ElseIf Not ItemType.StartsWith("New") Then
                            Call Paste_At_Node(CurrentCopiedItemType, 1, , , "KMDerivationGrid")
                        End If
                        ' The selection is put back on the original row, column 1, because the
                        ' paste can rebuild the grid.
                        If row > 0 Then frmDerivation.flexGrid.Select(row, 1)
                    Else    'Ordinary cell editing
                        CType(tb, Windows.Forms.TextBox).SelectedText = cbText
                    End If

                Case KMGridType.KMRefFileGrid
                    If MMViewReferenceFile.Checked = False Then Exit Sub
                    ' A selection spanning several columns, or one in column 0, counts as a
                    ' whole-row paste. A single cell in any other column takes the column fill
                    ' below.
                    If Not (frmRefFile.flexGrid.Col = frmRefFile.flexGrid.ColSel) Or frmRefFile.flexGrid.Col = 0 Then
                        If isDataView Then
                            ' In data view a cell copy is forced into column 3 and handed to
                            ' Paste_Cells. Other items are pasted at the node, and the original
                            ' row is selected again afterwards.
                            If ItemType.StartsWith("New") Then
                                frmRefFile.flexGrid.Col = 3
                                frmRefFile.flexGrid.ColSel = 3
                                Call Paste_Cells(frmRefFile)
                                Exit Sub
                            Else
                                Dim r As Integer = frmRefFile.flexGrid.Row
                                Call Paste_At_Node(ItemType, 0, cbText, CurrentCopiedCellContents, "KMRefFileGrid")
                                frmRefFile.flexGrid.Select(r, 1)
                                Exit Sub
                            End If
                        Else
                            ' Outside data view, the panel's own paste reads the shared
                            ' CurrentCopiedRefFileList. When that list is Nothing, nothing is
                            ' pasted, but the method still marks the document modified.
                            If Not (CurrentCopiedRefFileList Is Nothing) Then
                                Call frmRefFile.PastePKMReferenceFileData()
                                Call frmRefFile.DisplayPKMData()
                            End If
                        End If

                    Else
                        ' Row 0 is the grid's fixed header row, so a single-cell paste there is
                        ' refused with the localized message.
                        If frmRefFile.flexGrid.Row = 0 Then
                            frmTopOff()
                            Dim S1 As String = TextCust.GetMessageText("frmPKMMain.MMPaste_Click.2")
                            Dim S2 As String = TextCust.GetMessageText("MessageHeader")
                            MsgBox(S1, MsgBoxStyle.Exclamation, S2)
                            frmTopOn()
                            Exit Sub
                        End If

                        ' Column 2 is never pasted into. The thrown exception is ignored by the
                        ' Catch below, so nothing changes and MarkModified and DisplayValues are
                        ' skipped. The Finally block still runs.
                        If frmRefFile.flexGrid.Col = 2 Then
                            Throw New ApplicationException("")
                        End If

                        ' The branch splits on whether the clipboard holds text. Typed text goes
                        ' into an open editor. Copied cell values fill down the column in both
                        ' branches.
                        Dim dob As Object = Clipboard.GetDataObject()

                        If dob.getDataPresent(DataFormats.Text) Then
                            Dim tb As Windows.Forms.Control = frmRefFile.flexGrid.Editor
                            If tb IsNot Nothing Then
                                CType(tb, Windows.Forms.TextBox).SelectedText = dob.GetData(DataFormats.Text)
                            Else
                                ' Without an open editor, the copied cell values are written down
                                ' the current column starting at the current row. The list is
                                ' indexed from 1.
                                If CurrentCopiedCellContents IsNot Nothing Then
                                    'Check for overrun
                                    If frmRefFile.flexGrid.Row = frmRefFile.flexGrid.RowSel Then
                                        ' With one row selected, the space is the rows from the
                                        ' current one to the end. For example, Rows.Count=10 and
                                        ' Row=7 leave rows 7 to 9 (3 rows), so three values fit
                                        ' and four cause an exit. With a range selected, RowSel -
                                        ' Row + 1 rows must hold every value. The early exit skips
                                        ' MarkModified.
                                        If frmRefFile.flexGrid.Rows.Count - frmRefFile.flexGrid.Row < CurrentCopiedCellContents.Count Then Exit Sub
                                    Else
                                        If frmRefFile.flexGrid.RowSel - frmRefFile.flexGrid.Row + 1 < CurrentCopiedCellContents.Count Then Exit Sub
                                    End If
                                    ' Each value is written with SetData and then taken through
                                    ' StartEditing and FinishEditing on the same cell. The grid's
                                    ' edit start and finish therefore run for pasted values as
                                    ' well as for values typed by the user.
                                    frmRefFile.flexGrid.SetData(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col, CurrentCopiedCellContents.Item(1))
                                    frmRefFile.flexGrid.StartEditing(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col)
                                    frmRefFile.flexGrid.FinishEditing()
                                    ' Each step writes to the row below and then moves the cursor
                                    ' there with Select, so value i lands on starting row + i - 1.
                                    ' For example, three values from row 5 fill rows 5, 6 and 7,
                                    ' and the cursor ends on row 7 with a single-cell selection.
                                    For i As Integer = 2 To CurrentCopiedCellContents.Count
                                        Dim j As Integer = i - 1
                                        frmRefFile.flexGrid.SetData(frmRefFile.flexGrid.Row + 1, frmRefFile.flexGrid.Col, CurrentCopiedCellContents.Item(i))
                                        frmRefFile.flexGrid.Select(frmRefFile.flexGrid.Row + 1, frmRefFile.flexGrid.Col)
                                        frmRefFile.flexGrid.StartEditing(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col)
                                        frmRefFile.flexGrid.FinishEditing()
                                    Next

                                End If
                            End If

                        Else
                            ' When the clipboard has no text, the fill runs from the same shared
                            ' cell list, with the same overrun check.
                            If CurrentCopiedCellContents IsNot Nothing Then
                                'Check for overrun
                                If frmRefFile.flexGrid.Row = frmRefFile.flexGrid.RowSel Then
                                    If frmRefFile.flexGrid.Rows.Count - frmRefFile.flexGrid.Row < CurrentCopiedCellContents.Count Then Exit Sub
                                Else
                                    If frmRefFile.flexGrid.RowSel - frmRefFile.flexGrid.Row + 1 < CurrentCopiedCellContents.Count Then Exit Sub
                                End If

                                frmRefFile.flexGrid.SetData(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col, CurrentCopiedCellContents.Item(1))
                                frmRefFile.flexGrid.StartEditing(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col)
                                frmRefFile.flexGrid.FinishEditing()
                                For i As Integer = 2 To CurrentCopiedCellContents.Count
                                    Dim j As Integer = i - 1
                                    frmRefFile.flexGrid.SetData(frmRefFile.flexGrid.Row + 1, frmRefFile.flexGrid.Col, CurrentCopiedCellContents.Item(i))
                                    frmRefFile.flexGrid.Select(frmRefFile.flexGrid.Row + 1, frmRefFile.flexGrid.Col)
                                    frmRefFile.flexGrid.StartEditing(frmRefFile.flexGrid.Row, frmRefFile.flexGrid.Col)
                                    frmRefFile.flexGrid.FinishEditing()
                                Next
                            End If
                        End If
                    End If

                Case KMGridType.KMCommentGrid
                    If MMViewComments.Checked = False Then Exit Sub
                    ' In data view, comments are pasted at the node with RowSel as the position.
                    ' Only new comments from a cell copy carry the clipboard text and cells.
                    ' Afterwards the cursor returns to the original row, column 1.
                    If isDataView Then
                        If ItemType = "New" OrElse ItemType = "NewKMCommentGrid" Then
                            ItemType = "NewKMCommentGrid"
                            Dim r As Integer = frmComments.flexGrid.Row
                            Call Paste_At_Node(ItemType, frmComments.flexGrid.RowSel, cbText, CurrentCopiedCellContents)
                            frmComments.flexGrid.Select(r, 1)
                        Else
                            Dim r As Integer = frmComments.flexGrid.Row
                            Call Paste_At_Node(ItemType, frmComments.flexGrid.RowSel)
                            frmComments.flexGrid.Select(r, 1)
                        End If

                    Else
                        ' Outside data view, a whole-row selection pastes the shared copied
                        ' comment list through the panel. A single data cell takes the editor path
                        ' or the column fill, with no column excluded.
                        If Not (frmComments.flexGrid.Col = frmComments.flexGrid.ColSel) Or frmComments.flexGrid.Col = 0 Then
                            If Not (CurrentCopiedCommentList Is Nothing) Then
                                Call frmComments.PastePKMCommentData()
                                Call frmComments.DisplayPKMData()
                            End If
                        Else
                            If frmComments.flexGrid.Row = 0 Then
                                frmTopOff()
                                Dim S1 As String = TextCust.GetMessageText("frmPKMMain.MMPaste_Click.2")
                                Dim S2 As String = TextCust.GetMessageText("MessageHeader")
                                MsgBox(S1, MsgBoxStyle.Exclamation, S2)
                                frmTopOn()
                                Exit Sub
                            End If

                            Dim dob As Object = Clipboard.GetDataObject()

                            If dob.getDataPresent(DataFormats.Text) Then
                                Dim tb As Windows.Forms.Control = frmComments.flexGrid.Editor
                                If tb IsNot Nothing Then
                                    CType(tb, Windows.Forms.TextBox).SelectedText = dob.GetData(DataFormats.Text)
                                Else
                                    If CurrentCopiedCellContents IsNot Nothing Then
                                        'Check for overrun
                                        If frmComments.flexGrid.Row = frmComments.flexGrid.RowSel Then
                                            If frmComments.flexGrid.Rows.Count - frmComments.flexGrid.Row < CurrentCopiedCellContents.Count Then Exit Sub
                                        Else
                                            If frmComments.flexGrid.RowSel - frmComments.flexGrid.Row + 1 < CurrentCopiedCellContents.Count Then Exit Sub
                                        End If
                                        frmComments.flexGrid.SetData(frmComments.flexGrid.Row, frmComments.flexGrid.Col, CurrentCopiedCellContents.Item(1))
                                        frmComments.flexGrid.StartEditing(frmComments.flexGrid.Row, frmComments.flexGrid.Col)
                                        frmComments.flexGrid.FinishEditing()
                                        For i As Integer = 2 To CurrentCopiedCellContents.Count
                                            Dim j As Integer = i - 1
                                            frmComments.flexGrid.SetData(frmComments.flexGrid.Row + 1, frmComments.flexGrid.Col, CurrentCopiedCellContents.Item(i))
                                            frmComments.flexGrid.Select(frmComments.flexGrid.Row + 1, frmComments.flexGrid.Col)
                                            frmComments.flexGrid.StartEditing(frmComments.flexGrid.Row, frmComments.flexGrid.Col)
                                            frmComments.flexGrid.FinishEditing()
                                        Next
                                    End If
                                End If

                            Else
                                If CurrentCopiedCellContents IsNot Nothing Then
                                    'Check for overrun
                                    If frmComments.flexGrid.Row = frmComments.flexGrid.RowSel Then
                                        If frmComments.flexGrid.Rows.Count - frmComments.flexGrid.Row < CurrentCopiedCellContents.Count Then Exit Sub
                                    Else
                                        If frmComments.flexGrid.RowSel - frmComments.flexGrid.Row + 1 < CurrentCopiedCellContents.Count Then Exit Sub
                                    End If

                                    frmComments.flexGrid.SetData(frmComments.flexGrid.Row, frmComments.flexGrid.Col, CurrentCopiedCellContents.Item(1))
                                    frmComments.flexGrid.StartEditing(frmComments.flexGrid.Row, frmComments.flexGrid.Col)
                                    frmComments.flexGrid.FinishEditing()
                                    For i As Integer = 2 To CurrentCopiedCellContents.Count
                                        Dim j As Integer = i - 1
                                        frmComments.flexGrid.SetData(frmComments.flexGrid.Row + 1, frmComments.flexGrid.Col, CurrentCopiedCellContents.Item(i))
                                        frmComments.flexGrid.Select(frmComments.flexGrid.Row + 1, frmComments.flexGrid.Col)
                                        frmComments.flexGrid.StartEditing(frmComments.flexGrid.Row, frmComments.flexGrid.Col)
                                        frmComments.flexGrid.FinishEditing()
                                    Next
                                End If
                            End If
                        End If
                    End If

                Case KMGridType.KMLocalGrid
                    ' The local grid mirrors the global grid. In data view a cell copy goes to
                    ' column 1 through Paste_Cells. Other items are pasted at the node, and
                    ' afterwards the whole original row, from column 0 to the last column, is
                    ' selected and focused.
                    If MMViewLocalVars.Checked = False Then Exit Sub
                    If isDataView Then
                        If ItemType.StartsWith("New") Then
                            frmLocal.flexGrid.Col = 1
                            frmLocal.flexGrid.ColSel = 1
                            Call Paste_Cells(frmLocal)

                        Else
                            Dim r = frmLocal.flexGrid.Row
                            Call Paste_At_Node(ItemType)
                            frmLocal.flexGrid.Row = r
                            frmLocal.flexGrid.Col = 0
                            frmLocal.flexGrid.ColSel = frmLocal.flexGrid.Cols.Count - 1
                            frmLocal.flexGrid.Focus()
                        End If

                    Else
                        ' A whole-row paste outside data view uses the shared copied references
                        ' list. When that list is Nothing, the item is pasted at the node after
                        ' the WarnOf message.
                        If Not (frmLocal.flexGrid.Col = frmLocal.flexGrid.ColSel) Or frmLocal.flexGrid.Col = 0 Then
                            If Not (CurrentCopiedReferencesList Is Nothing) Then
                                Dim CV As KMReference = CurrentVariable
                                Call frmLocal.PastePKMReferences()
                                Call frmLocal.DisplayPKMData()
                            Else

                                Call WarnOf("Developing Operation: paste " & ItemType & " to local variable")
                                Call Paste_At_Node(ItemType)

                            End If
                        Else
                            If frmLocal.flexGrid.Row = 0 Then
                                frmTopOff()
                                Dim S1 As String = TextCust.GetMessageText("frmPKMMain.MMPaste_Click.2")
                                Dim S2 As String = TextCust.GetMessageText("MessageHeader")
                                MsgBox(S1, MsgBoxStyle.Exclamation, S2)
                                frmTopOn()
                                Exit Sub
                            End If

                            ' As in the reference file grid, column 2 of the local grid is
                            ' excluded from cell paste through the silent empty exception.
                            If frmLocal.flexGrid.Col = 2 Then
                                Throw New ApplicationException("")
                            End If

                            Dim dob As Object = Clipboard.GetDataObject()

                            If dob.getDataPresent(DataFormats.Text) Then
                                Dim tb As Windows.Forms.Control = frmLocal.flexGrid.Editor

                                If tb IsNot Nothing Then
                                    CType(tb, Windows.Forms.TextBox).SelectedText = dob.GetData(DataFormats.Text)
                                Else
                                    If CurrentCopiedCellContents IsNot Nothing Then
                                        'Check for overrun
                                        If frmLocal.flexGrid.Row = frmLocal.flexGrid.RowSel Then
                                            If frmLocal.flexGrid.Rows.Count - frmLocal.flexGrid.Row < CurrentCopiedCellContents.Count Then Exit Sub
                                        Else
                                            If frmLocal.flexGrid.RowSel - frmLocal.flexGrid.Row + 1 < CurrentCopiedCellContents.Count Then Exit Sub
                                        End If
                                        ' The current variable is captured before the cells
                                        ' change. If the data view is then reloaded, the same
                                        ' variable is found again from the tree's root node and
                                        ' selected.
                                        Dim CV As KMReference = CurrentVariable

                                        frmLocal.flexGrid.SetData(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col, CurrentCopiedCellContents.Item(1))
                                        frmLocal.flexGrid.StartEditing(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col)
                                        frmLocal.flexGrid.FinishEditing()

                                        For i As Integer = 2 To CurrentCopiedCellContents.Count
                                            Dim j As Integer = i - 1
                                            frmLocal.flexGrid.SetData(frmLocal.flexGrid.Row + 1, frmLocal.flexGrid.Col, CurrentCopiedCellContents.Item(i))
                                            frmLocal.flexGrid.Select(frmLocal.flexGrid.Row + 1, frmLocal.flexGrid.Col)
                                            frmLocal.flexGrid.StartEditing(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col)
                                            frmLocal.flexGrid.FinishEditing()
                                        Next

                                        If isDataView Then
                                            Call reloadDataView()

                                            Dim X As TreeNode = TreeViewDataView.Nodes(0)
                                            Call TreeViewDataView.FindVariableNodeAndSelect(X, CV)
                                        End If

                                    End If
                                End If

                            Else
                                If CurrentCopiedCellContents IsNot Nothing Then
                                    'Check for overrun
                                    If frmLocal.flexGrid.Row = frmLocal.flexGrid.RowSel Then
                                        If frmLocal.flexGrid.Rows.Count - frmLocal.flexGrid.Row < CurrentCopiedCellContents.Count Then Exit Sub
                                    Else
                                        If frmLocal.flexGrid.RowSel - frmLocal.flexGrid.Row + 1 < CurrentCopiedCellContents.Count Then Exit Sub
                                    End If
                                    Dim CV As KMReference = CurrentVariable

                                    frmLocal.flexGrid.SetData(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col, CurrentCopiedCellContents.Item(1))
                                    frmLocal.flexGrid.StartEditing(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col)
                                    frmLocal.flexGrid.FinishEditing()

                                    For i As Integer = 2 To CurrentCopiedCellContents.Count
                                        Dim j As Integer = i - 1
                                        frmLocal.flexGrid.SetData(frmLocal.flexGrid.Row + 1, frmLocal.flexGrid.Col, CurrentCopiedCellContents.Item(i))
                                        frmLocal.flexGrid.Select(frmLocal.flexGrid.Row + 1, frmLocal.flexGrid.Col)
                                        frmLocal.flexGrid.StartEditing(frmLocal.flexGrid.Row, frmLocal.flexGrid.Col)
                                        frmLocal.flexGrid.FinishEditing()
                                    Next

                                    If isDataView Then
                                        Call reloadDataView()

                                        Dim X As TreeNode = TreeViewDataView.Nodes(0)
                                        Call TreeViewDataView.FindVariableNodeAndSelect(X, CV)
                                    End If
                                End If
                            End If

                        End If
                    End If

                Case KMGridType.KMGlobalGrid
                    If MMViewGlobalVars.Checked = False Then Exit Sub
                    If isDataView Then

                        ' The global grid in data view handles a cell copy the same way as the
                        ' local grid.
                        If ItemType.StartsWith("New") Then
                            frmGlobal.flexGrid.Col = 1
                            frmGlobal.flexGrid.ColSel = 1
                            Call Paste_Cells(frmGlobal)
                        Else
                            ' CurrentTreeDV is switched to the globals tree before the node paste.
                            ' The assignment is a shared field, so it remains in place after this
                            ' method returns.
                            CurrentTreeDV = TreeViewDataViewGlobals
                            Dim r = frmGlobal.flexGrid.Row
                            ' Here the item is named by CurrentCopiedItemType and positioned at
                            ' RowSel, unlike the local grid, which passes ItemType with no
                            ' position.
                            Call Paste_At_Node(CurrentCopiedItemType, frmGlobal.flexGrid.RowSel)
                            frmGlobal.flexGrid.Row = r
                            frmGlobal.flexGrid.Col = 0
                            frmGlobal.flexGrid.ColSel = frmGlobal.flexGrid.Cols.Count - 1
                            frmGlobal.flexGrid.Focus()
                        End If
                    Else

                        ' Outside data view, only a copied references list can be pasted onto
                        ' whole rows of the global grid. Any other item is refused through WarnOf
                        ' with no change, but MarkModified still runs at the end.
                        If Not (frmGlobal.flexGrid.Col = frmGlobal.flexGrid.ColSel) Or frmGlobal.flexGrid.Col = 0 Then
                            If Not (CurrentCopiedReferencesList Is Nothing) Then
                                Dim CV As KMReference = CurrentVariable
                                Call frmGlobal.PastePKMReferences()
                                Call frmGlobal.DisplayPKMData()

                                If isDataView Then
                                    Call reloadDataView()

                                    Dim X As TreeNode = TreeViewDataView.Nodes(0)
                                    Call TreeViewDataView.FindVariableNodeAndSelect(X, CV)
                                End If
                            Else
                                Call WarnOf("Invalid Operation. Cannot paste " & ItemType & " to global variable")
                            End If


                        Else
                            If frmGlobal.flexGrid.Row = 0 Then
                                frmTopOff()
                                Dim S1 As String = TextCust.GetMessageText("frmPKMMain.MMPaste_Click.2")
                                Dim S2 As String = TextCust.GetMessageText("MessageHeader")
                                MsgBox(S1, MsgBoxStyle.Exclamation, S2)
                                frmTopOn()
                                Exit Sub
                            End If

                            ' Column 2 of the global grid is excluded in the same way as in the
                            ' reference file and local grids.
                            If frmGlobal.flexGrid.Col = 2 Then
                                Throw New ApplicationException("")
                            End If

                            Dim dob As Object = Clipboard.GetDataObject()

                            If dob.getDataPresent(DataFormats.Text) Then
                                Dim tb As Windows.Forms.Control = frmGlobal.flexGrid.Editor

                                If tb IsNot Nothing Then
                                    CType(tb, Windows.Forms.TextBox).SelectedText = dob.GetData(DataFormats.Text)
                                Else
                                    If CurrentCopiedCellContents IsNot Nothing Then
                                        'Check for overrun
                                        If frmGlobal.flexGrid.Row = frmGlobal.flexGrid.RowSel Then
                                            If frmGlobal.flexGrid.Rows.Count - frmGlobal.flexGrid.Row < CurrentCopiedCellContents.Count Then Exit Sub
                                        Else
                                            If frmGlobal.flexGrid.RowSel - frmGlobal.flexGrid.Row + 1 < CurrentCopiedCellContents.Count Then Exit Sub
                                        End If
                                        ' The variable is captured before editing so it can be
                                        ' selected again after a possible reloadDataView.
                                        Dim CV As KMReference = CurrentVariable
                                        frmGlobal.flexGrid.SetData(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col, CurrentCopiedCellContents.Item(1))
                                        frmGlobal.flexGrid.StartEditing(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col)
                                        frmGlobal.flexGrid.FinishEditing()
                                        For i As Integer = 2 To CurrentCopiedCellContents.Count
                                            Dim j As Integer = i - 1
                                            frmGlobal.flexGrid.SetData(frmGlobal.flexGrid.Row + 1, frmGlobal.flexGrid.Col, CurrentCopiedCellContents.Item(i))
                                            frmGlobal.flexGrid.Select(frmGlobal.flexGrid.Row + 1, frmGlobal.flexGrid.Col)
                                            frmGlobal.flexGrid.StartEditing(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col)
                                            frmGlobal.flexGrid.FinishEditing()
                                        Next
                                        If isDataView Then
                                            Call reloadDataView()

                                            Dim X As TreeNode = TreeViewDataView.Nodes(0)
                                            Call TreeViewDataView.FindVariableNodeAndSelect(X, CV)
                                        End If
                                    End If
                                End If

                            Else
                                If CurrentCopiedCellContents IsNot Nothing Then
                                    'Check for overrun
                                    If frmGlobal.flexGrid.Row = frmGlobal.flexGrid.RowSel Then
                                        If frmGlobal.flexGrid.Rows.Count - frmGlobal.flexGrid.Row < CurrentCopiedCellContents.Count Then Exit Sub
                                    Else
                                        If frmGlobal.flexGrid.RowSel - frmGlobal.flexGrid.Row + 1 < CurrentCopiedCellContents.Count Then Exit Sub
                                    End If

                                    Dim CV As KMReference = CurrentVariable
                                    frmGlobal.flexGrid.SetData(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col, CurrentCopiedCellContents.Item(1))
                                    frmGlobal.flexGrid.StartEditing(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col)
                                    frmGlobal.flexGrid.FinishEditing()

                                    For i As Integer = 2 To CurrentCopiedCellContents.Count
                                        Dim j As Integer = i - 1
                                        frmGlobal.flexGrid.SetData(frmGlobal.flexGrid.Row + 1, frmGlobal.flexGrid.Col, CurrentCopiedCellContents.Item(i))
                                        frmGlobal.flexGrid.Select(frmGlobal.flexGrid.Row + 1, frmGlobal.flexGrid.Col)
                                        frmGlobal.flexGrid.StartEditing(frmGlobal.flexGrid.Row, frmGlobal.flexGrid.Col)
                                        frmGlobal.flexGrid.FinishEditing()
                                    Next
                                    If isDataView Then
                                        Call reloadDataView()

                                        Dim X As TreeNode = TreeViewDataView.Nodes(0)
                                        Call TreeViewDataView.FindVariableNodeAndSelect(X, CV)
                                    End If
                                End If
                            End If
                        End If
                    End If

            End Select

            ' After a node paste, focus goes back to the current data-view tree.
            If CurrentGridType = KMGridType.NoGrid Then CurrentTreeDV.Focus()

            ' Every case that leaves the Select normally marks the document modified and
            ' redisplays values. This includes branches that pasted nothing, such as an empty
            ' copied list or a refused global paste.
            Call MarkModified()
            Call DisplayValues()

        Catch ex As System.Exception
            ' An ApplicationException with an empty message is the silent signal used for excluded
            ' columns, and it causes no message and no modified mark. Any other exception still
            ' marks the document modified before its message is shown.
            If Not (TypeOf ex Is ApplicationException AndAlso ex.Message = "") Then
                Call MarkModified()
                MsgBox(ex.Message(), MsgBoxStyle.Exclamation)
            End If
        Finally
            ' This block runs on every exit from the Try, including its Exit Sub paths and caught
            ' exceptions. It is skipped when the OS name contains "Vista", and any exception from
            ' setting MinWorkingSet is ignored.
            If osInfo.OsName.ToString().Contains("Vista") = False Then
                Try
                    System.Diagnostics.Process.GetCurrentProcess.MinWorkingSet = CType(1, System.IntPtr)
                Catch ex As Exception
                End Try
            End If
        End Try

    End Sub
End Class
