Option Strict Off
Option Explicit On

Imports ElbeVik
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports System.Web.HttpUtility

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl


    Public Function AddGridRow(ByVal data As String, ByVal rowPosition As Integer) As Boolean
        '--------------------------------------
        'adds a row to a grid via the New_Row 
        'button. 
        '--------------------------------------

        flexGrid.AddItem(data, rowPosition)

        ' If the note edit is declined, the undo removes the row just added, and the function
        ' returns False.
        If tKMGT = KMGridType.KMCommentGrid Then
            If Me.EditComment(rowPosition) = False Then
                frmPKMMain.UndoToolStripButton.PerformClick()
                Exit Function
            End If
        ElseIf tKMGT = KMGridType.KMRefFileGrid Then
            ' When the row comes from a browse button, the replace step is skipped so the file is
            ' not asked for twice.
            If tMainForm.inBrowseButton = False Then
                ' The new row must be current before the replace click, because the replace acts
                ' on the current row.
                flexGrid.Row = rowPosition
                btnReplace.PerformClick()
            End If
        ElseIf tKMGT = KMGridType.KMDerivationGrid Then
            ' Putting the new row through one start/finish edit cycle commits its first cell
            ' before the tree is reselected.
            flexGrid.Select(rowPosition, 1)
            flexGrid.StartEditing()
            flexGrid.FinishEditing()
        End If

        ' Resyncs the tree with the model after the row is added.
        frmPKMMain.CurrentTreeDV.reselectNode()

        Return True
    End Function

    Public Function DeleteRow(ByVal rowPosition As Integer) As Boolean
        '---------------------------------------
        'removes a row from a grid via delete
        'button. 
        '--------------------------------------
        flexGrid.RemoveItem(rowPosition)
        Try
            ' The row is already removed, so a failure to refresh the node image is ignored. The
            ' function returns True in every case.
            frmPKMMain.CurrentTreeDV.SetNodeImage(frmPKMMain.CurrentTreeDV.SelectedNode)
        Catch ex As Exception

        End Try

        Return True
    End Function

    Public Sub flexGrid_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles flexGrid.Leave
        '----------------------
        'Summary
        '------
        'is triggered when the gridexit procedures are called when the
        'grid is left.
        '----------------------

        'FlexGrid focus
        tMainForm.inArrowEdit = False

        Dim ErrMsg As String
        Dim MsgTitle As String

        Try
            ' Menus are re-enabled and the header loses its selection colour before the edit is
            ' committed.
            tMainForm.EnableEditMenus()
            lblHeader.BackColor = Me.gridBackcolor
            ' Commits any pending cell edit when focus leaves the grid. An error here is shown in
            ' a message box and the leave still completes.
            flexGrid.FinishEditing()
        Catch ex As Exception
            tMainForm.frmTopOff()
            ErrMsg = TextCust.GetMessageText("pnlGrid.flexGrid_Leave.1")
            MsgTitle = TextCust.GetMessageText("MessageHeader")
            MsgBox(ErrMsg & ex.Message, , MsgTitle)
            tMainForm.frmTopOn()
        End Try

    End Sub

    Public Sub clearGlobalSelection()
        '--------------------------------------
        'un-highlights all rows in the global
        'grid if this grid is not focused;
        'called by the flexgrid_click method
        '--------------------------------------
        If frmPKMMain.frmGlobal Is Nothing = True Then
            ' A missing panel means there is no selection to clear.
            Exit Sub
        End If
        ' Row -1 leaves the grid with no current row. The row styles are then reset separately.
        frmGlobal.flexGrid.Row = -1
        frmGlobal.removehighlight()

    End Sub

    Public Sub clearLocalSelection()
        '--------------------------------------
        'un-highlights all rows in the local
        'grid if this grid is not focused;
        'called by the flexgrid_click method
        '--------------------------------------
        If frmLocal Is Nothing = True Then
            Exit Sub
        End If
        frmLocal.flexGrid.Row = -1
        frmLocal.removehighlight()

    End Sub

    Public Sub clearAttributesSelection()
        '--------------------------------------
        'un-highlights all rows in the attributes
        'grid if this grid is not focused;
        'called by the flexgrid_click method
        '--------------------------------------

        If frmAtt Is Nothing = True Then
            Exit Sub
        End If
        frmAtt.flexGrid.Row = -1
        frmAtt.removehighlight()

    End Sub

    Public Sub clearCommentsSelection()
        '--------------------------------------
        'un-highlights all rows in the comments
        'grid if this grid is not focused;
        'called by the flexgrid_click method
        '--------------------------------------
        If frmComments Is Nothing = True Then
            Exit Sub
        End If
        frmComments.flexGrid.Row = -1
        frmComments.removehighlight()

    End Sub

    Public Sub clearRefFilesSelection()
        '--------------------------------------
        'un-highlights all rows in the references
        'grid if this grid is not focused;
        'called by the flexgrid_click method
        '--------------------------------------
        If frmRefFile Is Nothing = True Then
            Exit Sub
        End If
        frmRefFile.flexGrid.Row = -1
        frmRefFile.removehighlight()

    End Sub

    Public Sub flexGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles flexGrid.Click
        ' Saved before performClick, which can move focus and the selection. Reading sender this
        ' way relies on late binding under Option Strict Off.
        tspos = CType(sender.scrollposition, Point)
        performClick(0)
    End Sub

    Public Sub performClick(ByVal changeRow As Integer)
        '-----------------------------------
        'Summary
        '----------
        'performs actions that normally occur when
        'the grid is entered (ie the grids get focus:
        'the corresponding attributs treenode is 
        'highlighted, the menubar is changed, the
        'subordinate grids are updated (ex. gridLocal
        'is a subordinate of gridAttributes etc...)

        'When a row is selected in a grid, this sub
        'disables all other grids focused events and
        'performs a set of actions resulting from the
        'selection in the grid:
        '1) removes highlight from the other grids
        '2) selects the corresponding node in the treeview
        '3) updates subordinate grid if necessary...

        'the method allows to news the grid selected
        'row by the change specified. if change equals
        'zero, the a value corresponding to the current
        'selected row value is used. ex. newrow = -1
        'then the second row (index 1) is selected;
        'this is normally used when a new row is inserted
        'and focus is needed but the selected row must
        'remain the active row

        'when an item is selected in the treeview and is
        'loaded in the grids (attributes and locals), the
        'item does not get the selected so is not necessary
        'to call this method. only a change in row selection
        'in the grid causes the grid to get focus

        'if changeRow = 0, the the current row index is used
        'to reset the current selection; if the grid is
        'empty then the row selection is ignored. If a value
        'other then 0 is used then the specified row will be
        'chaned for the current selected row;
        '-----------------------------------

        '-----------------------------------
        'Updates
        '----------
        '6/21/05 include entity processing in attribute level
        '9/9/05  added code processes for comments (triggers the
        '        comment display in the RTE for the corresponding
        '        item according to he attribute, entity or viewmain
        '        grid) or references
        '-----------------------------------

        Dim ErrMsg As String
        Dim MsgTitle As String
        Dim TargetRow As Object
        Dim msgTitle1 As String
        Dim msgText As String
        Dim CurrentReference As KMReference
        Dim CurrentEntityLVVOrg As KMEntity
        Dim CurrentReferenceList As KMReferenceList
        Dim CurrentReferenceList1 As KMReferenceList
        Dim msgTitle2 As String
        Dim msgTitle3 As String

        ' A right-button click leaves menus, flags and selection untouched.
        If isRightMouseButton Then
            Exit Sub
        End If

        'FlexGrid focus
        tmrDroppedCombobox.Stop()
        tMainForm.isComboBox = False
        tMainForm.inArrowEdit = False
        tMainForm.DCtabDragFlag = False

        'permit copy, cut and paste activities
        frmPKMMain.MainForm.MMLeft.Enabled = False
        frmPKMMain.MainForm.MMRight.Enabled = False
        frmPKMMain.MainForm.LeftToolStripButton.Enabled = False
        frmPKMMain.MainForm.RightToolStripButton.Enabled = False

        frmPKMMain.MainForm.CMCut.Enabled = True
        frmPKMMain.MainForm.CMCopy.Enabled = True
        frmPKMMain.MainForm.CMPaste.Enabled = True

        frmPKMMain.MainForm.MMCut.Enabled = True
        frmPKMMain.MainForm.MMCopy.Enabled = True
        frmPKMMain.MainForm.MMPaste.Enabled = True

        ' Runs whenever any grid is clicked. It only disables the reference buttons; they are
        ' re-enabled only when the reference grid itself has a data row.
        If (Not frmPKMMain.frmRefFile Is Nothing) Then
            If frmPKMMain.frmRefFile.flexGrid.Row < 1 Then
                frmPKMMain.frmRefFile.btnOpen.Enabled = False
                frmPKMMain.frmRefFile.btnOpenOptions.Enabled = False
                frmPKMMain.frmRefFile.btnReplace.Enabled = False
            End If
        End If

        ' A resize-triggered click gets only the menu and button updates above it. The selection
        ' and the model state stay as they were.
        If inResizeFlag = True Then
            Exit Sub
        End If

        ' TargetRow is the row to act on: the current row shifted by changeRow. For example, with
        ' Row = 3 and changeRow = -1, TargetRow is 2. Row 0 is the header, so any TargetRow below
        ' 1 means nothing usable is selected.
        TargetRow = flexGrid.Row + changeRow

        'kill remainder if no value selected or cursor is on headerrow
        If flexGrid.RowSel < 1 Then
            frmPKMMain.TreeViewDataView.clearNode()
            ' The globals tree is cleared only when it is shown.
            If tMainForm.isGlobalBoxChecked Then
                frmPKMMain.TreeViewDataViewGlobals.clearNode()
            End If
            Call lightHighlightTreeNode()
            frmPKMMain.CurrentGridType = Me.tKMGT
            flexGrid.Row = -1
            flexGrid.Focus()
        End If


        'Special processing for comment and ref files grids 09/09/05
        alreadyFocusedGrid = True
        Select Case tKMGT
            Case KMGridType.KMAttGrid
                If frmGlobal Is Nothing = False Then
                    frmGlobal.alreadyFocusedGrid = False
                End If
                If frmLocal Is Nothing = False Then
                    frmLocal.alreadyFocusedGrid = False
                End If
            Case KMGridType.KMGlobalGrid
                If frmAtt Is Nothing = False Then
                    frmAtt.alreadyFocusedGrid = False
                End If
                If frmLocal Is Nothing = False Then
                    frmLocal.alreadyFocusedGrid = False
                End If
            Case KMGridType.KMLocalGrid
                If frmAtt Is Nothing = False Then
                    frmAtt.alreadyFocusedGrid = False
                End If
                If frmGlobal Is Nothing = False Then
                    frmGlobal.alreadyFocusedGrid = False
                End If

        End Select

        tMainForm.LeftTreeviewFlag = True
        Try

            Call removehighlight()
            MoveInProgressFlag = False

            ' Exits quietly without a tree. By this point the highlights are already removed and
            ' LeftTreeviewFlag is already set.
            If Me.CurrentTree Is Nothing = True Then Exit Sub

            'User selects a comment, clean old comment from TXRichTextbox
            If tKMGT = KMGridType.KMCommentGrid Then

                '9/13/05 added check for possible empty entity/attribute lists
                If (tMainForm.isCommentsRefFilesDisabled = True) Or (tMainForm.isDerivationsDisabled = True) Then
                    tMainForm.frmTopOff()
                    msgTitle1 = TextCust.GetMessageText("MessageHeader")
                    msgText = "Cannot insert note since no " & tMainForm.emptyItems & " exists." _
                    & vbCrLf & "Please create a new " & tMainForm.emptyItems _
                    & " or select a new active item."
                    MsgBox(msgText, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, msgTitle1)
                    tMainForm.frmTopOn()
                    Exit Sub
                End If

                'clear all grid highlghts and label highlights in case 
                'none had an active selection
                Call clearAttributesSelection()
                Call clearLocalSelection()
                Call clearGlobalSelection()
                Call clearRefFilesSelection()

            End If

            'User selects a file, clean old file name from TextBox
            If tKMGT = KMGridType.KMRefFileGrid Then

                '9/13/05 added check for possible empty entity/attribute lists
                If (tMainForm.isCommentsRefFilesDisabled = True) Or (tMainForm.isDerivationsDisabled = True) Then

                    tMainForm.frmTopOff()
                    msgTitle1 = TextCust.GetMessageText("MessageHeader")
                    msgText = "Cannot insert file since no " & tMainForm.emptyItems & " exists." _
                    & vbCrLf & "Please create a new " & tMainForm.emptyItems _
                    & " or select a new active item."


                    MsgBox(msgText, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, msgTitle1)
                    tMainForm.frmTopOn()
                    Exit Sub
                End If

                'ADDED 10/07/2010
                If flexGrid.Row > 0 Then
                    ' Replace, open and browse need a data row. With no row only the browse
                    ' buttons stay as they were.
                    frmRefFile.btnOpen.enabled = True
                    frmRefFile.btnOpenOptions.enabled = True
                    frmRefFile.btnReplace.enabled = True
                    frmRefFile.btnBrowseFile.Enabled = True
                    frmRefFile.btnBrowseWeb.Enabled = True
                Else
                    frmRefFile.btnOpen.enabled = False
                    frmRefFile.btnOpenOptions.enabled = False
                    frmRefFile.btnReplace.enabled = False

                End If

                'clear all grid highlghts and label highlights in case 
                'none had an active selection
                Call clearAttributesSelection()
                Call clearLocalSelection()
                Call clearGlobalSelection()
                Call clearCommentsSelection()

            End If


            'added 2/18/2013 when happens to pass through global grid when left
            'grid has no entries
            If tKMGT = KMGridType.KMGlobalGrid Then
                ' Local rows belong to an attribute. They are emptied when a global is selected so
                ' they do not show the previous attribute's variables.
                If frmLocal Is Nothing = False Then
                    RemoveAllRows(frmLocal.controls.item(0)) 'delte all rows in local grid
                End If

                If TargetRow > 0 Then
                    ' A global selection has no owning attribute or expression, so these are
                    ' cleared before the global variable becomes current.
                    CurrentAttribute = Nothing
                    CurrentDExpression = Nothing
                    CurrentReferenceList = CurrentPKM.GlobalReferenceList
                    ' Grid rows map straight onto list indexes because the header takes row 0.
                    ' Grid row 2 reads Item(2), so the global reference list must stay in the same
                    ' order as the grid rows.
                    CurrentVariable = CurrentReferenceList.Item(CInt(TargetRow))
                    ' Keeps the global variable after CurrentVariable is cleared for attribute and
                    ' derivation grids. The derivation grid restores it from here.
                    CurrentVariableSaved = CurrentVariable
                    Call frmPKMMain.setCurrentDerivation()
                End If
            End If

            'enabling for local space
            If tKMGT = KMGridType.KMLocalGrid Then
                '8/23/05 includes attribute processing and frmAtt is queried with
                '        its proper name
                Call clearGlobalSelection()
                ' Stores the entity only when the attribute grid has a data row.
                If frmAtt Is Nothing = False AndAlso frmAtt.flexgrid.row > 0 Then
                    If (Me.CurrentEntity Is Nothing = False) Then CurrentEntityLVVOrg = Me.CurrentEntity
                End If
                ' Local variables need an owning attribute, so nothing further is done without
                ' one.
                If Me.CurrentAttribute Is Nothing = True Then
                    tMainForm.frmTopOff()
                    MsgTitle = TextCust.GetMessageText("MessageHeader")
                    MsgBox("Cannot insert local variable since no attribute is selected." _
                        & vbCrLf & "Please select an attribute.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgTitle)
                    tMainForm.frmTopOn()

                    Exit Sub
                End If
                ' Picks a variable only when TargetRow is inside the local list. With Length 3 and
                ' TargetRow 4, for example a row just added to the grid, CurrentVariable is left
                ' unchanged.
                If CurrentAttribute.LocalReferenceList.Length >= TargetRow Then
                    If TargetRow > 0 Then
                        ' A local selection clears the saved global variable, so the derivation
                        ' grid cannot fall back to a stale global later.
                        CurrentVariableSaved = Nothing
                        CurrentReferenceList1 = CurrentAttribute.LocalReferenceList
                        '8/22/05 changes to local reference list, not a global variable
                        CurrentVariable = CurrentReferenceList1.Item(CInt(TargetRow))
                        Call frmPKMMain.setCurrentDerivation()
                    End If
                End If
                Call clearAttributesSelection()
            End If

            If tKMGT = KMGridType.KMDerivationGrid Then
                Call clearAttributesSelection()
                Call clearLocalSelection()
                Call clearGlobalSelection()

                'check for dissabled derivations before asking for
                'current item; otherwise, goes to flag this grid is entered
                'in the wrong cintext; ie, can't be in the derivation grid because
                'no attributes nor variables can be selected; otherwise you can
                'come into the grid via a grid that normally updates the derivation
                'grid. these grids include att, local and global
                If tMainForm.isDerivationsDisabled = True Then
                    tMainForm.frmTopOff()
                    msgTitle2 = TextCust.GetMessageText("MessageHeader")
                    msgText = "Cannot insert derivation since no " & tMainForm.emptyItems & " exists." _
                    & vbCrLf & "Please create a new " & tMainForm.emptyItems _
                    & " or select a new active item."
                    MsgBox(msgText, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, msgTitle2)
                    tMainForm.frmTopOn()
                    Exit Sub
                End If
            End If

            'if disabled and no action is possible then the disabled
            'flag is off so we can use it again later (?)
            tMainForm.isDerivationsDisabled = False
            tMainForm.isCommentsRefFilesDisabled = False

            If tKMGT = KMGridType.KMDerivationGrid Then
                ' Restores the saved global variable when CurrentVariable was cleared by an
                ' earlier attribute or derivation selection.
                If CurrentVariable Is Nothing Then CurrentVariable = CurrentVariableSaved 'it does not exist for attribute
                CurrentDExpression = Nothing
                frmPKMMain.setCurrentItem()
                ' A derivation can only belong to an attribute or a variable.
                If frmPKMMain.CurrentItem <> ItemType.Attribute And frmPKMMain.CurrentItem <> ItemType.Variable _
                    Then
                    tMainForm.frmTopOff()
                    msgTitle3 = TextCust.GetMessageText("MessageHeader")
                    MsgBox("Cannot insert derivation expression since no attribute or variable is selected." _
                        & vbCrLf & "Please select an attribute or a variable.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, msgTitle3)
                    tMainForm.frmTopOn()
                    Exit Sub
                End If
            End If

            If tKMGT = KMGridType.KMGlobalGrid Then
                Call clearAttributesSelection()
                Call clearLocalSelection()
            End If

            gridAttList = CurrentAttList

            lblHeader.BackColor = tMainForm.gridSelectionColor
            ' Only the header row exists. The header label is already coloured as selected, but no
            ' row is acted on.
            If flexGrid.Rows.Count <= 1 Then
                Exit Sub
            End If

            'user has apparently gone to something other than the header by scrolling
            If TargetRow < 1 Then
                flexGrid.Focus()
                Exit Sub
            End If

            'Fill in next grid According to item selected
            If tKMGT = KMGridType.KMAttGrid Or tKMGT = KMGridType.KMDerivationGrid Or tKMGT = KMGridType.KMGlobalGrid Or tKMGT = KMGridType.KMLocalGrid Then
                If tKMGT = KMGridType.KMDerivationGrid Then
                    ' The derivation comes from the current variable, then from the saved one. If
                    ' neither exists, the current attribute's derivation is used and the global
                    ' selection is cleared.
                    If Not CurrentVariable Is Nothing Then
                        CurrentReference = CurrentVariable
                    ElseIf Not CurrentVariableSaved Is Nothing Then
                        CurrentReference = CurrentVariableSaved
                    End If
                    If CurrentReference Is Nothing Then
                        Me.clearGlobalSelection()
                        If Not Me.CurrentAttribute Is Nothing Then CurrentDerivation = Me.CurrentAttribute.Derivation

                    Else
                        If (CurrentReference.EmbAttribute Is Nothing) = False Then CurrentDerivation = CurrentReference.EmbAttribute.Derivation
                    End If
                End If

                'here goes the new code for merging updatesubordinates and
                'set editables
                Call UpdateSubordinateGrids(TargetRow)
                ' Cleared only after UpdateSubordinateGrids, so the update still sees the variable
                ' that was current at click time.
                If tKMGT = KMGridType.KMAttGrid Or tKMGT = KMGridType.KMDerivationGrid Then CurrentVariable = Nothing
            End If
            Call frmPKMMain.CurrentTreeDV.clearNode()
            Call lightHighlightTreeNode()
            flexGrid.Focus()

            'also no fixed columns, provided they are at the beginning of the grid
            If flexGrid.Col = 0 Then
                flexGrid.Col = 1
                flexGrid.Cols.Item(0).allowEditing = False
            End If


            ' Only attribute and derivation grids get their own header text. All other grid types
            ' use NoGrid.
            If TargetRow > 0 Then
                If Me.tKMGT = KMGridType.KMAttGrid Then
                    tMainForm.UpdateFormHeaders(KMGridType.KMAttGrid)
                ElseIf Me.tKMGT = KMGridType.KMDerivationGrid Then
                    tMainForm.UpdateFormHeaders(KMGridType.KMDerivationGrid)
                Else
                    tMainForm.UpdateFormHeaders(KMGridType.NoGrid)
                End If
            End If

            If TargetRow = 0 Then flexGrid.Row = 1
            ' The header row must never become editable, whichever path set the row.
            flexGrid.Rows.Item(0).AllowEditing = False


        Catch ex As Exception
            tMainForm.frmTopOff()
            ErrMsg = TextCust.GetMessageText("pnlGrid.flexGrid_Click.1")
            MsgTitle = TextCust.GetMessageText("MessageHeader")
            MsgBox(ErrMsg & ex.Message, , MsgTitle)
            tMainForm.frmTopOn()
        End Try

    End Sub

    Public Sub removehighlight()
        '--------------------------------
        'Summary
        '-------
        'clear highlight of nodes
        '--------------------------------

        'clear highlight of all nodes
        Dim loopCounter As Integer
        ' Starts at 1 so the header row keeps its style. With only the header present, the loop
        ' does not run.
        For loopCounter = 1 To flexGrid.Rows.Count - 1
            flexGrid.Rows.Item(loopCounter).Style = flexGrid.Styles.Normal
        Next
    End Sub

    Public Sub lightHighlightTreeNode()
        '--------------------------------
        'Summary
        '-------
        'rehighlights tree nodes when user enters
        'a grid
        '--------------------------------

        '07/12/06 uses direct tmainform reference for references
        'the other boolena variable updaed in function of frmPKM
        'main is always static or unchangning and hence the use
        'of "me"

        If tMainForm.isGlobalsTree = True Then
            If Me.tKMGT = KMGridType.KMGlobalGrid Then
                frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
                If tMainForm.isGlobalBoxChecked Then
                    frmPKMMain.TreeViewDataViewGlobals.clearLightHighlightCurentNodes()
                    If frmPKMMain.CurrentVariable Is Nothing Then
                        frmPKMMain.TreeViewDataViewGlobals.lightHighlightHeaderGlobal()
                    Else
                        frmPKMMain.TreeViewDataViewGlobals.lightHighlightCurentGlobal()
                    End If
                End If
            Else
                If tMainForm.isGlobalBoxChecked Then frmPKMMain.TreeViewDataViewGlobals.clearLightHighlightCurentNodes()
                frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
                If Me.tKMGT = KMGridType.KMAttGrid Then
                    frmPKMMain.TreeViewDataView.lightHighlightCurentAttribute()
                    ' Selecting in the attribute or local grid switches the tree mode away from
                    ' globals.
                    tMainForm.isGlobalsTree = False
                ElseIf Me.tKMGT = KMGridType.KMLocalGrid Then
                    frmPKMMain.TreeViewDataView.lightHighlightCurentLocal()
                    tMainForm.isGlobalsTree = False
                ElseIf Me.tKMGT = KMGridType.KMCommentGrid Or Me.tKMGT = KMGridType.KMRefFileGrid Or Me.tKMGT = KMGridType.KMDerivationGrid Then
                    ' Other grids highlight the current global only when the globals view is on
                    ' and its box is checked.
                    If tMainForm.ViewGlobalsToolStripMenuItem.Checked Then
                        If tMainForm.isGlobalBoxChecked Then frmPKMMain.TreeViewDataViewGlobals.lightHighlightCurentGlobal()
                    End If
                End If
            End If
        Else
            If Me.tKMGT = KMGridType.KMAttGrid Then
                frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
                ' With no attribute, the owning entity is highlighted instead.
                If frmPKMMain.CurrentAttribute Is Nothing Then
                    frmPKMMain.TreeViewDataView.lightHighlightCurentEntity()
                Else
                    frmPKMMain.TreeViewDataView.lightHighlightCurentAttribute()
                End If

            ElseIf Me.tKMGT = KMGridType.KMLocalGrid Then
                frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
                If frmPKMMain.CurrentVariable Is Nothing Then
                    frmPKMMain.TreeViewDataView.lightHighlightCurentAttribute()
                Else
                    frmPKMMain.TreeViewDataView.lightHighlightCurentLocal()
                End If

            ElseIf Me.tKMGT = KMGridType.KMCommentGrid Or Me.tKMGT = KMGridType.KMRefFileGrid Or Me.tKMGT = KMGridType.KMDerivationGrid Then
                'light node of reference attribute/entity or local

                'first clear entity/attribute current light node
                'highlight; if any item is selected it will be lighlhigheted
                'in the next step
                frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
                ' The item kind is recomputed first, so the highlight follows the current
                ' selection.
                frmPKMMain.setCurrentItem()
                Select Case frmPKMMain.CurrentItem
                    Case Is = ItemType.Entity
                        frmPKMMain.TreeViewDataView.lightHighlightCurentEntity()
                    Case Is = ItemType.Attribute
                        frmPKMMain.TreeViewDataView.lightHighlightCurentAttribute()
                    Case Is = ItemType.Variable
                        frmPKMMain.TreeViewDataView.lightHighlightCurentLocal()
                    Case Is = ItemType.AttributeDerivation
                        ' For an attribute derivation, the saved variable decides whether the
                        ' local or the attribute node is lit.
                        If frmPKMMain.CurrentVariableSaved Is Nothing = False Then
                            frmPKMMain.TreeViewDataView.lightHighlightCurentLocal()

                        Else
                            frmPKMMain.TreeViewDataView.lightHighlightCurentAttribute()
                        End If
                End Select
            Else
                frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
                If Me.tKMGT = KMGridType.KMGlobalGrid Then
                    If tMainForm.ViewGlobalsToolStripMenuItem.Checked Then
                        frmPKMMain.TreeViewDataViewGlobals.lightHighlightCurentGlobal()
                    End If
                    ' Selecting in the global grid switches the tree mode to globals.
                    tMainForm.isGlobalsTree = True
                End If
            End If
        End If
    End Sub

End Class
