' Implements an owner-drawn TreeView used as one of the main form's data-view trees (named
' "DVEntities" or "DVGlobals"). It shows a centred logo panel while the root has no children, sets
' up five timers at construction, and rebuilds a selected node's children on request. The
' mouse-down handler carries most of the logic. It decides which tree is current. It handles
' Shift-click range selection between lowRangeNode and highRangeNode. Otherwise it selects a
' single node while toggling insert menus on the main form and clearing highlights in the other
' tree and in any open grid forms. State is shared through public fields and frmPKMMain's shared
' members, so this code reads and resets the other tree's isRangeSelected and SelectedNode
' directly.
Imports ElbeVik

Partial Public Class TreeViewWithControls
    Inherits System.Windows.Forms.TreeView

    Private inReloadAttributes As Boolean
    Public mousedownNode As TreeNode
    Public isAtBottom As Boolean
    Public isAtTop As Boolean
    Public isRootNodeSelected As Boolean = False 'flags a selection at root tree node
    Public isDragged As Boolean = False
    Public draggedNode As Windows.Forms.TreeNode
    Public prevHighlightedNode As Windows.Forms.TreeNode
    Public previousLightHighlightedNode As Windows.Forms.TreeNode
    Public isSaveUndoDisabled As Boolean
    Private myMousearg As System.Windows.Forms.MouseEventArgs  'Arguments used during mouse drop
    Private inCloseUpdate As Boolean
    Private inCollapseRoot As Boolean
    ''' <summary>
    ''' The two ends of a Shift-click range: lowRangeNode is the end higher on screen (smaller
    ''' Bounds.Y) and highRangeNode the lower one.
    ''' </summary>
    Public lowRangeNode, highRangeNode As TreeNode
    ''' <summary>
    ''' True when the range anchor is lowRangeNode, i.e. the second click was below the anchor.
    ''' </summary>
    Public selectRangeDown As Boolean
    Public isRangeSelected As Boolean
    ''' <summary>
    ''' Set only after highlightRange has run for a range whose ends passed the sibling/type check.
    ''' </summary>
    Private isRangeJustSelected As Boolean
    ''' <summary>
    ''' Cleared by the mouse-down handler as soon as it is read, so each Shift state governs one
    ''' click only.
    ''' </summary>
    Private isShiftKey As Boolean
    Private inMove As Boolean
    Private inCollapseExpand As Boolean
    Public isEnterKey As Boolean
    Public selectNodeFlag As Boolean
    ''' <summary>
    ''' Shared, so every instance uses the form passed to the most recently constructed tree.
    ''' </summary>
    Private Shared mainForm As frmPKMMain
    Private CurrentAttr As KMEntAttribute ' currently selected attribute
    Public CurrentNode As TreeNode   ' currently selected node
    Private curObject As Object
    Private curNode As TreeNode
    Public treeExpanded As Boolean
    Public WithEvents tmrMouseDrop As Timer
    Public dragData As DragEventArgs
    Public dropNd As TreeNode
    Public WithEvents tmrMouseDrag As Timer
    Friend WithEvents tmrMouseScroll As Timer
    Friend WithEvents tmrControlBox As Timer
    Friend WithEvents tmrKeyScroll As Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pictLogo As System.Windows.Forms.Panel
    Public isProgramChanged As Boolean
    Public currentPKM As PKM
    Private EndOfSearch As Boolean = False
    Private LevelOfSearch As Integer = 0
    ''' <summary>
    ''' WM_MOUSEWHEEL and WM_LBUTTONUP Win32 message numbers written in decimal.
    ''' </summary>
    Private Const WM_MOUSEWHEEL As Integer = 522
    Private Const WM_LBUTTONUP As Integer = 514
    Private Const SBM_SETSCROLLINFO As Integer = 233
    Private Const WM_HSCROLL As Integer = 277
    Private Const WM_VSCROLL As Integer = 276
    Private nTop As Integer = 0

    ''' <summary>
    ''' Centres the logo horizontally and vertically, but never higher than 20 pixels from the top.
    ''' Example: tree height 100 and logo height 100 give (100-100)/2 = 0, so Y is 20; tree height
    ''' 400 gives Y 150.
    ''' </summary>
    Public Sub DoLogo()
        If Me.Name <> "DVGlobals" Then
            pictLogo.Location = New Point((Me.Width - pictLogo.Width) / 2, IIf(((Me.Height - pictLogo.Height) / 2) > 20, (Me.Height - pictLogo.Height) / 2, 20))
            ' Nodes(0) must exist; the logo shows only while the root node has no children.
            pictLogo.Visible = (Nodes(0).Nodes.Count = 0)
        Else
            pictLogo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the selected node's subtree via DisplayEntities. If an attribute node is selected,
    ''' its parent is rebuilt instead, because attributes are children of the entity that lists
    ''' them.
    ''' </summary>
    Public Sub RebuildSelectedNode()
        If Not SelectedNode Is Nothing Then
            Dim nodeRebuild As TreeNode = SelectedNode
            If SelectedNode.Tag.kmobject.GetType Is GetType(KMEntAttribute) Then
                nodeRebuild = SelectedNode.Parent
            End If
            ' Children are cleared first so DisplayEntities repopulates from scratch rather than
            ' appending duplicates.
            nodeRebuild.Nodes.Clear()
            DisplayEntities(nodeRebuild)
            nodeRebuild.Expand()
            Me.Focus()
        End If
    End Sub
#Region "subroutines"

    ''' <summary>
    ''' Sets up the tree for the given main form. InitializeComponent must run first because it
    ''' creates pictLogo and the image list used below.
    ''' </summary>
    Public Sub New(ByVal frm As frmPKMMain)
        InitializeComponent()
        Me.AllowDrop = True
        mainForm = frm
        currentPKM = frmPKMMain.CurrentPKM
        ' Sizes the panel to its background image, which InitializeComponent assigned; without
        ' that assignment this line would fail.
        pictLogo.Size = New Size(pictLogo.BackgroundImage.Width, pictLogo.BackgroundImage.Height)
        pictLogo.Anchor = AnchorStyles.Bottom
        pictLogo.Visible = False
        Me.Controls.Add(pictLogo)
        Scrollable = True
        treeExpanded = True
        Dock = DockStyle.Fill
        Location = New Point(0, 0)
        ' The timers are created disabled; their intervals are in milliseconds (200, 100, 100, 50,
        ' 50).
        tmrMouseScroll = New Timer
        tmrMouseScroll.Enabled = False
        tmrMouseScroll.Interval = 200

        tmrMouseDrag = New Timer
        tmrMouseDrag.Enabled = False
        tmrMouseDrag.Interval = 100

        tmrMouseDrop = New Timer
        tmrMouseDrop.Enabled = False
        tmrMouseDrop.Interval = 100

        tmrControlBox = New Timer
        tmrControlBox.Enabled = False
        tmrControlBox.Interval = 50

        tmrKeyScroll = New Timer
        tmrKeyScroll.Enabled = False
        tmrKeyScroll.Interval = 50

        LabelEdit = False
        Me.Show()
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TreeViewWithControls))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pictLogo = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "emptyNode-16.bmp")
        Me.ImageList1.Images.SetKeyName(1, "note-16.bmp")
        Me.ImageList1.Images.SetKeyName(2, "file-16.bmp")
        Me.ImageList1.Images.SetKeyName(3, "both-16.bmp")
        '
        'pictLogo
        '
        Me.pictLogo.BackColor = System.Drawing.Color.Transparent
        Me.pictLogo.BackgroundImage = My.Resources.Resources._3DTree_forEntityTree
        Me.pictLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pictLogo.Location = New System.Drawing.Point(0, 0)
        Me.pictLogo.Name = "pictLogo"
        Me.pictLogo.Size = New System.Drawing.Size(200, 100)
        Me.pictLogo.TabIndex = 0
        '
        'TreeViewWithControls
        '
        Me.AllowDrop = True
        Me.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.ImageIndex = 0
        Me.ImageList = Me.ImageList1
        Me.ItemHeight = 18
        Me.LineColor = System.Drawing.Color.Black
        Me.SelectedImageIndex = 0
        Me.ResumeLayout(False)

    End Sub

