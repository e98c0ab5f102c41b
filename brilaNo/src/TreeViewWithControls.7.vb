' Extends the WinForms TreeView with timer-driven scrolling during mouse drags, a one-shot
' key-scroll refresh, and collapse and expand handlers that sync the main form's current entity,
' attribute and reference and enable its insert menus to match. Timer ticks move
' `prevHighlightedNode` one visible node at a time, and the `isAtTop` and `isAtBottom` flags steer
' the direction. The reload routines record the selected node's `FullPath` before clearing and
' rebuilding the nodes, then reselect it through `GetNodeWithPath`. Recursive searches walk the
' tree matching objects by UID and store the hit in `CurrentNode`, optionally selecting and
' highlighting it.
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports ElbeVik
Imports ValueFormatLib

Partial Public Class TreeViewWithControls
    Inherits System.Windows.Forms.TreeView

    '
    ' search variables
    '

    Private Sub tmrMouseScroll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMouseScroll.Tick
        ' Stop first so each tick does at most one step. The timer is restarted only after a node
        ' was actually moved to, so scrolling ends by itself at the first or last visible node.
        tmrMouseScroll.Stop()
        ' Without a highlighted node there is nothing to scroll from, so the edge flags are
        ' cleared and a later tick can't resume scrolling.
        If prevHighlightedNode Is Nothing Then
            isAtBottom = False
            isAtTop = False
            Exit Sub
        End If

        ' The DVEntities and DVGlobals trees check each other's highlight. If the other tree still
        ' has a highlighted node, this tree drops its own highlight and stops. Otherwise the other
        ' tree's drag timer is started, but only when `isGlobalsTree` says the other tree is the
        ' active one.
        If Name = "DVEntities" Then
            If frmPKMMain.TreeViewDataViewGlobals.prevHighlightedNode IsNot Nothing Then
                isAtBottom = False
                isAtTop = False
                clearNodeColor(prevHighlightedNode)  'Restore unhighlighted node color
                prevHighlightedNode = Nothing
                Exit Sub  ' outside editing area
            Else
                If frmPKMMain.MainForm.isGlobalsTree Then
                    frmPKMMain.TreeViewDataView.tmrMouseDrag.Start()
                End If
            End If
        ElseIf Name = "DVGlobals" Then
            If frmPKMMain.TreeViewDataView.prevHighlightedNode IsNot Nothing Then
                isAtBottom = False
                isAtTop = False
                clearNodeColor(prevHighlightedNode)  'Restore unhighlighted node color
                prevHighlightedNode = Nothing
                Exit Sub  ' outside editing area
            Else
                If Not frmPKMMain.MainForm.isGlobalsTree Then
                    frmPKMMain.TreeViewDataViewGlobals.tmrMouseDrag.Start()
                End If
            End If
        End If

        ' `Control.MouseButtons` reads the live button state. Once the left button is released the
        ' drag is over, so the edge flags are cleared and the timer is left stopped.
        If System.Windows.Forms.Control.MouseButtons <> MouseButtons.Left Then
            ' don't go on to the end of original tree
            isAtBottom = False
            isAtTop = False

        ElseIf isAtBottom Then
            ' Example: with the highlight on the fifth visible node, a tick scrolls the sixth into
            ' view, moves the highlight there and restarts the timer. When `NextVisibleNode` is
            ' Nothing the timer stays stopped.
            If prevHighlightedNode.NextVisibleNode IsNot Nothing Then
                prevHighlightedNode.NextVisibleNode.EnsureVisible()
                clearNodeColor(prevHighlightedNode)
                prevHighlightedNode = prevHighlightedNode.NextVisibleNode
                ' The drop-indicator colours are applied only while a node is being dragged.
                ' Otherwise `clearNodeColor` just leaves the new node plain.
                If draggedNode IsNot Nothing Then
                    prevHighlightedNode.ForeColor = SystemColors.Window
                    prevHighlightedNode.BackColor = mainForm.dragIndicatorColor
                End If

                ' Redraw the range highlight so the range now ends at the newly reached node.
                If isRangeSelected Then
                    highlightRange()
                End If
                ' Refresh the value view after every step so it stays aligned with the scrolled
                ' tree.
                mainForm.DisplayValues()
                tmrMouseScroll.Start()
            End If

        ElseIf isAtTop Then
            ' Upward counterpart of the bottom-edge branch, stepping through `PrevVisibleNode`
            ' until the first visible node is reached.
            If prevHighlightedNode.PrevVisibleNode IsNot Nothing Then
                prevHighlightedNode.PrevVisibleNode.EnsureVisible()
                clearNodeColor(prevHighlightedNode)
                prevHighlightedNode = prevHighlightedNode.PrevVisibleNode
                If draggedNode IsNot Nothing Then
                    prevHighlightedNode.ForeColor = SystemColors.Window
                    prevHighlightedNode.BackColor = mainForm.dragIndicatorColor
                End If

                If isRangeSelected Then
                    highlightRange()
                End If
                mainForm.DisplayValues()
                tmrMouseScroll.Start()
            End If
        End If

    End Sub

    ''' <summary>
    ''' One-shot timer: the values are redrawn only when the tree hosts more than one child control.
    ''' The main form's running flag is cleared at the end so it can arm the timer again.
    ''' </summary>
    Private Sub tmrKeyScroll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrKeyScroll.Tick
        tmrKeyScroll.Stop()
        If Me.Controls.Count > 1 Then
            ' Focus returns to the tree only when `selectNodeFlag` asks for it, after the values
            ' are redrawn.
            mainForm.DisplayValues()
            If selectNodeFlag Then
                Me.Focus()
            End If
        End If
        mainForm.tmrKeyScrollRunning = False
    End Sub

    Private Sub TreeView_resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Any error from `DoLogo` during a resize is swallowed so that resizing never raises.
        Try
            DoLogo()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MyBase_Collapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterCollapse


        ' Late-bound access: a node whose `Tag` is Nothing or lacks the member throws, and the
        ' exception is ignored, so the collapse itself still proceeds.
        Try
            e.Node.Tag.kmobject.Expanded = False
        Catch ex As Exception
            'nothing to do
        End Try
        mainForm.DisplayValues()

        ' The menu state and current objects below come from the selected node, which need not be
        ' the node that was collapsed.
        Dim ntg As nTag

        Try
            'set current object
            ntg = CType(SelectedNode.Tag, nTag)
            Dim [type] As System.Type = ntg.kmObject.GetType()
            Select Case [type].Name
                ' An entity allows inserting attributes and entities, but not local variables or
                ' derivation expressions.
                Case "KMEntity"
                    mainForm.CMInsertLocalVariables.Enabled = False
                    mainForm.MMInsertLocalRefernce.Enabled = False
                    mainForm.CMInsertDExpression.Enabled = False
                    mainForm.MMInsertDExpression.Enabled = False
                    mainForm.CMInsertAttribute.Enabled = True
                    mainForm.MMInsertAttribute.Enabled = True
                    mainForm.CMInsertEntity.Enabled = True
                    mainForm.MMInsertEntity.Enabled = True

                    'Make sure to put in the right entity for the dataobject
                    frmPKMMain.CurrentEntity = CType(ntg.kmObject, KMEntity)
                    frmPKMMain.CurrentAttribute = Nothing
                    frmPKMMain.CurrentDerivation = Nothing
                    frmPKMMain.CurrentVariable = Nothing

                Case "KMEntAttribute"
                    mainForm.CMInsertLocalVariables.Enabled = True
                    mainForm.MMInsertLocalRefernce.Enabled = True
                    ' The derivation-expression items are only ever switched on here, and only
                    ' when the derivation form exists. Otherwise they keep whatever state they
                    ' had.
                    If frmPKMMain.frmDerivation IsNot Nothing Then
                        mainForm.CMInsertDExpression.Enabled = True
                        mainForm.MMInsertDExpression.Enabled = True
                    End If
                    mainForm.CMInsertAttribute.Enabled = True
                    mainForm.MMInsertAttribute.Enabled = True
                    mainForm.CMInsertEntity.Enabled = True
                    mainForm.MMInsertEntity.Enabled = True


                    frmPKMMain.CurrentAttribute = CType(ntg.kmObject, KMEntAttribute)
                    frmPKMMain.CurrentDerivation = frmPKMMain.CurrentAttribute.Derivation
                    ' The attribute's parent node is taken to hold its entity. If the cast fails,
                    ' the Catch leaves `CurrentAttribute` and `CurrentDerivation` already updated
                    ' but `CurrentEntity` unchanged.
                    frmPKMMain.CurrentEntity = CType(SelectedNode.Parent.Tag.kmObject, KMEntity)
                Case "KMReference"
                    Dim rf As KMReference = CType(ntg.kmObject, KMReference)
                    ' A reference whose UID starts with "G" is handled as a global. Only
                    ' derivation insertion can be enabled, the current attribute is cleared, and
                    ' `CurrentEntity` is not touched.
                    If rf.UID.StartsWith("G") Then
                        mainForm.CMInsertLocalVariables.Enabled = False
                        mainForm.MMInsertLocalRefernce.Enabled = False
                        If frmPKMMain.frmDerivation IsNot Nothing Then
                            mainForm.CMInsertDExpression.Enabled = True
                            mainForm.MMInsertDExpression.Enabled = True
                        End If
                        mainForm.CMInsertAttribute.Enabled = False
                        mainForm.MMInsertAttribute.Enabled = False
                        mainForm.CMInsertEntity.Enabled = False
                        mainForm.MMInsertEntity.Enabled = False

                        frmPKMMain.CurrentAttribute = Nothing
                    Else
                        mainForm.CMInsertLocalVariables.Enabled = True
                        mainForm.MMInsertLocalRefernce.Enabled = True
                        If frmPKMMain.frmDerivation IsNot Nothing Then
                            mainForm.CMInsertDExpression.Enabled = True
                            mainForm.MMInsertDExpression.Enabled = True
                        End If
                        mainForm.CMInsertAttribute.Enabled = True
                        mainForm.MMInsertAttribute.Enabled = True
                        mainForm.CMInsertEntity.Enabled = True
                        mainForm.MMInsertEntity.Enabled = True
                        ' The parent's type decides the owner. Under an entity the attribute is
                        ' cleared; under an attribute, the grandparent node supplies the entity.
                        Dim nType As String = TypeName(SelectedNode.Parent.Tag.kmObject)
                        Select Case nType
                            Case "KMEntity"
                                frmPKMMain.CurrentEntity = CType(SelectedNode.Parent.Tag.kmObject, KMEntity)
                                frmPKMMain.CurrentAttribute = Nothing
                            Case "KMEntAttribute"
                                frmPKMMain.CurrentAttribute = CType(SelectedNode.Parent.Tag.kmObject, KMEntAttribute)
                                frmPKMMain.CurrentEntity = CType(SelectedNode.Parent.Parent.Tag.kmObject, KMEntity)
                        End Select

                    End If
            End Select
        Catch ex As Exception
            'Nothing to do - just don't set current variables
        End Try
        ' The flag is raised only for the `Focus` call, so focus handlers can tell that focus came
        ' from the expand or collapse button.
        inCollapseExpand = True
        Focus()  ' set focus to Treeview when collapse or expand button is pushed 
        inCollapseExpand = False
    End Sub

    ''' <summary>
    ''' Mirrors the collapse handler, with differences: the logo is redrawn first, the value refresh
    ''' is skipped while a tree is being loaded, the entity case leaves `CurrentEntity` as it was,
    ''' and the icons of the expanded node are reset.
    ''' </summary>
    Private Sub MyBase_expand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterExpand
        DoLogo()
        Try
            e.Node.Tag.kmobject.Expanded = True

        Catch ex As Exception
            'Nothing to do handle this
        End Try

        ' `DisplayGlobals` and `DisplayAttributes` raise `LoadingTree` while building nodes, which
        ' suppresses one redraw per expanded node during a load.
        If Not frmPKMMain.LoadingTree Then
            mainForm.DisplayValues()
        End If

        Dim ntg As nTag
        Try
            'set current object
            ntg = CType(SelectedNode.Tag, nTag)
            Dim [type] As System.Type = ntg.kmObject.GetType()
            Select Case [type].Name
                Case "KMEntity"
                    mainForm.CMInsertLocalVariables.Enabled = False
                    mainForm.MMInsertLocalRefernce.Enabled = False
                    mainForm.CMInsertDExpression.Enabled = False
                    mainForm.MMInsertDExpression.Enabled = False
                    mainForm.CMInsertAttribute.Enabled = True
                    mainForm.MMInsertAttribute.Enabled = True
                    mainForm.CMInsertEntity.Enabled = True
                    mainForm.MMInsertEntity.Enabled = True

                    ' Unlike on collapse, `CurrentEntity` is not reassigned when the selection is
                    ' an entity.
                    frmPKMMain.CurrentAttribute = Nothing
                    frmPKMMain.CurrentDerivation = Nothing
                    frmPKMMain.CurrentVariable = Nothing

                Case "KMEntAttribute"
                    mainForm.CMInsertLocalVariables.Enabled = True
                    mainForm.MMInsertLocalRefernce.Enabled = True
                    If frmPKMMain.frmDerivation IsNot Nothing Then
                        mainForm.CMInsertDExpression.Enabled = True
                        mainForm.MMInsertDExpression.Enabled = True
                    End If
                    mainForm.CMInsertAttribute.Enabled = True
                    mainForm.MMInsertAttribute.Enabled = True
                    mainForm.CMInsertEntity.Enabled = True
                    mainForm.MMInsertEntity.Enabled = True

                    frmPKMMain.CurrentAttribute = CType(ntg.kmObject, KMEntAttribute)
                    frmPKMMain.CurrentDerivation = frmPKMMain.CurrentAttribute.Derivation
                    frmPKMMain.CurrentEntity = CType(SelectedNode.Parent.Tag.kmObject, KMEntity)
                Case "KMReference"
                    Dim rf As KMReference = CType(ntg.kmObject, KMReference)
                    If rf.UID.StartsWith("G") Then
                        mainForm.CMInsertLocalVariables.Enabled = False
                        mainForm.MMInsertLocalRefernce.Enabled = False
                        If frmPKMMain.frmDerivation IsNot Nothing Then
                            mainForm.CMInsertDExpression.Enabled = True
                            mainForm.MMInsertDExpression.Enabled = True
                        End If
                        mainForm.CMInsertAttribute.Enabled = False
                        mainForm.MMInsertAttribute.Enabled = False
                        mainForm.CMInsertEntity.Enabled = False
                        mainForm.MMInsertEntity.Enabled = False

                        frmPKMMain.CurrentAttribute = Nothing
                    Else
                        mainForm.CMInsertLocalVariables.Enabled = True
                        mainForm.MMInsertLocalRefernce.Enabled = True
                        If frmPKMMain.frmDerivation IsNot Nothing Then
                            mainForm.CMInsertDExpression.Enabled = True
                            mainForm.MMInsertDExpression.Enabled = True
                        End If
                        mainForm.CMInsertAttribute.Enabled = True
                        mainForm.MMInsertAttribute.Enabled = True
                        mainForm.CMInsertEntity.Enabled = True
                        mainForm.MMInsertEntity.Enabled = True

                        Dim nType As String = TypeName(SelectedNode.Parent.Tag.kmObject)
                        Select Case nType
                            Case "KMEntity"
                                frmPKMMain.CurrentEntity = CType(SelectedNode.Parent.Tag.kmObject, KMEntity)
                                frmPKMMain.CurrentAttribute = Nothing
                            Case "KMEntAttribute"
                                frmPKMMain.CurrentAttribute = CType(SelectedNode.Parent.Tag.kmObject, KMEntAttribute)
                                frmPKMMain.CurrentEntity = CType(SelectedNode.Parent.Parent.Tag.kmObject, KMEntity)
                        End Select

                    End If
            End Select
        Catch e1 As Exception
            'Nothing to do - just don't set current variables
            Dim msg As String = e1.Message
        End Try
        ' Icons are refreshed for the node that was expanded, not for the selected node.
        SetChildIcons(e.Node)
        inCollapseExpand = True
        Focus()  ' set focus to Treeview when collapse or expand button is pushed 
        inCollapseExpand = False
    End Sub

    ''' <summary>
    ''' Sets the images of the parent and its direct children only. Deeper nodes get theirs when
    ''' their own parent is expanded.
    ''' </summary>
    Private Sub SetChildIcons(ByVal Parent As TreeNode)
        Dim child As TreeNode
        SetNodeImage(Parent)
        For Each child In Parent.Nodes
            SetNodeImage(child)
        Next
    End Sub

    ''' <summary>
    ''' Always reports the main form's local-variable colour. Assignments are accepted but have no
    ''' effect.
    ''' </summary>
    Public Property LocalVarColor() As Color
        Get
            Return (mainForm.localVarColor)
        End Get

        Set(ByVal Value As Color)
            'nothing has to be done here
        End Set
    End Property

    ''' <summary>
    ''' `inReloadAttributes` stays raised for the whole rebuild, so other handlers can recognise
    ''' nodes that are being recreated.
    ''' </summary>
    Public Sub reloadAttributes(ByVal cPKM As PKM)
        inReloadAttributes = True
        ' force the Attributes to be displayed on reload
        If SelectedNode Is Nothing Then
            ' With no selection there is no path to restore, and `treeExpanded` is not forced, so
            ' `LoadAttributes` redraws only if that flag was already set.
            LoadAttributes(cPKM)
            inReloadAttributes = False
            Exit Sub
        Else
            ' The path, e.g. "Root\Attr1\Var1", is captured before `Nodes.Clear` discards the
            ' node. It is resolved again against the new nodes, which only works if the same names
            ' exist after the reload.
            Dim currentNodePath As String
            With SelectedNode
                currentNodePath = .FullPath
            End With
            ' Forcing `treeExpanded` makes `LoadAttributes` redraw the values once the tree is
            ' rebuilt.
            treeExpanded = True
            LoadAttributes(cPKM)
            SelectedNode = GetNodeWithPath(currentNodePath)
        End If
        inReloadAttributes = False
    End Sub

    '
    ' Create and load the attributes of the tree.  
    '
    Public Sub LoadAttributes(ByVal cPKM As PKM)
        ' The value pane and its splitter are shown only in the data-view mode with attributes.
        mainForm.TreeValueView.Visible = mainForm.isDataViewWithAttributes
        mainForm.SplitterValueView.Visible = mainForm.isDataViewWithAttributes
        ' Mono collapses a removed node that is selected, which would clear its Expanded flag.
        SelectedNode = Nothing
        Nodes.Clear()
        Dim newNode As TreeNode
        Dim tg As nTag
        ' The root entity becomes the single top node, and `DisplayEntities` fills everything
        ' below it.
        newNode = Nodes.Add(cPKM.RootEntity.Name)
        tg = New nTag
        tg.kmObject = cPKM.RootEntity
        newNode.Tag = tg

        DisplayEntities(newNode)
        ' make sure selected entity name is visible
        If treeExpanded Then mainForm.DisplayValues()  'make the node visble
    End Sub

    ''' <summary>
    ''' Depth-first search by UID that stores the hit in `CurrentNode`. `Exit Sub` ends only the
    ''' current call, so the caller's loop keeps scanning siblings. With duplicate UIDs the last
    ''' match in traversal order wins, and with no match `CurrentNode` keeps its old value.
    ''' </summary>
    Public Sub FindAttributeNode(ByVal nd As TreeNode, ByVal attr As KMEntAttribute)
        ' Find the Node that corresponds to this attribute
        If nd.Tag IsNot Nothing Then
            Dim x As System.Type = nd.Tag.kmObject.GetType()
            ' Only exact `KMEntAttribute` instances are compared. A derived type would not match
            ' this test.
            If x Is GetType(KMEntAttribute) Then
                Dim rf As KMEntAttribute
                rf = CType(nd.Tag.kmObject, KMEntAttribute)
                If rf.UID = attr.UID Then
                    CurrentNode = nd
                    Exit Sub
                End If
            End If
        End If
        Dim child As TreeNode
        For Each child In nd.Nodes
            FindAttributeNode(child, attr)
        Next
    End Sub

    ''' <summary>
    ''' Same traversal as `FindAttributeNode`, but a hit is also selected. Because sibling branches
    ''' are still scanned afterwards, a later duplicate UID would replace the selection.
    ''' </summary>
    Public Sub FindAttributeNodeAndSelect(ByVal nd As TreeNode, ByVal attr As KMEntAttribute, Optional ByVal highLight As Boolean = False)
        ' Find the Node that corresponds to this attribute
        If nd.Tag IsNot Nothing Then
            Dim nType As System.Type = nd.Tag.kmObject.GetType()
            Select Case nType.Name
                Case "KMEntAttribute"
                    Dim attr1 As KMEntAttribute = CType(nd.Tag.kmObject, KMEntAttribute)
                    If attr1.UID = attr.UID Then
                        Me.SelectedNode = nd
                        CurrentNode = nd
                        ' Without `highLight` the node is selected but not highlighted or scrolled
                        ' into view.
                        If Not highLight Then Exit Sub
                        highlightNode()
                        If Not nd.IsVisible Then
                            nd.EnsureVisible()
                        End If
                        Exit Sub
                    End If
            End Select
        End If
        For Each child As TreeNode In nd.Nodes
            FindAttributeNodeAndSelect(child, attr, highLight)
        Next
    End Sub

    '
    '  Given the KMReference object find the corresponding Node in the treeview
    '
    Public Sub FindVariableNode(ByVal nd As TreeNode, ByVal ref As KMReference)
        ' Finds a reference by UID and stores it in `CurrentNode`. The search keeps going after a
        ' hit, as the attribute search does, and the node is not selected.
        If nd.Tag IsNot Nothing Then
            Dim x As System.Type = nd.Tag.kmObject.GetType()
            Select Case x.Name
                Case "KMReference"
                    Dim rf As KMReference = CType(nd.Tag.kmObject, KMReference)
                    If rf.UID = ref.UID Then
                        CurrentNode = nd
                        Exit Sub
                    End If
            End Select
        End If
        For Each child As TreeNode In nd.Nodes
            FindVariableNode(child, ref)
        Next
    End Sub

    Public Sub FindVariableNodeAndSelect(ByVal nd As TreeNode, ByVal ref As KMReference, Optional ByVal highLight As Boolean = False)
        ' `LevelOfSearch` counts the recursion depth. `EndOfSearch` is reset only on the outermost
        ' call, so a hit deep in the tree is seen by every caller up the stack.
        If LevelOfSearch = 0 Then EndOfSearch = False
        LevelOfSearch += 1
        Try
            ' Find the Node that corresponds to this attribute
            If nd.Tag IsNot Nothing Then
                Dim x As System.Type = nd.Tag.kmObject.GetType()
                Select Case x.Name
                    ' Attribute nodes are not compared, but their children are still searched
                    ' below, since local references hang under attributes.
                    Case "KMEntAttribute"
                    Case "KMReference"
                        Dim rf As KMReference = CType(nd.Tag.kmObject, KMReference)
                        If rf.UID = ref.UID Then
                            Me.SelectedNode = nd
                            CurrentNode = nd
                            ' Setting `EndOfSearch` before any early exit lets every caller's loop
                            ' stop at the first match.
                            EndOfSearch = True
                            If Not highLight Then Exit Sub
                            highlightNode()
                            If Not nd.IsVisible Then
                                nd.EnsureVisible()
                            End If
                            Exit Sub
                        End If
                End Select
            End If
            For Each child As TreeNode In nd.Nodes
                FindVariableNodeAndSelect(child, ref, highLight)
                ' Stops scanning siblings as soon as any descendant matched, unlike the other Find
                ' routines.
                If EndOfSearch Then Exit Sub
            Next
        Catch ex As Exception
            ' Errors are reported rather than rethrown. The Finally block still restores the depth
            ' counter, including on every `Exit Sub` path.
            WarnOf("FindVariableNodeAndSelect.1" & vbCrLf & ex.ToString)
        Finally
            LevelOfSearch -= 1
        End Try
    End Sub

    ''' <summary>
    ''' Walks the whole tree. Only nodes whose tag has a child control get their text refreshed from
    ''' the model object's name.
    ''' </summary>
    Public Sub UpdateNames(ByVal nd As TreeNode)
        ' Update the text of the KMEntAttribute
        If nd.Tag IsNot Nothing Then
            If nd.Tag.childControl IsNot Nothing Then
                Dim nType As System.Type = nd.Tag.kmObject.GetType()
                Select Case nType.Name
                    Case "KMEntAttribute"
                        ' Late-bound `name` access, converted with `CStr`. References use the
                        ' typed property instead.
                        nd.Text = CStr(nd.Tag.kmObject.name)
                    Case "KMReference"
                        Dim ref As KMReference = CType(nd.Tag.kmObject, KMReference)
                        nd.Text = ref.name
                End Select
            End If
        End If
        For Each child As TreeNode In nd.Nodes
            UpdateNames(child)
        Next
    End Sub

    Public Sub reloadGlobals(ByVal cPKM As PKM)
        ' rebuild the Global list
        If Nodes.Count = 0 Then Exit Sub
        If SelectedNode Is Nothing Then
            ' Falling back to the first root guarantees there is a path to restore after the
            ' rebuild.
            SelectedNode = Nodes.Item(0)
        End If
        treeExpanded = True ' ensures expanded nodes 
        ' The tree is hidden while the nodes are cleared and recreated, and shown again after the
        ' old selection is restored.
        Visible = False
        Dim currentNodePath As String
        With SelectedNode
            currentNodePath = .FullPath
        End With
        loadGlobals(cPKM)
        SelectedNode = GetNodeWithPath(currentNodePath)
        Visible = True
    End Sub
    Public Sub loadGlobals(ByVal cPKM As PKM)
        Nodes.Clear()
        DisplayGlobals(cPKM)
        ' The values are redrawn after the rebuild whether or not the tree is expanded.
        mainForm.DisplayValues()
        If Nodes.Count > 1 AndAlso treeExpanded Then mainForm.DisplayValues()
        If treeExpanded Then
            ' `Nodes(0)` is the "Global Variables" root that `DisplayGlobals` just added. Its
            ' expand or collapse follows `treeExpanded`.
            Nodes(0).Expand()
        Else
            Nodes(0).Collapse()
        End If
    End Sub

    ''' <summary>
    ''' Builds one root node with a child per global reference. `LoadingTree` stays raised while
    ''' they are expanded, so the AfterExpand handler skips its value refresh.
    ''' </summary>
    Private Sub DisplayGlobals(ByVal model As PKM)
        frmPKMMain.LoadingTree = True
        Dim glbl As KMReference
        Dim newNode As TreeNode
        Dim parent = Me.Nodes.Add("Global Variables")
        parent.Tag = New nTag
        ' A plain string as the tag object matches none of the type cases in the collapse and
        ' expand handlers, so selecting this root leaves the menus and current objects untouched.
        parent.Tag.kmObject = "Global Variables"  'just a place holder

        ' Children are added in the order of `GlobalReferenceList` and each receives its own tag
        ' holding the reference.
        For Each glbl In model.GlobalReferenceList
            newNode = parent.Nodes.Add(glbl.name)
            newNode.Tag = New nTag
            newNode.Tag.kmObject = glbl
            If treeExpanded Then
                newNode.Expand()
            Else
                newNode.Collapse()
            End If

        Next

        If treeExpanded Then
            parent.Expand()
        Else
            parent.Collapse()
        End If
        frmPKMMain.LoadingTree = False
    End Sub

    '
    ' This procedure displays the contents of the referenceDictionarylist in the given ParentNode of the tree view
    '
    Public Sub DisplayAttributes(ByVal ParentNode As TreeNode)
        ' Adds the attribute's local references as children of its node, coloured with the
        ' local-variable colour. Nothing is added when the view option is unchecked or the list is
        ' empty.
        frmPKMMain.LoadingTree = True
        Dim nt As nTag = CType(ParentNode.Tag, nTag)
        Dim Eattr As KMEntAttribute
        Eattr = CType(nt.kmObject, KMEntAttribute)

        ' Display local variables in order of the reference variables
        If mainForm.ViewLocalsToolStripMenuItem.Checked Then
            ' The list is cast to `KMList` to read `Length` before iterating, so an empty list
            ' skips the loop entirely.
            If CType(Eattr.LocalReferenceList, KMList).Length > 0 Then
                For Each lRef As KMReference In Eattr.LocalReferenceList

                    Dim LocalvariableNode = ParentNode.Nodes.Add(lRef.name)
                    LocalvariableNode.ForeColor = mainForm.localVarColor
                    Dim nt1 As New nTag
                    nt1.kmObject = lRef
                    LocalvariableNode.Tag = nt1
                Next
            End If
        End If

    End Sub

End Class
