Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports ElbeVik
Imports <xmlns:ns="PKM.xsd">

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    '--------------------------------------------------------------------------------------------------
    '
    '   pnlGrid class - Variable Declaration
    '
    '--------------------------------------------------------------------------------------------------
#Region " Variable Declaration "

#Region " Local Variable Declarations "

    ' Declare child form object

#End Region

#End Region

    '--------------------------------------------------------------------------------------------------
    '
    '   Class Variable References
    '
    '--------------------------------------------------------------------------------------------------
#Region " Class Variables "

    ' Define reference to the flexGrid
    ' Define private reference to te MDIParent form (frmPKMMain)

#End Region

    '--------------------------------------------------------------------------------------------------
    '
    '   Control Level Variables
    '
    '--------------------------------------------------------------------------------------------------
#Region " Control-Level Variables "

#End Region

    '--------------------------------------------------------------------------------------------------
    '
    '   Class Level Variables
    '
    '--------------------------------------------------------------------------------------------------
#Region "Class Level Variables"
#End Region

    ''' <summary>
    ''' Fills the combo list of column colNum with calculated values. The column's list is emptied
    ''' before the calculation runs, so an old list never stays in place while a new one is built.
    ''' </summary>
    Private Sub SetAttributeValuesList(ByVal attr As KMEntAttribute, ByVal colNum As Integer)

        'Build up a list of calculated attribute values from other
        'entities in the current PKM

        inSetAttributeValuesList = True
        ' Both strings are reset so that a value left over from an earlier call cannot pass as
        ' this call's result.
        SavedPipedAttributeList = ""
        pipedAttributeList = ""

        'make setlist the Qpipe list
        flexGrid.Cols(colNum).ComboList = pipedAttributeList
        calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, attr, False)
        'assign the string to a component variable
        'resulting string is expected to be available in the
        'function's private SavedPipedAttributeList variable
        pipedAttributeList = SavedPipedAttributeList
        ' A list is applied only if it holds at least two choices, for example "a|b". An empty or
        ' single-value result leaves the column's list empty and does not change its AllowEditing.
        If pipedAttributeList.IndexOf("|") > -1 Then
            flexGrid_SetList = True
            flexGrid.Cols(colNum).ComboList = pipedAttributeList
            flexGrid.Cols(colNum).AllowEditing = True
        End If
        ' inSetAttributeValuesList is True only while this method runs.
        inSetAttributeValuesList = False
    End Sub

    ''' <summary>
    ''' Fills the combo list of column 2 only. A source path of "." means the current PKM. Any other
    ''' path reuses a PKM that is already open, or else loads the file. If the file does not exist,
    ''' column 2 is cleared and locked.
    ''' </summary>
    Private Sub SetSourceAttributesList(ByVal tRef As KMReference)

        'Build up a list of attribute names from the source file for when
        'the source attribute name is selected for a variable or
        'constant local variable
        Dim stList As String
        Dim tLocVar As KMLocalVar = New KMLocalVar(tRef, tMainForm)
        Dim tpath As String
        Dim idx As Integer
        Dim wasCurrentPKM As Boolean
        Dim SourceEnt As KMEntity
        Dim tFileDir As String = tLocVar.SourceFilePath
        Dim accessedPKM As PKM
        Select Case tFileDir
            Case "."
                accessedPKM = frmPKMMain.CurrentPKM
                wasCurrentPKM = True
            Case Else
                accessedPKM = findOpenedPKM(tFileDir, tMainForm)
                If accessedPKM Is Nothing Then
                    If System.IO.File.Exists(tFileDir) Then
                        accessedPKM = New PKM(tFileDir, False)
                        wasCurrentPKM = False
                    Else
                        stList = ""
                        flexGrid.Cols(2).ComboList = stList
                        flexGrid.Cols(2).AllowEditing = False
                        Return
                    End If
                Else
                    wasCurrentPKM = False
                End If
        End Select
        tpath = Nothing
        If wasCurrentPKM Then
            tpath = PKM.BuildEntityPathFromSourceUID(PKM.getRootEntity(accessedPKM.pr_SourceDOC), tRef.SourceUID, ".\")
        Else
            tpath = PKM.BuildEntityPathFromSourceUID(PKM.getRootEntity(accessedPKM.pr_SourceDOC), tRef.SourceUID, tFileDir & "::\")
        End If

        ' If the path rebuilt from SourceUID differs from the stored PathName, the reference no
        ' longer points where it did. The list is cleared and the column locked.
        If tpath <> tRef.PathName Then
            stList = ""
            flexGrid.Cols(2).ComboList = stList
            flexGrid.Cols(2).AllowEditing = False
            Return
        End If

        ' This check must come before the Substring(0, 1) calls below, which throw on an empty
        ' string.
        If tLocVar.SourceUID = "" Then
            stList = ""
            flexGrid.Cols(2).ComboList = stList
            flexGrid.Cols(2).AllowEditing = False
            Return
        End If
        ' The first character of the UID picks the source. "A" reads the attributes of the local
        ' variable's source entity. "E" or "0" looks up the entity by UID under accessedPKM's
        ' root. Any other character gives an empty list.
        If tLocVar.SourceUID.Substring(0, 1) = "A" Then
            stList = CreateAttributeListString(tLocVar.SourceEntity)
        Else
            If tLocVar.SourceUID.Substring(0, 1) = "E" Or tLocVar.SourceUID.Substring(0, 1) = "0" Then
                SourceEnt = FindEntFromUID(accessedPKM.RootEntity, tLocVar.SourceUID)
                stList = CreateAttributeListString(SourceEnt)
            Else
                stList = ""
                flexGrid.Cols(2).AllowEditing = False
            End If

        End If

        ' Editing is turned on only for a list with two or more items. A single-item list leaves
        ' AllowEditing as it was.
        flexGrid.Cols(2).ComboList = stList
        idx = stList.IndexOf("|")
        If idx > -1 Then
            flexGrid.Cols(2).AllowEditing = True

        End If
    End Sub

    ''' <summary>
    ''' Refreshes the grids that depend on this grid's selected row. While a column resize is in
    ''' progress it does nothing.
    ''' </summary>
    Public Sub UpdateSubordinateGrids(ByVal RowNum As Integer)

        'This routine updates grids that depend on the current grid's
        'row selection. For example, if an attribute row is selected,
        'this routine updates the comment grid, the ref file grid
        'and the formula edit boxes.  If a formula edit box is focused,
        'then the Comments or Ref File grids are updated to reflect
        'the selected row in the formula edit box
        'This method only intervenes if the Row is >0, otherwise
        'RemoveGridData performs this function.
        If inResizeFlag Then Exit Sub
        tMainForm.inUpdateSubordinateGridsFlag = True

        Dim tRef As KMReference
        Select Case Me.tKMGT
            Case KMGridType.KMCommentGrid

            ' In the derivation grid, row 0 stands for the derivation expression itself. Rows
            ' above 0 index into CurrentDerivation.ExpressionList.
            Case KMGridType.KMDerivationGrid
                If RowNum = 0 Then
                    'current cell is for the Derivation Expression
                    'mark current selection as Nothing
                    CurrentDExpression = Nothing
                    If Not frmComments Is Nothing Then
                        RemoveAllRows(frmComments.controls.item(0))
                    End If
                    If Not frmRefFile Is Nothing Then
                        RemoveAllRows(frmRefFile.controls.item(0))
                    End If
                    'restore the linked variable into the global grid
                    'or the local grid
                    If CurrentVariableSaved Is Nothing Then
                        If Not frmAtt Is Nothing Then
                            frmAtt.updatesubordinategrids(frmAtt.flexGrid.Row)
                        Else
                            UpdateAfterTreeNodeSelect(tMainForm.CurrentTree, tMainForm.CurrentTree.SelectedNode)
                        End If
                    Else
                        tRef = CurrentVariableSaved
                        ' A UID starting with "G" belongs to the global grid. Any other UID is
                        ' reselected in the local grid.
                        If tRef.UID.StartsWith("G") Then
                            If Not frmGlobal Is Nothing Then
                                Call frmGlobal.flexgrid.select(frmGlobal.flexGrid.Row, 0)
                                CurrentVariable = CurrentVariableSaved
                                frmPKMMain.CurrentItem = ItemType.Variable

                            Else
                                UpdateAfterTreeNodeSelect(tMainForm.CurrentTree, tMainForm.CurrentTree.SelectedNode)
                            End If
                        Else
                            If Not frmLocal Is Nothing Then
                                Call frmLocal.flexgrid.select(frmLocal.flexGrid.Row, 0)
                                CurrentVariable = CurrentVariableSaved
                                frmPKMMain.CurrentItem = ItemType.Variable

                            Else
                                UpdateAfterTreeNodeSelect(tMainForm.CurrentTree, tMainForm.CurrentTree.SelectedNode)
                            End If
                        End If
                    End If
                Else
                    ' The saved variable is overwritten only by a non-Nothing value. Moving
                    ' between expression rows therefore keeps the variable that was linked first.
                    If Not CurrentVariable Is Nothing Then
                        CurrentVariableSaved = CurrentVariable
                    End If
                    ' CurrentVariable stays Nothing while the ref file and comment grids are
                    ' redrawn for the expression. It is restored afterwards.
                    CurrentVariable = Nothing
                    CurrentDExpression = Nothing
                    If Not CurrentDerivation Is Nothing Then
                        CurrentDExpression = CurrentDerivation.ExpressionList(RowNum)
                    End If
                    'need to include calls to update grid stuff that derivation row needs
                    If Not frmPKMMain.frmRefFile Is Nothing Then
                        frmRefFile.DisplayPKMData()
                    End If
                    If Not frmPKMMain.frmComments Is Nothing Then
                        frmComments.DisplayPKMData()
                    End If
                    'restore the linked variable into the global grid
                    'or the local grid
                    CurrentVariable = CurrentVariableSaved
                End If
            Case KMGridType.KMRefFileGrid

            Case KMGridType.KMGlobalGrid
                ' The global grid clears on any row below 1. The local grid clears only on row 0.
                If RowNum < 1 Then

                    'remove any lower-level object data that isn't being used
                    'by the current grid. this occurs when a user scrolls to
                    'the top of this grid form the keyboard and a row from
                    'a lower object is removed from the low data
                    'If they have remained, they would incorrectly used

                    If Not frmDerivation Is Nothing Then

                        RemoveAllRows(frmDerivation.controls.item(0))
                    End If
                    If Not frmComments Is Nothing Then
                        RemoveAllRows(frmComments.controls.item(0))
                    End If
                    If Not frmRefFile Is Nothing Then
                        RemoveAllRows(frmRefFile.controls.item(0))
                    End If
                    If Not frmLocal Is Nothing Then
                        RemoveAllRows(frmLocal.controls.item(0))
                    End If
                    CurrentAttribute = Nothing
                    CurrentVariable = Nothing
                    ' The saved variable is also cleared, so a later derivation row 0 cannot
                    ' restore a variable from a previous selection.
                    CurrentVariableSaved = Nothing

                Else
                    'update left grid listboxes
                    If Not frmDerivation Is Nothing Then
                        frmDerivation.DisplayPKMData()
                    End If
                    ' This is cleared after the derivation grid is redrawn. That way no expression
                    ' picked there carries into the ref file and comment refresh that follows.
                    CurrentDExpression = Nothing
                    If Not frmPKMMain.frmRefFile Is Nothing Then
                        frmRefFile.DisplayPKMData()
                    End If
                    If Not frmComments Is Nothing Then
                        frmComments.DisplayPKMData()
                    End If

                End If
            Case KMGridType.KMLocalGrid
                If RowNum = 0 Then
                    'remove any lower-level object data that isn't being used
                    'by the current grid. this occurs when a user scrolls to
                    'the top of this grid form the keyboard and a row from
                    'a lower object is removed from the low data
                    'If they have remained, they would incorrectly used
                    If Not frmDerivation Is Nothing Then
                        RemoveAllRows(frmDerivation.controls.item(0))
                    End If
                    If Not frmComments Is Nothing Then
                        RemoveAllRows(frmComments.controls.item(0))
                    End If
                    If Not frmRefFile Is Nothing Then
                        RemoveAllRows(frmRefFile.controls.item(0))
                    End If
                    If Not frmLocal Is Nothing Then
                        RemoveAllRows(frmLocal.controls.item(0))
                    End If

                    'restore selected entity menu selection
                    UpdateAfterTreeNodeSelect(tMainForm.CurrentTree, tMainForm.CurrentTree.SelectedNode)
                    CurrentAttribute = Nothing
                    CurrentVariable = Nothing
                    CurrentVariableSaved = Nothing
                Else
                    'update left grid listboxes
                    If Not frmDerivation Is Nothing Then
                        frmDerivation.DisplayPKMData()
                    End If
                    CurrentDExpression = Nothing
                    If Not frmPKMMain.frmRefFile Is Nothing Then
                        frmRefFile.DisplayPKMData()
                    End If
                    If Not frmPKMMain.frmComments Is Nothing Then
                        frmComments.DisplayPKMData()
                    End If
                End If
        End Select
        tMainForm.inUpdateSubordinateGridsFlag = False
    End Sub

    Private Sub flexGrid_BeforeResizeColumn(ByVal sender As Object, ByVal e As RowColEventArgs) Handles flexGrid.BeforeResizeColumn
        ' While this flag is set, UpdateSubordinateGrids returns at once. It stays set until
        ' AfterResizeColumn ends.
        inResizeFlag = True
    End Sub

    Private Sub flexGrid_AfterResizeColumn(ByVal sender As Object, ByVal e As RowColEventArgs) Handles flexGrid.AfterResizeColumn

        'Enforce column width and resizing restrictions
        Dim irow As Short
        Select Case tKMGT
            Case KMGridType.KMAttGrid
                'this grid
                flexGrid.Cols(4).Width = 50
                flexGrid.Cols(4).AllowResizing = False
            Case KMGridType.KMCommentGrid
                'this grid
                If e.Col <> 1 Then Exit Select
                ' UserData is cleared only when column 1 is resized. Header row 0 is skipped.
                ' Invalidate then repaints the grid.
                For irow = 1 To flexGrid.Rows.Count - 1
                    flexGrid.Rows(irow).UserData = Nothing
                Next
                flexGrid.Invalidate()
            Case KMGridType.KMDerivationGrid
                'this grid
                flexGrid.Cols(2).Width = 50
                flexGrid.Cols(2).AllowResizing = False
            Case KMGridType.KMRefFileGrid
                'does nothing
            Case KMGridType.KMGlobalGrid

            Case KMGridType.KMLocalGrid

        End Select
        ' If no data row is selected, focus goes back to the tree view.
        If flexGrid.Row < 1 Then
            frmPKMMain.CurrentTreeDV.Focus()
        End If
        ' The flag is cleared last, so events raised by the focus change above are still ignored.
        inResizeFlag = False
    End Sub


End Class