#End Region


    ''' <summary>
    ''' Ignores clicks beside a node's text. It commits any grid edit and routes the click to range
    ''' selection or single selection. It then updates the main form's menus and the other tree's
    ''' highlight state.
    ''' </summary>
    Private Sub MyBase__MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        frmPKMMain.LoadingTree = False
        mainForm.inArrowEdit = False
        mousedownNode = Me.GetNodeAt(e.X, e.Y)
        If Not (mousedownNode Is Nothing) Then
            ' Clicks more than 18 pixels left of the node text, past the 16-pixel icon area, or
            ' right of the text are ignored. Example: text Left 60 and click X 40 gives 40 < 42,
            ' so it exits. Clicks on empty rows are not filtered here.
            If e.X < (mousedownNode.Bounds.Left - 18) Then
                Exit Sub
            End If
            If e.X > mousedownNode.Bounds.Right Then
                Exit Sub
            End If
        End If

        ' Failures while committing a grid edit are swallowed so they cannot block the click.
        Try
            finishGridEditing()
        Catch exp As Exception
        End Try

        If e.Button <> Windows.Forms.MouseButtons.Left Then  'protect against right clicking on selected node
            If Not SelectedNode Is Nothing And Not mousedownNode Is Nothing Then
                ' Rows are compared by Bounds.Y; an active Shift range is left intact.
                If SelectedNode.Bounds.Y <> mousedownNode.Bounds.Y And Not (isRangeSelected And isShiftKey) Then
                    SelectedNode = mousedownNode
                End If
            End If
        End If

        'IF mouse down on an insertable node then check for entity insertion

        setInsertContextMenu(mousedownNode)

        ' During a drag only the context menu is updated.
        If Not draggedNode Is Nothing Then Exit Sub
        mainForm.MMLeft.Enabled = True
        mainForm.MMRight.Enabled = True
        mainForm.LeftToolStripButton.Enabled = True
        mainForm.RightToolStripButton.Enabled = True
        frmPKMMain.inCreatingDrawingGroups = False
        frmPKMMain.EnableEditMenus()

        ' Clicking empty space in the tree that is already current does nothing; any other click
        ' makes this tree current.
        If mousedownNode Is Nothing AndAlso frmPKMMain.CurrentTreeDV Is Me Then
            Exit Sub
        Else
            frmPKMMain.CurrentTreeDV = Me
        End If

        ' Empty-space click on a newly current tree: setting SelectedNode to Nothing and back
        ' forces selection events to fire for the same node.
        If mousedownNode Is Nothing AndAlso Not SelectedNode Is Nothing Then
            Dim tempNode As TreeNode
            tempNode = SelectedNode
            SelectedNode = Nothing
            SelectedNode = tempNode
        Else
            Try
                mainForm.EnableMenus()
            Catch ex As Exception
            End Try
            ' Reaching here, mousedownNode is Nothing only if SelectedNode is too, so this also
            ' exits in that case. Later code can rely on mousedownNode being set.
            If SelectedNode Is mousedownNode Then
                frmPKMMain.CurrentGridType = KMGridType.NoGrid
                Exit Sub
            End If

            If isShiftKey Then
                Dim tempNode1 As TreeNode
                isShiftKey = False

                If SelectedNode Is Nothing Then Exit Sub
                If isRangeSelected Then
                    ' Picks the anchor. A click below the range anchors at its top end, a click
                    ' above at its bottom end. A click inside keeps the original anchor and clears
                    ' the old highlighting. Example: range rows at Y 36 and 90, click at 126, so
                    ' the anchor is lowRangeNode.
                    If highRangeNode.Bounds.Y < mousedownNode.Bounds.Y Then
                        tempNode1 = lowRangeNode
                    ElseIf lowRangeNode.Bounds.Y > mousedownNode.Bounds.Y Then
                        tempNode1 = highRangeNode
                    Else
                        If selectRangeDown Then
                            tempNode1 = lowRangeNode
                        Else
                            tempNode1 = highRangeNode
                        End If
                        ' This clears the range of the tree that was clicked.
                        Me.clearRange()
                    End If
                Else
                    ' With no range yet, the current selection is the anchor.
                    tempNode1 = SelectedNode
                End If

                ' Marked selected even if the check below rejects highlighting.
                isRangeSelected = True
                If tempNode1.Bounds.Y < mousedownNode.Bounds.Y Then
                    selectRangeDown = True
                    lowRangeNode = tempNode1
                    highRangeNode = mousedownNode
                Else
                    selectRangeDown = False
                    lowRangeNode = mousedownNode
                    highRangeNode = tempNode1
                End If

                ' Highlights only when both ends share a parent (same UID) or both sit in the same
                ' "Global Variables" or "Local Variables" folder, and both ends hold the same
                ' object type.
                If lowRangeNode.Parent IsNot Nothing And highRangeNode.Parent IsNot Nothing Then
                    If (lowRangeNode.Parent.Tag.kmObject.ToString = "Global Variables" And highRangeNode.Parent.Tag.kmObject.ToString = "Global Variables" Or _
                        lowRangeNode.Parent.Tag.kmObject.ToString = "Local Variables" And highRangeNode.Parent.Tag.kmObject.ToString = "Local Variables") _
                        And lowRangeNode.Tag.kmObject.GetType.ToString = highRangeNode.Tag.kmObject.GetType.ToString Then
                        highlightRange()
                        isRangeJustSelected = True
                    ElseIf lowRangeNode.Parent.Tag.kmObject.UID = highRangeNode.Parent.Tag.kmObject.UID And lowRangeNode.Tag.kmObject.GetType.ToString = highRangeNode.Tag.kmObject.GetType.ToString Then
                        highlightRange()
                        isRangeJustSelected = True
                    End If
                End If
            Else
                'If not shift key then select the node
                'But, if shift key was just lifted then skip single node select
                If isRangeSelected Then
                    If e.Y >= lowRangeNode.Bounds.Y And e.Y <= (highRangeNode.Bounds.Y + highRangeNode.Bounds.Height) Then
                        'dont reset node if we are in the range in case user is going to do a drag and drop
                    Else
                        ' Outside the range, ranges are cleared in both trees through frmPKMMain's
                        ' shared references, not only in this tree.
                        If frmPKMMain.TreeViewDataView.isRangeSelected Then
                            frmPKMMain.TreeViewDataView.isRangeSelected = False
                            frmPKMMain.TreeViewDataView.clearRange()
                        End If
                        If frmPKMMain.TreeViewDataViewGlobals.isRangeSelected Then
                            frmPKMMain.TreeViewDataViewGlobals.clearRange()
                            frmPKMMain.TreeViewDataViewGlobals.isRangeSelected = False
                        End If
                    End If
                Else
                    If frmPKMMain.TreeViewDataView.isRangeSelected Then
                        frmPKMMain.TreeViewDataView.isRangeSelected = False
                        frmPKMMain.TreeViewDataView.clearRange()
                    End If
                    If frmPKMMain.TreeViewDataViewGlobals.isRangeSelected Then
                        frmPKMMain.TreeViewDataViewGlobals.clearRange()
                        frmPKMMain.TreeViewDataViewGlobals.isRangeSelected = False
                    End If
                End If


                ' Re-clicking the selected row re-raises selection by resetting SelectedNode.
                If Not SelectedNode Is Nothing Then
                    If mousedownNode.Bounds.Y = SelectedNode.Bounds.Y Then
                        Dim tempNode As TreeNode
                        tempNode = SelectedNode
                        SelectedNode = Nothing
                        SelectedNode = tempNode
                    End If
                End If
                frmPKMMain.CurrentTreeDV = Me
                ' Tree-specific handling is keyed on the control's Name.
                If Me.Name = "DVEntities" Then
                    ' When switching from the globals tree, its highlights are cleared and the
                    ' clicked node is reselected so selection events fire here.
                    If mainForm.isGlobalsTree Then
                        'if the tree changes, we must modify highlighted nodes
                        frmPKMMain.TreeViewDataViewGlobals.clearNode()
                        frmPKMMain.TreeViewDataViewGlobals.clearLightHighlightCurentNodes()
                        SelectedNode = Nothing
                        SelectedNode = mousedownNode
                    End If
                    mainForm.isGlobalsTree = False
                    mainForm.ViewAttributesToolStripMenuItem.Enabled = True
                    ' Local-variable viewing is enabled only while the attributes view is checked.
                    mainForm.ViewLocalsToolStripMenuItem.Enabled = mainForm.ViewAttributesToolStripMenuItem.Checked
                    mainForm.CMInsertEntity.Enabled = True
                    mainForm.MMInsertEntity.Enabled = True
                    mainForm.CMInsertAttribute.Enabled = True
                    mainForm.MMInsertAttribute.Enabled = True
                    mainForm.CMInsertLocalVariables.Enabled = True
                    mainForm.MMInsertLocalRefernce.Enabled = True
                    'if the tree changes, we must modify highlighted nodes
                    frmPKMMain.TreeViewDataViewGlobals.clearNode()

                    ' Falls back to the root when nothing is selected.
                    If SelectedNode Is Nothing Then SelectedNode = Nodes(0)
                    ' Each open grid form gets Row -1 and its highlight removed, so no grid row
                    ' looks selected after a tree click.
                    If frmPKMMain.frmGlobal IsNot Nothing Then
                        frmPKMMain.frmGlobal.flexGrid.Row = -1
                        frmPKMMain.frmGlobal.removehighlight()
                    End If
                    If frmPKMMain.frmAtt IsNot Nothing Then
                        frmPKMMain.frmAtt.flexGrid.Row = -1
                        frmPKMMain.frmAtt.removehighlight()
                    End If
                    If frmPKMMain.frmLocal IsNot Nothing Then
                        frmPKMMain.frmLocal.flexGrid.Row = -1
                        frmPKMMain.frmLocal.removehighlight()
                    End If
                    If frmPKMMain.frmComments IsNot Nothing Then
                        frmPKMMain.frmComments.flexGrid.Row = -1
                        frmPKMMain.frmComments.removehighlight()
                    End If
                    If frmPKMMain.frmRefFile IsNot Nothing Then
                        frmPKMMain.frmRefFile.flexGrid.Row = -1
                        frmPKMMain.frmRefFile.removehighlight()
                    End If
                    If frmPKMMain.frmDerivation IsNot Nothing Then
                        frmPKMMain.frmDerivation.flexGrid.Row = -1
                        frmPKMMain.frmDerivation.removehighlight()
                    End If
                    CurrentNode = SelectedNode
                    Me.Focus()
                ElseIf Me.Name = "DVGlobals" Then
                    ' Mirrors the entities branch: clears the entities tree's highlights when
                    ' arriving from it.
                    If Not mainForm.isGlobalsTree Then
                        'if the tree changes, we must modify highlighted nodes
                        frmPKMMain.TreeViewDataView.clearNode()
                        frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
                        SelectedNode = Nothing
                        SelectedNode = mousedownNode
                    End If
                    mainForm.isGlobalsTree = True
                    ' In the globals tree only global-variable insertion is allowed.
                    mainForm.CMInsertGlobalVariables.Enabled = True
                    mainForm.MMInsertGlobalReference.Enabled = True
                    mainForm.CMInsertEntity.Enabled = False
                    mainForm.MMInsertEntity.Enabled = False
                    mainForm.CMInsertAttribute.Enabled = False
                    mainForm.MMInsertAttribute.Enabled = False
                    mainForm.CMInsertLocalVariables.Enabled = False
                    mainForm.MMInsertLocalRefernce.Enabled = False

                    ' With no selection, the first child of the root is selected and highlighted;
                    ' an empty root selects the root itself.
                    If SelectedNode Is Nothing Then
                        Dim rootNode As TreeNode
                        Dim nextLightNode As TreeNode
                        rootNode = Nodes(0)
                        nextLightNode = rootNode.FirstNode
                        If nextLightNode Is Nothing Then
                            SelectedNode = rootNode
                        Else
                            SelectedNode = nextLightNode
                            highlightNode()
                        End If
                    End If

                    ' Only the global, attribute and local grids are reset here, fewer than in the
                    ' entities branch.
                    If frmPKMMain.frmGlobal IsNot Nothing Then
                        frmPKMMain.frmGlobal.flexGrid.Row = -1
                        frmPKMMain.frmGlobal.removehighlight()
                    End If
                    If frmPKMMain.frmAtt IsNot Nothing Then
                        frmPKMMain.frmAtt.flexGrid.Row = -1
                        frmPKMMain.frmAtt.removehighlight()
                    End If
                    If frmPKMMain.frmLocal IsNot Nothing Then
                        frmPKMMain.frmLocal.flexGrid.Row = -1
                        frmPKMMain.frmLocal.removehighlight()
                    End If
                    CurrentNode = SelectedNode
                    Me.Focus()
                End If
                frmPKMMain.CurrentGridType = KMGridType.NoGrid

                'memory control hack - high use in grids---------------------
                If Me.Name = "DVEntities" Then
                    ' Clears the colouring of the other tree's selected node.
                    If Not frmPKMMain.TreeViewDataViewGlobals.SelectedNode Is Nothing Then
                        frmPKMMain.TreeViewDataViewGlobals.clearNodeColor(frmPKMMain.TreeViewDataViewGlobals.SelectedNode)
                    End If
                ElseIf Me.Name = "DVGlobals" Then
                    If Not frmPKMMain.TreeViewDataView.SelectedNode Is Nothing Then
                        frmPKMMain.TreeViewDataView.clearNodeColor(frmPKMMain.TreeViewDataView.SelectedNode)
                    End If
                End If
                'end memory control hack ------------------------------------

            End If
        End If

    End Sub

End Class
