' Handles the Copy and Cut commands of the main form's menu and context menu, routing each by
' CurrentGridType to the tree view or to one of the property grids on the child forms. Copy checks
' that a tree node or grid row is selected and clears the shared CurrentCopied* holders. It then
' takes one of three routes: it fills the list that matches the grid (through that grid form's
' copy routine) and hands it to PlaceOnClipboard, it copies the selected text of an open cell
' editor, or it collects one column's cell values into CurrentCopiedCellContents. Cut repeats the
' same checks, then either cuts the editor's selected text itself or fires the Copy and Delete
' menu items in that order, and finally marks the document modified.
Option Strict Off
Option Explicit On

Imports System.configuration.configurationsettings

Imports System.Drawing.Printing
Imports Microsoft.Win32

Imports ElbeVik
Imports TXTextControl
Imports RapidSpellAddIn

Imports System.Data.OleDb.oledbconnection


Imports System.Windows.Forms
Imports word = Microsoft.Office.Interop.Word
Imports AxTXTextControl


Partial Public Class frmPKMMain
	Inherits Form


#Region "Copy/Paste"


    ''' <summary>
    ''' Shared by the main-menu and context-menu Copy items. seltext and t start empty and are
    ''' passed to PlaceOnClipboard on every path that calls it; t is never filled here.
    ''' </summary>
    Public Sub Copy(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMCopy.Click, CMCopy.Click
        Dim seltext As String
        Dim t As String
        seltext = ""
        t = ""

        ' Plain And and a mixed And/AndAlso are used, so both operands are evaluated. The global
        ' variables grid is exempt because it can be copied with no tree node selected.
        If (CurrentTree Is Nothing And CurrentGridType <> KMGridType.KMGlobalGrid) Then 'notice: don't let you copy if CurrentTree is nothing--unless global variables grid is selected
            Exit Sub
        ElseIf (CurrentTree IsNot Nothing AndAlso CurrentTree.SelectedNode Is Nothing And CurrentGridType <> KMGridType.KMGlobalGrid) Then 'notice: don't let you copy if no item selected--unless global variables grid is selected
            Exit Sub
        End If

        Dim msg, msgTitle As String
        ' The comment grid only gets CurrentFlexGrid set here and skips the column-selection test
        ' below, so comments are always copied as whole rows.
        If CurrentGridType = KMGridType.KMCommentGrid Then
            CurrentFlexGrid = frmComments.flexGrid
        ElseIf CurrentGridType = KMGridType.NoGrid Then
            'do nothing now--gets handled with copying entity or DV variable/entity
        Else
            Select Case CurrentGridType
                Case KMGridType.KMAttGrid
                    CurrentFlexGrid = frmAtt.flexGrid
                Case KMGridType.KMDerivationGrid
                    CurrentFlexGrid = frmDerivation.flexGrid
                Case KMGridType.KMGlobalGrid
                    CurrentFlexGrid = frmGlobal.flexGrid
                Case KMGridType.KMLocalGrid
                    CurrentFlexGrid = frmLocal.flexGrid
                Case KMGridType.KMRefFileGrid
                    CurrentFlexGrid = frmRefFile.flexGrid
            End Select
            ' Decides between a cell copy and a row copy. With 5 columns (Cols.Count = 5), a full
            ' row from Col 1 to ColSel 4 fails both tests and falls through to row copying;
            ' selecting only column 2 (Col = 2) takes this cell branch.
            If CurrentFlexGrid.ColSel < CurrentFlexGrid.Cols.Count - 1 Or _
                CurrentFlexGrid.Col > 1 Then 'attempt to copy one or more cols from grid, not rows
                ' An open editor means a cell is being edited, so only its selected text is taken.
                ' The cast assumes the editor is a TextBox and throws otherwise.
                Dim ctrl As System.Windows.Forms.Control = CurrentFlexGrid.Editor
                If (Not ctrl Is Nothing) Then
                    seltext = CType(ctrl, System.Windows.Forms.TextBox).SelectedText
                End If
                ' The grid itself is handed over with the "flexGrid" type tag, and the method
                ' returns before any CurrentCopied* holder is cleared.
                Call PlaceOnClipboard("flexGrid", seltext, t, CurrentFlexGrid)
                Exit Sub
            End If
        End If
        ' A current row index below 1 counts as no row selected. The attribute grid returns
        ' silently, while every other grid shows the highlight-rows prompt.
        If CurrentGridType = KMGridType.KMAttGrid Then
            If frmAtt.flexGrid.Row < 1 Then
                Exit Sub
            End If
        ElseIf CurrentGridType = KMGridType.KMDerivationGrid Then
            If frmDerivation.flexGrid.Row < 1 Then
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMCommentGrid Then
            If frmComments.flexGrid.Row < 1 Then
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMRefFileGrid Then
            If frmRefFile.flexGrid.Row < 1 Then
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
            If frmGlobal.flexGrid.Row < 1 Then
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
            If frmLocal.flexGrid.Row < 1 Then
                GoTo no_valid_copy
            End If
        End If
        ' Clears every copy holder so that a later paste cannot see data left over from an earlier
        ' copy. CurrentCopiedReferencesList is not cleared here; it is replaced only by the local
        ' and global grid branches.
        CurrentCopiedEntity = Nothing
        CurrentCopiedAttributeList = Nothing
        CurrentCopiedDExpressionList = Nothing
        CurrentCopiedRefFileList = Nothing
        CurrentCopiedCommentList = Nothing
        CurrentCopiedAttribute = Nothing
        CurrentCopiedVariable = Nothing
        ' A new, empty collection on each copy; the column branches below append to it one cell
        ' per row.
        CurrentCopiedCellContents = New Collection
        ' Records which grid the copy came from. The data-view branch overwrites it with the type
        ' name of the selected object.
        CurrentCopiedItemType = CurrentGridType.ToString


        Select Case CurrentGridType
            Case KMGridType.NoGrid


                ' Copying is refused while a node label is being edited. inLabelEdit is set to
                ' True before returning.
                If Me.CurrentTree.SelectedNode.IsEditing Then


                    CurrentCopiedEntity = Nothing
                    frmTopOff()
                    Dim msgcpf, msgcpt As String
                    msgcpf = TextCust.GetMessageText("frmPKMMain.MMCopy_Click.1")
                    msgcpt = TextCust.GetMessageText("MessageHeader")
                    MsgBox(msgcpf, MsgBoxStyle.OkOnly, msgcpt)
                    frmTopOn()
                    inLabelEdit = True
                    Exit Sub

                Else
                    If isDataView Then
                        ' Falls back to TreeViewDataView when no data-view tree has been made
                        ' current yet.
                        If CurrentTreeDV Is Nothing Then
                            CurrentTreeDV = TreeViewDataView
                        End If


                        Try

                            ' Tag is Object. With Option Strict Off the assignment converts
                            ' implicitly and throws if the tag is not an nTag; the Catch below
                            ' reports that.
                            Dim tn As nTag = CurrentTreeDV.SelectedNode.Tag
                            CurrentCopiedItemType = TypeName(tn.kmObject)
                            ' The type name of the object behind the selected node, not the grid,
                            ' decides which selection-copy routine of the tree runs.
                            Select Case CurrentCopiedItemType


                                Case "KMEntity"
                                    Dim el As KMEntityList = CurrentTreeDV.CopySelectedEntities()
                                    ' Nothing from the tree's copy routine means there is nothing
                                    ' to copy. Exit Sub inside the Try also skips the Focus call
                                    ' below.
                                    If el Is Nothing Then
                                        Exit Sub
                                    End If
                                    PlaceOnClipboard(CurrentCopiedItemType, seltext, t, el)

                                Case "KMEntAttribute"
                                    CurrentCopiedAttributeList = CurrentTreeDV.CopySelectedAttributes
                                    If CurrentCopiedAttributeList Is Nothing Then
                                        Exit Sub
                                    End If
                                    PlaceOnClipboard(CurrentCopiedItemType, seltext, t, CurrentCopiedAttributeList)

                                Case "KMReference"

                                    Dim rl As KMReferenceList = CurrentTreeDV.CopySelectedVariables()

                                    If rl Is Nothing Then
                                        Exit Sub
                                    End If
                                    PlaceOnClipboard(CurrentCopiedItemType, seltext, t, rl)
                                ' Any other object type only raises a warning, and nothing is
                                ' copied.
                                Case Else
                                    WarnOf("Temp Error")
                            End Select


                        Catch ex As Exception
                            WarnOf("MMCopy_Click Error:" & vbCrLf & ex.ToString)
                        End Try
                        ' Returns keyboard focus to the data-view tree after the copy attempt, on
                        ' the normal and the exception paths.
                        CurrentTreeDV.Focus()

                    Else

                        Try
                            ' In the normal tree view the current entity is only copied into
                            ' CurrentCopiedEntity; PlaceOnClipboard is not called on this path.
                            CurrentCopiedEntity = CType(CurrentEntity.Copy, KMEntity)
                        Catch ex As Exception
                            WarnOf("MMCopy_Click Error:" & vbCrLf & ex.ToString)

                        End Try

                    End If

                End If


            Case KMGridType.KMAttGrid

                ' Row copy when the selection spans more than one column or starts in column 0.
                ' The else branch handles a selection confined to a single column.
                If frmAtt.flexGrid.Col <> frmAtt.flexGrid.ColSel Or frmAtt.flexGrid.Col = 0 Then
                    CurrentCopiedAttributeList = New KMAttributeList
                    ' The attribute list is created empty before the form's copy routine runs, and
                    ' the same field is then passed to PlaceOnClipboard.
                    frmAtt.CopyPKMAttributeData()
                    PlaceOnClipboard(CurrentCopiedItemType, seltext, t, CurrentCopiedAttributeList)
                Else

                    Dim ctrl As System.Windows.Forms.Control = frmAtt.flexGrid.Editor

                    If (Not ctrl Is Nothing) Then

                        ' The editor's selected text goes straight to the system clipboard as a
                        ' plain string, bypassing PlaceOnClipboard.
                        Clipboard.SetDataObject(CType(ctrl, System.Windows.Forms.TextBox).SelectedText)
                    ElseIf frmAtt.flexGrid.Col > 0 Then
                        'attempt to copy one or more cols from grid, not rows

                        Dim nRows As Integer = frmAtt.flexGrid.RowSel - frmAtt.flexGrid.Row + 1
                        ' nRows counts the rows from Row to RowSel. Row 3 to RowSel 5 gives 3. A
                        ' selection dragged upward (Row 5, RowSel 3) gives -1 and returns with
                        ' nothing collected.
                        If nRows < 1 Then Exit Sub

                        Dim c, ri As Integer
                        ' Reads column Col at rows Row, Row+1, … Row+nRows-1 in order. The values
                        ' are kept only in CurrentCopiedCellContents and are not put on the
                        ' clipboard.
                        For c = 1 To nRows
                            ri = c - 1
                            CurrentCopiedCellContents.Add(CStr(frmAtt.flexGrid.GetData(frmAtt.flexGrid.Row + ri, frmAtt.flexGrid.Col)))
                        Next
                    End If
                End If

            Case KMGridType.KMDerivationGrid
                ' Same row-or-column decision as the attribute grid. The derivation form's copy
                ' routine fills CurrentCopiedDExpressionList.
                If frmDerivation.flexGrid.Col <> frmDerivation.flexGrid.ColSel Or frmDerivation.flexGrid.Col = 0 Then
                    CurrentCopiedDExpressionList = New KMAttDerivationExpressionList
                    frmDerivation.CopyPKMDExpressionData(False)
                    PlaceOnClipboard(CurrentCopiedItemType, seltext, t, CurrentCopiedDExpressionList)
                Else

                    Dim ctrl As System.Windows.Forms.Control = frmDerivation.flexGrid.Editor

                    If (Not ctrl Is Nothing) Then

                        Clipboard.SetDataObject(CType(ctrl, System.Windows.Forms.TextBox).SelectedText)
                    ElseIf frmDerivation.flexGrid.Col > 0 Then
                        'attempt to copy one or more cols from grid, not rows
                        Dim nRows As Integer = frmDerivation.flexGrid.RowSel - frmDerivation.flexGrid.Row + 1
                        If nRows < 1 Then Exit Sub

                        Dim c, ri As Integer
                        For c = 1 To nRows
                            ri = c - 1
                            CurrentCopiedCellContents.Add(CStr(frmDerivation.flexGrid.GetData(frmDerivation.flexGrid.Row + ri, frmDerivation.flexGrid.Col)))
                        Next
                    End If
                End If


            Case KMGridType.KMRefFileGrid
                ' Same pattern for reference files; frmRefFile's routine fills
                ' CurrentCopiedRefFileList.
                If frmRefFile.flexGrid.Col <> frmRefFile.flexGrid.ColSel Or frmRefFile.flexGrid.Col = 0 Then
                    CurrentCopiedRefFileList = New KMReferenceFileList
                    frmRefFile.CopyPKMRefrenceFileData(False)
                    PlaceOnClipboard(CurrentCopiedItemType, seltext, t, CurrentCopiedRefFileList)
                Else

                    Dim ctrl As System.Windows.Forms.Control = frmRefFile.flexGrid.Editor

                    If (Not ctrl Is Nothing) Then

                        Clipboard.SetDataObject(CType(ctrl, System.Windows.Forms.TextBox).SelectedText)
                    ElseIf frmRefFile.flexGrid.Col > 0 Then
                        'attempt to copy one or more cols from grid, not rows
                        Dim nRows As Integer = frmRefFile.flexGrid.RowSel - frmRefFile.flexGrid.Row + 1
                        If nRows < 1 Then Exit Sub

                        Dim c As Integer
                        For c = 1 To nRows
                            Dim ri As Integer = c - 1
                            CurrentCopiedCellContents.Add(CStr(frmRefFile.flexGrid.GetData(frmRefFile.flexGrid.Row + ri, frmRefFile.flexGrid.Col)))
                        Next
                    End If
                End If

            Case KMGridType.KMCommentGrid
                ' The comment grid has no single-column branch, so a copy here always copies whole
                ' comment rows.
                CurrentCopiedCommentList = New KMCommentList
                frmComments.CopyPKMCommentData(False)
                PlaceOnClipboard(CurrentCopiedItemType, seltext, t, CurrentCopiedCommentList)




            Case KMGridType.KMLocalGrid
                If frmLocal.flexGrid.Col <> frmLocal.flexGrid.ColSel Or frmLocal.flexGrid.Col = 0 Then
                    ' The local and global grids share CurrentCopiedReferencesList. A copy from
                    ' one replaces whatever the other left there.
                    CurrentCopiedReferencesList = New KMReferenceList
                    frmLocal.CopyPKMReferences(False)
                    PlaceOnClipboard(CurrentCopiedItemType, seltext, t, CurrentCopiedReferencesList)
                Else


                    Dim ctrl As System.Windows.Forms.Control = frmLocal.flexGrid.Editor

                    If (Not ctrl Is Nothing) Then

                        Clipboard.SetDataObject(CType(ctrl, System.Windows.Forms.TextBox).SelectedText)
                    ElseIf frmLocal.flexGrid.Col > 0 Then
                        'attempt to copy one or more cols from grid, not rows
                        Dim nRows As Integer = frmLocal.flexGrid.RowSel - frmLocal.flexGrid.Row + 1
                        If nRows < 1 Then Exit Sub

                        Dim c, cInd As Integer
                        For c = 1 To nRows
                            cInd = c - 1
                            CurrentCopiedCellContents.Add(CStr(frmLocal.flexGrid.GetData(frmLocal.flexGrid.Row + cInd, frmLocal.flexGrid.Col)))

                        Next
                    End If
                End If

            Case KMGridType.KMGlobalGrid
                If frmGlobal.flexGrid.Col <> frmGlobal.flexGrid.ColSel Or frmGlobal.flexGrid.Col = 0 Then
                    ' Same flow as the local grid, but filled by frmGlobal's copy routine.
                    CurrentCopiedReferencesList = New KMReferenceList
                    frmGlobal.CopyPKMReferences(False)
                    PlaceOnClipboard(CurrentCopiedItemType, seltext, t, CurrentCopiedReferencesList)
                Else


                    Dim ctrl As System.Windows.Forms.Control = frmGlobal.flexGrid.Editor

                    If (Not ctrl Is Nothing) Then

                        Clipboard.SetDataObject(CType(ctrl, System.Windows.Forms.TextBox).SelectedText)
                    ElseIf frmGlobal.flexGrid.Col > 0 Then
                        'attempt to copy one or more cols from grid, not rows
                        Dim nRows As Integer = frmGlobal.flexGrid.RowSel - frmGlobal.flexGrid.Row + 1
                        If nRows < 1 Then Exit Sub

                        Dim c, cInd As Integer
                        For c = 1 To nRows
                            cInd = c - 1
                            CurrentCopiedCellContents.Add(CStr(frmGlobal.flexGrid.GetData(frmGlobal.flexGrid.Row + cInd, frmGlobal.flexGrid.Col)))

                        Next
                    End If
                End If
        End Select
        ' The label below must only be reached by GoTo, so normal completion leaves here.
        Exit Sub ' nothing left to do here because all relevant routines already place stuff on clipboard


' Reached only from the row checks above, for the derivation, comment, reference-file, global and
' local grids.
no_valid_copy:
        frmTopOff()


        ' The prompt text is fixed in the code, while its title comes from TextCust.
        msg = "You must highlight one or more rows before you can cut or copy. Left-click to highlight a row. Left-click and drag to highlight multiple rows."
        msgTitle = TextCust.GetMessageText("MessageHeader")
        MsgBox(msg, MsgBoxStyle.OkOnly, msgTitle)


        frmTopOn()


        Exit Sub

    End Sub


    ''' <summary>
    ''' Shared by the main-menu and context-menu Cut items. In the data view only CurrentTreeDV is
    ''' checked; otherwise the same tree guards as in Copy apply.
    ''' </summary>
    Public Sub Cut(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMCut.Click, CMCut.Click
        ' Stays Nothing when CurrentGridType is NoGrid, which sends the cut through the menu Copy
        ' and Delete items below.
        Dim cg As C1.Win.C1FlexGrid.C1FlexGrid = Nothing
        If Me.isDataView Then
            If (CurrentTreeDV Is Nothing And CurrentGridType <> KMGridType.KMGlobalGrid) Then 'notice: don't let you copy if CurrentTree is nothing--unless global variables grid is selected
                WarnOf("MMCut_Click(a): Exit for cause CurrentTreeDV Is Nothing And CurrentGridType <> KMGridType.KMGlobalGrid")
                Exit Sub
            End If

        Else
            If (CurrentTree Is Nothing And
                CurrentGridType <> KMGridType.KMGlobalGrid) Then 'notice: don't let you copy if CurrentTree is nothing--unless global variables grid is selected
                Exit Sub
            ElseIf (CurrentTree IsNot Nothing AndAlso CurrentTree.SelectedNode Is Nothing And CurrentGridType <> KMGridType.KMGlobalGrid) Then 'notice: don't let you copy if no item selected--unless global variables grid is selected
                Exit Sub
            End If
        End If
        ' Each grid with a current row index of 1 or more jumps ahead. NoGrid matches no branch
        ' and falls through to def_cp_valid as well.
        If CurrentGridType = KMGridType.KMAttGrid Then
            If frmAtt.flexGrid.Row >= 1 Then
                GoTo def_cp_valid
            Else
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMDerivationGrid Then
            If frmDerivation.flexGrid.Row >= 1 Then
                GoTo def_cp_valid
            Else
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMCommentGrid Then
            If frmComments.flexGrid.Row >= 1 Then
                GoTo def_cp_valid
            Else
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMRefFileGrid Then
            If frmRefFile.flexGrid.Row >= 1 Then
                GoTo def_cp_valid
            Else
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
            If frmGlobal.flexGrid.Row >= 1 Then
                GoTo def_cp_valid
            Else
                GoTo no_valid_copy
            End If
        ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
            If frmLocal.flexGrid.Row >= 1 Then
                GoTo def_cp_valid
            Else
                GoTo no_valid_copy
            End If
        End If

def_cp_valid:
        ' Picks the grid whose cell editor, if open, takes a text-only cut.
        Select Case CurrentGridType
            Case KMGridType.KMAttGrid
                cg = frmAtt.flexGrid
            Case KMGridType.KMDerivationGrid
                cg = frmDerivation.flexGrid
            Case KMGridType.KMCommentGrid
                cg = frmComments.flexGrid
            Case KMGridType.KMRefFileGrid
                cg = frmRefFile.flexGrid
            Case KMGridType.KMGlobalGrid
                cg = frmGlobal.flexGrid
            Case KMGridType.KMLocalGrid
                cg = frmLocal.flexGrid
        End Select


        ' No open editor means a row or tree cut, built from the full Copy handler followed by the
        ' Delete handler.
        If cg IsNot Nothing Then
            Dim ctrl As System.Windows.Forms.Control = cg.Editor
            If ctrl IsNot Nothing Then
                ' The selected text is copied before it is blanked. Swapping these two lines would
                ' put an empty string on the clipboard.
                Clipboard.SetDataObject(CType(ctrl, System.Windows.Forms.TextBox).SelectedText)
                CType(ctrl, System.Windows.Forms.TextBox).SelectedText = ""
            Else
                ' Copy must run before Delete so the data is captured before it is removed.
                ' PerformClick runs whichever handlers are bound to those menu items.
                MMCopy.PerformClick()
                MMDelete.PerformClick()
            End If
        Else
            MMCopy.PerformClick()
            MMDelete.PerformClick()
        End If


        ' Runs on every path that reaches here, whether or not the Copy and Delete handlers
        ' actually changed anything.
        Call MarkModified()

        Exit Sub

' Unlike Copy, Cut also shows this prompt for the attribute grid when no data row is current.
no_valid_copy:
        frmTopOff()
        Dim msg, msgTitle As String
        msg = "You must highlight one or more rows before you can cut or copy. Left-click to highlight a row. Left-click and drag to highlight multiple rows."
        msgTitle = TextCust.GetMessageText("MessageHeader")
        MsgBox(msg, MsgBoxStyle.OkOnly, msgTitle)


        frmTopOn()


        Exit Sub
    End Sub


#End Region

End Class
