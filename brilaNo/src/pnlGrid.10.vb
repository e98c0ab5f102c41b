' Inserts new items into the knowledge model from the grid panel. Depending on the grid type the
' item is an attribute, a derivation expression, a comment, a reference file, a global reference
' or a local reference. AppendPKMData first resolves the item at selectRow in the list behind the
' current grid as an insertion anchor, then loops once per selected grid row, appending one model
' item and one grid row each time. Attributes, globals and locals get sequential names built from
' the highest numeric suffix already in use. In data view, a tree node tagged with the new model
' object is inserted at the position that mirrors the grid row. Shared main-form state (current
' entity, attribute, derivation, variable and lists) is read and updated along the way, and
' dependent panels are emptied so they stop showing the previous item's data.
Imports System.Windows.Forms
Imports ElbeVik
Imports C1.Win.C1FlexGrid
Imports TXTextControl
Imports System.Data.OleDb
Imports System.XML
Imports ValueFormatLib
Imports Enlicense
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid.CellStyleFlagsEnum
Partial Public Class pnlGrid

    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' selectRow serves both as the index of the anchor item in the backing list and as the grid
    ''' row where new rows are inserted. When isLastRow is True, the anchor is ignored and rows go
    ''' after the last grid row. tKMGT decides which model list is changed.
    ''' </summary>
    Public Sub AppendPKMData(ByVal selectRow As Integer, ByVal isLastRow As Boolean)
        Dim attId As String
        ' True when the grid holds only one row; every append below then passes no anchor, exactly
        ' as when isLastRow is True.
        Dim isAttEmpty As Boolean   'just to know if there's a gde where cursor is on an empty space
        ' Set only by the attribute, global and local branches; for the other grids it stays
        ' False, so no ID is written into column 1 of the new row.
        Dim isAttAdded As Boolean = False
        Dim attSelected As ElbeVik.KMEntAttribute = Nothing
        Dim gdeSelected As KMComment = Nothing
        Dim globalSelected As KMReference = Nothing
        Dim refFileSelected As KMReferenceFile = Nothing
        Dim dexpSelected As KMDExp = Nothing
        Dim selectedGlobals As KMReferenceList = Nothing
        Dim selectedRows As Integer
        Dim localSelected As KMReferenceList = Nothing
        attId = ""
        ' Digit count of the new local index, used later to cut the short display name out of the
        ' full local UID.
        Dim sublen As Integer = 0
        gridAttList = CurrentAttList
        ' With no current row, the cursor falls back to the last grid row so the selection
        ' arithmetic below starts from a real row.
        If Me.flexGrid.Row < 0 Then
            Me.flexGrid.Row = flexGrid.Rows.Count - 1
        End If
        ' Counts selected rows whichever way the range was dragged, e.g. Row 5 and RowSel 3 gives
        ' 3-5+1 = -1, so the second formula gives 5-3+1 = 3 rows.
        selectedRows = Me.flexGrid.RowSel - Me.flexGrid.Row + 1
        If selectedRows <= 0 Then
            selectedRows = Me.flexGrid.Row - Me.flexGrid.RowSel + 1
        End If

        ' First pass: for the current grid type, fetch the anchor item at selectRow from its
        ' backing list and record whether the grid is empty.
        Select Case Me.tKMGT
            Case KMGridType.KMAttGrid
                If Me.flexGrid.Rows.Count = 1 Then
                    isAttEmpty = True
                Else
                    isAttEmpty = False
                    ' If the list cannot resolve selectRow, the exception is swallowed and
                    ' attSelected stays Nothing; that Nothing is then passed to the append as the
                    ' anchor.
                    Try
                        If isLastRow = False Then
                            attSelected = CurrentAttList.Item(selectRow)
                        End If
                    Catch expt As Exception
                    End Try
                End If
            Case KMGridType.KMDerivationGrid
                ' When an attribute is the current item, a derivation cannot be edited without
                ' both the attribute list and the attribute, so the method leaves without changing
                ' anything.
                If frmPKMMain.CurrentItem = ItemType.Attribute Then
                    If CurrentAttList Is Nothing Or CurrentAttribute Is Nothing Then
                        Exit Sub
                    End If
                End If
                If Me.flexGrid.Rows.Count = 1 Then
                    isAttEmpty = True
                Else
                    isAttEmpty = False
                    Try
                        If isLastRow = False Then
                            dexpSelected = CurrentDerivation.ExpressionList(selectRow)
                        End If
                    Catch expt As Exception
                    End Try
                End If
            Case KMGridType.KMRefFileGrid
                ' Refreshes the main form's reference-file list for the current item before it is
                ' read, so the anchor comes from the list the grid shows.
                frmPKMMain.setCurrentRefFileList()
                Dim refFilesCol As KMReferenceFileList = frmPKMMain.CurrentRefFileList
                If Me.flexGrid.Rows.Count = 1 Then
                    isAttEmpty = True
                Else
                    isAttEmpty = False
                    Try
                        If isLastRow = False Then
                            refFileSelected = refFilesCol.Item(selectRow)
                        End If
                    Catch expt As Exception
                    End Try
                End If
            Case KMGridType.KMCommentGrid
                ' Same refresh for the comment list of whatever item is current.
                frmPKMMain.setCurrentCommentList()
                Dim gdeCol As KMCommentList = frmPKMMain.CurrentCommentList
                If Me.flexGrid.Rows.Count = 1 Then
                    isAttEmpty = True
                Else
                    isAttEmpty = False
                    Try
                        If isLastRow = False Then
                            gdeSelected = gdeCol.Item(selectRow)
                        End If
                    Catch expt As Exception
                    End Try
                End If
            Case KMGridType.KMGlobalGrid
                ' Globals belong to the whole PKM, so no refresh of a per-item list is needed
                ' here.
                selectedGlobals = CurrentPKM.GlobalReferenceList
                If Me.flexGrid.Rows.Count = 1 Then
                    isAttEmpty = True
                Else
                    isAttEmpty = False
                    Try
                        If isLastRow = False Then
                            globalSelected = selectedGlobals.Item(selectRow)
                        End If
                    Catch expt As Exception
                    End Try
                End If
            Case KMGridType.KMLocalGrid
                ' Locals hang off an attribute; without a current attribute there is nowhere to
                ' append, so the method exits.
                If CurrentAttList Is Nothing Or CurrentAttribute Is Nothing Then
                    Exit Sub
                End If
                setCurrentReferenceList()
                localSelected = frmPKMMain.CurrentReferenceList
                If Me.flexGrid.Rows.Count = 1 Then
                    isAttEmpty = True
                Else
                    isAttEmpty = False
                    Try
                        If isLastRow = False Then
                            ' The anchor for locals is stored in globalSelected, which the local
                            ' append in the loop reads.
                            globalSelected = localSelected.Item(selectRow)
                        End If
                    Catch expt As Exception
                    End Try
                End If
                tMainForm.DisplayValues()
        End Select
        ' Second pass: one new item per selected row; IDs are recomputed each time, so the new
        ' items get consecutive numbers.
        For i = 1 To selectedRows
            Select Case Me.tKMGT
                Case KMGridType.KMAttGrid
                    Dim guid As String
                    ' The "A" prefix is passed to the GUID generator for attributes; derivations
                    ' use "D".
                    guid = tMainForm.GenerateGUID("A")
                    Dim nAtt As ElbeVik.KMEntAttribute
                    Dim idValue As Integer = 1
                    ' Takes the highest numeric suffix among names starting with ATT, plus one.
                    ' For example, ATT1 and ATT4 move idValue from 1 to 2 and then to 5, giving
                    ' ATT5; a suffix CInt cannot parse is skipped.
                    For Each nAtt In CurrentAttList
                        If nAtt.Name.StartsWith("ATT") Then
                            Try
                                If idValue <= CInt(nAtt.Name.Substring(3)) Then
                                    idValue = CInt(nAtt.Name.Substring(3)) + 1
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                    attId = "ATT" & idValue.ToString
                    isAttAdded = True
                    ' With an empty grid or an append at the end, no anchor is given; otherwise
                    ' the attribute found at selectRow is passed to AppendAttribute.
                    If isAttEmpty = True Or isLastRow = True Then
                        CurrentAttribute = CurrentEntity.AppendAttribute(attId, guid, Nothing)
                    Else
                        CurrentAttribute = CurrentEntity.AppendAttribute(attId, guid, attSelected)
                    End If
                    ' The current derivation follows the new attribute, so the derivation grid now
                    ' refers to it.
                    CurrentDerivation = CurrentAttribute.Derivation
                    ' The reference-file, comment, derivation and local panels still show the
                    ' previous attribute's rows, so each panel that exists is emptied.
                    If Not frmPKMMain.frmRefFile Is Nothing Then
                        GUIModules.RemoveAllRows(frmRefFile.controls.item(0))
                    End If
                    If Not frmPKMMain.frmComments Is Nothing Then
                        GUIModules.RemoveAllRows(frmComments.controls.item(0))
                    End If
                    If Not frmPKMMain.frmDerivation Is Nothing Then
                        GUIModules.RemoveAllRows(frmDerivation.controls.item(0))
                    End If
                    If Not frmPKMMain.frmLocal Is Nothing Then
                        GUIModules.RemoveAllRows(frmLocal.controls.item(0))
                    End If
                    clearGlobalSelection()
                    ' The tree is changed only in data view and only when attributes are shown in
                    ' it.
                    If tMainForm.isDataView = True Then
                        If tMainForm.ViewAttributesToolStripMenuItem.Checked = True Then

                            ' With no selected node, the last lightly highlighted node becomes the
                            ' selection, and inInsertAttributes is raised before that assignment.
                            If frmPKMMain.TreeViewDataView.SelectedNode Is Nothing Then
                                tMainForm.inInsertAttributes = True
                                frmPKMMain.TreeViewDataView.SelectedNode = frmPKMMain.TreeViewDataView.previousLightHighlightedNode
                            End If


                            ' The type of the model object tagged on the selected node decides
                            ' which node collection receives the new attribute node.
                            Dim tagNode As nTag = CType(frmPKMMain.TreeViewDataView.SelectedNode.Tag, nTag)
                            Dim ntype As System.Type = tagNode.kmObject.GetType()
                            Dim nNode As New TreeNode(attId)

                            Dim nextIdx As Integer = -1
                            ' An attribute node is selected: the new node becomes its sibling, at
                            ' the grid row (after) or one row earlier (before).
                            If ntype.Name = "KMEntAttribute" Then

                                If isInsertBefore = True Then
                                    nextIdx = Me.flexGrid.Row - 1
                                    frmPKMMain.TreeViewDataView.SelectedNode.Parent.Nodes.Insert(nextIdx, nNode)
                                Else
                                    nextIdx = Me.flexGrid.Row
                                    frmPKMMain.TreeViewDataView.SelectedNode.Parent.Nodes.Insert(nextIdx, nNode)
                                End If

                            ElseIf ntype.Name = "KMReference" Then
                                ' A reference node sits one level below its attribute, so the
                                ' insert goes two levels up, among the attribute nodes.
                                If isInsertBefore = True Then
                                    nextIdx = Me.flexGrid.Row - 1
                                    frmPKMMain.TreeViewDataView.SelectedNode.Parent.Parent.Nodes.Insert(nextIdx, nNode)
                                Else
                                    nextIdx = Me.flexGrid.Row
                                    frmPKMMain.TreeViewDataView.SelectedNode.Parent.Parent.Nodes.Insert(nextIdx, nNode)
                                End If
                            Else
                                ' Any other node type is treated as the container, and the new
                                ' node is inserted directly among its children.
                                If isInsertBefore = True Then
                                    nextIdx = Me.flexGrid.Row - 1
                                    frmPKMMain.TreeViewDataView.SelectedNode.Nodes.Insert(nextIdx, nNode)
                                Else
                                    nextIdx = Me.flexGrid.Row
                                    ' Only this branch checks for a selection before inserting and
                                    ' expands the node so the new child is visible.
                                    If Not frmPKMMain.TreeViewDataView.SelectedNode Is Nothing Then
                                        frmPKMMain.TreeViewDataView.SelectedNode.Nodes.Insert(nextIdx, nNode)
                                        frmPKMMain.TreeViewDataView.SelectedNode.Expand()
                                    End If
                                End If
                            End If

                            ' nextIdx stays -1 when no insert happened. Otherwise the new node is
                            ' tagged with the attribute read from the entity list at nextIdx + 1
                            ' and colored as an attribute.
                            If nextIdx > -1 Then
                                Dim nAttribute As KMEntAttribute = frmPKMMain.CurrentEntity.AttributeList.Item(nextIdx + 1) 'picks the attribute that is before the carret
                                Dim cTag As New nTag()
                                cTag.kmObject = nAttribute
                                nNode.Tag = cTag
                                nNode.ForeColor = tMainForm.attributeColor
                                tMainForm.DisplayValues()
                            End If
                            ' Re-applies the light tree highlight after the node insert.
                            lightHighlightTreeNode()
                        End If
                    End If
                Case KMGridType.KMDerivationGrid
                    ' Adding an expression leaves the derivation grid itself in place; only the
                    ' reference-file and comment panels are emptied.
                    If Not frmPKMMain.frmRefFile Is Nothing Then
                        GUIModules.RemoveAllRows(frmRefFile.controls.item(0))
                    End If
                    If Not frmPKMMain.frmComments Is Nothing Then
                        GUIModules.RemoveAllRows(frmComments.controls.item(0))
                    End If
                    Dim guid As String
                    ' Every new expression starts with empty text and a freshly generated "D"
                    ' GUID.
                    guid = tMainForm.GenerateGUID("D")
                    If isAttEmpty = True Or isLastRow = True Then
                        CurrentDerivation.AppendExpression("", guid)
                    Else
                        CurrentDerivation.AppendExpression("", guid, dexpSelected)

                    End If
                Case KMGridType.KMCommentGrid
                    frmPKMMain.setCurrentCommentList()
                    ' The comment is appended to whichever model item is current; for a variable
                    ' it goes to the variable's embedded attribute.
                    Select Case frmPKMMain.CurrentItem
                        Case ItemType.Entity
                            If isAttEmpty = True Or isLastRow = True Then
                                CurrentEntity.AppendComment("", Nothing)
                            Else
                                CurrentEntity.AppendComment("", gdeSelected)
                            End If
                        Case ItemType.Variable
                            If isAttEmpty = True Or isLastRow = True Then
                                ' The embedded-attribute and derivation-expression overloads are
                                ' called without an anchor argument when appending at the end.
                                CurrentVariable.EmbAttribute.AppendComment("")
                            Else
                                CurrentVariable.EmbAttribute.AppendComment("", gdeSelected)
                            End If
                        Case ItemType.Attribute
                            If isAttEmpty = True Or isLastRow = True Then
                                CurrentAttribute.AppendComment("", Nothing)
                            Else
                                CurrentAttribute.AppendComment("", gdeSelected)
                            End If
                        Case ItemType.AttributeDerivation
                            If isAttEmpty = True Or isLastRow = True Then
                                CurrentDExpression.AppendComment("")
                            Else
                                CurrentDExpression.AppendComment("", gdeSelected)
                            End If
                    End Select
                Case KMGridType.KMRefFileGrid
                    ' Same dispatch by current item as for comments, appending an empty reference
                    ' file.
                    frmPKMMain.setCurrentRefFileList()
                    Select Case frmPKMMain.CurrentItem
                        Case ItemType.Entity
                            If isAttEmpty = True Or isLastRow = True Then
                                CurrentEntity.AppendReferenceFile("", Nothing, "")
                            Else
                                CurrentEntity.AppendReferenceFile("", refFileSelected, "")
                            End If
                        Case ItemType.Variable
                            If isAttEmpty = True Or isLastRow = True Then
                                CurrentVariable.EmbAttribute.AppendReferenceFile("")
                            Else
                                CurrentVariable.EmbAttribute.AppendReferenceFile("", refFileSelected)
                            End If
                        Case ItemType.Attribute
                            If isAttEmpty = True Or isLastRow = True Then
                                CurrentAttribute.AppendReferenceFile("", Nothing, "")
                            Else
                                CurrentAttribute.AppendReferenceFile("", refFileSelected, "")
                            End If
                        Case ItemType.AttributeDerivation
                            If isAttEmpty = True Or isLastRow = True Then
                                CurrentDExpression.AppendReferenceFile("")
                            Else
                                CurrentDExpression.AppendReferenceFile("", refFileSelected)
                            End If
                    End Select
                Case KMGridType.KMGlobalGrid
                    Dim nGlobal As ElbeVik.KMReference
                    Dim nodeGlobalName As String
                    Dim idValue As Integer = 1
                    ' Global UIDs have the form GGLOBAL followed by a number; Substring(7) reads
                    ' the number. For example, GGLOBAL2 and GGLOBAL3 give idValue 4, so the new
                    ' UID is GGLOBAL4.
                    For Each nGlobal In frmPKMMain.CurrentPKM.GlobalReferenceList
                        If nGlobal.UID.StartsWith("GGLOBAL") Then
                            Try
                                If idValue <= CInt(nGlobal.UID.Substring(7)) Then
                                    idValue = CInt(nGlobal.UID.Substring(7)) + 1
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                    attId = "GGLOBAL" & idValue.ToString
                    ' The tree shows the name without the leading G, e.g. GLOBAL4.
                    nodeGlobalName = "GLOBAL" & idValue.ToString
                    isAttAdded = True
                    If isAttEmpty = True Or isLastRow = True Then
                        ' The new global is appended with an empty second argument and True; a
                        ' global found at selectRow serves as the anchor unless appending at the
                        ' end.
                        frmPKMMain.CurrentPKM.AppendGlobalReference(attId, "", True, Nothing)
                    Else
                        frmPKMMain.CurrentPKM.AppendGlobalReference(attId, "", True, globalSelected)
                    End If

                    If tMainForm.isDataView = True Then
                        If tMainForm.isGlobalBoxChecked = True Then

                            ' With nothing selected in the globals tree, its first root node is
                            ' taken as the selection.
                            If frmPKMMain.TreeViewDataViewGlobals.SelectedNode Is Nothing Then
                                frmPKMMain.TreeViewDataViewGlobals.SelectedNode = frmPKMMain.TreeViewDataViewGlobals.Nodes.Item(0)
                            End If

                            Dim tagNode As nTag = CType(frmPKMMain.TreeViewDataViewGlobals.SelectedNode.Tag, nTag)
                            Dim ntype As System.Type = tagNode.kmObject.GetType()
                            Dim nNode As New TreeNode(nodeGlobalName)

                            Dim nextIdx As Integer = -1
                            ' A selected global becomes a sibling of the new node, placed at or
                            ' one before the grid row.
                            If ntype.Name = "KMReference" Then

                                If isInsertBefore = True Then
                                    nextIdx = Me.flexGrid.Row - 1
                                    frmPKMMain.TreeViewDataViewGlobals.SelectedNode.Parent.Nodes.Insert(nextIdx, nNode)
                                Else
                                    nextIdx = Me.flexGrid.Row
                                    frmPKMMain.TreeViewDataViewGlobals.SelectedNode.Parent.Nodes.Insert(nextIdx, nNode)
                                End If
                            ElseIf ntype.Name = "String" Then
                                ' A String tag equal to "Global Variables" marks the container
                                ' node. With no current grid row (Row < 1) the new node goes
                                ' first; otherwise it is placed by the grid row as above.
                                If CStr(tagNode.kmObject) = "Global Variables" Then
                                    If Me.flexGrid.Row < 1 Then
                                        nextIdx = 0
                                        frmPKMMain.TreeViewDataViewGlobals.SelectedNode.Nodes.Insert(nextIdx, nNode)
                                    ElseIf isInsertBefore = True Then
                                        nextIdx = Me.flexGrid.Row - 1
                                        frmPKMMain.TreeViewDataViewGlobals.SelectedNode.Nodes.Insert(nextIdx, nNode)
                                    Else
                                        nextIdx = Me.flexGrid.Row
                                        frmPKMMain.TreeViewDataViewGlobals.SelectedNode.Nodes.Insert(nextIdx, nNode)
                                    End If
                                End If

                            End If

                            ' Tags the node with the global read at nextIdx + 1 and makes that
                            ' global the current variable.
                            If nextIdx > -1 Then
                                Dim selectedGlobalList As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
                                Dim nGlobalVar As KMReference = selectedGlobalList.Item(nextIdx + 1)
                                frmPKMMain.CurrentVariable = nGlobalVar
                                Dim cTag As New nTag()
                                cTag.kmObject = nGlobalVar
                                nNode.Tag = cTag
                                ' If the globals tree has fewer than two root nodes, it is
                                ' reloaded from the PKM.
                                If frmPKMMain.TreeViewDataViewGlobals.Nodes.Count < 2 Then
                                    frmPKMMain.TreeViewDataViewGlobals.loadGlobals(frmPKMMain.CurrentPKM)
                                End If
                                tMainForm.DisplayValues()

                            End If

                            ' Expands the selected globals node so the inserted child is visible.
                            frmPKMMain.TreeViewDataViewGlobals.SelectedNode.Expand()

                        End If
                        lightHighlightTreeNode()
                    End If
                    ' The reference-file, comment and derivation panels are emptied after a global
                    ' is added.
                    If Not frmPKMMain.frmRefFile Is Nothing Then
                        GUIModules.RemoveAllRows(frmRefFile.controls.item(0))
                    End If
                    If Not frmPKMMain.frmComments Is Nothing Then
                        GUIModules.RemoveAllRows(frmComments.controls.item(0))
                    End If
                    If Not frmPKMMain.frmDerivation Is Nothing Then
                        GUIModules.RemoveAllRows(frmDerivation.controls.item(0))
                    End If
                Case KMGridType.KMLocalGrid
                    ' Refreshes the current attribute's reference list before scanning it for used
                    ' numbers.
                    setCurrentReferenceList()
                    Dim nGlobal As ElbeVik.KMReference
                    Dim nodeGlobalName As String
                    Dim idValue As Integer = 1
                    Dim vLenght As Integer
                    ' Local UIDs are LLOCAL, the number, then a 36-character GUID. For LLOCAL12
                    ' plus a GUID (length 44), vLenght is 44-37 = 7, Substring(1, 7) is LOCAL12,
                    ' and Substring(5) is 12.
                    For Each nGlobal In frmPKMMain.CurrentReferenceList
                        vLenght = nGlobal.UID.Length - 37
                        If nGlobal.UID.StartsWith("LLOCAL") Then
                            Try
                                If idValue <= CInt(nGlobal.UID.Substring(1, vLenght).Substring(5)) Then
                                    idValue = CInt(nGlobal.UID.Substring(1, vLenght).Substring(5)) + 1
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                    ' The GUID appended to the UID makes two locals with the same number still
                    ' differ; the tree and grid show only LOCALn.
                    attId = "LLOCAL" & idValue.ToString() & Guid.NewGuid.ToString
                    nodeGlobalName = "LOCAL" & idValue.ToString
                    isAttAdded = True
                    ' For idValue 12, sublen is 2, so attId.Substring(1, 5 + 2) later yields
                    ' LOCAL12.
                    sublen = idValue.ToString().Length
                    ' The local is appended to the current attribute, anchored on the local found
                    ' at selectRow unless appending at the end.
                    If isAttEmpty = True Or isLastRow = True Then
                        frmPKMMain.CurrentAttribute.AppendLocalReference(attId, "", True, Nothing)
                    Else
                        frmPKMMain.CurrentAttribute.AppendLocalReference(attId, "", True, globalSelected)
                    End If




                    If tMainForm.isDataView = True Then
                        If tMainForm.ViewLocalsToolStripMenuItem.Checked = True Then
                            Dim selectedAtt As TreeNode
                            ' With no selected tree node, the last lightly highlighted node stands
                            ' in for the attribute.
                            If frmPKMMain.TreeViewDataView.SelectedNode Is Nothing Then
                                selectedAtt = frmPKMMain.TreeViewDataView.previousLightHighlightedNode
                            Else
                                selectedAtt = frmPKMMain.TreeViewDataView.SelectedNode
                            End If
                            Dim tagNode As nTag = CType(selectedAtt.Tag, nTag)
                            Dim ntype As System.Type = tagNode.kmObject.GetType()
                            Dim nNode As New TreeNode(nodeGlobalName)
                            nNode.ForeColor = tMainForm.localVarColor

                            Dim nextIdx As Integer = -1
                            ' A selected local becomes a sibling; any other selected node is
                            ' treated as the attribute, and the new local goes under it.
                            If ntype.Name = "KMReference" Then

                                If isInsertBefore = True Then
                                    nextIdx = Me.flexGrid.Row - 1
                                    selectedAtt.Parent.Nodes.Insert(nextIdx, nNode)
                                Else
                                    nextIdx = Me.flexGrid.Row
                                    selectedAtt.Parent.Nodes.Insert(nextIdx, nNode)
                                End If

                            Else

                                If isInsertBefore = True Then
                                    nextIdx = Me.flexGrid.Row - 1
                                    selectedAtt.Nodes.Insert(nextIdx, nNode)
                                Else
                                    nextIdx = Me.flexGrid.Row
                                    selectedAtt.Nodes.Insert(nextIdx, nNode)
                                End If
                            End If

                            ' Tags the node with the attribute's local read at nextIdx + 1 and
                            ' makes that local the current variable.
                            If nextIdx > -1 Then
                                Dim selectedLocalReferenceList As KMReferenceList = CurrentAttribute.LocalReferenceList
                                Dim nLocalVar As KMReference = selectedLocalReferenceList.Item(nextIdx + 1)
                                frmPKMMain.CurrentVariable = nLocalVar
                                Dim cTag As New nTag()
                                cTag.kmObject = nLocalVar
                                nNode.Tag = cTag
                            End If
                            ' LoadingTree is True only for the duration of the Expand call.
                            frmPKMMain.LoadingTree = True
                            selectedAtt.Expand()
                            frmPKMMain.LoadingTree = False
                            tMainForm.DisplayValues()
                            lightHighlightTreeNode()
                        End If
                    End If

                    ' The reference-file, comment and derivation panels are emptied after a local
                    ' is added.
                    If Not frmPKMMain.frmRefFile Is Nothing Then
                        GUIModules.RemoveAllRows(frmRefFile.controls.item(0))
                    End If
                    If Not frmPKMMain.frmComments Is Nothing Then
                        GUIModules.RemoveAllRows(frmComments.controls.item(0))
                    End If
                    If Not frmPKMMain.frmDerivation Is Nothing Then
                        GUIModules.RemoveAllRows(frmDerivation.controls.item(0))
                    End If
            End Select
            ' Local and global grids get a filled row of tab-separated cells: the loop counter,
            ' the short name, two empty cells and "0".
            If Me.tKMGT = KMGridType.KMLocalGrid Or Me.tKMGT = KMGridType.KMGlobalGrid Then
                If isLastRow = False Then
                    Dim resp As Boolean
                    If Me.tKMGT = KMGridType.KMLocalGrid Then
                        ' Substring(1, 5 + sublen) strips the leading L and the GUID, e.g.
                        ' LOCAL12.
                        resp = AddGridRow(i & vbTab & attId.Substring(1, 5 + sublen) & vbTab & vbTab & vbTab & "0", selectRow)
                    ElseIf Me.tKMGT = KMGridType.KMGlobalGrid Then
                        ' Substring(1) strips the leading G, e.g. GLOBAL4.
                        resp = AddGridRow(i & vbTab & attId.Substring(1) & vbTab & vbTab & vbTab & "0", selectRow)
                    End If
                Else
                    Dim resp As Boolean
                    If Me.tKMGT = KMGridType.KMLocalGrid Then
                        resp = AddGridRow(i & vbTab & attId.Substring(1, 5 + sublen) & vbTab & vbTab & vbTab & "0", Me.flexGrid.Rows.Count)
                    ElseIf Me.tKMGT = KMGridType.KMGlobalGrid Then
                        resp = AddGridRow(i & vbTab & attId.Substring(1) & vbTab & vbTab & vbTab & "0", Me.flexGrid.Rows.Count)
                    End If

                End If
                Continue For

            Else
                If isLastRow = False Then
                    ' Other grids get an empty row at selectRow; only the attribute grid then
                    ' writes the new ID into column 1.
                    Dim resp As Boolean = AddGridRow("", selectRow)
                    If isAttAdded = True Then Me.flexGrid.SetData(selectRow, 1, attId)
                Else
                    ' If the row cannot be added at the end, the method stops here, skipping the
                    ' renumbering and cursor reset below.
                    If AddGridRow("", Me.flexGrid.Rows.Count) = False Then
                        Exit Sub
                    End If
                    If isAttAdded = True Then Me.flexGrid.SetData(Me.flexGrid.Rows.Count - 1, 1, attId)

                End If


            End If

        Next
        ' Runs once, after all new rows are in the grid.
        reorderCol0()
        ' The cursor goes back to selectRow, or to the last row when appending at the end.
        If isLastRow = False Then
            Me.flexGrid.Row = selectRow
        Else
            Me.flexGrid.Row = Me.flexGrid.Rows.Count - 1
        End If

        ' Clears highlighting, then refreshes the form headers with NoGrid.
        removehighlight()
        tMainForm.UpdateFormHeaders(KMGridType.NoGrid)
    End Sub

End Class
