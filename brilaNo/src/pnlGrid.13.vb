' Pastes copied references and comments into the lists behind the current grid, and moves a block
' of selected grid rows one step up or down. The grid and its backing list are kept in step, along
' with row highlighting, derived values and the tree views. tKMGT selects the target list in each
' method. CopiedReferenceList and CopiedCommentList supply the items to paste. RowRangeFirst and
' RowRangeLast carry the highlighted block from one MoveRows call to the next, so repeated moves
' can continue from a single selected cell.
Imports System.Windows.Forms
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.IO
Imports System.ServiceProcess
Imports System.Management
Imports <xmlns:ns="landetra.xsdTabInfo.xsd">

Imports System.Drawing.Printing

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Imports System.Web.Mail
Imports System.Web

Imports ElbeVik
Imports ElbeVik.PKM
Imports ElbeVik.KMBaseObject
Imports ElbeVik.KMEntity
Imports ElbeVik.KMEntAttribute
Imports ElbeVik.KMAttDerivation
Imports ElbeVik.KMComment
Imports ElbeVik.KMReference
Imports ElbeVik.KMListItem


Partial Public Class pnlGrid
    Inherits UserControl



#Region " Move is Complete "

    ''' <summary>
    ''' Appends a copy of every entry in CopiedReferenceList to the local list of the current
    ''' attribute or to the global list of the current PKM, giving each copy a unique UID and a
    ''' rebased relative path.
    ''' </summary>
    Public Sub PastePKMReferences()
        Dim Rowzero As Boolean
        Dim NewRefUID As String
        Dim CurrentRefOld As KMReference
        Dim newList As KMReferenceList
        Dim newline As Integer
        Dim newListBaseURL As String
        Dim newListProjRoot As String
        Dim lastfilesep As Integer
        Dim tPathName As String
        Dim pathFromGlobalPathName As String
        Dim tempRef As KMReference
        Dim currentLocalOrGlobalItem As KMReference

        ' Runs before the grid row is read, so that CurrentReferenceList.Item(flexGrid.Row) looks
        ' up the list this grid displays.
        setCurrentReferenceList()

        ' A count of 1 means only the header row remains, so there is no anchor item. Otherwise
        ' the anchor is the list item at the grid's current row index, which relies on grid rows
        ' and list indexes matching.
        If flexGrid.Rows.Count = 1 Then
            Rowzero = True
        Else
            Rowzero = False
            currentLocalOrGlobalItem = frmPKMMain.CurrentReferenceList.Item(flexGrid.Row)
        End If

        ' Only the local and global grid types append anything. For any other tKMGT the loop runs
        ' but changes nothing.
        For Each CurrentRefOld In CopiedReferenceList
            Select Case tKMGT
                Case KMGridType.KMLocalGrid
                    ' Works on a copy, so the entries in CopiedReferenceList keep their own UID
                    ' and path and can be pasted again.
                    tempRef = CurrentRefOld.Copy
                    newList = frmPKMMain.CurrentAttribute.LocalReferenceList

                    newline = CheckDupReferences(CurrentRefOld, newList)

                    ' newline + 1 becomes the suffix. If the list already holds "Rate" and
                    ' "Rate(2)", newline is 2 and the UID is built from "Rate(3)".
                    If newline > 0 Then
                        NewRefUID = tMainForm.GenerateLocalReferenceGUID(CurrentRefOld.name & "(" & CStr(newline + 1) & ")")
                    Else
                        NewRefUID = tMainForm.GenerateLocalReferenceGUID(CurrentRefOld.name)
                    End If

                    tempRef.UID = NewRefUID

                    ' The base URI of the document holding the copied node decides whether its
                    ' relative path must be rebased against another location.
                    newListBaseURL = tempRef.pr_SourceNode.OwnerDocument.BaseURI

                    If newListBaseURL = "" Then newListBaseURL = ""

                    lastfilesep = newListBaseURL.IndexOf("file:")

                    If lastfilesep >= 0 Then
                        newListBaseURL = newListBaseURL.Substring(lastfilesep + 8)
                    End If

                    ' Compared with the base URL below. The paste keeps the path unchanged only
                    ' when the two are equal.
                    newListProjRoot = frmPKMMain.CurrentPKM.PropertyList(2).Value

                    ' Only paths starting with "." are rewritten. The dot is replaced by the
                    ' source location and "::", so ".\x.csv" copied from "C:/p/a.xml" becomes
                    ' "C:/p/a.xml::\x.csv".
                    If newListBaseURL <> newListProjRoot Then
                        If tempRef.PathName.StartsWith(".") Then
                            tPathName = tempRef.PathName.Substring(1)
                            tempRef.PathName = newListBaseURL & "::" & tPathName
                        End If
                    End If

                    ' With no anchor, Nothing is passed. Otherwise the row selected before pasting
                    ' is passed as the position reference.
                    If Rowzero = True Then
                        CurrentAttribute.AppendLocalReference(True, tempRef.pr_SourceNode.InnerXml, tempRef.UID, tempRef.isSystemNamed, Nothing)
                    Else
                        CurrentAttribute.AppendLocalReference(True, tempRef.pr_SourceNode.InnerXml, tempRef.UID, tempRef.isSystemNamed, currentLocalOrGlobalItem)
                    End If

                Case KMGridType.KMGlobalGrid
                    tempRef = CurrentRefOld.Copy
                    newList = frmPKMMain.CurrentPKM.GlobalReferenceList

                    newline = CheckDupReferences(CurrentRefOld, newList)

                    If newline > 0 Then
                        ' Global UIDs are the name prefixed with "G", so "Rate" with newline 2
                        ' gets "GRate(3)", and with newline 0 gets "GRate".
                        NewRefUID = "G" & CurrentRefOld.name & "(" & CStr(newline + 1) & ")"
                    Else
                        NewRefUID = "G" & CurrentRefOld.name
                    End If

                    tempRef.UID = NewRefUID

                    ' Same base URL and relative-path handling as the local branch above.
                    newListBaseURL = tempRef.pr_SourceNode.OwnerDocument.BaseURI

                    If newListBaseURL = "" Then newListBaseURL = ""

                    lastfilesep = newListBaseURL.IndexOf("file:")

                    If lastfilesep >= 0 Then
                        newListBaseURL = newListBaseURL.Substring(lastfilesep + 8)
                    End If

                    newListProjRoot = frmPKMMain.CurrentPKM.PropertyList(2).Value

                    If newListBaseURL <> newListProjRoot Then
                        If tempRef.PathName.StartsWith(".") Then
                            pathFromGlobalPathName = tempRef.PathName.Substring(1)
                            tempRef.PathName = newListBaseURL & "::" & pathFromGlobalPathName
                        End If
                    End If

                    ' The anchor rule is the same as for local references, but the copy goes into
                    ' the PKM's global list.
                    If Rowzero = True Then
                        CurrentPKM.AppendGlobalReference(True, tempRef.pr_SourceNode.InnerXml, tempRef.UID, tempRef.isSystemNamed, Nothing)
                    Else
                        CurrentPKM.AppendGlobalReference(True, tempRef.pr_SourceNode.InnerXml, tempRef.UID, tempRef.isSystemNamed, currentLocalOrGlobalItem)
                    End If

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Counts entries whose name equals the given name or is that name directly followed by "(" and
    ''' ending in ")". "Rate" and "Rate(2)" count toward "Rate", but "Rates" and "Rate (2)" do not.
    ''' The count is then raised while "name(count + 1)" is in the list, so "Rate" and "Rate(3)"
    ''' give 3, not 2.
    ''' </summary>
    Private Function CheckDupReferences(ByVal tReference As KMReference, ByVal tRefList As KMReferenceList) As Integer
        Dim tempReference As KMReference
        Dim count As Integer

        count = 0
        For Each tempReference In tRefList
            ' The length check guards both Substring calls, so a shorter name in the list is
            ' skipped instead of raising an exception.
            If tReference.name.Length <= tempReference.name.Length Then
                If tReference.name = tempReference.name.Substring(0, tReference.name.Length) Then
                    If tempReference.name.Length = tReference.name.Length Then
                        count = count + 1
                    Else
                        If tempReference.name.Substring(tReference.name.Length, 1) = "(" And _
                            tempReference.name.Substring(tempReference.name.Length - 1, 1) = ")" Then
                            count = count + 1
                        End If
                    End If
                End If
            End If
        Next
        ' Each pass searches the whole list, so gaps below the count are not reused. A list
        ' holding only "Rate(5)" gives 1 from the loop above, so the paste is named "Rate(2)".
        Do While tRefList.Cast(Of KMReference).Any(Function(r) r.name = tReference.name & "(" & CStr(count + 1) & ")")
            count = count + 1
        Loop
        CheckDupReferences = count
    End Function

    ''' <summary>
    ''' Appends a copy of every entry in CopiedCommentList to whichever item frmPKMMain reports as
    ''' current: an entity, attribute, derivation expression or variable.
    ''' </summary>
    Public Sub PastePKMCommentData()

        Dim Rowzero As Boolean
        Dim oldComment As KMComment
        Dim currentLocalOrGlobalItem As KMComment
        Dim currentCommentList As KMCommentList

        ' The comment list is refreshed first so the anchor comment below is taken from the list
        ' currently shown in the grid.
        frmPKMMain.setCurrentCommentList()
        currentCommentList = frmPKMMain.CurrentCommentList

        ' Only a header row means no anchor. The two-argument AppendComment overload is then used
        ' instead of the one that takes an anchor.
        If flexGrid.Rows.Count = 1 Then
            Rowzero = True
        Else
            Rowzero = False
            currentLocalOrGlobalItem = currentCommentList.Item(flexGrid.Row)
        End If

        ' When the comments form is open, the rows of its first control are cleared before
        ' appending.
        If frmComments IsNot Nothing Then
            RemoveAllRows(frmComments.controls.item(0))
        End If

        ' Refreshes CurrentItem, whose value picks the target below. If it is none of the four
        ' handled types, nothing is appended.
        frmPKMMain.setCurrentItem()

        For Each oldComment In CopiedCommentList
            Select Case frmPKMMain.CurrentItem
                Case ItemType.Entity
                    If Rowzero = True Then
                        CurrentEntity.AppendComment(True, oldComment.Copy.pr_SourceNode.InnerXml)
                    Else
                        CurrentEntity.AppendComment(True, oldComment.Copy.pr_SourceNode.InnerXml, currentLocalOrGlobalItem)
                    End If

                Case ItemType.Attribute
                    If Rowzero = True Then
                        CurrentAttribute.AppendComment(True, oldComment.Copy.pr_SourceNode.InnerXml)
                    Else
                        CurrentAttribute.AppendComment(True, oldComment.Copy.pr_SourceNode.InnerXml, currentLocalOrGlobalItem)
                    End If

                Case ItemType.AttributeDerivation
                    If Rowzero = True Then
                        CurrentDExpression.AppendComment(True, oldComment.Copy.pr_SourceNode.InnerXml)
                    Else
                        CurrentDExpression.AppendComment(True, oldComment.Copy.pr_SourceNode.InnerXml, currentLocalOrGlobalItem)
                    End If

                Case ItemType.Variable
                    If Rowzero = True Then
                        CurrentVariable.AppendComment(True, oldComment.Copy.pr_SourceNode.InnerXml)
                    Else
                        CurrentVariable.AppendComment(True, oldComment.Copy.pr_SourceNode.InnerXml, currentLocalOrGlobalItem)
                    End If
            End Select
        Next

    End Sub

#End Region

#Region "Move"

    ''' <summary>
    ''' Moves the selected row block one row. A positive Direction moves it up and any other value
    ''' moves it down, by moving the single neighbouring row to the far side of the block in the
    ''' grid and then in the backing list.
    ''' </summary>
    Private Sub MoveRows(ByVal Direction As Integer)

        Dim tempRowSel As Integer
        Dim tempRow As Integer
        Dim i As Integer
        Dim Multiplier As Integer

        MoveInProgressFlag = True

        ' Normalises a bottom-to-top selection so that Row is the top of the block and RowSel its
        ' bottom. ColSel is then widened to the last column.
        If flexGrid.RowSel < flexGrid.Row Then
            Multiplier = flexGrid.Row - (flexGrid.RowSel) + 1
            tempRow = flexGrid.RowSel
            tempRowSel = flexGrid.Row
            flexGrid.Row = tempRow
            flexGrid.RowSel = tempRowSel
            ' Make sure that highlighting is
            ' displayed correctly after a move
            flexGrid.ColSel = flexGrid.Cols.Count - 1
        Else
            Multiplier = flexGrid.RowSel - (flexGrid.Row) + 1
            tempRow = flexGrid.Row
        End If

        Dim RowFrom As Integer
        Dim RowTo As Integer

        ' This function moves the highlighted rows up one line
        If Direction > 0 Then
            ' This determines whether the move is original (a row withing the selection
            ' highlight is selected) or a re-move (re-move is initiated from a single
            ' row within the selection highlight)
            If flexGrid.Col <> flexGrid.ColSel Then
                ' Moving up with rows 3 to 5 selected gives RowFrom 2 and RowTo 5. The row above
                ' the block goes below it.
                RowFrom = flexGrid.Row - 1
                RowTo = flexGrid.RowSel
            Else
                RowFrom = RowRangeFirst - 1
                RowTo = RowRangeLast
            End If

            ' Row 0 is the header row, so a block already starting at row 1 cannot move up.
            If RowFrom < 1 Then
                Beep()
                Exit Sub
            End If

            ' For the example above, row 2 moves to index 5 and rows 3 to 5 shift to 2 to 4.
            flexGrid.Rows.Move(RowFrom, RowTo)
            flexGrid.Select(RowFrom, 0)
            removehighlight()

            ' Re-highlights the block at its new place, rows 2 to 4 in the example.
            ' removehighlight runs first so the old rows lose their style.
            For i = RowFrom To RowTo - 1
                flexGrid.Rows(i).Style = flexGrid.Styles.Highlight
            Next

            ' Stores the new block so a later re-move, started from a single cell, continues from
            ' here.
            RowRangeFirst = RowFrom
            RowRangeLast = RowTo - 1
            ' This function moves the highlighted rows down one line
        Else
            ' This determines whether the move is original (a row withing the selection
            ' highlight is selected) or a re-move (re-move is initiated from a single
            ' row within the selection highlight)
            If flexGrid.Col <> flexGrid.ColSel Then
                ' Moving down with rows 3 to 5 selected gives RowFrom 6 and RowTo 3. Row 6 moves
                ' to index 3, leaving the block at rows 4 to 6.
                RowFrom = flexGrid.RowSel + 1
                RowTo = flexGrid.Row
            Else
                RowFrom = RowRangeLast + 1
                RowTo = RowRangeFirst
            End If

            ' Refuses the move when there is no row below the block, or when the target would be
            ' the header row.
            If RowFrom > flexGrid.Rows.Count - 1 Or RowTo <= 0 Then
                Beep()
                Exit Sub
            End If
            flexGrid.Rows.Move(RowFrom, RowTo)
            flexGrid.Select(RowFrom, 0)
            removehighlight()
            ' Highlights RowTo + 1 to RowFrom, which is rows 4 to 6 in the example, and the stored
            ' range is set to match.
            For i = RowTo + 1 To RowFrom
                flexGrid.Rows(i).Style = flexGrid.Styles.Highlight
            Next
            RowRangeFirst = RowTo + 1
            RowRangeLast = RowFrom
        End If

        ' Applies the same displacement to the backing list. The item that started at RowFrom
        ' moves by the block height, keeping list order equal to grid order. In the up example,
        ' item 2 calls MoveDown(3).
        Select Case tKMGT

            Case KMGridType.KMAttGrid
                Dim tempAttribute As KMEntAttribute
                ' Direction = 1 picks MoveDown. In the up example, RowTo - RowFrom is 3, the block
                ' height.
                tempAttribute = CurrentAttList.Item(RowFrom)

                If Direction = 1 Then
                    tempAttribute.MoveDown(RowTo - RowFrom)
                Else
                    tempAttribute.MoveUp(RowFrom - RowTo)
                End If

                ' Redefining the CurrentAttribute after a move is necessary or else
                ' the table 
                CurrentAttribute = CurrentEntity.AttributeList(flexGrid.Row)
                ' The current attribute changed, so any selected derivation expression no longer
                ' belongs to it and is cleared before the derivation is re-read.
                CurrentDExpression = Nothing
                frmPKMMain.setCurrentDerivation()
            Case KMGridType.KMDerivationGrid
                Dim tempDerExpList As KMDExp
                tempDerExpList = CurrentDerivation.ExpressionList(RowFrom)
                If Direction = 1 Then
                    tempDerExpList.MoveDown(RowTo - RowFrom)
                Else
                    tempDerExpList.MoveUp(RowFrom - RowTo)
                End If

                ' Refreshes the variable highlighting of the two affected rows. First comes the
                ' moved expression at its new row, then whichever expression now sits at RowFrom.
                highlightLocalandGlobalVariables(RowTo, tempDerExpList.DExpression)

                highlightLocalandGlobalVariables(RowFrom, CurrentDerivation.ExpressionList(RowFrom).DExpression)

            Case KMGridType.KMCommentGrid
                ' changes to this function will require changes to CreateCommentGridRow
                frmPKMMain.setCurrentCommentList()

                Dim tempComment As KMComment
                tempComment = frmPKMMain.CurrentCommentList(RowFrom)

                If Direction = 1 Then
                    tempComment.MoveDown(RowTo - RowFrom)
                Else
                    tempComment.MoveUp(RowFrom - RowTo)
                End If

                ' NOTE:  It's important that highlightLocalAndGlobalVariables happen in this order
                ' otherwise local variables could incorrectly resolve to global and throw an error
                highlightLocalandGlobalVariables(RowTo, tempComment.Text)
                highlightLocalandGlobalVariables(RowFrom, frmPKMMain.CurrentCommentList(RowFrom).Text)

            Case KMGridType.KMRefFileGrid
                ' changes to this function will require changes to CreateRefFileGridRow
                frmPKMMain.setCurrentRefFileList()

                Dim tempRefFile As KMReferenceFile
                ' The reference-file list is refreshed before indexing so RowFrom refers to the
                ' list shown in this grid.
                tempRefFile = frmPKMMain.CurrentRefFileList(RowFrom)

                If Direction = 1 Then
                    tempRefFile.MoveDown(RowTo - RowFrom)
                Else
                    tempRefFile.MoveUp(RowFrom - RowTo)
                End If

            Case KMGridType.KMGlobalGrid
                setCurrentReferenceList()

                Dim tempRef As KMReference
                tempRef = frmPKMMain.CurrentReferenceList.Item(RowFrom)

                If Direction = 1 Then
                    tempRef.MoveDown(RowTo - RowFrom)
                Else
                    tempRef.MoveUp(RowFrom - RowTo)
                End If

            Case KMGridType.KMLocalGrid
                setCurrentReferenceList()

                Dim tempRef As KMReference
                tempRef = frmPKMMain.CurrentReferenceList.Item(RowFrom)

                If Direction = 1 Then
                    tempRef.MoveDown(RowTo - RowFrom)
                Else
                    tempRef.MoveUp(RowFrom - RowTo)
                End If

        End Select

        ' Runs after both the grid and the list have been reordered.
        reorderCol0()

        ' A reordered derivation can change the computed value. The saved variable's embedded
        ' attribute is recalculated when one is saved, and otherwise the current attribute is.
        If tKMGT = KMGridType.KMDerivationGrid Then
            If CurrentVariableSaved IsNot Nothing Then
                Dim CurrentRef As KMReference
                CurrentRef = CurrentVariableSaved

                calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, CurrentVariableSaved.EmbAttribute, True)
            Else
                If CurrentAttribute IsNot Nothing Then
                    calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, CurrentAttribute, True)
                End If
            End If
        End If

        If tKMGT = KMGridType.KMRefFileGrid Then
            ' Each data row, from 1 to the last, is re-highlighted under owner drawing.
            ' Reselecting the current row in column 0 afterwards keeps the selection on the moved
            ' block.
            hdCommand = New HighlightDisplayCommand()
            flexGrid.DrawMode = DrawModeEnum.OwnerDraw
            Dim k As Integer
            For k = 1 To flexGrid.Rows.Count - 1 ' iteratate through all the cells to search for the text
                HighlightRefFile(k)
            Next k
            flexGrid.Refresh()
            flexGrid.Select(flexGrid.Row, 0)
        End If

        ' The sections below refresh the highlighting of the treeviews after a move is complete
        ' The move can happen from the dataview or from the globals
        If tKMGT = KMGridType.KMAttGrid Then
            ' Clears the tree selection and reloads the data view, then searches from the root
            ' node for the moved attribute so the tree reflects the new order.
            frmPKMMain.TreeViewDataView.SelectedNode = Nothing
            tMainForm.reloadDataView()
            Dim MovedAttNode As TreeNode
            MovedAttNode = frmPKMMain.TreeViewDataView.Nodes.Item(0)
            frmPKMMain.TreeViewDataView.FindAttributeNode(MovedAttNode, CurrentAttribute)
        ElseIf tKMGT = KMGridType.KMLocalGrid Then
            frmPKMMain.TreeViewDataView.SelectedNode = Nothing
            tMainForm.reloadDataView()
            Dim MovedVarNode As TreeNode
            MovedVarNode = frmPKMMain.TreeViewDataView.Nodes.Item(0)
            frmPKMMain.TreeViewDataView.FindVariableNode(MovedVarNode, CurrentVariable)
        ElseIf tKMGT = KMGridType.KMGlobalGrid Then
            ' The globals tree is rebuilt only while the globals box is checked.
            If tMainForm.isGlobalBoxChecked Then
                frmPKMMain.TreeViewDataViewGlobals.SelectedNode = Nothing
                Dim CurrentVar As KMReference
                CurrentVar = CurrentVariable
                frmPKMMain.TreeViewDataViewGlobals.reloadGlobals(CurrentPKM)
                ' CurrentVariable is restored after reloadGlobals, so the search below looks for
                ' the variable that was current before the reload, even if the reload changes it.
                CurrentVariable = CurrentVar
                Dim MovedVarNode As TreeNode
                MovedVarNode = frmPKMMain.TreeViewDataViewGlobals.Nodes.Item(0)
                frmPKMMain.TreeViewDataViewGlobals.FindVariableNode(MovedVarNode, CurrentVariable)
            End If
        End If

        lightHighlightTreeNode()

        ' Only the three grid types tied to the trees update CurrentGridType. Other grids leave it
        ' as it was.
        If tKMGT = KMGridType.KMAttGrid Then
            frmPKMMain.CurrentGridType = KMGridType.KMAttGrid
        ElseIf tKMGT = KMGridType.KMGlobalGrid Then
            frmPKMMain.CurrentGridType = KMGridType.KMGlobalGrid
        ElseIf tKMGT = KMGridType.KMLocalGrid Then
            frmPKMMain.CurrentGridType = KMGridType.KMLocalGrid
        End If

        ' This is used to turn off the treeviewlightheight when entering an attfilter change
        tMainForm.inArrowEdit = False

    End Sub

#End Region


End Class
