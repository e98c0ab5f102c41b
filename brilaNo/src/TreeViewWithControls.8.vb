' Builds and searches a tree of model objects in which each node's Tag is an nTag whose kmObject
' is a KMEntity, KMEntAttribute or KMReference. DisplayEntities fills the tree recursively, and
' the find functions walk it to locate nodes, matching entities and attributes by UID and
' references by node text. The light-highlight routines use those searches to color the node for
' the entity, attribute or variable held on frmPKMMain. They record that node in
' previousLightHighlightedNode so that clearLightHighlightCurentNodes can reset it. reselectNode
' restores the selection from currentPKM.currentNodeTagObject, and the two copy functions return
' copies of a single selected node or of a low/high range under one parent.
#Region "Imports"

Imports ElbeVik
Imports System.Windows.Forms
Imports System.Management
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

#End Region


Partial Public Class TreeViewWithControls
    Inherits TreeView


#Region "Node Selection Routines"


    ''' <summary>
    ''' Adds child nodes under ParentNode for the KMEntity in its tag: attributes first, only while
    ''' the attributes view is checked, then sub-entities, recursing into each so the whole subtree
    ''' is built in one call.
    ''' </summary>
    Public Sub DisplayEntities(ByVal ParentNode As TreeNode)

        frmPKMMain.LoadingTree = True
        ' ParentNode.Tag must be an nTag whose kmObject is a KMEntity, or these casts throw.
        Dim nT As nTag = CType(ParentNode.Tag, nTag)
        Dim E As KMEntity = CType(nT.kmObject, KMEntity)
        Dim attr As KMEntAttribute
        Dim leaf As TreeNode
        If Me.mainForm.ViewAttributesToolStripMenuItem.Checked Then
            For Each attr In E.AttributeList
                ' An attribute is shown only if it passes both filters; for example, one with
                ' SysDef True and ValueEdit False needs both ShowSysDef and ShowReadOnly to be on.
                If Not attr.SysDef OrElse Me.mainForm.ShowSysDef Then
                    If attr.ValueEdit OrElse Me.mainForm.ShowReadOnly Then
                        leaf = ParentNode.Nodes.Add(attr.Name)
                        leaf.ForeColor = Me.mainForm.attributeColor
                        If attr.SysDef Then leaf.NodeFont = New Font(Me.Font, FontStyle.Italic)
                        Dim nT2 As New nTag
                        nT2.kmObject = attr
                        leaf.Tag = nT2
                        ' AndAlso means the local list length is checked only when the locals view
                        ' is on; local references become children of the attribute node, tagged
                        ' with the KMReference.
                        If Me.mainForm.ViewLocalsToolStripMenuItem.Checked AndAlso _
                        CType(attr.LocalReferenceList, KMList).Length > 0 Then
                            Dim localvar As KMReference
                            For Each localvar In attr.LocalReferenceList
                                Dim localLeaf As TreeNode = leaf.Nodes.Add(localvar.name)
                                localLeaf.ForeColor = Me.mainForm.localVarColor

                                Dim varnT As New nTag
                                varnT.kmObject = localvar
                                localLeaf.Tag = varnT
                            Next
                        End If

                        ' An attribute's own Expanded state is honoured only while treeExpanded is
                        ' set; otherwise every attribute node starts collapsed.
                        If Me.treeExpanded Then
                            If attr.Expanded Then
                                leaf.Expand()
                            Else
                                leaf.Collapse()
                            End If
                        Else
                            leaf.Collapse()
                        End If
                        ' Called after the tag and expand state of the leaf are set.
                        SetNodeImage(leaf)

                    End If
                End If
            Next
        End If
        Dim ent As KMEntity
        ' Sub-entities are filtered only by SysDef; the read-only filter applied to attributes
        ' does not apply here.
        For Each ent In E.SubEntityList
            If Not ent.SysDef OrElse Me.mainForm.ShowSysDef Then
                Dim leaf2 As TreeNode = ParentNode.Nodes.Add(ent.Name)
                If ent.SysDef Then leaf2.NodeFont = New Font(Me.Font, FontStyle.Italic)
                Dim nT2 As New nTag
                nT2.kmObject = ent
                leaf2.Tag = nT2
                leaf2.ForeColor = Me.mainForm.entityColor
                ' The recursive call fills leaf2 and, at its end, already applies ent.Expanded to
                ' leaf2; the check below applies the same state again.
                Me.DisplayEntities(leaf2)
                If ent.Expanded Then
                    leaf2.Expand()
                Else
                    leaf2.Collapse()
                End If
                SetNodeImage(leaf2)
            End If
        Next
        ' The parent's own expand state is set after all its children have been added.
        If E.Expanded Then
            ParentNode.Expand()
        Else
            ParentNode.Collapse()
        End If
        ' Runs once per call, so once for every entity node displayed in the recursion.
        DoLogo()

    End Sub

    ''' <summary>
    ''' Depth-first, pre-order search that returns the first node whose tagged KMEntity has the same
    ''' UID as ent, or Nothing. The tag must be an nTag; only the kmObject cast is guarded.
    ''' </summary>
    Public Function findTreeNode(ByVal node As TreeNode, ByVal ent As KMEntity) As TreeNode

        Dim nT As nTag = CType(node.Tag, nTag)
        Dim E As KMEntity
        Try
            E = CType(nT.kmObject, KMEntity)
        Catch ex As Exception
            ' A non-entity node (attribute or reference) ends the search of this branch, so nodes
            ' below an attribute are never searched.
            Return Nothing
        End Try
        If E.UID = ent.UID Then Return node

        Dim sub_node As TreeNode

        For Each sub_node In node.Nodes
            Dim res As TreeNode = findTreeNode(sub_node, ent)
            If Not res Is Nothing Then Return res
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Finds the entity node by UID, then checks its direct children for one whose tagged object
    ''' has attr's UID. If none matches, the search keeps descending, so a later node for the same
    ''' entity can still supply it.
    ''' </summary>
    Public Function findTreeNodeAttribute(ByVal node As TreeNode, ByVal ent As KMEntity, ByVal attr As KMEntAttribute) As TreeNode

        Dim nT As nTag = CType(node.Tag, nTag)
        Dim E As KMEntity
        Try
            E = CType(nT.kmObject, KMEntity)
        Catch ex As Exception
            Return Nothing
        End Try
        If E.UID = ent.UID Then
            Dim sub_node1 As TreeNode
            For Each sub_node1 In node.Nodes
                ' Late-bound access works for any child whose tag's object has a UID, including
                ' sub-entity nodes, so the first direct child with a matching UID is returned
                ' whatever its type.
                If sub_node1.Tag.kmobject.uid = attr.UID Then
                    Return sub_node1
                End If
            Next
        End If

        Dim sub_node As TreeNode

        For Each sub_node In node.Nodes
            Dim res As TreeNode = findTreeNodeAttribute(sub_node, ent, attr)
            If Not res Is Nothing Then Return res
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Like findTreeNodeAttribute, but once the attribute node is found, it returns the child whose
    ''' Text equals var.name. Local references are matched by display name, not by UID.
    ''' </summary>
    Public Function findTreeNodeLocal(ByVal node As TreeNode, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, _
    ByVal var As KMReference) As TreeNode

        Dim nT As nTag = CType(node.Tag, nTag)
        Dim E As KMEntity
        Try
            E = CType(nT.kmObject, KMEntity)
        Catch ex As Exception
            Return Nothing
        End Try
        If E.UID = ent.UID Then
            Dim sub_node1, sub_node2 As TreeNode
            For Each sub_node1 In node.Nodes
                If sub_node1.Tag.kmobject.uid = attr.UID Then
                    Try
                        For Each sub_node2 In sub_node1.Nodes
                            If sub_node2.Text = var.name Then
                                Return sub_node2
                            End If
                        Next
                    Catch ex As Exception
                        ' An exception while scanning the attribute's children ends the whole
                        ' search with Nothing instead of trying other branches.
                        Return Nothing
                    End Try
                End If
            Next
        End If

        Dim sub_node As TreeNode

        For Each sub_node In node.Nodes
            Dim res As TreeNode = findTreeNodeLocal(sub_node, ent, attr, var)
            If Not res Is Nothing Then Return res
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Checks only the direct children of node by text and does not recurse, so global variables
    ''' are expected as immediate children of the node passed in, which callers pass as the root.
    ''' </summary>
    Public Function findTreeNodeGlobal(ByVal node As TreeNode, ByVal var As KMReference) As TreeNode

        Dim sub_node2 As TreeNode
        For Each sub_node2 In node.Nodes
            If sub_node2.Text = var.name Then
                Return sub_node2
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Colors the current entity's node and records it. An earlier highlight is not reset here;
    ''' clearLightHighlightCurentNodes resets only the most recently recorded node, so callers clear
    ''' before highlighting.
    ''' </summary>
    Public Sub lightHighlightCurentEntity()

        If Not (frmPKMMain.CurrentEntity Is Nothing) Then

            ' Nodes(0) requires at least one root node; an empty tree throws here.
            Dim currentNode As TreeNode = findTreeNode(Nodes(0), frmPKMMain.CurrentEntity)
            If Not (currentNode Is Nothing) Then
                currentNode.BackColor = Me.mainForm.lightSelectColor

                previousLightHighlightedNode = currentNode
            End If
        End If

    End Sub

    Public Sub lightHighlightCurentAttribute()

        If Not (frmPKMMain.CurrentEntity Is Nothing) And Not (frmPKMMain.CurrentAttribute Is Nothing) Then
            Dim currentNode As TreeNode = findTreeNodeAttribute(Nodes(0), frmPKMMain.CurrentEntity, frmPKMMain.CurrentAttribute)

            If Not (currentNode Is Nothing) Then
                currentNode.BackColor = Me.mainForm.lightSelectColor
                previousLightHighlightedNode = currentNode
            Else
                ' When no attribute node is found, for example because display filters hid it, the
                ' owning entity node is highlighted instead.
                Dim currentNodeEnt As TreeNode = findTreeNode(Nodes(0), frmPKMMain.CurrentEntity)
                If Not (currentNodeEnt Is Nothing) Then
                    currentNodeEnt.BackColor = Me.mainForm.lightSelectColor
                    previousLightHighlightedNode = currentNodeEnt
                End If

            End If
        End If


    End Sub

    Public Sub lightHighlightCurentLocal()
        Dim currentNode, currentNodeAttr As TreeNode

        ' Prefers CurrentVariable and uses CurrentVariableSaved only when CurrentVariable is
        ' Nothing. Either way, a missing local node falls back to the attribute node, but never
        ' further to the entity.
        If (Not (frmPKMMain.CurrentEntity Is Nothing) And Not (frmPKMMain.CurrentAttribute Is Nothing)) And Not (frmPKMMain.CurrentVariable Is Nothing) Then
            currentNode = findTreeNodeLocal(Nodes(0), frmPKMMain.CurrentEntity, frmPKMMain.CurrentAttribute, frmPKMMain.CurrentVariable)

            If Not (currentNode Is Nothing) Then
                currentNode.BackColor = Me.mainForm.lightSelectColor
                previousLightHighlightedNode = currentNode
            Else
                'fall back to the attribute node
                currentNodeAttr = findTreeNodeAttribute(Nodes(0), frmPKMMain.CurrentEntity, frmPKMMain.CurrentAttribute)
                If Not (currentNodeAttr Is Nothing) Then
                    currentNodeAttr.BackColor = Me.mainForm.lightSelectColor
                    previousLightHighlightedNode = currentNodeAttr
                End If
            End If
        ElseIf (Not (frmPKMMain.CurrentEntity Is Nothing) And Not (frmPKMMain.CurrentAttribute Is Nothing)) And Not (frmPKMMain.CurrentVariableSaved Is Nothing) Then
            currentNode = findTreeNodeLocal(Nodes(0), frmPKMMain.CurrentEntity, frmPKMMain.CurrentAttribute, frmPKMMain.CurrentVariableSaved)

            If Not (currentNode Is Nothing) Then
                currentNode.BackColor = Me.mainForm.lightSelectColor
                previousLightHighlightedNode = currentNode
            Else
                'fall back to the attribute node
                currentNodeAttr = findTreeNodeAttribute(Nodes(0), frmPKMMain.CurrentEntity, frmPKMMain.CurrentAttribute)
                If Not (currentNodeAttr Is Nothing) Then
                    currentNodeAttr.BackColor = Me.mainForm.lightSelectColor
                    previousLightHighlightedNode = currentNodeAttr
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same preference order as the local version, searching only the root's direct children;
    ''' nothing is highlighted if neither variable matches.
    ''' </summary>
    Public Sub lightHighlightCurentGlobal()
        Dim currentNode As TreeNode

        If Not (frmPKMMain.CurrentVariable Is Nothing) Then
            currentNode = findTreeNodeGlobal(Nodes(0), frmPKMMain.CurrentVariable)
            If Not (currentNode Is Nothing) Then
                currentNode.BackColor = Me.mainForm.lightSelectColor
                previousLightHighlightedNode = currentNode
            End If
        ElseIf Not (frmPKMMain.CurrentVariableSaved Is Nothing) Then
            currentNode = findTreeNodeGlobal(Nodes(0), frmPKMMain.CurrentVariableSaved)
            If Not (currentNode Is Nothing) Then
                currentNode.BackColor = Me.mainForm.lightSelectColor
                previousLightHighlightedNode = currentNode
            End If
        End If


    End Sub

    Public Sub lightHighlightHeaderGlobal()

        ' Highlights the root node itself, used as the header of the global list.
        Nodes(0).BackColor = Me.mainForm.lightSelectColor
        previousLightHighlightedNode = Nodes(0)


    End Sub

    Public Sub clearLightHighlightCurentNodes()
        ' light highlighting
        If Not (previousLightHighlightedNode Is Nothing) Then
            ' The recorded reference is kept, so calling this again just repaints the same node
            ' with the window color.
            previousLightHighlightedNode.BackColor = SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' Selects the node matching the stored tag object by branching on its runtime type name, then
    ''' walks down numVisible - 1 visible rows and makes that row visible, so the tree scrolls to
    ''' show rows below the selection.
    ''' </summary>
    Public Sub reselectNode()
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '     Purpose:   Re-selects a tree node based
        '                on the current value of tag object.
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim val_type As System.Type
        Dim ent As KMEntity
        Dim attr As KMEntAttribute
        Dim nodeToReExpand As TreeNode
        Dim var As KMReference
        Dim expndTree, expndValueEditor As TreeNode
        Dim aChild As TreeNode
        Dim i As Integer
        Dim ex As Exception

        ' An empty tree has no Nodes(0) for the searches or fallbacks below.
        If Nodes.Count < 1 Then
            Exit Sub
        End If

        Dim currentNodeTagObject As Object = Me.currentPKM.currentNodeTagObject

        ' With no stored object, the root is selected and no scrolling is done.
        If currentNodeTagObject Is Nothing Then
            If Me.Nodes.Count > 0 Then
                Me.SelectedNode = Me.Nodes(0)
            End If
            Exit Sub
        End If

        val_type = currentNodeTagObject.GetType()

        ' Matching is on the simple type Name, so any other type name leaves the selection
        ' unchanged.
        Select Case val_type.Name
            Case "KMEntity"
                Me.SelectedNode = Nothing
                ent = currentNodeTagObject
                ' If no entity node matches, SelectedNode stays Nothing.
                Me.SelectedNode = findTreeNode(Nodes(0), ent)

            Case "KMEntAttribute"
                Me.SelectedNode = Nothing
                attr = currentNodeTagObject
                If Me.Nodes.Count > 0 Then
                    nodeToReExpand = Me.Nodes(0)
                    Me.FindAttributeNodeAndSelect(nodeToReExpand, attr, True)
                End If

            Case "KMReference"
                'renaming a variable produces type KMReference
                var = currentNodeTagObject
                ' The branch depends on this control's Name; only "DVEntities" and "DVGlobals" are
                ' handled, and both make the same call starting at the root.
                If Me.Name = "DVEntities" Then
                    If Me.Nodes.Count > 0 Then
                        expndTree = Me.Nodes(0)
                        FindVariableNodeAndSelect(expndTree, var, True)
                    End If
                ElseIf Me.Name = "DVGlobals" Then
                    If Me.Nodes.Count > 0 Then
                        expndValueEditor = Me.Nodes(0)
                        FindVariableNodeAndSelect(expndValueEditor, var, True)
                    End If
                End If

            Case "String"
                ' The "Global Variables" string tag maps to the root node.
                If currentNodeTagObject.ToString = "Global Variables" AndAlso Me.Nodes.Count > 0 Then
                    Me.SelectedNode = Me.Nodes(0)
                End If

        End Select

        'Now expand it to the proper level
        aChild = Me.SelectedNode
        ' Example: with numVisible 5, the loop moves four visible nodes below the selection. If it
        ' runs past the last visible node, aChild becomes Nothing and the next step throws; the
        ' catch leaves aChild Nothing, so nothing is scrolled. With numVisible 1 or less, the loop
        ' does not run.
        i = 0
        Try
            Do While i < currentPKM.numVisible - 1
                'save the child
                aChild = aChild.NextVisibleNode
                i += 1
            Loop
        Catch ex
            'last visible node is selected
            'nothing to do
        End Try

        If Not (aChild Is Nothing) Then
            If Not (aChild.IsVisible) Then
                aChild.EnsureVisible()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns copies of the selected entity, or of a low/high range. The range check requires both
    ''' ends to have the same runtime type and the same parent UID, and it warns, sets DropErrorFlag
    ''' and returns Nothing otherwise.
    ''' </summary>
    Public Function CopySelectedEntities() As KMEntityList
        Dim rtnCopyKMEntList As KMEntityList
        'Copy the currently selected node entities into a new kmentlist
        'Scenarios:
        '  1.  if the isRangeSelected property is false then simply add
        '      the copied node to a new list
        '  2.  If the property IsRangeSelected()=true then we have two
        '      seperate tags lowRangeNode, highRangeNode.  If these two
        '      nodes are of the same type we can take on the pair and
        '      add to the list all nodes between them based on the parent
        '      collection.
        Try
            rtnCopyKMEntList = New KMEntityList
            If isRangeSelected Then  'range copy request

                'ensure that they are of the same type, ignore otherwise
                If lowRangeNode.Tag.kmObject.GetType IsNot highRangeNode.Tag.kmobject.GetType Then
                    WarnOf("Invalid range selected: Unlike node types.")
                    DropErrorFlag = True
                    Return Nothing
                    'what if they stemed from different parents??
                ElseIf lowRangeNode.Parent.Tag.kmObject.UID <> highRangeNode.Parent.Tag.kmobject.UID Then
                    WarnOf("Invalid entity range selected: Different parent nodes.")
                    DropErrorFlag = True
                    Return Nothing
                Else
                    'must be of the same type
                    Dim pn As TreeNode = SelectedNode.Parent
                    ' The sibling list is taken from SelectedNode's parent, not from the range
                    ' nodes' parent.
                    Dim parent As KMEntity = pn.Tag.kmObject
                    Dim foundFirst As Boolean = False 'this serves as a flag and if found is true then we start adding...

                    Dim entLow As KMEntity = lowRangeNode.tag.kmobject
                    Dim entHigh As KMEntity = highRangeNode.Tag.kmobject

                    ' Copies run from entLow to entHigh inclusive in SubEntityList order; for A,
                    ' B, C, D with low B and high D, the result is B, C, D. If high comes first,
                    ' the loop stops there, so low D and high B give only B.
                    For Each aFE As KMEntity In parent.SubEntityList
                        'determine if the first range entity has been reached yet 
                        If aFE.UID = entLow.UID Then foundFirst = True : rtnCopyKMEntList.Add(aFE.Copy) : Continue For

                        'if the reaches the high rante entity then exit
                        If aFE.UID = entHigh.UID Then rtnCopyKMEntList.Add(aFE.Copy) : Exit For

                        'if the found first flag is set to true then we add, simple
                        If foundFirst Then
                            rtnCopyKMEntList.Add(aFE.Copy)
                        End If

                    Next

                End If

            Else ' single selection request
                ' Single selection: the tag must be an nTag whose kmObject supports Copy.
                rtnCopyKMEntList.Add(CType(SelectedNode.Tag, nTag).kmObject.Copy)

            End If
            Return rtnCopyKMEntList
        Catch ex As Exception
            ' Any other exception warns with the full exception text and returns Nothing without
            ' setting DropErrorFlag.
            WarnOf("TreeViewWithControls.CopySelectedEntities() Error:" & Chr(13) & Chr(10) & ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same validation and inclusive low-to-high copy as CopySelectedEntities, but it walks the
    ''' AttributeList of the low node's parent entity and compares UIDs as strings.
    ''' </summary>
    Public Function CopySelectedAttributes() As KMAttributeList
        Dim fl As New KMAttributeList
        Try
            If isRangeSelected Then  'range copy request

                'ensure that they are of the same type, ignore otherwise
                If lowRangeNode.Tag.kmObject.GetType IsNot highRangeNode.Tag.kmobject.GetType Then
                    WarnOf("Invalid range selected: Unlike node types.")
                    DropErrorFlag = True
                    Return Nothing
                ElseIf lowRangeNode.Parent.Tag.kmObject.UID <> highRangeNode.Parent.Tag.kmobject.UID Then
                    WarnOf("Invalid Attribute range selected: Different parents.")
                    DropErrorFlag = True
                    Return Nothing
                Else

                    'must be of the same type
                    Dim lambda As KMEntity = lowRangeNode.Parent.Tag.kmObject
                    Dim lowAttr_uid As String = lowRangeNode.Tag.KmObject.UID
                    Dim highAttr_uid As String = highRangeNode.Tag.kmobject.UID
                    Dim foundFirst As Boolean = False 'this serves as a flag and if found is true then we start adding...
                    ' If lowAttr_uid never occurs before highAttr_uid, only the high attribute is
                    ' copied, and if neither occurs the list is empty.
                    For Each kma As KMEntAttribute In lambda.AttributeList
                        If kma.UID = lowAttr_uid Then foundFirst = True : fl.Add(kma.Copy) : Continue For
                        If kma.UID = highAttr_uid Then fl.Add(kma.Copy) : Exit For
                        If foundFirst Then
                            fl.Add(kma.Copy)
                        End If
                    Next

                End If
            Else
                ' Late-bound Copy on the selected node's tag object; a tag without kmObject or
                ' Copy throws and is handled by the catch below.
                fl.Add(SelectedNode.Tag.kmObject.Copy)
            End If
            Return fl
        Catch ex As Exception
            WarnOf("TreeViewWithControls.CopySelectedAttributes() Error:" & Chr(13) & Chr(10) & ex.ToString)
            Return Nothing
        End Try
    End Function

#End Region

End Class
