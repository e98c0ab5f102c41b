' Renames tree items after in-place label editing, checks new names for entities, attributes and
' local and global variable references, and generates default names when a label is cleared. It
' also paints or clears the highlight on the visible nodes from lowRangeNode to highRangeNode, and
' sets which insert menu items are enabled for a selected node. While doing that it sets
' frmPKMMain's CurrentEntity and CurrentAttribute. The rename handler then reads CurrentEntity,
' CurrentAttribute and CurrentVariable, so these must already point at the edited item and its
' owners. Draw, scroll and mouse messages are watched through the cached top position nTop, so
' mainForm redisplays values when the tree scrolls.
Imports ElbeVik
Imports TXTextControl

Partial Public Class TreeViewWithControls
    Inherits System.Windows.Forms.TreeView

    '** Detail form (disable if version = edit tree only app)

    Private Sub MyBase_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles MyBase.AfterLabelEdit
        ' This runs before the cancel check, so the edit menus are re-enabled whether the rename
        ' is committed or abandoned.
        mainForm.EnableEditMenus()

        ' In-place editing is switched off again before any early Exit Sub, so every path leaves
        ' the tree non-editable until editing is turned back on.
        LabelEdit = False
        ''This function handles the rename event on the tree node when the user clicks into the
        ''edit box by clicking or by pressing F2

        If Not e.Label Is Nothing Then 'User hasn't canceled rename
            Dim labelNode As System.Windows.Forms.TreeNode
            labelNode = e.Node
            ' The Tag must be an nTag. The runtime type name of its kmObject picks the rename
            ' rules below.
            Dim aNTag As nTag = CType(labelNode.Tag, nTag)
            Dim aType As Type = aNTag.kmObject.GetType

            Select Case aType.Name
                Case "KMEntity" 'Rename Entity
                    ' Entities are renamed through late binding, with no duplicate, numeric or
                    ' empty-name check.
                    e.Node.Tag.kmobject.Name = e.Label
                    ' Only the design and drawing application types also push the new entity name
                    ' to the DXF group.
                    If frmPKMMain.AppType = ApplicationType.brilaNoDesign OrElse frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then
                        mainForm.handleDxfUpdateGroupName(e.Label)
                    End If
                Case "KMEntAttribute" 'Rename Attribute
                    ' This comparison is case-sensitive. A change of case only, such as "width" to
                    ' "Width", goes to the Else branch, where the duplicate scan skips the current
                    ' attribute by UID so it does not clash with itself.
                    If e.Label = frmPKMMain.CurrentAttribute.Name Then 'Name has not changed
                        '  Notify code of change of current attribute
                        Dim unchangedAttribute As KMEntAttribute = frmPKMMain.CurrentAttribute
                        frmPKMMain.CurrentAttribute = unchangedAttribute
                    Else
                        Dim anAttribute As KMEntAttribute
                        For Each anAttribute In frmPKMMain.CurrentEntity.AttributeList
                            If Not anAttribute.UID = frmPKMMain.CurrentAttribute.UID Then 'Compare all but the one we're changing
                                ' Duplicates are found ignoring case, so "WIDTH" clashes with an
                                ' existing "Width" on the same entity.
                                If anAttribute.Name.ToUpper.Equals(e.Label.ToUpper) Then
                                    mainForm.frmTopOff()
                                    Dim private_loc_1_msg As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1a")
                                    Dim private_loc_1_msg1 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1b")
                                    Dim private_loc_1_heading As String = TextCust.GetMessageText("MessageHeader")
                                    MsgBox("Duplicate name: " & e.Label, MsgBoxStyle.OkOnly, private_loc_1_heading)
                                    mainForm.frmTopOn()
                                    ' Cancelling the edit makes the tree discard the typed label,
                                    ' so the node keeps its old text.
                                    e.CancelEdit = True
                                    Exit Sub
                                End If
                            End If
                        Next anAttribute
                        ' An empty label means the user cleared the name, which is replaced by a
                        ' generated default name instead of being stored blank.
                        If e.Label.Length > 0 Then
                            'Not clearing name
                            'First check for non-character names (except blank)
                            If IsNumeric(e.Label) Then
                                Dim msg As String = TextCust.GetMessageText("pnlGrid.NumAtt")
                                If msg = "" Then
                                    msg = "Attributes may not have purely numeric names."
                                End If
                                Dim msgheading As String = TextCust.GetMessageText("MessageHeader")
                                MsgBox(msg, MsgBoxStyle.Exclamation, msgheading)
                                e.CancelEdit = True
                                Exit Sub
                            End If
                            ' The model is updated first, and the node text is then read back from
                            ' the model's name through the tag.
                            frmPKMMain.CurrentAttribute.Name = e.Label
                            SelectedNode.Text = SelectedNode.Tag.kmobject.name
                        Else
                            'Clearing name - set to default, not blank
                            'Create unique default name
                            Dim attnum As Integer = 1
                            For Each anAttribute In frmPKMMain.CurrentEntity.AttributeList
                                If anAttribute.Name.ToUpper.StartsWith("ATT") Then
                                    Try 'Look for highest existing attribute number
                                        If attnum <= CInt(anAttribute.Name.Substring(3)) Then
                                            attnum = CInt(anAttribute.Name.Substring(3)) + 1
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            Next anAttribute

                            frmPKMMain.CurrentAttribute.Name = "ATT" & attnum.ToString
                            CurrentNode.Text = frmPKMMain.CurrentAttribute.Name
                            ' The generated name has already been written to the node, so the
                            ' empty edit text is cancelled rather than applied.
                            e.CancelEdit = True
                        End If

                        '  Notify code of change of current attribute
                        Dim att As KMEntAttribute = frmPKMMain.CurrentAttribute
                        frmPKMMain.CurrentAttribute = att
                    End If
                Case "KMReference"

                    Dim aKMReference As KMReference = CType(aNTag.kmObject, KMReference)

                    If Not mainForm.isGlobalsTree Then  'Renaming Local Variable

                        ' Local UIDs are "L" + name + a GUID, and a GUID's default string is 36
                        ' characters long. For the name "rate" the UID is 41 characters, refLength
                        ' is 4, and Substring(1, 4) gives back "rate".
                        Dim refLength As Integer = aKMReference.UID.Length - 37
                        ' An unchanged name, compared case-sensitively, cancels the edit without
                        ' touching the UID.
                        If refLength > 0 AndAlso aKMReference.UID.Substring(1, refLength).Equals(e.Label) Then
                            'No Change
                            e.CancelEdit = True
                            Exit Sub
                        End If
                        Dim isDuplicate As Boolean = False
                        For Each aLocalReference As KMReference In frmPKMMain.CurrentAttribute.LocalReferenceList
                            ' CurrentVariable is taken to be the reference being renamed, so it is
                            ' left out of the duplicate scan.
                            If Not aLocalReference.UID = frmPKMMain.CurrentVariable.UID Then
                                refLength = aLocalReference.UID.Length - 37
                                ' Local names clash ignoring case, and only within the current
                                ' attribute's LocalReferenceList.
                                If refLength > 0 AndAlso aLocalReference.UID.Substring(1, refLength).ToUpper.Equals(e.Label.ToUpper) Then
                                    'Duplicate
                                    isDuplicate = True
                                End If
                            End If
                        Next aLocalReference

                        If Not isDuplicate Then
                            If e.Label.Length > 0 Then
                                ' Each rename builds a new UID with a fresh GUID, so a local
                                ' reference's UID changes on every successful rename, not just its
                                ' name part.
                                aKMReference.UID = "L" & e.Label & System.Guid.NewGuid.ToString
                                aKMReference.isSystemNamed = False
                            Else
                                ' The default name is LOCALn, with n one above the highest
                                ' existing number. Substring(1, refLength) strips the "L" and the
                                ' GUID, and Substring(5) strips "LOCAL". With LLOCAL3… and
                                ' LLOCAL7… present the result is 8. User-named references such as
                                ' "local9" are ignored because they are not system named.
                                Dim localNameNumber As Integer = 1
                                For Each aLocalReference As KMReference In frmPKMMain.CurrentAttribute.LocalReferenceList
                                    refLength = aLocalReference.UID.Length - 37
                                    If aLocalReference.isSystemNamed And aLocalReference.UID.ToUpper.StartsWith("LLOCAL") Then
                                        Try
                                            'Look for highest existing local variable number
                                            If localNameNumber <= CInt(aLocalReference.UID.Substring(1, refLength).Substring(5)) Then
                                                localNameNumber = CInt(aLocalReference.UID.Substring(1, refLength).Substring(5)) + 1
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    End If
                                Next aLocalReference

                                aKMReference.UID = "LLOCAL" & localNameNumber.ToString & System.Guid.NewGuid.ToString
                                aKMReference.isSystemNamed = True
                                ' The node text is refreshed from the reference's name after the
                                ' UID change, and the empty label is cancelled so it does not
                                ' overwrite it.
                                CurrentNode.Text = aKMReference.name
                                e.CancelEdit = True
                            End If
                        Else
                            mainForm.frmTopOff()
                            Dim private_loc_2_msg As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1a")
                            Dim private_loc_2_msg1 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1b")
                            Dim private_loc_2_heading As String = TextCust.GetMessageText("MessageHeader")
                            ' The warning text is assembled from two text resources placed around
                            ' the rejected label.
                            MsgBox(private_loc_2_msg & e.Label & private_loc_2_msg1, MsgBoxStyle.OkOnly, private_loc_2_heading)
                            mainForm.frmTopOn()
                            e.CancelEdit = True
                            Exit Sub
                        End If

                        ' The local variables form is refreshed only if it is open. This is
                        ' reached after a successful rename or a generated default name.
                        If Not frmPKMMain.frmLocal Is Nothing Then
                            frmPKMMain.frmLocal.UpdateLocalVariablesNames()
                        End If
                    Else  'renaming Global Variable
                        ' Global UIDs are just "G" + name, with no GUID, so an unchanged name is
                        ' detected by direct, case-sensitive comparison.
                        If aKMReference.UID = "G" & e.Label Then
                            'No Change
                            e.CancelEdit = True
                            Exit Sub
                        End If

                        Dim isDuplicate As Boolean = False
                        For Each aGlobalReference As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
                            If Not aGlobalReference.UID = frmPKMMain.CurrentVariable.UID Then
                                ' Subtracting 1 strips only the "G" prefix. For "GRate" the name
                                ' part is "Rate".
                                Dim refLength As Integer = aGlobalReference.UID.Length - 1
                                If refLength > 0 AndAlso aGlobalReference.UID.Substring(1, refLength).ToUpper = e.Label.ToUpper Then
                                    'Duplicate
                                    isDuplicate = True
                                End If
                            End If
                        Next aGlobalReference
                        ' The duplicate result is used only for a non-empty label. A cleared label
                        ' always gets a generated name, even if isDuplicate was set.
                        If Not e.Label = "" Then
                            If Not isDuplicate Then
                                aKMReference.isSystemNamed = False
                                aKMReference.UID = "G" & e.Label
                            Else
                                mainForm.frmTopOff()
                                Dim private_loc_3_msg As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1a")
                                Dim private_loc_3_msg1 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.2b")
                                Dim private_loc_3_heading As String = TextCust.GetMessageText("MessageHeader")
                                MsgBox(private_loc_3_msg & e.Label & private_loc_3_msg1, MsgBoxStyle.OkOnly, private_loc_3_heading)
                                mainForm.frmTopOn()
                                e.CancelEdit = True
                                Exit Sub
                            End If
                        Else
                            ' Default global names are GLOBALn. Substring(7) skips the "GGLOBAL"
                            ' prefix, so with GGLOBAL2 present the new name is GLOBAL3. Suffixes
                            ' that are not numbers make CInt throw and are ignored.
                            Dim globalNameNumber As Integer = 1
                            For Each aGlobalReference As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
                                If aGlobalReference.isSystemNamed And aGlobalReference.UID.ToUpper.StartsWith("GGLOBAL") Then
                                    Try
                                        'Look for highest existing global variable number
                                        If globalNameNumber <= CInt(aGlobalReference.UID.Substring(7)) Then
                                            globalNameNumber = CInt(aGlobalReference.UID.Substring(7)) + 1
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            Next aGlobalReference

                            'Create a default name
                            aKMReference.UID = "GGLOBAL" & globalNameNumber.ToString
                            aKMReference.isSystemNamed = True
                            CurrentNode.Text = aKMReference.name
                            ' The node already shows the generated name, so the empty edit is
                            ' cancelled rather than applied.
                            e.CancelEdit = True
                        End If

                        '  Notify code of change of current global variable
                        Dim aRef As KMReference = frmPKMMain.CurrentVariable
                        If Not frmPKMMain.frmGlobal Is Nothing Then
                            frmPKMMain.frmGlobal.UpdateGlobalVariablesNames()
                        End If
                        ' CurrentVariable is reassigned only after the global variables form has
                        ' refreshed its names, so whatever reacts to this assignment sees the
                        ' updated list.
                        frmPKMMain.CurrentVariable = aRef
                    End If
            End Select
            ' This reset and the header update run only when the chosen branch reaches the end,
            ' not on any path that left through Exit Sub.
            frmPKMMain.CurrentDExpression = Nothing  'reset text-based attribute dialog
            '' Refresh the appropriate grid with the appropriate references.
            mainForm.UpdateFormHeaders(KMGridType.NoGrid)
        End If

    End Sub

    ''' <summary>
    ''' Walks down the visible nodes from lowRangeNode, clearing each one, until it reaches the node
    ''' whose object UID matches highRangeNode's, and then clears highRangeNode itself.
    ''' highRangeNode must be visible below lowRangeNode. If it is not, the walk ends when
    ''' NextVisibleNode returns Nothing, the exception is swallowed, and only the nodes already
    ''' passed are cleared.
    ''' </summary>
    Public Sub clearRange()
        Try
            Dim aNode As System.Windows.Forms.TreeNode = lowRangeNode
            While aNode.Tag.kmObject.uid <> highRangeNode.Tag.kmObject.uid
                clearNodeColor(aNode)
                aNode = aNode.NextVisibleNode
            End While
            clearNodeColor(highRangeNode)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same low-to-high walk as clearRange, but paints each node in the system highlight
    ''' colours. If lowRangeNode has no tag the walk is skipped, but highRangeNode is still painted,
    ''' and Refresh forces the repaint.
    ''' </summary>
    Public Sub highlightRange()
        Dim aNode As System.Windows.Forms.TreeNode
        Try
            aNode = lowRangeNode
            If Not aNode.Tag Is Nothing Then
                While aNode.Tag.kmObject.uid <> highRangeNode.Tag.kmObject.uid
                    aNode.BackColor = System.Drawing.SystemColors.Highlight
                    aNode.ForeColor = System.Drawing.SystemColors.Window
                    aNode = aNode.NextVisibleNode
                End While
            End If
            highRangeNode.BackColor = System.Drawing.SystemColors.Highlight
            highRangeNode.ForeColor = System.Drawing.SystemColors.Window
            Refresh()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Sets which insert commands are enabled from the type of the selected node's object, setting
    ''' each command in both of its menu items, and records the matching current entity, attribute
    ''' and derivation on frmPKMMain.
    ''' </summary>
    Private Sub setInsertContextMenu(ByVal myNode As System.Windows.Forms.TreeNode)

        Dim aNTag As nTag
        Try
            aNTag = CType(myNode.Tag, nTag)
            Select Case aNTag.kmObject.GetType.Name
                Case "KMEntity"
                    mainForm.CMInsertGlobalVariables.Enabled = False
                    mainForm.MMInsertGlobalReference.Enabled = False
                    mainForm.CMInsertLocalVariables.Enabled = False
                    mainForm.MMInsertLocalRefernce.Enabled = False
                    mainForm.CMInsertDExpression.Enabled = False
                    mainForm.MMInsertDExpression.Enabled = False
                    mainForm.CMInsertAttribute.Enabled = True
                    mainForm.MMInsertAttribute.Enabled = True
                    mainForm.CMInsertEntity.Enabled = True
                    mainForm.MMInsertEntity.Enabled = True
                    ' On an entity node the variable and derivation inserts are off, and attribute
                    ' and entity inserts are on.
                    frmPKMMain.CurrentEntity = CType(aNTag.kmObject, KMEntity)
                Case "KMEntAttribute"
                    mainForm.CMInsertGlobalVariables.Enabled = False
                    mainForm.MMInsertGlobalReference.Enabled = False
                    mainForm.CMInsertLocalVariables.Enabled = True
                    mainForm.MMInsertLocalRefernce.Enabled = True
                    ' Derivation inserts are only switched on, and only when frmDerivation exists.
                    ' Otherwise they keep whatever state they had before.
                    If Not frmPKMMain.frmDerivation Is Nothing Then
                        mainForm.CMInsertDExpression.Enabled = True
                        mainForm.MMInsertDExpression.Enabled = True
                    End If
                    mainForm.CMInsertAttribute.Enabled = True
                    mainForm.MMInsertAttribute.Enabled = True
                    mainForm.CMInsertEntity.Enabled = True
                    mainForm.MMInsertEntity.Enabled = True
                    frmPKMMain.CurrentAttribute = CType(aNTag.kmObject, KMEntAttribute)
                    frmPKMMain.CurrentDerivation = frmPKMMain.CurrentAttribute.Derivation
                    ' An attribute node's parent is expected to carry its owning entity.
                    frmPKMMain.CurrentEntity = CType(myNode.Parent.Tag.kmObject, KMEntity)
                Case "KMReference"
                    Dim aRef As KMReference = CType(aNTag.kmObject, KMReference)
                    ' The "G" prefix matches the global UID scheme used when renaming. Any other
                    ' reference, such as one with the "L" prefix, is treated as local.
                    If aRef.UID.StartsWith("G") Then
                        mainForm.CMInsertGlobalVariables.Enabled = True
                        mainForm.MMInsertGlobalReference.Enabled = True
                        mainForm.CMInsertLocalVariables.Enabled = False
                        mainForm.MMInsertLocalRefernce.Enabled = False
                        If Not frmPKMMain.frmDerivation Is Nothing Then
                            mainForm.CMInsertDExpression.Enabled = True
                            mainForm.MMInsertDExpression.Enabled = True
                        End If
                        mainForm.CMInsertAttribute.Enabled = False
                        mainForm.MMInsertAttribute.Enabled = False
                        mainForm.CMInsertEntity.Enabled = False
                        mainForm.MMInsertEntity.Enabled = False
                        frmPKMMain.CurrentAttribute = Nothing
                    Else
                        mainForm.CMInsertGlobalVariables.Enabled = False
                        mainForm.MMInsertGlobalReference.Enabled = False
                        mainForm.CMInsertLocalVariables.Enabled = True
                        mainForm.MMInsertLocalRefernce.Enabled = True
                        If Not frmPKMMain.frmDerivation Is Nothing Then
                            mainForm.CMInsertDExpression.Enabled = True
                            mainForm.MMInsertDExpression.Enabled = True
                        End If

                        mainForm.CMInsertAttribute.Enabled = True
                        mainForm.MMInsertAttribute.Enabled = True
                        mainForm.CMInsertEntity.Enabled = True
                        mainForm.MMInsertEntity.Enabled = True
                        '  make owning attribute or entity current always

                        Select Case TypeName(myNode.Parent.Tag.kmObject)
                            Case "KMEntity"
                                frmPKMMain.CurrentEntity = CType(myNode.Parent.Tag.kmObject, KMEntity)
                                frmPKMMain.CurrentAttribute = Nothing
                            Case "KMEntAttribute"
                                frmPKMMain.CurrentAttribute = CType(myNode.Parent.Tag.kmObject, KMEntAttribute)
                                frmPKMMain.CurrentEntity = CType(myNode.Parent.Parent.Tag.kmObject, KMEntity)
                        End Select


                    End If
                ' Nodes whose object is a plain String only turn on the global variable inserts.
                ' All other items keep their earlier state.
                Case "String"
                    mainForm.CMInsertGlobalVariables.Enabled = True
                    mainForm.MMInsertGlobalReference.Enabled = True
            End Select

        Catch ex As Exception
            ' Any failure, such as a tag that is not an nTag or a missing parent, is caught after
            ' some menu items may already have changed. The message is read into a local and not
            ' used.
            Dim err As String
            err = ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' The system still draws the node itself, and each draw also checks whether the tree has
    ''' scrolled.
    ''' </summary>
    Protected Overrides Sub OnDrawNode(ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs)
        MyBase.OnDrawNode(e)
        e.DrawDefault = True
        ' if the current top node has changed, refresh
        HandleScroll()
    End Sub

    ''' <summary>
    ''' The base class handles the message first, so the scroll position checked afterwards already
    ''' reflects a click, wheel turn, scrollbar action or scroll-info change.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = WM_LBUTTONUP OrElse m.Msg = WM_MOUSEWHEEL OrElse m.Msg = WM_HSCROLL OrElse m.Msg = WM_VSCROLL OrElse m.Msg = SBM_SETSCROLLINFO Then
            HandleScroll()
        End If
    End Sub

    ''' <summary>
    ''' nTop caches the top pixel of the first root node. For example, scrolling down one row can
    ''' move Nodes(0).Bounds.Top from 0 to a negative value such as -16, which triggers
    ''' DisplayValues once and stores -16. An empty tree is ignored.
    ''' </summary>
    Private Sub HandleScroll()
        If Me.Nodes.Count < 1 Then
            Exit Sub
        End If
        If Me.Nodes(0).Bounds.Top <> nTop Then
            mainForm.DisplayValues()
            nTop = Me.Nodes(0).Bounds.Top
        End If
    End Sub

    ''' <summary>
    ''' While a range is selected, the selection change leaves node images and colours alone.
    ''' Otherwise the node being selected gets its image set and clearNode runs before the selection
    ''' moves.
    ''' </summary>
    Private Sub MyBase_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles MyBase.BeforeSelect
        If isRangeSelected Then
            Exit Sub
        End If
        SetNodeImage(e.Node)
        clearNode()

    End Sub
End Class
