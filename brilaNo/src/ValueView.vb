' Shows a column of value labels, and optionally unit-of-measure labels, beside the rows of the
' main form's data trees and lets the user edit them in place. LoadAttributeValues empties both
' panels and walks the visible nodes of each tree, placing a label at each qualifying row's
' height; each label's Tag points back to its TreeNode, whose Tag holds the model object. Clicking
' a label selects its node and lays a TextBox or ComboBox over it; a commit through Validated,
' Enter or a list choice writes the value with an undo snapshot, recalculates dependent values and
' rebuilds every label. The current value editor is kept in frmPKMMain.MainForm.editCtrl, which
' ClearPanel leaves alone and DisplayValueEditControl replaces. In an editor, typing "?" and then
' "{" or "[" opens a picker and inserts the chosen name.
Imports System.Windows.Forms
Imports ElbeVik

Public Class ValueView
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Raised with the splitter's X position both when it is dragged and when its location changes
    ''' otherwise, so a host can line up other columns with the value/UOM boundary.
    ''' </summary>
    Public Event ValueSplitterMoved(ByVal xLoc As Integer)

    ''' <summary>
    ''' Last ShowUom passed to LoadAttributeValues; the commit handlers reuse it when they rebuild
    ''' the labels, so the UOM column keeps its state.
    ''' </summary>
    Public m_ShowUom As Boolean

    ''' <summary>
    ''' Rebuilds all labels from scratch. When the control is already disabled, as during a load in
    ''' progress, it only records ShowUom and returns.
    ''' </summary>
    Public Sub LoadAttributeValues(ByVal ShowUom As Boolean)
        m_ShowUom = ShowUom
        If Not Me.Enabled Then Exit Sub

        'Note: setting enabled to false prevents RefreshView call an additional LoadAvlues call
        Me.Enabled = False

        ' Both panels are emptied even when UOMs are hidden, so no stale UOM labels stay behind.
        ClearPanel(ValuePanel)
        ClearPanel(UomPanel)

        UomPanel.Visible = ShowUom
        Splitter1.Visible = ShowUom
        ' Each tree is scanned only when shown and non-empty; both add to the same panels, since
        ' label positions include each tree's own Top.
        If frmPKMMain.TreeViewDataView.Visible AndAlso frmPKMMain.TreeViewDataView.Nodes.Count > 0 Then
            LoadValueControls(frmPKMMain.TreeViewDataView.Nodes(0))
        End If
        If frmPKMMain.TreeViewDataViewGlobals.Visible AndAlso frmPKMMain.TreeViewDataViewGlobals.Nodes.Count > 0 Then
            LoadValueControls(frmPKMMain.TreeViewDataViewGlobals.Nodes(0))
        End If
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Clear runs first and disposal follows from the copied array, which is what still holds the
    ''' references. Disposal goes through BeginInvoke so a control whose event started this reload,
    ''' such as a clicked label or a committing editor, is not destroyed while its handler is still
    ''' running; without a window handle BeginInvoke cannot be used, so disposal is immediate.
    ''' </summary>
    Private Sub ClearPanel(ByVal aPanel As Control)
        Dim oldControls(aPanel.Controls.Count - 1) As Control
        aPanel.Controls.CopyTo(oldControls, 0)
        aPanel.Controls.Clear()
        For Each oldControl As Control In oldControls
            ' The shared value editor is owned through frmPKMMain.MainForm.editCtrl and disposed
            ' by DisplayValueEditControl when replaced, not here.
            If oldControl Is frmPKMMain.MainForm.editCtrl Then Continue For
            If Me.IsHandleCreated Then
                Me.BeginInvoke(New MethodInvoker(AddressOf oldControl.Dispose))
            Else
                oldControl.Dispose()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recursive walk. A node gets a label only if its model object is neither a KMEntity nor a
    ''' String and its row lies fully inside the tree's height (Top &gt;= 0, Bottom &lt;= Height).
    ''' Other nodes get childControl cleared so they point to no old label. Children whose top is
    ''' below the tree's height are not visited, which ends the walk past the visible rows; a node
    ''' without a Tag ends its whole branch.
    ''' </summary>
    Private Sub LoadValueControls(ByVal aNode As TreeNode)
        If aNode.Tag Is Nothing Then Exit Sub
        If aNode.Tag.kmobject.GetType IsNot GetType(KMEntity) AndAlso aNode.Tag.kmobject.GetType IsNot GetType(String) _
                AndAlso aNode.Bounds.Top >= 0 AndAlso aNode.IsVisible AndAlso aNode.Bounds.Bottom <= aNode.TreeView.Height Then
            Dim vLabel As Label = CreateValueLabel(aNode)
            ' Node data and label reference each other: childControl points to the label and the
            ' label's Tag to the node, which ChildControl_Clicked and DisplayEditValue rely on.
            aNode.Tag.childControl = vLabel
            ValuePanel.Controls.Add(vLabel)
            vLabel.Tag = aNode
            If m_ShowUom Then
                ' A UOM label is added only for entity attributes whose value format carries a
                ' unit.
                If aNode.Tag.kmobject.GetType Is GetType(KMEntAttribute) AndAlso ValueFormatLib.ValueFormatReader.HasUOM(aNode.Tag.kmobject.valueformat) Then
                    vLabel = CreateUOMLabel(aNode)
                    UomPanel.Controls.Add(vLabel)
                    vLabel.Tag = aNode
                End If
            End If
        Else
            aNode.Tag.childControl = Nothing
        End If
        Dim aChild As TreeNode
        For Each aChild In aNode.Nodes
            If aChild.Bounds.Top <= aChild.TreeView.Height Then
                LoadValueControls(aChild)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resolves the attribute whose unit is shown: a reference uses its direct source attribute if
    ''' set, else its embedded attribute; any other type returns Nothing. Only an entity attribute's
    ''' ValueEdit flag can disable the label.
    ''' </summary>
    Private Function CreateUOMLabel(ByVal aNode As TreeNode) As Label
        Dim aEntAtt As KMEntAttribute
        Dim ValueEnabled As Boolean = True
        If aNode.Tag.kmobject.GetType Is GetType(KMReference) Then
            If aNode.Tag.kmobject.DirectSourceAttribute IsNot Nothing Then
                aEntAtt = aNode.Tag.kmobject.DirectSourceAttribute
            Else
                aEntAtt = aNode.Tag.kmobject.EmbAttribute
            End If
        ElseIf aNode.Tag.kmobject.GetType Is GetType(KMEntAttribute) Then
            aEntAtt = aNode.Tag.kmobject
            ValueEnabled = CType(aNode.Tag.kmobject, KMEntAttribute).ValueEdit
        Else : Exit Function
        End If
        Dim strValue As String = ValueFormatLib.ValueFormatReader.ExtractUOM(aEntAtt.ValueFormat)
        Dim vLabel As New Label
        With vLabel
            ' UseMnemonic is off so an "&" in the text shows literally.
            .UseMnemonic = False
            .ForeColor = CType(aNode.TreeView, TreeViewWithControls).LocalVarColor
            .BackColor = SystemColors.Window
            .BorderStyle = BorderStyle.FixedSingle
            .TextAlign = ContentAlignment.TopLeft

            .Text = strValue
            ' Row alignment: Y = tree Top + row Y + 1 with Height = ItemHeight - 2 leaves one
            ' pixel above and below. Example: Top 0, row Y 36, ItemHeight 18 gives a label at Y
            ' 37, 16 pixels high.
            .Location = New Point(0, aNode.TreeView.Top + aNode.Bounds.Y + 1)
            .AutoEllipsis = True
            .AutoSize = False
            .Height = aNode.TreeView.ItemHeight - 2
            .Width = UomPanel.Width
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right
            .Enabled = ValueEnabled
        End With
        AddHandler vLabel.Click, AddressOf ChildControl_Clicked
        Return vLabel
    End Function

    ''' <summary>
    ''' A reference shows its direct source attribute's value, or else its embedded value, with an
    ''' empty format; an entity attribute shows its own value in its own format and passes on its
    ''' ValueEdit flag. Any other type returns Nothing. The text shown is the result of FormatValue.
    ''' </summary>
    Private Function CreateValueLabel(ByVal aNode As TreeNode) As Label
        Dim strValue As String
        Dim strFormat As String
        Dim vLabel As Label
        Dim ValueEnabled As Boolean = True
        If aNode.Tag.kmobject.GetType Is GetType(KMReference) Then
            If aNode.Tag.kmobject.DirectSourceAttribute IsNot Nothing Then
                strValue = aNode.Tag.kmobject.DirectSourceAttribute.Value
                strFormat = ""
            Else
                strValue = aNode.Tag.kmobject.EmbeddedValue
                strFormat = ""
            End If
        ElseIf aNode.Tag.kmobject.GetType Is GetType(KMEntAttribute) Then
            strValue = aNode.Tag.kmobject.value
            strFormat = aNode.Tag.kmobject.ValueFormat
            ValueEnabled = CType(aNode.Tag.kmobject, KMEntAttribute).ValueEdit
        Else : Exit Function
        End If
        strValue = ValueFormatLib.ValueFormatReader.FormatValue(strValue, strFormat, False)
        vLabel = New Label
        With vLabel
            .UseMnemonic = False
            .ForeColor = CType(aNode.TreeView, TreeViewWithControls).LocalVarColor
            .BackColor = SystemColors.Window
            .BorderStyle = BorderStyle.FixedSingle
            .TextAlign = ContentAlignment.TopLeft

            .Text = strValue
            .Location = New Point(0, aNode.TreeView.Top + aNode.Bounds.Y + 1)
            .AutoEllipsis = True
            .AutoSize = False
            .Height = aNode.TreeView.ItemHeight - 2
            .Width = ValuePanel.Width
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right
            ' Attributes that are not editable appear as disabled labels.
            .Enabled = ValueEnabled
        End With
        AddHandler vLabel.Click, AddressOf ChildControl_Clicked
        Return vLabel
    End Function

    ''' <summary>
    ''' sender.tag is the owning TreeNode; its tree's range selection is cleared before the node
    ''' becomes the single selection, then the editor opens.
    ''' </summary>
    Private Sub ChildControl_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' function for selecting the label and setting the treeview to the owner node
        sender.tag.Treeview.isRangeSelected = False
        sender.tag.Treeview.clearRange()
        sender.tag.Treeview.SelectedNode = sender.tag
        DisplayEditValue(CType(sender, Label))
    End Sub

    ''' <summary>
    ''' Follows label, TreeNode, tag data, model object, and resolves the attribute to edit the same
    ''' way the label builders do.
    ''' </summary>
    Private Sub DisplayEditValue(ByVal ChildControl As Label)
        Dim tAToBeChanged As KMEntAttribute = Nothing
        Dim tObj As Object

        tObj = ChildControl.Tag.tag.kmobject
        If Not tObj Is Nothing Then
            If tObj.GetType Is GetType(KMEntAttribute) Then
                tAToBeChanged = CType(tObj, KMEntAttribute)
            ElseIf tObj.GetType Is GetType(KMReference) Then
                If Not tObj.DirectSourceAttribute Is Nothing Then
                    tAToBeChanged = tObj.DirectSourceAttribute
                Else
                    tAToBeChanged = tObj.embAttribute
                End If
            End If
        End If

        ' DisplayValueEditControl reads the last derivation expression, so an attribute with none
        ' first gets one holding its current value.
        If tAToBeChanged.Derivation.ExpressionList.Length < 1 Then
            tAToBeChanged.Derivation.AppendExpression(tAToBeChanged.Value, frmPKMMain.MainForm.GenerateGUID("D"), Nothing)
        End If

        ' The panel holding the label decides which editor opens.
        If ChildControl.Parent Is ValuePanel Then
            DisplayValueEditControl(tAToBeChanged, ChildControl)
        Else
            DisplayUomEditControl(tAToBeChanged, ChildControl)
        End If
    End Sub

    ''' <summary>
    ''' Lets other code open a label's editor as if it were clicked; ignored while hidden or when
    ''' the label is not in ValuePanel, so UOM labels cannot be opened this way.
    ''' </summary>
    Public Sub SelectValue(ByVal ChildControl As Label)
        If Not Me.Visible Then Exit Sub

        For Each tControl As System.Windows.Forms.Control In ValuePanel.Controls()
            If tControl Is ChildControl Then
                ChildControl_Clicked(tControl, Nothing)
                Exit For
            End If
        Next
    End Sub

    Private Function DisplayValueEditControl(ByVal tAtt As KMEntAttribute, ByVal ChildControl As Label) As Control
        Dim lastExpression As KMDExp = tAtt.Derivation.ExpressionList.Item(tAtt.Derivation.ExpressionList.Length)
        Dim eCtrl As Control
        ' A last expression such as "=red|green|blue|" is a pick list: TrimStart drops "=", Trim
        ' drops the outer "|", and Split yields "red", "green", "blue" for a DropDownList combo
        ' that accepts only those. Anything else gets a free-text TextBox.
        If lastExpression.DExpression.StartsWith("=") AndAlso _
                    lastExpression.DExpression.IndexOf("|") >= 0 Then
            eCtrl = New ComboBox
            With CType(eCtrl, ComboBox)
                .Items.AddRange(lastExpression.DExpression.TrimStart(CType("=", Char)).Trim(CType("|", Char)).Split(CType("|", Char)))
                .DropDownStyle = ComboBoxStyle.DropDownList
            End With
        Else
            eCtrl = New TextBox
            With CType(eCtrl, TextBox)
            End With
        End If

        With eCtrl
            .Show()
            ' Text is set before any handler is attached, so selecting the current value in a
            ' combo does not fire a commit.
            .Text = tAtt.Value
            .AutoSize = False
            .Width = ChildControl.Width
            .Height = 21
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right
            ' Placed two pixels above the label and 21 high, so the editor covers the label's row.
            .Location = New Point(ChildControl.Location.X, ChildControl.Location.Y - 2)
            ' Tag holds the attribute; the commit and Escape handlers read sender.tag.value from
            ' it.
            .Tag = tAtt
        End With
        Try
            AddEditControlHandlers(eCtrl)
            ' Both key handlers run on each key: EditControlKeyPressed for Enter and Escape,
            ' TextBox_CharacterEntered for the variable prompts.
            AddHandler eCtrl.KeyPress, AddressOf TextBox_CharacterEntered

        Catch ex As Exception

        End Try

        Try
            ' For a TextBox the cast throws and the empty Catch skips it, so only combos commit on
            ' a selection change.
            AddHandler CType(eCtrl, ComboBox).SelectedIndexChanged, AddressOf EditControlLeave
        Catch ex As Exception
        End Try

        Try
            ' The previous editor is taken out of ValuePanel and disposed once it has no parent;
            ' the new one then takes its place in editCtrl, which later reloads leave alone.
            ValuePanel.Controls.Remove(frmPKMMain.MainForm.editCtrl)
            If frmPKMMain.MainForm.editCtrl IsNot Nothing AndAlso frmPKMMain.MainForm.editCtrl.Parent Is Nothing Then
                frmPKMMain.MainForm.editCtrl.Dispose()
            End If
        Catch ex As Exception

        End Try
        ValuePanel.Controls.Add(eCtrl)
        frmPKMMain.MainForm.editCtrl = eCtrl
        eCtrl.BringToFront()
        eCtrl.Select()
        Try
            ' Opens the list at once; for a TextBox the failed cast is ignored.
            CType(eCtrl, ComboBox).DroppedDown = True
        Catch ex As Exception

        End Try

        Return eCtrl
    End Function

    ''' <summary>
    ''' The UOM combo lists the units GetUoms returns for the format and starts at the current unit.
    ''' It is not kept in editCtrl, so the next reload disposes it through ClearPanel; its commit
    ''' handler is attached after Text is set, so only a user choice fires it.
    ''' </summary>
    Private Function DisplayUomEditControl(ByVal tAtt As KMEntAttribute, _
                                            ByVal ChildControl As Label) As Control
        Dim eCtrl As Control = New ComboBox
        UomPanel.Controls.Add(eCtrl)
        With CType(eCtrl, ComboBox)
            .Items.AddRange(ValueFormatLib.ValueFormatter.GetUoms(tAtt.ValueFormat, frmPKMMain.pkmDoc))
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Show()
            .Text = ValueFormatLib.ValueFormatReader.ExtractUOM(tAtt.ValueFormat)

            .AutoSize = False
            .Width = ChildControl.Width
            .Height = 21
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right
            .Location = New Point(ChildControl.Location.X, ChildControl.Location.Y - 2)
            .Tag = tAtt
            .BringToFront()
            .DroppedDown = True
        End With
        AddHandler CType(eCtrl, ComboBox).SelectedIndexChanged, AddressOf UomEditControlLeave

        Return eCtrl
    End Function

    Private Sub AddEditControlHandlers(ByVal eCtrl As Control)
        Try
            AddHandler eCtrl.Validated, AddressOf EditControlLeave
            AddHandler eCtrl.GotFocus, AddressOf EditControlGotFocus
            AddHandler eCtrl.KeyPress, AddressOf EditControlKeyPressed

        Catch ex As Exception

        End Try
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Choosing the unit already in the format just hides the combo, with no undo snapshot or
    ''' reload. A different unit is written into the value format by ReformatUOM after an undo
    ''' snapshot, then the labels are rebuilt and focus returns to the tree.
    ''' </summary>
    Private Sub UomEditControlLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmPKMMain.EnableEditMenus()
        If sender.text <> ValueFormatLib.ValueFormatReader.ExtractUOM(sender.tag.valueformat) Then
            frmPKMMain.saveInUndoStack()
            sender.tag.valueformat = ValueFormatLib.ValueFormatReader.ReformatUOM( _
                            sender.tag.valueformat, sender.text)
        Else
            sender.visible = False
            Exit Sub
        End If
        frmPKMMain.MarkModified()

        LoadAttributeValues(m_ShowUom)
        FocusCurrentTree()
    End Sub

    ''' <summary>
    ''' Text starting with "=" is a list: "=" alone is refused and focus stays in the editor. After
    ''' dropping "=" and splitting on "|", a single part in brilaNo or evmeTra is stored as a plain
    ''' value, so "=5" is kept as typed. Otherwise the parts become a list: "=%red|blue" gives "red"
    ''' and "blue", with "%" removed from the first entry, which is also passed on its own.
    ''' Unchanged plain text only hides the editor and adds no undo snapshot.
    ''' </summary>
    Private Sub EditControlLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmPKMMain.EnableEditMenus()
        If sender.text.startswith("=") Then
            If sender.text = "=" Then
                MsgBox("A list must contain one or more values. ", MsgBoxStyle.Exclamation)
                sender.focus()
                Return
            End If
            Dim tAtts() As String = sender.text.trimstart("=").split("|"c)
            If tAtts.Length < 2 AndAlso _
               (frmPKMMain.AppType = ApplicationType.brilaNo OrElse _
                frmPKMMain.AppType = ApplicationType.evmeTra) Then
                If sender.text <> sender.tag.value Then
                    frmPKMMain.saveInUndoStack()
                    ItemEditor.EditAttributeValue(sender.tag, CType(sender.text, String), False)
                Else
                    sender.visible = False
                    Exit Sub
                End If
            Else
                frmPKMMain.saveInUndoStack()
                tAtts(0) = tAtts(0).Replace("%", "")
                ItemEditor.EditAttributeListValue(sender.tag, tAtts, tAtts(0))
            End If
        Else
            If sender.text <> sender.tag.value Then
                frmPKMMain.saveInUndoStack()
                ItemEditor.EditAttributeValue(sender.tag, CType(sender.text, String), False)
            Else
                sender.visible = False
                Exit Sub
            End If
        End If

        ' Dependent values are recalculated before the document is marked modified and the labels
        ' are rebuilt with the new values.
        CompleteAttUpdate(sender.tag)

        frmPKMMain.MarkModified()

        LoadAttributeValues(m_ShowUom)
        FocusCurrentTree()
    End Sub

    ''' <summary>
    ''' Runs only for application types above brilaNo other than evmeTra, so it depends on the order
    ''' of the ApplicationType values. An attribute named "EmbededAttribute" is recalculated through
    ''' its parent before domain values refresh; any other attribute refreshes domain values first
    ''' and then propagates the change. Global and local variables, the open globals form, the rules
    ''' panel and, in brilaNoDesign, the 3D display follow.
    ''' </summary>
    Private Sub CompleteAttUpdate(ByVal tAttr As KMEntAttribute)
        If frmPKMMain.AppType > ApplicationType.brilaNo AndAlso frmPKMMain.AppType <> ApplicationType.evmeTra Then
            If tAttr.Name.Equals("EmbededAttribute") Then
                frmPKMMain.calculateAttribueValue(frmPKMMain.CurrentPKM, tAttr.ParentObject, tAttr, False)
                frmPKMMain.updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value)
            Else
                frmPKMMain.updateDomainAttributeValues(frmPKMMain.CurrentPKM.PropertyList(2).Value)
                frmPKMMain.propagateAttributeChange(tAttr)
            End If
            frmPKMMain.calculateGlobalVarValues()

            frmPKMMain.calculateLocalVarValues()
            If Not frmPKMMain.frmGlobal Is Nothing Then
                frmPKMMain.frmGlobal.UpdateGlobalVariablesValues()
            End If
            frmPKMMain.TreeViewDataView.ReloadRulesPanel(tAttr)
            If frmPKMMain.AppType = ApplicationType.brilaNoDesign Then
                CObj(frmPKMMain.MainForm).handleUpdate3DDisplay(tAttr)
            End If
        End If

    End Sub

    Private Sub EditControlGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmPKMMain.DisableEditMenus()
    End Sub

    ''' <summary>
    ''' Escape (27) restores the attribute's value and Enter (13) keeps the text; both are marked
    ''' handled so no character is inserted, and moving focus to the tree lets the editor's
    ''' Validated handler commit or, for unchanged text, hide it.
    ''' </summary>
    Private Sub EditControlKeyPressed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyInt As Integer = AscW(e.KeyChar)
        Select Case KeyInt
            Case 27, 13
                e.Handled = True
                If KeyInt = 27 Then
                    sender.text = sender.tag.value
                End If
                FocusCurrentTree()
        End Select
    End Sub

    ''' <summary>
    ''' True only for the key right after a "?", since the last line of TextBox_CharacterEntered
    ''' resets it on each key; this is what makes "?{" and "?[" start the pickers.
    ''' </summary>
    Dim promptforVar As Boolean
    ''' <summary>
    ''' Handles the key after "?": "{" picks a variable and "[" picks an alert name. The "?" already
    ''' typed is removed and the bracket itself is suppressed.
    ''' </summary>
    Public Sub TextBox_CharacterEntered(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim newtext As String
        Dim newselectionstart As Integer
        Dim KeyInt As Integer
        Dim keychar As Char
        Dim tDV As FindVars
        Dim promptstr As String
        Dim canceled As Boolean

        keychar = e.KeyChar
        newtext = sender.Text
        newselectionstart = sender.SelectionStart
        KeyInt = AscW(keychar)
        If keychar = "?" Then
            If frmPKMMain.AppType = ApplicationType.brilaNo OrElse frmPKMMain.AppType = ApplicationType.evmeTra Then
                promptforVar = False
            Else
                promptforVar = True
            End If
        End If

        If promptforVar And keychar = "{" Then
            ' The "?" just before the caret is removed, because the "{" itself is never inserted
            ' (Handled). Example: "a?" with the caret at 2 becomes "a" with the caret at 1, then
            ' "{{x}}" (a local) or "{x}" (a global) is inserted at 1.
            newtext = newtext.Substring(0, newselectionstart - 1) & newtext.Substring(newselectionstart)
            newselectionstart = newselectionstart - 1
            e.Handled = True
            tDV = New FindVars(frmPKMMain, "", False, False, False)
            canceled = PromptForVariable(tDV, sender)
            ' When nothing is picked the text is left as it was, "?" included, and only the "{" is
            ' dropped.
            If tDV.selectedVar = "" Then
                Exit Sub
            End If
            ' PromptForVariable's result picks the form: True gives "{{name}}", False gives
            ' "{name}".
            promptstr = If(canceled, "{{" & tDV.selectedVar & "}}", "{" & tDV.selectedVar & "}")
            sender.Text = newtext.Insert(newselectionstart, promptstr)
            sender.SelectionLength = 0
            If canceled Then
                ' Adding 4 skips the two pairs of braces in "{{name}}" so the caret lands right
                ' after the insert; the 2 below does the same for "{name}".
                sender.SelectionStart = newselectionstart + tDV.selectedVar.Length + 4
                sender.Focus()
                If tDV.isnewname Then
                    ' A new variable is shown by refreshing the locals form; errors from that
                    ' refresh are ignored.
                    Try
                        frmPKMMain.frmLocal.DisplayPKMData()
                    Catch

                    End Try
                End If
            Else
                sender.SelectionStart = newselectionstart + tDV.selectedVar.Length + 2
                sender.Focus()
                If tDV.isnewname Then
                    Try
                        frmPKMMain.frmGlobal.DisplayPKMData()
                    Catch

                    End Try
                End If

            End If
        ElseIf promptforVar And keychar = "[" Then
            ' Same "?" removal as for "{".
            newtext = newtext.Substring(0, newselectionstart - 1) & newtext.Substring(newselectionstart)
            newselectionstart = newselectionstart - 1
            e.Handled = True
            tDV = New FindVars(frmPKMMain, "", False, True, False)
            frmPKMMain.frmTopOff()
            tDV.ShowDialog(sender)
            frmPKMMain.frmTopOn()
            ' The picker's screen position is saved to the user properties on each use.
            frmPKMMain.userProp.frmFindVariables = tDV.Location.X.ToString & "," & tDV.Location.Y.ToString
            frmPKMMain.saveUserProperties()
            If tDV.selectedVar = "" Then
                Exit Sub
            End If
            promptstr = "[" & tDV.selectedVar & "]"
            sender.Text = newtext.Insert(newselectionstart, promptstr)
            ' Adding 2 covers the "[" and "]".
            sender.SelectionStart = newselectionstart + tDV.selectedVar.Length + 2
            sender.SelectionLength = 0
            sender.Focus()
            Dim aUserAlert As KMAlert
            Dim alertExists As Boolean = True
            ' The loop clears alertExists when a user alert of the same name exists, ignoring
            ' case, so a name is appended only when it is not yet in the user alert list.
            For Each aUserAlert In frmPKMMain.CurrentPKM.UserAlertList
                If aUserAlert.Name.ToUpper = tDV.selectedVar.ToUpper Then
                    alertExists = False
                    Exit For
                End If
            Next
            If alertExists Then
                frmPKMMain.CurrentPKM.AppendUserAlert(tDV.selectedVar, frmPKMMain.ec.emailAddress, Nothing)
                If frmPKMMain.formAlertManager IsNot Nothing Then
                    frmPKMMain.formAlertManager.updateGrid()
                End If
            End If

        End If
        promptforVar = (keychar = "?")
    End Sub

    ''' <summary>
    ''' Shows the picker, then registers a name not yet known. Returns True for a local pick, an
    ''' empty pick, or when no attribute is current (after a message); returns False for a global
    ''' pick.
    ''' </summary>
    Public Function PromptForVariable(ByRef dv As FindVars, ByVal Sender As TextBox) As Boolean
        frmPKMMain.frmTopOff()
        dv.ShowDialog(Sender)
        frmPKMMain.frmTopOn()
        frmPKMMain.userProp.frmFindVariables = dv.Location.X.ToString & "," & dv.Location.Y.ToString
        frmPKMMain.saveUserProperties()
        If dv.selectedVar = "" Then
            Return True
        End If

        If dv.isLocal Then
            If frmPKMMain.CurrentAttribute Is Nothing Then
                frmPKMMain.frmTopOff()
                Dim msg As String = TextCust.GetMessageText("pnlGrid.textBox_CharacterEntered.1")
                Dim caption As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(msg, MsgBoxStyle.Exclamation, caption)
                frmPKMMain.frmTopOn()
                Return True
            End If
            ' A local is new unless it starts with "undefined" or matches, ignoring case, an
            ' attribute of the current entity or a local reference of the current attribute; a new
            ' one is added as "L" + name + a fresh GUID, while a single space adds nothing.
            dv.isnewname = True
            If dv.selectedVar.StartsWith("undefined") Then
                dv.isnewname = False
            Else
                For Each tAtt As KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList
                    If tAtt.Name.ToUpper = dv.selectedVar.ToUpper Then
                        dv.isnewname = False
                        Exit For
                    End If
                Next
            End If
            If dv.isnewname AndAlso Not frmPKMMain.CurrentAttribute Is Nothing Then
                For Each tLocal As KMReference In frmPKMMain.CurrentAttribute.LocalReferenceList
                    If tLocal.name.ToUpper = dv.selectedVar.ToUpper Then
                        dv.isnewname = False
                        Exit For
                    End If
                Next
            End If
            If dv.isnewname Then
                If dv.selectedVar = " " Then
                    Return True
                Else
                    Dim tGuid As Guid = System.Guid.NewGuid()
                    Dim tname As String = "L" & dv.selectedVar & tGuid.ToString
                    frmPKMMain.CurrentAttribute.AppendLocalReference(tname, "", False, Nothing)
                End If
            End If
            Return True
        End If
        ' Same test against the global references; a new global is added as "G" + name, so "width"
        ' becomes "Gwidth".
        Dim isnewname As Boolean = True
        If dv.selectedVar.StartsWith("undefined") Then
            isnewname = False
        Else
            For Each tRef As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
                If tRef.name.ToUpper = dv.selectedVar.ToUpper Then
                    isnewname = False
                    Exit For
                End If
            Next
        End If
        If isnewname Then
            If dv.selectedVar = " " Then
                Return False
            Else
                Dim tname As String = "G" & dv.selectedVar
                frmPKMMain.CurrentPKM.AppendGlobalReference(tname, "", False, Nothing)
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Both menu properties are cleared so the control shows no context menu of its own.
    ''' </summary>
    Private Sub ValueView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ContextMenuStrip = Nothing
        Me.ContextMenu = Nothing
    End Sub

    ''' <summary>
    ''' Clicking empty panel space returns focus to the tree, which also lets an open editor
    ''' validate and commit.
    ''' </summary>
    Private Sub ValueView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ValuePanel.MouseClick, UomPanel.MouseClick
        FocusCurrentTree()
    End Sub

    Private Sub FocusCurrentTree()
        frmPKMMain.CurrentTreeDV.Focus()
        frmPKMMain.CurrentTreeDV.Select()
    End Sub

    Private Sub Splitter1_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Splitter1.LocationChanged
        RaiseEvent ValueSplitterMoved(Splitter1.Location.X)
    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        RaiseEvent ValueSplitterMoved(e.X)
    End Sub

End Class
