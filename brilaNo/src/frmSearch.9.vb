' Finds search results in the main form's trees and grids and brings them into view.
' BuildDervexpList walks an entity tree and appends numbered derivation-expression pointers to the
' shared dervexpText collection. SelectKMEntity, SelectKMEntAttribute and SelectGlobal each point
' CurrentTree at a tree view and select the matching node. Each then moves the light highlight
' from CurrentTree.previousLightHighlightedNode to that node, stores its object in
' CurrentPKM.currentNodeTagObject and calls Mainform.DisplayValues. Before searching, each
' switches on the fixed-items or fixed-values view when the target is system-defined or not
' editable.
Imports ElbeVik

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Node chosen by the latest SelectKMEntity call, which then uses it to scroll the node into
    ''' view.
    ''' </summary>
    Dim CurrentTreeNode As TreeNode


    ''' <summary>
    ''' Recurses depth-first from ParentEntity, adding one DExpPtr per derivation expression of each
    ''' attribute and of each attribute's local references. For example, an attribute with two
    ''' expressions gets numbers 1 and 2, a reference on it with three more gets 3, 4 and 5, and the
    ''' next attribute starts again at 1.
    ''' </summary>
    Private Sub BuildDervexpList(ByVal ParentEntity As KMEntity)

        Dim sentityList As KMEntityList
        Dim dervexp As KMDExp
        Dim child As KMEntity
        Dim attribute As KMEntAttribute
        Dim attributeList As KMAttributeList
        sentityList = ParentEntity.SubEntityList
        attributeList = ParentEntity.AttributeList
        Dim e As Integer
        For Each attribute In attributeList
            Dim dervexpList As KMAttDerivationExpressionList
            dervexpList = attribute.Derivation.ExpressionList
            ' The counter resets only per attribute, so reference expressions continue the owning
            ' attribute's numbering.
            e = 0
            For Each dervexp In dervexpList
                e += 1
                Dim dervexpptr As New DExpPtr(dervexp, e)
                dervexpText.Add(dervexpptr)
            Next

            Dim reflist As KMReferenceList: reflist = attribute.LocalReferenceList
            For Each ref As KMReference In reflist
                Dim refDervexpList As KMAttDerivationExpressionList
                refDervexpList = ref.EmbAttribute.Derivation.ExpressionList
                For Each dervexp In refDervexpList
                    e += 1
                    Dim dervexpptr As New DExpPtr(dervexp, e)
                    ' Only reference-derived pointers carry the reference and its owning attribute
                    ' as tags; the attribute's own expressions leave them unset.
                    dervexpptr.parentVariableTag = ref
                    dervexpptr.parentAttributeTag = attribute
                    dervexpText.Add(dervexpptr)
                Next
            Next
        Next


        ' Sub-entities are visited after all of the parent's attributes, so a parent's expressions
        ' always come before its descendants' expressions.
        For Each child In sentityList
            BuildDervexpList(child)
        Next
    End Sub


    ''' <summary>
    ''' The globals tree is cleared only while the global box is checked, matching the tree that
    ''' SelectGlobal uses.
    ''' </summary>
    Private Sub clearTreeLightHighlighting()
        frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
        If Mainform.isGlobalBoxChecked Then
            frmPKMMain.TreeViewDataViewGlobals.clearLightHighlightCurentNodes()
        End If
    End Sub
    ''' <summary>
    ''' Selects and highlights the entity's node in the data-view tree, sets its check box from
    ''' group membership and returns focus to the main form.
    ''' </summary>
    Private Sub SelectKMEntity(ByVal tKMEntity As KMEntity)
        ' this cannot be entered if current tree node is a homeless node
        CurrentTree = frmPKMMain.TreeViewDataView
        ' System-defined entities switch on the fixed-items view before the tree is searched for
        ' their node.
        If tKMEntity IsNot Nothing AndAlso tKMEntity.SysDef Then
            If Not Mainform.ViewFixedItemsToolStripMenuItem.Checked Then Mainform.ViewFixedItemsToolStripMenuItem.Checked = True
        End If
        Try
            ' Exit Sub here also skips the closing frmPKMMain.Focus, so a null entity changes
            ' nothing else.
            If tKMEntity Is Nothing Then Exit Sub
            CurrentTree.SelectedNode = frmPKMMain.CurrentTreeDV.findTreeNode(CurrentTree.nodes(0), tKMEntity)
            CurrentTreeNode = CurrentTree.SelectedNode
            clearTreeLightHighlighting()
            ' The previous node's child control gets its window colour back before the highlight
            ' moves to the new node.
            If CurrentTree.previousLightHighlightedNode IsNot Nothing Then
                If CurrentTree.previousLightHighlightedNode.tag.childControl IsNot Nothing Then CurrentTree.previousLightHighlightedNode.tag.childControl.backcolor = SystemColors.Window
            End If
            CurrentTree.previousLightHighlightedNode = CurrentTree.SelectedNode
            CurrentPKM.currentNodeTagObject = CurrentTree.previousLightHighlightedNode.Tag.kmObject
            CurrentTree.SelectedNode.BackColor = System.Drawing.SystemColors.InactiveBorder

            If CurrentTreeNode.IsVisible = False Then
                CurrentTreeNode.EnsureVisible()
            End If
            Mainform.DisplayValues()
            ' The node's check box mirrors whether the entity belongs to the current group.
            If CType(tKMEntity, KMBaseObject).isInGroup(CurrentPKM.currentGroup) Then
                CurrentTree.SelectedNode.Checked = True
            Else
                CurrentTree.SelectedNode.Checked = False
            End If
        Catch ex As Exception

            ' Any failure in the lookup or highlighting is reported through WarnOf, and focus
            ' still moves to the main form afterwards.
            WarnOf("frmSearch.SelectKMEntity.1" + vbCrLf + ex.ToString)
        End Try
        frmPKMMain.Focus()
    End Sub

    ''' <summary>
    ''' Sets the current attribute, then selects its node under pEnt. Returns False only when the
    ''' tree selection does not land on the attribute, and True otherwise, including when pEnt is
    ''' null or no attribute matches.
    ''' </summary>
    Private Function SelectKMEntAttribute(ByVal pEnt As KMEntity, ByVal sAtt As KMEntAttribute) As Boolean
        SelectKMEntAttribute = True

        Dim finder As Integer
        Dim attributes As KMAttributeList
        Dim attribute As KMEntAttribute
        CurrentTree = frmPKMMain.TreeViewDataView

        ' Or evaluates both operands, so sAtt.SysDef is read even when pEnt is system-defined.
        If (pEnt IsNot Nothing AndAlso pEnt.SysDef) Or sAtt.SysDef Then
            If Not Mainform.ViewFixedItemsToolStripMenuItem.Checked Then Mainform.ViewFixedItemsToolStripMenuItem.Checked = True
        End If
        ' Attributes whose values are not editable need the fixed-values view switched on.
        If sAtt.ValueEdit = False And Not Mainform.ViewFixedValuesToolStripMenuItem.Checked Then
            Mainform.ViewFixedValuesToolStripMenuItem.Checked = True
        End If
        UpdateBackcolor()
        frmPKMMain.CurrentAttribute = sAtt
        frmPKMMain.CurrentDerivation = Nothing
        frmPKMMain.setCurrentItem()
        ' A null entity ends here, after the current attribute has already been set, and the
        ' function returns True.
        If pEnt Is Nothing Then Exit Function
        attributes = pEnt.AttributeList
        finder = 0
        For Each attribute In attributes
            finder += 1
            ' Attributes are matched by the string form of their UID, not by reference.
            If attribute.UID.ToString = sAtt.UID.ToString Then
                CurrentTree.FindAttributeNodeAndSelect(CurrentTree.Nodes(0), attribute, False)
                ' FindAttributeNodeAndSelect may leave a different node selected; the result is
                ' checked against the data-view tree's selection.
                If frmPKMMain.TreeViewDataView.SelectedNode.Tag.kmobject IsNot attribute Then
                    Return False
                End If

                clearTreeLightHighlighting()
                If CurrentTree.previousLightHighlightedNode IsNot Nothing Then
                    If CurrentTree.previousLightHighlightedNode.tag.childControl IsNot Nothing Then CurrentTree.previousLightHighlightedNode.tag.childControl.backcolor = SystemColors.Window
                End If

                CurrentTree.previousLightHighlightedNode = CurrentTree.SelectedNode

                CurrentPKM.currentNodeTagObject = CurrentTree.previousLightHighlightedNode.Tag.kmObject

                CurrentTree.SelectedNode.BackColor = System.Drawing.SystemColors.InactiveBorder
                Mainform.DisplayValues()

                Exit Function
            End If
        Next

    End Function


    ''' <summary>
    ''' Shows the global-variable grid if needed, then selects gVar in the globals tree and grid.
    ''' Returns True when gVar's UID is among the current model's global references, and False
    ''' otherwise or when there is no current model.
    ''' </summary>
    Private Function SelectGlobal(ByVal gVar As KMReference, Optional ByVal ForceGrid As Boolean = False) As Boolean
        Dim finder As Integer
        Dim GlobalVar As KMReference
        ' When the global box is unchecked, CurrentTree keeps whatever tree an earlier call set.
        If Mainform.isGlobalBoxChecked Then
            CurrentTree = frmPKMMain.TreeViewDataViewGlobals
        End If
        If Mainform.isDataView Then
            If (Not Mainform.MMViewGlobalVars.Checked) Then
                ' In data view a hidden global grid is added to the layout only when ForceGrid is
                ' set.
                If ForceGrid Then
                    Mainform.AddToCurrentLayout("frmGlobal", True)
                End If
                ' this is not removable in this call
            End If
        Else
            If Not Mainform.MMViewGlobalVars.Checked Then
                ' Outside data view a floating global grid is created, and frmGlobal is taken from
                ' the first control nested in its first control.
                Dim tfrmFloat As Object = New frmFloat(Mainform, KMGridType.KMGlobalGrid)
                frmPKMMain.frmGlobal = tfrmFloat.Controls.Item(0).Controls.Item(0)
                Mainform.MMViewGlobalVars.Checked = True
                'this is not removable in this call
            End If
        End If
        UpdateBackcolor()
        finder = 0
        If CurrentPKM IsNot Nothing Then
            LIPKM = CurrentPKM
        Else
            Return False
        End If
        ' finder holds the 1-based position of the current global in the list and later serves as
        ' the grid row.
        For Each GlobalVar In LIPKM.GlobalReferenceList
            finder += 1
            If GlobalVar.UID.ToString = gVar.UID.ToString Then
                If frmPKMMain.TreeViewDataView.previousLightHighlightedNode IsNot Nothing Then
                    frmPKMMain.TreeViewDataView.previousLightHighlightedNode.BackColor = SystemColors.Window
                End If
                If CurrentTree.previousLightHighlightedNode IsNot Nothing Then
                    CurrentTree.previousLightHighlightedNode.backcolor = SystemColors.Window
                End If
                ' Tree selection and highlighting happen only when the globals tree is in use.
                If Mainform.isGlobalBoxChecked Then
                    CurrentTree.FindVariableNodeAndSelect(CurrentTree.Nodes(0), gVar, False)
                    If frmPKMMain.TreeViewDataView.previousLightHighlightedNode IsNot Nothing Then
                        If frmPKMMain.TreeViewDataView.previousLightHighlightedNode.Tag.childControl IsNot Nothing Then
                            frmPKMMain.TreeViewDataView.previousLightHighlightedNode.Tag.childControl.backcolor = SystemColors.Window
                        End If
                    End If
                    If CurrentTree.previousLightHighlightedNode IsNot Nothing Then
                        If CurrentTree.previousLightHighlightedNode.tag.childControl IsNot Nothing Then CurrentTree.previousLightHighlightedNode.tag.childControl.backcolor = SystemColors.Window
                    End If
                    CurrentTree.previousLightHighlightedNode = CurrentTree.SelectedNode

                    CurrentPKM.currentNodeTagObject = CurrentTree.previousLightHighlightedNode.Tag.kmObject

                    Me.CurrentTree.SelectedNode.BackColor = System.Drawing.SystemColors.InactiveBorder
                    Mainform.DisplayValues()
                End If
                ' The grid is updated only if a global grid form exists.
                If Not frmPKMMain.frmGlobal Is Nothing Then
                    If Mainform.isGlobalBoxChecked Then
                        CurrentTree.previousLightHighlightedNode = CurrentTree.SelectedNode
                        CurrentPKM.currentNodeTagObject = CurrentTree.previousLightHighlightedNode.Tag.kmObject
                        Me.CurrentTree.SelectedNode.BackColor = System.Drawing.SystemColors.InactiveBorder
                    End If
                    Mainform.DisplayValues()
                    ' The third global reference gives finder = 3, so row 3 becomes current and
                    ' cell (3, 1) is selected.
                    frmPKMMain.frmGlobal.flexGrid.Row = finder
                    frmPKMMain.frmGlobal.flexGrid.Select(finder, 1)
                    frmPKMMain.frmGlobal.flexGrid.Focus()
                    ' Select is repeated after Focus so that the cell is selected once the grid
                    ' has focus.
                    frmPKMMain.frmGlobal.flexGrid.Select(finder, 1)
                End If
                Return True
            End If
        Next

        ' No global reference had a UID matching gVar.
        Return False
    End Function


End Class
