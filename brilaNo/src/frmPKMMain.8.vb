' Manages the main form's model tabs and the data view shown inside the selected tab. When a tab
' is chosen, displayDataView picks the model, rebuilds the tab's controls in LayoutControls, loads
' the entity tree, restores the selection and fills the value view. The locals, attributes and
' globals menu toggles reload or re-dock the trees and then put the selection back. They share
' state such as CurrentPKM, CurrentTreeDV, isGlobalsTree and isManualSelection; while
' isManualSelection is False, those toggle handlers return early. The menu-item code resets the
' current selection, moves entities up or down, and starts the summary reports.
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports System.IO.Directory
Imports System.Runtime.Serialization.Formatters.Binary
Imports ElbeVik
Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region " Control Events "


    ''' <summary>
    ''' Runs on Selecting, before the tab changes. For design and drawing app types,
    ''' HandleDxfSaveCameraData is reached through CObj(Me), a late-bound call resolved at run time;
    ''' any exception from it is swallowed. The globals tree's node is then set to Nothing and back,
    ''' so selection handling runs again for that same node.
    ''' </summary>
    Private Sub TabControl1_beforeSelectedIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        Try
            If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
                If TabControl1.SelectedIndex > -1 Then
                    CObj(Me).HandleDxfSaveCameraData()
                End If
            End If
        Catch ex As Exception
        End Try

        If TreeViewDataViewGlobals IsNot Nothing AndAlso TreeViewDataViewGlobals.Visible Then
            Dim lNode As TreeNode
            lNode = TreeViewDataViewGlobals.SelectedNode
            TreeViewDataViewGlobals.SelectedNode = Nothing
            TreeViewDataViewGlobals.SelectedNode = lNode
        End If
    End Sub
    ''' <summary>
    ''' Order matters here. The wait cursor goes up first. inSwitchingPKM is raised unless a model
    ''' open is in progress. The view is rebuilt, then the undo items, the panel reset and the DXF
    ''' tab handling follow. The flag is cleared only after all of that, and a globals-tree view has
    ''' its globals layout applied again at the end.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        If Not inMMOpen Then inSwitchingPKM = True
        ' MoveTreeNode sets isMovingEntities around LoadTree; while it is set, the variable
        ' definition form stays open.
        If Not isMovingEntities Then
            If Not formVarDefinition Is Nothing Then
                formVarDefinition.Close()
            End If
        End If
        ' SelectedIndex is -1 when no tab is selected, so nothing is rebuilt in that case.
        If TabControl1.SelectedIndex > -1 Then displayDataView()
        If Not CurrentTreeDV Is Nothing Then
            CurrentTreeDV.Focus()
            If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
                If TabControl1.SelectedIndex > -1 AndAlso Not CurrentTreeDV.SelectedNode Is Nothing Then
                    ' In design and drawing modes the selected node keeps a light highlight after
                    ' the rebuild.
                    CurrentTreeDV.SelectedNode.BackColor = MainForm.lightSelectColor
                End If
            End If
        End If
        setUndoMenu()
        Try
            ' A failing panel reset is ignored so that the rest of the switch still runs.
            pr_RBPanel.Reset()
        Catch ex As Exception
        End Try
        Try
            If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
                If TabControl1.SelectedIndex > -1 Then
                    Call CObj(Me).HandleDxfTab()
                End If
            End If
        Catch ex As Exception
        End Try
        inSwitchingPKM = False
        ' A view left on the globals tree gets the globals splitter and the disabled insert
        ' commands back through performGlobalsSwitch.
        If TabControl1.TabCount > 0 AndAlso CurrentTreeDV.Name = "DVGlobals" Then
            performGlobalsSwitch()
        End If
        Me.Cursor = Cursors.Arrow

    End Sub
    ''' <summary>
    ''' Picks the tree that owns the model's current tag object from its runtime type name. Entities
    ''' and attributes belong to the entity tree. References go by UID: "G12" starts with "G" and
    ''' goes to the globals tree, while "R3" goes to the entity tree. Every other type goes to the
    ''' globals tree. With no tag object, CurrentTreeDV stays as it was.
    ''' </summary>
    Private Sub reselectTreeNode()
        If CurrentPKM.currentNodeTagObject Is Nothing Then
        Else
            Dim anObject As Object = CurrentPKM.currentNodeTagObject
            Dim AType As String = TypeName(anObject)
            Select Case AType
                Case "KMEntity"
                    CurrentTreeDV = TreeViewDataView
                    MainForm.isGlobalsTree = False
                Case "KMEntAttribute"
                    CurrentTreeDV = TreeViewDataView
                    MainForm.isGlobalsTree = False
                Case "KMReference"
                    Dim refObj As KMReference = anObject
                    If refObj.UID.StartsWith("G") Then
                        CurrentTreeDV = TreeViewDataViewGlobals
                        MainForm.isGlobalsTree = True
                    Else
                        CurrentTreeDV = TreeViewDataView
                        MainForm.isGlobalsTree = False
                    End If
                Case Else
                    CurrentTreeDV = TreeViewDataViewGlobals
                    MainForm.isGlobalsTree = True
            End Select

        End If

        If Not CurrentTreeDV Is Nothing Then
            CurrentTreeDV.Focus()
            ' The chosen tree gets focus before reselectNode, which selects the node again within
            ' that tree.
            CurrentTreeDV.reselectNode()
        End If

    End Sub
    ''' <summary>
    ''' Empties the grid of each panel form that exists, so the panels show no rows. It then sets
    ''' the current item to none and blanks the headers.
    ''' </summary>
    Private Sub clearPanelGrids()
        If Not frmAtt Is Nothing Then GUIModules.RemoveAllRows(frmAtt.flexGrid)
        If Not frmDerivation Is Nothing Then GUIModules.RemoveAllRows(frmDerivation.flexGrid)
        If Not frmGlobal Is Nothing Then GUIModules.RemoveAllRows(frmGlobal.flexGrid)
        If Not frmLocal Is Nothing Then GUIModules.RemoveAllRows(frmLocal.flexGrid)
        If Not frmComments Is Nothing Then GUIModules.RemoveAllRows(frmComments.flexGrid)
        If Not frmRefFile Is Nothing Then GUIModules.RemoveAllRows(frmRefFile.flexGrid)
        CurrentItem = ItemType.None
        UpdateFormHeaders(KMGridType.NoGrid)

        Return

    End Sub


    ''' <summary>
    ''' Refreshes the context menu, clears the current selection and its grids, updates the status
    ''' bar and headers, and moves to the data view root when a model tree is set.
    ''' </summary>
    Private Sub displayRegularView()

        Dim lindex As Integer, lNode As TreeNode

        lindex = TabControl1.SelectedIndex
        setTabContextMenu()

        UpdateCurrentSelection()
        GUIModules.UpdateStatusBar(Me)
        UpdateFormHeaders(KMGridType.NoGrid)

        If Not CurrentTree Is Nothing Then
            refocusTreeRootEntity()
        End If


    End Sub

    ''' <summary>
    ''' Does nothing unless the data view exists and has at least one node. The old node's colours
    ''' are reset to the window defaults.
    ''' </summary>
    Public Sub refocusTreeRootEntity()

        If Not CurrentTreeDV Is Nothing AndAlso CurrentTreeDV.Nodes.Count > 0 Then
            If Not CurrentTreeDV.SelectedNode Is Nothing Then
                CurrentTreeDV.SelectedNode.BackColor = SystemColors.Window
                CurrentTreeDV.SelectedNode.ForeColor = SystemColors.WindowText
            End If
            ' Old highlight colours are cleared before the selection moves to the root node of the
            ' data view (a node of the model tree CurrentTree does not belong to this view).
            CurrentTreeDV.SelectedNode = CurrentTreeDV.Nodes(0)
            CurrentTreeDV.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Builds fresh controls on each call: the value view, its splitter, both data view trees and
    ''' the globals splitter. When a model and a tab are present, it places them in the selected
    ''' tab.
    ''' </summary>
    Private Sub LayoutControls()

        Dim Panel1 As New System.Windows.Forms.Panel()
        ' Static keeps the value view width across calls, so a user-resized width survives a
        ' rebuild.
        Static d As Integer = 0

        Try
            ' On the first call TreeValueView is Nothing, so the read throws and is ignored; d
            ' stays 0.
            d = TreeValueView.Width
        Catch ex As Exception
        End Try

        TreeValueView = New ValueView
        TreeValueView.Dock = DockStyle.Right
        TreeValueView.Visible = False
        ' The Integer is tested as a Boolean, so only a nonzero width is restored. A recorded 240
        ' gives the new view 240 pixels; 0 leaves the default width.
        If d Then TreeValueView.Width = d
        SplitterValueView = New Windows.Forms.Splitter
        SplitterValueView.Dock = DockStyle.Right
        SplitterValueView.Visible = False

        ValueToolStripLabel.ShowDropDownArrow = False
        UOMToolStripLabel.Visible = False
        ViewUOMToolStripMenuItem.Visible = False
        UomToolStripSeparator.Visible = False

        TreeViewDataView = New TreeViewWithControls(Me)
        TreeViewDataView.Name = "DVEntities"
        TreeViewDataView.PerformLayout()
        TreeViewDataView.TabIndex = 0
        TreeViewDataView.LabelEdit = False
        ' With the globals box checked, the entity tree docks to the top so the globals tree can
        ' share the panel; otherwise it fills the panel.
        If isGlobalBoxChecked Then
            TreeViewDataView.Dock = DockStyle.Top
        Else
            TreeViewDataView.Dock = DockStyle.Fill
        End If

        TreeViewDataViewGlobals = New TreeViewWithControls(Me)
        TreeViewDataViewGlobals.Name = "DVGlobals"
        TreeViewDataViewGlobals.PerformLayout()
        TreeViewDataViewGlobals.TabIndex = 0
        TreeViewDataViewGlobals.LabelEdit = False

        SplitterGlobals = New Windows.Forms.Splitter
        SplitterGlobals.BackColor = SystemColors.Control
        SplitterGlobals.Dock = DockStyle.Top
        SplitterGlobals.Name = "SplitterGlobals"
        SplitterGlobals.TabStop = False
        SplitterGlobals.Visible = False
        TreeViewDataViewGlobals.Visible = False
        SplitterGlobals.Enabled = False

        ' Setting Checked below raises the CheckedChanged handlers. They return early while
        ' isManualSelection is False, so these syncs do not reload the trees.
        isManualSelection = False
        ViewAttributesToolStripMenuItem.Checked = isDataViewWithAttributes
        MMTreeViewLocals.Enabled = isDataViewWithAttributes
        MMTreeViewFixedValues.Enabled = isDataViewWithAttributes
        ViewLocalsToolStripMenuItem.Enabled = isDataViewWithAttributes
        ViewLocalsToolStripMenuItem.Checked = isDataViewWithLocals
        ViewFixedItemsToolStripMenuItem.Checked = ShowSysDef
        ViewFixedValuesToolStripMenuItem.Checked = ShowReadOnly
        ViewFixedValuesToolStripMenuItem.Enabled = isDataViewWithAttributes
        isManualSelection = True
        ' The tab's old controls are cleared before the new ones go in. The order of the Add calls
        ' and of BringToFront decides how the docked controls split the space.
        If Not CurrentPKM Is Nothing AndAlso Not TabControl1.SelectedTab Is Nothing Then
            TabControl1.SelectedTab.Controls.Clear()
            TreeViewDataView.ContextMenuStrip = ContextMenu1
            TreeViewDataViewGlobals.ContextMenuStrip = ContextMenu1

            TabControl1.SelectedTab.Controls.Add(TreeValueView)
            TabControl1.SelectedTab.Controls.Add(SplitterValueView)
            Panel1.Controls.Add(TreeViewDataViewGlobals)
            Panel1.Controls.Add(SplitterGlobals)
            Panel1.Controls.Add(TreeViewDataView)
            TabControl1.SelectedTab.Controls.Add(Panel1)
            TabControl1.SelectedTab.Controls.Add(TabToolStrip)
            Panel1.Dock = DockStyle.Fill
            Panel1.BringToFront()
            SplitterValueView.BringToFront()
        End If

    End Sub

    Public Sub DisplayValues()
        ' Loads the current values with or without units, depending on ShowUom, then sizes the
        ' labels to the value panel's width.
        TreeValueView.LoadAttributeValues(ShowUom)
        UpdateValueViewLabels(TreeValueView.ValuePanel.Width)

    End Sub
    ''' <summary>
    ''' Makes the selected model current and rebuilds the view around it. LayoutControls runs before
    ''' LoadAttributes because it creates new tree instances, and the load must target those new
    ''' trees.
    ''' </summary>
    Public Sub displayDataView()

        setTabContextMenu()
        ' With PKMIndex 0, the model already in CurrentPKM is kept rather than reread from
        ' PKMList.
        If PKMIndex <> 0 Then
            CurrentPKM = PKMList(PKMIndex)
        End If
        If Not frmGlobal Is Nothing Then frmGlobal.DisplayPKMData()
        LayoutControls()
        TreeViewDataView.LoadAttributes(CurrentPKM)

        ' isManualSelection is already True here, so setting Checked can run
        ' cbxGlobals_CheckedChanged. isGlobalsTree is saved and written back, so the tree chosen
        ' below is the one that was current before.
        If isGlobalBoxChecked Then
            Dim value As Object = isGlobalsTree
            ViewGlobalsToolStripMenuItem.Checked = True
            isGlobalsTree = value
            SplitterGlobals.Enabled = True
        End If

        ' The tree that was active before gets focus again and becomes CurrentTreeDV.
        If isGlobalsTree Then
            TreeViewDataViewGlobals.reselectNode()
            TreeViewDataViewGlobals.Focus()
            CurrentTreeDV = TreeViewDataViewGlobals
        Else
            TreeViewDataView.reselectNode()
            TreeViewDataView.Focus()
            CurrentTreeDV = TreeViewDataView
        End If
        GUIModules.UpdateStatusBar(Me)
        CurrentTreeDV.Focus()
        ' LoadingTree is cleared before DisplayValues fills the value view.
        LoadingTree = False
        DisplayValues()
        TreeViewDataView.AllowDrop = True
    End Sub
    ''' <summary>
    ''' Switches local variables on or off in the entity tree, then reloads it and puts back the
    ''' entity or attribute that was selected.
    ''' </summary>
    Private Sub cbxLocals_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLocalsToolStripMenuItem.CheckedChanged
        Dim CurrAttribute As KMEntAttribute, CurrEntity As KMEntity

        ' The main-menu copy mirrors the state even for code-driven changes that return below.
        MMTreeViewLocals.Checked = sender.checked


        If Not isManualSelection Then Return
        Cursor = Cursors.WaitCursor

        ' Current entity and attribute are captured before the reload rebuilds the nodes.
        CurrEntity = CurrentEntity : CurrAttribute = CurrentAttribute

        isDataViewWithLocals = ViewLocalsToolStripMenuItem.Checked
        saveNodePosition()
        Dim inGlobals As Boolean
        ' The tree named "DVGlobals" is the globals tree; that decides where the selection is
        ' restored.
        If CurrentTreeDV.Name = "DVGlobals" Then inGlobals = True Else inGlobals = False

        ' The root's expanded state is stored so the reload can keep the tree open or closed as
        ' before.
        TreeViewDataView.treeExpanded = TreeViewDataView.Nodes(0).IsExpanded
        TreeViewDataView.LoadAttributes(CurrentPKM)

        ' An attribute selection is put back ahead of its entity. When the globals tree was
        ' active, the entity tree's selection is not touched.
        If Not CurrAttribute Is Nothing Then
            If Not inGlobals Then
                CurrentPKM.currentNodeTagObject = CurrAttribute
                TreeViewDataView.reselectNode()
            End If
        Else
            If Not inGlobals Then
                CurrentPKM.currentNodeTagObject = CurrEntity
                TreeViewDataView.reselectNode()
            End If
        End If
        TreeViewDataView.Refresh()

        If inGlobals Then
            TreeViewDataViewGlobals.highlightNode()
            TreeViewDataViewGlobals.Focus()
            CurrentTreeDV = TreeViewDataViewGlobals
        Else

            TreeViewDataView.highlightNode()
            TreeViewDataView.Focus()
            ' Only the entity-tree branch clears LoadingTree and refreshes the value view.
            LoadingTree = False
            DisplayValues()
        End If
        Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Trims the globals splitter to a whole number of rows, then moves it up another 10 pixels.
    ''' With position 130 and row height 16, the remainder is 2, so the new position is 130 - 2 - 10
    ''' = 118. A row height of 0 leaves the position unchanged.
    ''' </summary>
    Private Sub adjustGlobalsSplitter()
        Dim RowHeight As Integer = TreeViewDataView.Nodes(0).Bounds.Height
        Dim remainder As Long = 0
        If RowHeight > 0 Then
            Math.DivRem(SplitterGlobals.SplitPosition, RowHeight, remainder)
            SplitterGlobals.SplitPosition = SplitterGlobals.SplitPosition - remainder - 10
        End If


    End Sub
    ''' <summary>
    ''' Mirrors the check to the main menu. For user changes, it docks the entity tree to the top
    ''' before the switch; the hide branch sets Fill again.
    ''' </summary>
    Private Sub cbxGlobals_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewGlobalsToolStripMenuItem.CheckedChanged
        MMTreeViewGlobals.Checked = sender.checked
        If Not isManualSelection Then Return
        TreeViewDataView.Dock = DockStyle.Top
        performGlobalsSwitch()

    End Sub
    ''' <summary>
    ''' Shows or hides the globals tree, following the globals menu item. While the globals tree is
    ''' shown, the insert commands are disabled in both the context and main menus. Hiding
    ''' re-enables the entity, attribute and local pairs, but not the expression, comment or
    ''' reference-file pairs.
    ''' </summary>
    Private Sub performGlobalsSwitch()
        Dim lNode As TreeNode

        If ViewGlobalsToolStripMenuItem.Checked Then ' construct globals TreeView and control 
            SplitterGlobals.Enabled = True
            SplitterGlobals.Visible = True
            TreeViewDataViewGlobals.Visible = True
            ' The split position is a fraction of the tab control height: a height of 600 with
            ' splitterGlobalsPos 0.4 puts it at 240.
            SplitterGlobals.SplitPosition = TabControl1.Size.Height * userProp.splitterGlobalsPos
            TreeViewDataView.clearNode()
            CMInsertEntity.Enabled = False
            MMInsertEntity.Enabled = False

            CMInsertAttribute.Enabled = False
            MMInsertAttribute.Enabled = False

            CMInsertLocalVariables.Enabled = False
            MMInsertLocalRefernce.Enabled = False

            CMInsertDExpression.Enabled = False
            MMInsertDExpression.Enabled = False

            CMInsertComments.Enabled = False
            MMInsertComments.Enabled = False

            CMInsertReferenceFiles.Enabled = False
            MMInsertReferenceFiles.Enabled = False

            TreeViewDataViewGlobals.treeExpanded = True
            ' treeExpanded is set before loadGlobals, so the globals tree is loaded expanded.
            TreeViewDataViewGlobals.loadGlobals(CurrentPKM)

            UpdateFormHeaders(KMGridType.NoGrid)

            ' Each panel grid that exists loses its current row and highlight, so no row stays
            ' selected from the other tree.
            If Not frmAtt Is Nothing Then
                frmAtt.flexGrid.Row = -1
                frmAtt.removehighlight()

            End If
            If Not frmLocal Is Nothing Then
                frmLocal.flexGrid.Row = -1
                frmLocal.removehighlight()
            End If
            If Not frmGlobal Is Nothing Then
                frmGlobal.flexGrid.Row = -1
                frmGlobal.removehighlight()
            End If
            If Not frmComments Is Nothing Then
                frmComments.flexGrid.Row = -1
                frmComments.removehighlight()
            End If
            If Not frmRefFile Is Nothing Then
                frmRefFile.flexGrid.Row = -1
                frmRefFile.removehighlight()
            End If
            If Not frmDerivation Is Nothing Then
                frmDerivation.flexGrid.Row = -1
                frmDerivation.removehighlight()

            End If


            MainForm.isGlobalBoxChecked = True

            ' Setting the same node again runs its selection handling again. With no selection,
            ' the first root node is chosen when there is one.
            If Not TreeViewDataViewGlobals.SelectedNode Is Nothing Then
                lNode = TreeViewDataViewGlobals.SelectedNode
                TreeViewDataViewGlobals.SelectedNode = Nothing
                TreeViewDataViewGlobals.SelectedNode = lNode

            ElseIf TreeViewDataViewGlobals.Nodes.Count > 0 Then
                TreeViewDataViewGlobals.SelectedNode = TreeViewDataViewGlobals.Nodes(0)
            End If
            TreeViewDataViewGlobals.Focus()


        Else                  ' Make globals invisible 
            ' Hiding the globals tree gives the whole panel back to the entity tree and clears the
            ' globals tree's node.
            SplitterGlobals.Enabled = False
            SplitterGlobals.Visible = False
            TreeViewDataViewGlobals.Visible = False
            TreeViewDataView.Dock = DockStyle.Fill
            TreeViewDataViewGlobals.clearNode()
            ViewAttributesToolStripMenuItem.Enabled = True
            ViewLocalsToolStripMenuItem.Enabled = ViewAttributesToolStripMenuItem.Checked

            CMInsertEntity.Enabled = True
            MMInsertEntity.Enabled = True

            CMInsertAttribute.Enabled = True
            MMInsertAttribute.Enabled = True

            CMInsertLocalVariables.Enabled = True
            MMInsertLocalRefernce.Enabled = True

            If Not frmAtt Is Nothing Then
                frmAtt.flexGrid.Row = -1
                frmAtt.removehighlight()

            End If
            If Not frmLocal Is Nothing Then
                frmLocal.flexGrid.Row = -1
                frmLocal.removehighlight()

            End If
            If Not frmGlobal Is Nothing Then
                frmGlobal.flexGrid.Row = -1
                frmGlobal.removehighlight()
            End If
            If Not frmComments Is Nothing Then
                frmComments.flexGrid.Row = -1
                frmComments.removehighlight()
            End If
            If Not frmRefFile Is Nothing Then
                frmRefFile.flexGrid.Row = -1
                frmRefFile.removehighlight()
            End If
            If Not frmDerivation Is Nothing Then
                frmDerivation.flexGrid.Row = -1
                frmDerivation.removehighlight()

            End If


            TreeViewDataView.Focus()

            MainForm.isGlobalBoxChecked = False
            ' The entity tree's node is set to Nothing and back so its selection handling runs
            ' again.
            lNode = TreeViewDataView.SelectedNode
            TreeViewDataView.SelectedNode = Nothing
            TreeViewDataView.SelectedNode = lNode
            TreeViewDataView.Focus()

        End If

    End Sub
    ''' <summary>
    ''' Shows or hides attributes in the entity tree. Locals and fixed values depend on attributes,
    ''' so their items are enabled only while attributes are shown.
    ''' </summary>
    Private Sub cbxAttributes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewAttributesToolStripMenuItem.CheckedChanged
        Dim CurrEntity As KMEntity
        Dim inGlobals As Boolean
        MMTreeViewAttributes.Checked = sender.checked
        ' The menu mirror above always runs; without a model or for code-driven changes, nothing
        ' else happens.
        If CurrentPKM Is Nothing Then Exit Sub
        If Not isManualSelection Then Return
        CurrEntity = CurrentEntity
        If CurrentTreeDV.Name = "DVGlobals" Then inGlobals = True Else inGlobals = False
        isDataViewWithAttributes = ViewAttributesToolStripMenuItem.Checked
        ViewLocalsToolStripMenuItem.Enabled = isDataViewWithAttributes
        ViewFixedValuesToolStripMenuItem.Enabled = isDataViewWithAttributes

        MMTreeViewLocals.Enabled = isDataViewWithAttributes
        MMTreeViewFixedValues.Enabled = isDataViewWithAttributes
        saveNodePosition()
        TreeViewDataView.treeExpanded = TreeViewDataView.Nodes(0).IsExpanded
        TreeViewDataView.LoadAttributes(CurrentPKM)
        ' The selection goes back to the entity, since its attribute nodes may be gone after the
        ' reload.
        CurrentPKM.currentNodeTagObject = CurrEntity

        If Not inGlobals Then
            ' True when attributes are being shown, or when they are hidden and no attribute is
            ' current. Unchecking while an attribute is selected gives False.
            MainForm.inInsertAttributes = sender.checked OrElse (Not sender.checked AndAlso CurrentAttribute Is Nothing)
            TreeViewDataView.reselectNode()
        End If
        TreeViewDataView.Refresh()

        If inGlobals Then
            TreeViewDataViewGlobals.highlightNode()
            TreeViewDataViewGlobals.Focus()
            CurrentTreeDV = TreeViewDataViewGlobals
        Else
            TreeViewDataView.highlightNode()
            TreeViewDataView.Focus()
        End If
        LoadingTree = False
        DisplayValues()

        Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' All three undo controls start disabled. They are enabled when any of the 20 undo slots (0 to
    ''' 19) holds an entry; the scan stops at the first one found.
    ''' </summary>
    Private Sub setUndoMenu()
        MMUndo.Enabled = False : CMUndo.Enabled = False : UndoToolStripButton.Enabled = False
        If CurrentPKM Is Nothing Then Exit Sub
        Dim index As Integer
        For index = 0 To 19
            If Not CurrentPKM.undoSourceStack(index) Is Nothing Then
                MMUndo.Enabled = True
                CMUndo.Enabled = True
                UndoToolStripButton.Enabled = True
                Exit For
            End If
        Next index


    End Sub
    ''' <summary>
    ''' With no tab, the menus and the define-source buttons are disabled. Otherwise the save and
    ''' close captions name the tab, so a tab titled "Pump" gives "Save Pump". CMInsertAlerts is
    ''' disabled here but not enabled again in the other branch.
    ''' </summary>
    Private Sub setTabContextMenu()
        If TabControl1.SelectedTab Is Nothing Then
            DisableMenus()
            CMDefineGlobalVariable.Enabled = False
            CMDown.Enabled = False
            CMInsertAlerts.Enabled = False
            CMUP.Enabled = False
            If Not frmGlobal Is Nothing Then frmGlobal.bDefineSource.Enabled = False
            If Not frmLocal Is Nothing Then frmLocal.bDefineSource.Enabled = False
        Else
            CM2Save.Text = "Save " & TabControl1.SelectedTab.Text
            CM2Close.Text = "Close " & TabControl1.SelectedTab.Text
            cmdClose.Visible = True
            setUndoMenu()
            CMDefineGlobalVariable.Enabled = True
            CMDown.Enabled = True
            CMUP.Enabled = True
            If Not frmGlobal Is Nothing Then frmGlobal.bDefineSource.Enabled = True
            If Not frmLocal Is Nothing Then frmLocal.bDefineSource.Enabled = True

        End If

    End Sub
#End Region

#Region " Menu Items "

    ''' <summary>
    ''' Clears every panel grid and the old node highlight, then resets all current-item state. With
    ''' no tab, or an empty one, the model and tree become Nothing. Otherwise the model comes from
    ''' PKMList at PKMIndex.
    ''' </summary>
    Private Sub UpdateCurrentSelection()
        Try
            If Not frmAtt Is Nothing Then GUIModules.RemoveAllRows(frmAtt.flexGrid)
            If Not frmDerivation Is Nothing Then GUIModules.RemoveAllRows(frmDerivation.flexGrid)
            If Not frmRefFile Is Nothing Then GUIModules.RemoveAllRows(frmRefFile.flexGrid)
            If Not frmComments Is Nothing Then GUIModules.RemoveAllRows(frmComments.flexGrid)
            If Not frmGlobal Is Nothing Then GUIModules.RemoveAllRows(frmGlobal.flexGrid)
            If Not frmLocal Is Nothing Then GUIModules.RemoveAllRows(frmLocal.flexGrid)

            If Not CurrentTree Is Nothing Then
                If Not CurrentTree.SelectedNode Is Nothing Then
                    CurrentTree.SelectedNode.BackColor = SystemColors.Window
                    CurrentTree.SelectedNode.ForeColor = SystemColors.WindowText
                    CurrentTree.Refresh()
                End If
            End If
            CurrentTP = TabControl1.SelectedTab
            CurrentEntity = Nothing
            CurrentAttribute = Nothing
            CurrentVariable = Nothing
            CurrentVariableSaved = Nothing
            CurrentDExpression = Nothing
            If CurrentTP Is Nothing Then
                CurrentTree = Nothing
                CurrentPKM = Nothing
                CurrentEntity = Nothing
                Exit Sub
            Else
                Dim TabControl As String
                If CurrentTP.Controls.Count = 0 Then
                    CurrentTree = Nothing
                    CurrentPKM = Nothing
                    CurrentEntity = Nothing
                Else
                    CurrentPKM = PKMList.Item(PKMIndex)
                    TabControl = CurrentTP.Controls(0).GetType().ToString
                    ' CurrentTree is set only when the tab's first control is of type
                    ' brilaNo.PKMTreeView; its selection is then cleared.
                    If TabControl = "brilaNo.PKMTreeView" Then
                        CurrentTree = CurrentTP.Controls(0)
                        CurrentTree.SelectedNode = Nothing
                        CurrentEntity = Nothing
                    End If
                End If
            End If
            UpdateFormHeaders(KMGridType.NoGrid)
            If Not frmGlobal Is Nothing Then frmGlobal.DisplayPKMData()

            ' The search form's lists and check boxes are reset unless a search go-to is in
            ' progress.
            If Not formSearch Is Nothing And Not SearchGoToFlag Then
                formSearch.InitializeCheckBoxes()
                formSearch.LIListItemsClear()
                formSearch.LTListTextClear()
            End If


            If Not formReportOpts Is Nothing Then formReportOpts.initializeReportOptions()
            If Not formAlertManager Is Nothing Then formAlertManager.initializeAlerts()
        Catch Ex As Exception
            ' Any failure shows a message between the frmTopOff and frmTopOn calls.
            frmTopOff()
            Dim msg As String = TextCust.GetMessageText("frmPKMMain.UpdateCurrentSelection.1")
            MsgBox(msg & Ex.Message, , TextCust.GetMessageText("MessageHeader"))
            frmTopOn()
        End Try
    End Sub
    ''' <summary>
    ''' Direction 1 moves the current entity up; any other value moves it down. The method does
    ''' nothing while the node's label is being edited. A refused move beeps. A successful move
    ''' reselects and highlights the entity's node and marks the model modified.
    ''' </summary>
    Private Sub MoveTreeNode(ByVal Direction As Integer)
        Dim NewTreeNode As TreeNode, SourceEntity As KMEntity
        NewTreeNode = CurrentTree.SelectedNode
        If NewTreeNode.IsEditing Then
            Exit Sub
        End If
        SourceEntity = CurrentEntity
        If Direction = 1 Then
            If Not SourceEntity.MoveUp Then
                Beep()
                Exit Sub
            End If
        Else
            If Not SourceEntity.MoveDown() Then
                Beep()
                Exit Sub
            End If
        End If
        ' Outside the data view, the tree is rebuilt with isMovingEntities raised, so the tab
        ' change handler keeps the variable definition form open.
        If Not isDataView Then
            isMovingEntities = True
            LoadTree(CurrentPKM)
            isMovingEntities = False
        End If
        FindSelectedNode(CurrentTree.Nodes, SourceEntity)

        If Not CurrentTree.SelectedNode Is Nothing Then
            If Not CurrentTree.SelectedNode.IsVisible Then CurrentTree.SelectedNode.EnsureVisible()
            CurrentTree.SelectedNode.BackColor = SystemColors.Highlight
            CurrentTree.SelectedNode.ForeColor = SystemColors.Window
        End If
        MarkModified()

    End Sub
    ''' <summary>
    ''' Depth-first search that selects nodes whose entity UID matches. A matching node's children
    ''' are not searched, and a later match overwrites an earlier one.
    ''' </summary>
    Private Sub FindSelectedNode(ByVal NodeList As TreeNodeCollection, ByVal SourceEntity As KMEntity)
        Dim NewTreeNode As TreeNode
        Dim Compare As Boolean
        Dim lNode As TreeNode
        For Each lNode In NodeList
            Compare = CompareNodes(lNode, SourceEntity)
            If Compare = True Then
                CurrentTree.SelectedNode = lNode
            Else
                FindSelectedNode(lNode.Nodes, SourceEntity)
            End If
        Next


    End Sub
    ''' <summary>
    ''' Matches by UID, so two distinct entity objects with the same UID count as equal.
    ''' </summary>
    Private Function CompareNodes(ByVal tNode As TreeNode, ByVal SourceEntity As KMEntity) As Boolean
        Dim Entity As KMEntity
        Entity = CType(tNode.Tag, KMEntity)
        CompareNodes = False
        If Entity.UID = SourceEntity.UID Then
            CompareNodes = True
        End If
    End Function

    ''' <summary>
    ''' Each report item does nothing without a model. Otherwise it passes its report type, the main
    ''' form and the assembly of this form's type to generateReport.
    ''' </summary>
    Private Sub MMReportsAssemblyTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMReportsEntityTreeSummary.Click
        If CurrentPKM Is Nothing Then Exit Sub
        GUIModules.generateReport(ReportType.EntityTree, MainForm, Me.GetType.Assembly)
    End Sub

    Private Sub MMReportsAttributeSummary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMReportsAttributeSummary.Click
        If CurrentPKM Is Nothing Then Exit Sub
        GUIModules.generateReport(ReportType.AttributeSummary, MainForm, Me.GetType.Assembly)
    End Sub

    Private Sub MMReportsDerivationSummary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMReportsDerivationSummary.Click
        If CurrentPKM Is Nothing Then Exit Sub
        GUIModules.generateReport(ReportType.AttributeDerivationSummary, MainForm, Me.GetType.Assembly)
    End Sub

    Private Sub MMReportsGlobalVariables_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMReportsGlobalVariables.Click
        If CurrentPKM Is Nothing Then Exit Sub
        GUIModules.generateReport(ReportType.GlobalVariableSummary, MainForm, Me.GetType.Assembly)
    End Sub

    Private Sub MMReportsLocalVariables_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMReportsLocalVariables.Click
        If CurrentPKM Is Nothing Then Exit Sub
        GUIModules.generateReport(ReportType.LocalVariableSummary, MainForm, Me.GetType.Assembly)
    End Sub

    Private Sub MMReportsReferenceFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMReportsReferenceFiles.Click
        If CurrentPKM Is Nothing Then Exit Sub
        GUIModules.generateReport(ReportType.ReferenceFileSummary, MainForm, Me.GetType.Assembly)
    End Sub
#End Region


End Class
