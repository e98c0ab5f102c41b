' Provides a modal dialog that creates or edits one item of a knowledge model, either an entity or
' an attribute, and writes the user's choices back into it. EditItem or CreateItem sets the mode
' and shows the dialog. The OK handler calls SaveEditor, which inserts a new item when creating,
' validates it and saves the name, value or value list, and the type, function and data-dictionary
' properties. The type and function combo boxes are filled from an XML data dictionary stored as
' an embedded resource. The isAutoSelect flag keeps the dictionary combo's change handler from
' reloading those lists while they are being filled in code. The shared helpers
' (EditAttributeValue, IsList, EditAttributeListValue) keep an attribute's value and the
' expression that EditAttributeListValue and LoadAttribute read in step.
Imports ElbeVik
Public Class ItemEditor
    ''' <summary>
    ''' Item being edited; in Create mode it is set by SaveEditor to the newly inserted entity or
    ''' attribute.
    ''' </summary>
    Dim EditingItem As KMSystemDef
    ''' <summary>
    ''' Parent entity, only set by CreateItem; new items are appended to it, and the default "ATT"
    ''' numbering scans its attributes.
    ''' </summary>
    Dim pEnt As KMEntity
    ''' <summary>
    ''' Stays None until EditItem or CreateItem runs; in None, SaveEditor matches neither branch and
    ''' returns False, so OK never closes the dialog.
    ''' </summary>
    Dim eMode As EditMode = EditMode.None
    ''' <summary>
    ''' True while LoadSysdefProperties sets the dictionary combo in code, so the
    ''' SelectedIndexChanged handler clears the type and function lists but does not refill them.
    ''' </summary>
    Dim isAutoSelect As Boolean
    ''' <summary>
    ''' Builds the dialog in a neutral state: customized control texts, application-type
    ''' restrictions, value-formatter tables from the main document, and the four fixed
    ''' data-dictionary names.
    ''' </summary>
    Sub New(ByVal Title As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.isAutoSelect = False
        ' Load Item Editor Contols
        LoadItemEditorControls()
        ' Each text loader keeps the designer text when the customization lookup returns an empty
        ' string.
        LoadValueEditorControls()

        ' Runs before any item is loaded, so the attribute choice is already disabled in evmeTra
        ' when EditItem or CreateItem sets the radio buttons.
        EnableAppType()

        ' Set Title
        Me.Text = Title
        ' Set check box for list
        chkList.Checked = False
        ' Set tables in value formatter
        Me.ValueFormatter1.LoadTables(frmPKMMain.pkmDoc)
        ' Set size of dialog
        Me.Height = Me.pnlAtt.Bottom - 130

        '*********Populate Data Dictionary Combo Box*********
        populateCbDataDictionary()

    End Sub

    ''' <summary>
    ''' In evmeTra only entities can be made. Rules-fixed stays hidden in both application types.
    ''' </summary>
    Private Sub EnableAppType()
        If frmPKMMain.AppType = ApplicationType.evmeTra Then

            Me.rbAttribute.Enabled = False
            Me.cbxRulesFixed.Visible = False
        ElseIf frmPKMMain.AppType = ApplicationType.brilaNo Then

            Me.cbxRulesFixed.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Only sets Cancel; nothing is saved and, in Create mode, nothing has been inserted yet,
    ''' because insertion happens in SaveEditor.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The list panel and the single-value panel are shown exclusively, so only one of
    ''' txtLstAttValues or txtAttValue is in view at a time.
    ''' </summary>
    Private Sub chkList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkList.CheckedChanged
        Me.pnlIntAttList.Visible = CBool(sender.checked)
        Me.pnlIntAttValue.Visible = CBool(Not sender.checked)
    End Sub

    ''' <summary>
    ''' Loads an existing KMEntity or KMEntAttribute into the controls and shows the dialog modally.
    ''' Saving happens inside the OK handler before the dialog closes, so when this returns OK the
    ''' item is already changed. The main form's top-most state is switched off around ShowDialog so
    ''' the dialog can sit above it.
    ''' </summary>
    Public Function EditItem(ByVal Item As Object) As DialogResult
        'First set editing mode to edit (used in OK button click procedure
        eMode = EditMode.Edit
        ' assign item
        EditingItem = CType(Item, KMSystemDef)
        'Load text box
        Me.txtItemName.Text = Item.Name
        'Locks the radio buttons according to item type
        EnableItemType(Item.GetType)
        'Specialized tasks for different item types

        'Load attribute properties if this is an attribute
        If Item.GetType Is GetType(KMEntAttribute) Then
            'Call to functions to handle derivations.
            LoadAttribute(CType(Item, KMEntAttribute))

            'try to format the incoming attribute value
            Me.ValueFormatter1.Value = Item.value

        End If

        'disables the ability to switch types when you are editing
        Me.pnlRb.Enabled = False
        'Loads the Sysdef properties
        LoadSysdefProperties(Item)

        'Turn off the Top Most property of frmPKMMain
        frmPKMMain.MainForm.frmTopOff()

        'Shows the form as a dialog and captures returned result
        Dim result As DialogResult = Me.ShowDialog()
        'Turn on the Top Most property of frmPKMMain
        frmPKMMain.MainForm.frmTopOn()
        Return result

    End Function
    ''' <summary>
    ''' These strings must match the Case labels in populateComboBoxes exactly; any other name loads
    ''' no type or function lists.
    ''' </summary>
    Private Sub populateCbDataDictionary()
        Me.cbDataDictionary.Items.Clear()
        Me.cbDataDictionary.Items.Add("3-D Solid")
        Me.cbDataDictionary.Items.Add("Planar Geometry")
        Me.cbDataDictionary.Items.Add("PLCS")
        Me.cbDataDictionary.Items.Add("Trainer")

    End Sub
    ''' <summary>
    ''' Maps a dictionary display name to a resource base name and the resource entry that holds its
    ''' XML. An empty or unknown name matches no case and leaves both combos empty.
    ''' </summary>
    Private Sub populateComboBoxes(ByVal dataDictionaryName As String)
        Select Case dataDictionaryName
            Case "3-D Solid"
                Me.populateComboBoxesByDictionary("brilaNo.DD_3D-Solid", "dataDictionary3d")
            Case "Planar Geometry"
                Me.populateComboBoxesByDictionary("brilaNo.DD_PlanarGeometry", "dataDictionaryPlanar")
            Case "PLCS"
                Me.populateComboBoxesByDictionary("brilaNo.DD_PLCS", "dataDictionaryPLCS")
            Case "Trainer"
                Me.populateComboBoxesByDictionary("brilaNo.DD_Training", "dataDictionaryTrainer")
        End Select
    End Sub
    ''' <summary>
    ''' Reads the dictionary XML string from the main form's assembly resources. Below the root's
    ''' first child, it picks the sub-entity named 'Attributes' or 'Entities' according to the radio
    ''' buttons. It then adds each child Ent-Name of its 'Types' and 'Functions' sub-entities to
    ''' cbType and cbFunction, each after a leading blank entry. Items are appended, not replaced,
    ''' so callers clear the combos first.
    ''' </summary>
    Private Sub populateComboBoxesByDictionary(ByVal resourceFileName As String, ByVal resourceName As String)
        Dim dd As New XML.XmlDocument
        Dim typeConfig As XML.XmlElement
        Dim functionConfig As XML.XmlElement
        Dim rm As New Resources.ResourceManager(resourceFileName, frmPKMMain.MainForm.GetType().Assembly)
        Dim prevDoc As String = CType(rm.GetObject(resourceName), String)
        ' A missing resource entry leaves both combos as they are instead of failing.
        If prevDoc Is Nothing Then Exit Sub

        dd.LoadXml(prevDoc)
        typeConfig = CType(dd.FirstChild.SelectSingleNode("KM-Entity"), XML.XmlElement)

        If Me.rbAttribute.Checked Then
            ' The XPath predicate matches the Ent-Name element whose text is exactly 'Attributes';
            ' ParentNode climbs to its KM-Entity. The resource must contain this node, or the
            ' ParentNode call fails on Nothing.
            typeConfig = CType(typeConfig.SelectSingleNode("Sub-Entity-List/KM-Entity/Ent-Name [.='Attributes']").ParentNode, XML.XmlElement)
            functionConfig = CType(typeConfig.SelectSingleNode("Sub-Entity-List/KM-Entity/Ent-Name [.='Types']").ParentNode, XML.XmlElement)
            Dim dde As XML.XmlElement
            ' The blank first entry lets the user choose "no type"; LoadSysdefProperties also
            ' selects it when the stored type is empty.
            Me.cbType.Items.Add("")
            For Each dde In functionConfig.SelectSingleNode("Sub-Entity-List").ChildNodes
                Me.cbType.Items.Add(dde.SelectSingleNode("Ent-Name").InnerText)
            Next dde
            functionConfig = CType(typeConfig.SelectSingleNode("Sub-Entity-List/KM-Entity/Ent-Name [.='Functions']").ParentNode, XML.XmlElement)
            Me.cbFunction.Items.Add("")
            For Each dde In functionConfig.SelectSingleNode("Sub-Entity-List").ChildNodes
                Me.cbFunction.Items.Add(dde.SelectSingleNode("Ent-Name").InnerText)

            Next dde
        Else
            typeConfig = CType(typeConfig.SelectSingleNode("Sub-Entity-List/KM-Entity/Ent-Name [.='Entities']").ParentNode, XML.XmlElement)
            functionConfig = CType(typeConfig.SelectSingleNode("Sub-Entity-List/KM-Entity/Ent-Name [.='Types']").ParentNode, XML.XmlElement)
            Dim dde As XML.XmlElement
            Me.cbType.Items.Add("")
            For Each dde In functionConfig.SelectSingleNode("Sub-Entity-List").ChildNodes
                Me.cbType.Items.Add(dde.SelectSingleNode("Ent-Name").InnerText)

            Next dde
            functionConfig = CType(typeConfig.SelectSingleNode("Sub-Entity-List/KM-Entity/Ent-Name [.='Functions']").ParentNode, XML.XmlElement)
            Me.cbFunction.Items.Add("")
            For Each dde In functionConfig.SelectSingleNode("Sub-Entity-List").ChildNodes
                Me.cbFunction.Items.Add(dde.SelectSingleNode("Ent-Name").InnerText)
            Next dde
        End If
    End Sub


    ''' <summary>
    ''' Setting a radio button can raise rbEntity_CheckedChanged, which clears the type and function
    ''' combos. EditItem therefore calls this before LoadSysdefProperties refills them.
    ''' </summary>
    Private Sub EnableItemType(ByVal ItemType As Type)
        If ItemType Is GetType(KMEntAttribute) Then
            Me.cbxValueFixed.Visible = True
            rbAttribute.Checked = True
        ElseIf ItemType Is GetType(KMEntity) Then
            rbEntity.Checked = True
            Me.cbxValueFixed.Visible = False
        End If
        Me.txtItemName.Focus()
    End Sub

    ''' <summary>
    ''' Opens the dialog to create a new entity or attribute under ParentItem. DestType preselects
    ''' the kind, and Strict locks that choice. The new item is inserted and saved by SaveEditor
    ''' during the OK click, not here.
    ''' </summary>
    Public Function CreateItem(ByVal ParentItem As KMEntity, ByVal DestType As Type, Optional ByVal Strict As Boolean = False) As Object
        'First set editing mode to create (used in OK button click procedure
        eMode = EditMode.Create

        ' assign item
        pEnt = ParentItem


        Me.rbEntity.Checked = (DestType Is GetType(KMEntity))
        Me.rbAttribute.Checked = Not Me.rbEntity.Checked

        ' With Strict False the user may still switch between entity and attribute before pressing
        ' OK.
        Me.pnlRb.Enabled = Not Strict
        'Turn off the Top Most property of frmPKMMain
        frmPKMMain.MainForm.frmTopOff()


        If Me.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Turn on the Top Most property of frmPKMMain
            frmPKMMain.MainForm.frmTopOn()

            Return CObj(EditingItem).delete
        End If
        'Turn on the Top Most property of frmPKMMain
        frmPKMMain.MainForm.frmTopOn()

        Return Nothing
    End Function

    ''' <summary>
    ''' Copies an attribute's edit permissions and value into the controls. It decides between list
    ''' mode and single-value mode from the expression at ExpressionList.Length.
    ''' </summary>
    Private Sub LoadAttribute(ByVal Attribute As KMEntAttribute)

        Me.pnlIntAttribute.Enabled = Attribute.NameEdit
        Me.pnlValue.Enabled = Attribute.ValueEdit

        ' Set value is fixed checkbox to not value edit
        Me.cbxValueFixed.Checked = Not Attribute.ValueEdit

        ' Guarantees that an expression exists, so the lookup by Length on the next line has an
        ' entry to read.
        If Attribute.Derivation.ExpressionList.Length < 1 Then
            Attribute.Derivation.AppendExpression("", frmPKMMain.GenerateGUID("D"), Nothing)
        End If
        Dim dexp As KMDExp = Attribute.Derivation.ExpressionList.item(Attribute.Derivation.ExpressionList.Length)
        ' A list is stored as an expression starting with "=" that contains "|"; IsList applies
        ' the same test.
        If dexp.DExpression.StartsWith("=") And dexp.DExpression.Contains("|") Then
            ' This is a list
            chkList.Checked = True

            ' Turns the stored list into one option per line. For example, "=red|green|" loses
            ' "=", then the outer "|", giving "red|green", then "red" and "green" on two lines.
            Me.txtLstAttValues.Text = dexp.DExpression.TrimStart("=").Trim("|").Replace("|", vbCrLf)
            Me.txtAttValue.Text = Attribute.Value
        ElseIf dexp.DExpression.StartsWith("=") Then
            'we are assuming, for now, that any =formatted value address
            'is going to be an attribute.
            Me.txtAttValue.Text = dexp.DExpression

        Else
            chkList.Checked = False

            Me.txtAttValue.Text = Attribute.Value

        End If
    End Sub

    ''' <summary>
    ''' Fills the fixed-flag boxes and selects the stored dictionary, type and function.
    ''' isAutoSelect is raised first because assigning cbDataDictionary.SelectedItem can fire its
    ''' change handler, which clears the combos. The handler therefore leaves the refilling to the
    ''' explicit populateComboBoxes call below, and the lists are not filled twice.
    ''' </summary>
    Private Sub LoadSysdefProperties(ByVal EditItem As Object)
        ' Set fixed item checkbox
        Me.SysDefCheckBox.Checked = CBool(EditItem.SysDef)

        'Load Sysdef Properties
        isAutoSelect = True
        Dim retStr As String
        Dim dataDictionary As String
        Dim typeStr As String = CStr(EditItem.sType)
        retStr = CStr(EditItem.sFunction)
        dataDictionary = CStr(EditItem.sDataDictionary)

            If Not EditItem.sDataDictionary.Equals("") Then
                dataDictionary = CStr(EditItem.sDataDictionary)
            End If


        ' When an item has a type or function but no dictionary, "3-D Solid" is assumed unless the
        ' user has set a non-empty default. An item with all three empty keeps "", which selects
        ' no dictionary and loads no lists.
        If dataDictionary.Equals("") And Not (typeStr.Equals("") And retStr.Equals("")) Then
            dataDictionary = "3-D Solid"

            If frmPKMMain.userProp.DataDictionaryDefault IsNot Nothing AndAlso frmPKMMain.userProp.DataDictionaryDefault.Length <> 0 Then
                dataDictionary = frmPKMMain.userProp.DataDictionaryDefault
            End If
        End If
        Me.cbDataDictionary.SelectedItem = dataDictionary
        '*********Populate Data Dictionary Combo Boxes*********
        populateComboBoxes(dataDictionary)

        ' Matching ignores case, and the last match wins. An empty stored type matches the blank
        ' first entry.
        Dim item As String
        For Each item In Me.cbType.Items
            If item.ToUpper.Equals(typeStr.ToUpper) Then
                Me.cbType.SelectedItem = item
            End If
        Next
        For Each item In Me.cbFunction.Items
            If item.ToUpper.Equals(retStr.ToUpper) Then
                Me.cbFunction.SelectedItem = item
            End If
        Next


        Me.cbxNameFixed.Checked = Not EditItem.NameEdit
        Try
            ' Any exception while reading RuleEdit is ignored; the flag is cleared on both paths.
            Me.cbxRulesFixed.Checked = Not EditItem.RuleEdit
        Catch ex As Exception
            isAutoSelect = False
        End Try
        isAutoSelect = False
    End Sub


    ''' <summary>
    ''' Sets the attribute value and, if an expression exists, copies the value into its expression
    ''' at index Length. With ReplaceList False, a list expression is kept, so the value changes but
    ''' its options survive. With True, as the editor passes, the list is overwritten by the single
    ''' value.
    ''' </summary>
    Public Shared Sub EditAttributeValue(ByVal Attr As KMEntAttribute, ByVal Value As String, _
                                    ByVal ReplaceList As Boolean)
        Attr.Value = Value

        If Attr.Derivation.ExpressionList.Length > 0 Then
            Dim dexp As KMDExp = Attr.Derivation.ExpressionList.item(Attr.Derivation.ExpressionList.Length)
            If Not IsList(dexp) OrElse ReplaceList Then
                dexp.DExpression = Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' True only for "=" followed later by "|", such as "=a|b". Any exception, for example a
    ''' Nothing expression, counts as not a list.
    ''' </summary>
    Public Shared Function IsList(ByVal DExp As KMDExp) As Boolean
        Try
            Return DExp.DExpression.StartsWith("=") AndAlso DExp.DExpression.IndexOf("|") > 0
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Replaces the attribute's options with nAttValues. If the expression was already a list, the
    ''' value becomes SelectedValue. Otherwise the current value is kept when it appears among the
    ''' new options. The expression text itself is rebuilt by WizardPanelControl.BuildAttValues.
    ''' </summary>
    Public Shared Sub EditAttributeListValue(ByVal Attr As KMEntAttribute, _
                            ByVal nAttValues As String(), ByVal SelectedValue As String)

        Dim DExp As KMDExp = Attr.Derivation.ExpressionList.item(Attr.Derivation.ExpressionList.Length)
        If IsList(DExp) Then
            Attr.Value = SelectedValue
        Else
            Dim lst As New ArrayList(nAttValues)
            If Not lst.Contains(Attr.Value) Then
                Attr.Value = SelectedValue
            End If
        End If

        DExp.DExpression = WizardPanelControl.BuildAttValues(nAttValues)

    End Sub

    ''' <summary>
    ''' The dialog closes only when SaveEditor succeeds; after a validation message it stays open
    ''' for correction.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If SaveEditor() Then
            'recalculate attribute if it's a formula
            If Me.txtAttValue.Text.StartsWith("=") And Not Me.txtAttValue.Text.Contains("|") And Not frmPKMMain.CurrentAttribute Is Nothing Then
                frmPKMMain.MainForm.calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, frmPKMMain.CurrentAttribute, True)
                Me.ValueFormatter1.Value = frmPKMMain.CurrentAttribute.Value
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True after a successful save and marks the document modified. Failing validation
    ''' falls through to the function's default return value, False.
    ''' </summary>
    Private Function SaveEditor() As Boolean
        If eMode = EditMode.Create Then
            ' In Create mode the item is inserted before validation so the same save routines
            ' serve both modes.
            If Me.rbAttribute.Checked Then
                EditingItem = InsertAttribute(pEnt)
                If ValidateAndSaveAttribute(CType(EditingItem, KMEntAttribute)) Then
                    frmPKMMain.MarkModified()
                    Return True
                End If
            ElseIf Me.rbEntity.Checked Then
                EditingItem = InsertEntity(pEnt, Me.txtItemName.Text)
                If ValidateAndSaveEntity(CType(EditingItem, KMEntity)) Then
                    frmPKMMain.MarkModified()
                    Return True
                End If
            End If
            ' Reached only when validation failed, so the just-inserted item is removed and the
            ' parent is not left with a half-made child.
            CObj(EditingItem).delete()
        ElseIf eMode = EditMode.Edit Then
            If Me.rbAttribute.Checked Then
                If ValidateAndSaveAttribute(CType(EditingItem, KMEntAttribute)) Then
                    frmPKMMain.MarkModified()
                    Return True
                End If
            ElseIf Me.rbEntity.Checked Then
                If ValidateAndSaveEntity(CType(EditingItem, KMEntity)) Then
                    frmPKMMain.MarkModified()
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Appends a named sub-entity with a new ID from GenerateGUID with prefix "E".
    ''' </summary>
    Public Shared Function InsertEntity(ByVal ParentEntity As KMEntity, ByVal Name As String) As KMEntity
        Return ParentEntity.AppendSubEntity(Name, frmPKMMain.GenerateGUID("E"))
    End Function

    ''' <summary>
    ''' Appends an attribute named from txtItemName through a late-bound call on the parent. It
    ''' gives the attribute an empty expression, because LoadAttribute, EditAttributeValue and
    ''' EditAttributeListValue all work on the expression at index Length.
    ''' </summary>
    Private Overloads Function InsertAttribute(ByVal ParentEntity As Object) As KMEntAttribute

        Dim att As KMEntAttribute = _
            CType(ParentEntity.AppendAttribute(Me.txtItemName.Text, frmPKMMain.GenerateGUID("A")), KMEntAttribute)

        'create a new derivation for the attribute
        att.Derivation.AppendExpression("", frmPKMMain.GenerateGUID("D"), Nothing)

        Return att
    End Function

    ''' <summary>
    ''' A name of only spaces counts as empty. The undo snapshot is taken before any change, so undo
    ''' restores the prior name and properties.
    ''' </summary>
    Private Function ValidateAndSaveEntity(ByVal eItem As KMEntity) As Boolean
        'Validate Entity Name
        If Me.txtItemName.Text.Trim <> "" Then

            frmPKMMain.saveInUndoStack()

            eItem.Name = Me.txtItemName.Text
            SaveSysDefProperties(eItem)
            Return True
        Else
            Dim message As String = TextCust.GetMessageText("ItemEditor.EntName")
            Dim msgboxHeader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(message, MsgBoxStyle.Exclamation, msgboxHeader)
        End If
    End Function
    ''' <summary>
    ''' Checks in order: duplicate name on frmPKMMain.CurrentEntity, purely numeric name (for
    ''' example "12" is refused, "ATT12" accepted), then blank name. Only after these does it write
    ''' the value or list, name, value-fixed flag, rule flag where applicable, and sysdef
    ''' properties.
    ''' </summary>
    Private Function ValidateAndSaveAttribute(ByVal eItem As KMEntAttribute) As Boolean
        'Check to see if name is used
        If frmPKMMain.CurrentEntity.HasAttNamed(Me.txtItemName.Text, eItem) Then
            Dim message As String = TextCust.GetMessageText("ItemEditor.AttNameUsed.1")
            Dim msgboxHeader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(message, MsgBoxStyle.Exclamation, msgboxHeader)
            Me.txtItemName.Focus()
            Return False
        End If
        'Make sure the attribute name is OK before anything is saved
        If IsNumeric(Me.txtItemName.Text) Then
            Dim errMess As String
            errMess = TextCust.GetMessageText("pnlGrid.NumAtt")
            ' The built-in text is used when no customized message exists.
            If errMess = "" Then errMess = "Attributes may not have purely numeric names."
            Dim header As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(errMess, MsgBoxStyle.Exclamation, header)
            Return False
        End If

        'Validate Attribute Name
        If Me.txtItemName.Text.Trim <> "" Then
            'Save the Attribute Value 

            If Not Me.chkList.Checked Then
                frmPKMMain.saveInUndoStack()
                Dim sValue As String = Me.txtAttValue.Text
                ' For formulas every "%" is removed, so "=A%*2" is stored as "=A*2"; plain values
                ' keep their "%".
                If sValue.Trim.StartsWith("=") Then
                    sValue = sValue.Replace("%", "")
                End If

                ItemEditor.EditAttributeValue(eItem, sValue, True)
            ElseIf Me.txtLstAttValues.Text.Trim = "" Then
                Dim message As String = TextCust.GetMessageText("ItemEditor.DropListValue")
                Dim msgboxHeader As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(message, MsgBoxStyle.Exclamation, msgboxHeader)
                Exit Function

            Else


                ' Sizes the array to the number of lines (three lines give indices 0 to 2) and
                ' copies them in order.
                Dim nAttValues(Me.txtLstAttValues.Lines.Length - 1) As String
                Me.txtLstAttValues.Lines.CopyTo(nAttValues, 0)


                frmPKMMain.saveInUndoStack()
                ' Keeps the current value if it is still one of the options; otherwise the first
                ' line becomes the value.
                ItemEditor.EditAttributeListValue(eItem, nAttValues, If(Array.IndexOf(nAttValues, eItem.Value) >= 0, eItem.Value, nAttValues(0)))
            End If
            'Save the Attribute Name 
            If Not eItem.Name.Equals(Me.txtItemName.Text) Then eItem.Name = Me.txtItemName.Text


            'Save Value is fixed option setting
            eItem.ValueEdit = Not Me.cbxValueFixed.Checked

            ' RuleEdit is written only when AppType comes after brilaNo. Otherwise the
            ' item's rule flag is left unchanged.
            If frmPKMMain.AppType > ApplicationType.brilaNo Then
                eItem.RuleEdit = Not Me.cbxRulesFixed.Checked
            End If

            SaveSysDefProperties(eItem)

            Return True

        Else
            Dim message As String = TextCust.GetMessageText("ItemEditor.AttName")
            Dim msgboxHeader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(message, MsgBoxStyle.Exclamation, msgboxHeader)
        End If

    End Function

    ''' <summary>
    ''' Uses late binding, so it works for both entities and attributes that expose these
    ''' properties. Type and function are written only when both a dictionary and that combo have a
    ''' selection; otherwise the old values stay.
    ''' </summary>
    Private Sub SaveSysDefProperties(ByVal eItem As Object)
        ' Save fixed item setting
        eItem.SysDef = Me.SysDefCheckBox.Checked

        ' Save Type property if not nothing
        If Not Me.cbDataDictionary.SelectedItem Is Nothing And Not Me.cbType.SelectedItem Is Nothing Then
            eItem.sType = Me.cbType.SelectedItem
            'String is immutable so no need to clone 
        End If

        ' Save Function property if not nothing
        If Not Me.cbDataDictionary.SelectedItem Is Nothing And Not Me.cbFunction.SelectedItem Is Nothing Then
            eItem.sFunction = Me.cbFunction.SelectedItem
            'String is immutable so no need to clone 
        End If
        ' Save Data Dicitionary property	
        If Not Me.cbDataDictionary.SelectedItem Is Nothing Then
            ' An empty type and function clear the dictionary too. LoadSysdefProperties then keeps
            ' such an item without a dictionary instead of applying the default.
            If eItem.sFunction.Equals("") And eItem.sType.Equals("") Then
                eItem.sDataDictionary = ""
            Else
                eItem.sDataDictionary = Me.cbDataDictionary.SelectedItem
            End If

        End If


        ' Save Name is fixed property
        eItem.NameEdit = Not Me.cbxNameFixed.Checked

    End Sub
    ''' <summary>
    ''' While the multi-line list box has focus, Enter must start a new line instead of pressing OK,
    ''' so the accept button is removed until focus leaves.
    ''' </summary>
    Private Sub txtLstAttValues_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLstAttValues.GotFocus
        Me.AcceptButton = Nothing
    End Sub

    Private Sub txtLstAttValues_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLstAttValues.LostFocus
        Me.AcceptButton = Me.OK_Button
    End Sub

    ''' <summary>
    ''' Handles both fixed boxes: each checked box disables the panel it guards, so fixed names or
    ''' values cannot be typed in the dialog.
    ''' </summary>
    Private Sub cbxNameEdit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxNameFixed.CheckedChanged, cbxValueFixed.CheckedChanged
        Me.pnlIntAttribute.Enabled = Not Me.cbxNameFixed.Checked
        Me.pnlValue.Enabled = Not Me.cbxValueFixed.Checked
    End Sub

    ''' <summary>
    ''' Runs for both radio buttons, so it fires twice on a switch: once for the button being
    ''' cleared and once for the button being set. Attribute-only controls show only for a checked
    ''' attribute button.
    ''' </summary>
    Private Sub rbEntity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbEntity.CheckedChanged, rbAttribute.CheckedChanged
        If sender Is Me.rbAttribute AndAlso CBool(sender.checked) Then
            Me.EditTemplatesLinkLabel.Visible = True
            Me.pnlAtt.Visible = True
            Me.chkList.Visible = True


        Else
            Me.EditTemplatesLinkLabel.Visible = False
            Me.pnlAtt.Visible = False
            Me.chkList.Visible = False
            ' The formatter's visibility follows cmdFormat.Tag, where 1 means the formatter is
            ' expanded.
            Me.ValueFormatter1.Visible = (Me.cmdFormat.Tag = 1)
        End If

        Dim test
        ' Default names are only suggested while creating, never when editing.
        If sender.checked And (eMode = brilaNo.EditMode.Create) Then

            ' Set default name for attribute if checked
            If sender Is Me.rbEntity Then

                ' Chars(3) throws when the name is shorter than four characters; the exception is
                ' ignored, so test keeps no character.
                Try

                    test = Me.txtItemName.Text.Chars(3)
                Catch ex As Exception

                End Try
                ' Replaces a name that looks like an automatic attribute name, or an empty one.
                ' For example, "ATT3" has '3' at position 3, so it becomes "New Entity"; a
                ' user-typed name is left alone.
                If (Me.txtItemName.Text.Contains("ATT") And Char.IsNumber(CChar(test))) Or Me.txtItemName.Text = "" Then
                    Me.txtItemName.Text = "New Entity"
                    EnableItemType(GetType(KMEntity))
                End If
            ElseIf sender Is Me.rbAttribute Then
                If Me.txtItemName.Text = "New Entity" Or Me.txtItemName.Text = "" Then
                    Dim defaultNumber As Integer = 1
                    ' Finds one more than the highest "ATT" number. For example, with ATT1, ATT4
                    ' and Color: 1 becomes 2 after ATT1 and 5 after ATT4, and Color is skipped,
                    ' giving "ATT5". A suffix that is not a number, such as "ATTx", fails CInt and
                    ' is skipped.
                    For Each att As KMEntAttribute In pEnt.AttributeList
                        If att.Name.StartsWith("ATT") Then
                            Try
                                If defaultNumber <= CInt(att.Name.Substring(3)) Then
                                    defaultNumber = CInt(att.Name.Substring(3)) + 1
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                    Me.txtItemName.Text = "ATT" + defaultNumber.ToString
                    EnableItemType(GetType(KMEntAttribute))
                End If
            End If
        End If

        ' Attributes and entities use different Types and Functions lists in the dictionary, so
        ' every type switch clears the dictionary choice and both lists; the user must pick a
        ' dictionary again.
        Me.cbDataDictionary.SelectedItem = Nothing
        Me.cbType.SelectedItem = Nothing
        Me.cbType.Items.Clear()
        Me.cbFunction.SelectedItem = Nothing
        Me.cbFunction.Items.Clear()

    End Sub


    Private Sub ItemEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Make sure the format button isn't visible
        Me.cmdFormat.Visible = False

        ' In evmeTra the tab at index 1 is removed; a missing tab is ignored.
        If frmPKMMain.AppType = ApplicationType.evmeTra Then
            Try
                Me.TabControl1.TabPages.RemoveAt(1)
            Catch ex As Exception

            End Try
        End If
    End Sub


    Private Sub ItemEditor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Focus textbox if shown
        Me.txtItemName.Focus()
    End Sub



    ''' <summary>
    ''' Keeps the formatter preview in step with each keystroke in the value box.
    ''' </summary>
    Private Sub txtAttValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAttValue.TextChanged
        ' Show same value in format template control
        Me.ValueFormatter1.Value = sender.text
    End Sub

    ''' <summary>
    ''' Opens the template editor on the main document. If it reports changes, it saves the document
    ''' to VftPath, reloads the formatter tables and applies again the format selected before
    ''' editing. That format is captured beforehand because reloading can change the selection.
    ''' </summary>
    Private Sub EditTemplatesLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles EditTemplatesLinkLabel.LinkClicked

        Dim vftEditor As New ValueFormatLib.VftEditor
        Dim doc As Xml.XmlDocument = frmPKMMain.pkmDoc
        Dim fScheme As String = Me.ValueFormatter1.SelectedFormat

        If vftEditor.EditTemplates(doc) Then
            doc.Save(frmPKMMain.VftPath)
            Me.ValueFormatter1.LoadTables(frmPKMMain.pkmDoc)
            Try
                ' The numeric flag tells EditFormat whether the current value parses as a number;
                ' any failure here is ignored.
                Me.ValueFormatter1.EditFormat(fScheme, IsNumeric(Me.txtAttValue.Text))
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tag toggles between 0 (collapsed) and 1 (expanded). For example, Tag 0 becomes 1: the
    ''' caption reads "Hide", the height becomes pnlAtt.Bottom + 120, and the formatter is shown.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormat.Click

        ' Check tag to see if the list is visible
        If sender.Tag = 0 Then
            sender.tag = 1
        Else
            sender.tag = 0
        End If

        If sender.tag = 0 Then
            ' Set size to hide 
            sender.text = "Format"
            Me.Height = sender.Bottom + 200
            sender.imageindex = 0
        Else
            ' Set size to show list
            sender.text = "Hide"
            Me.Height = Me.pnlAtt.Bottom + 120
            sender.imageindex = 1
        End If

        'Toggle visibility of Value Formatter Control
        Me.ValueFormatter1.Visible = (sender.tag = 1)
    End Sub

    ''' <summary>
    ''' Each control text comes from the customization table by key; an empty result leaves the
    ''' designer text unchanged.
    ''' </summary>
    Private Sub LoadItemEditorControls()
        Dim value As String
        ' OK Button (text)
        value = TextCust.GetControlText("ItemEditor.OK_Button.Text")
        If value.Length > 0 Then Me.OK_Button.Text = value
        ' Cancel Button (text)
        value = TextCust.GetControlText("ItemEditor.Cancel_Button.Text")
        If value.Length > 0 Then Me.Cancel_Button.Text = value
        'EditTemplatesLinkLabel (text
        value = TextCust.GetControlText("ItemEditor.EditTemplatesLinkLabel.Text")
        If value.Length > 0 Then Me.EditTemplatesLinkLabel.Text = value
        'PropertiesTabPage (text)
        value = TextCust.GetControlText("ItemEditor.PropertiesTabPage.Text")
        If value.Length > 0 Then Me.PropertiesTabPage.Text = value
        'cbxRulesFixed (text)
        value = TextCust.GetControlText("ItemEditor.cbxRulesFixed.Text")
        If value.Length > 0 Then Me.cbxRulesFixed.Text = value
        'cbxValueFixed (text)
        value = TextCust.GetControlText("ItemEditor.cbxValueFixed.Text")
        If value.Length > 0 Then Me.cbxValueFixed.Text = value
        'Label3 (text)
        value = TextCust.GetControlText("ItemEditor.Label3.Text")
        If value.Length > 0 Then Me.Label3.Text = value
        'cbxNameFixed (text)
        value = TextCust.GetControlText("ItemEditor.cbxNameFixed.Text")
        If value.Length > 0 Then Me.cbxNameFixed.Text = value
        'Label4 (text)
        value = TextCust.GetControlText("ItemEditor.Label4.Text")
        If value.Length > 0 Then Me.Label4.Text = value
        'SysDefCheckBox (text)
        value = TextCust.GetControlText("ItemEditor.SysDefCheckBox.Text")
        If value.Length > 0 Then Me.SysDefCheckBox.Text = value
        'General Tab Page (text)
        value = TextCust.GetControlText("ItemEditor.GeneralTabPage.Text")
        If value.Length > 0 Then Me.GeneralTabPage.Text = value
        'pnlIntAttValue (Text)
        value = TextCust.GetControlText("ItemEditor.pnlIntAttValue.Text")
        If value.Length > 0 Then Me.pnlIntAttValue.Text = value
        'lblAttValue (text)
        value = TextCust.GetControlText("ItemEditor.lblAttValue.Text")
        If value.Length > 0 Then Me.lblAttValue.Text = value
        'cmdFormat (text)
        value = TextCust.GetControlText("ItemEditor.Button1.Text")
        If value.Length > 0 Then Me.cmdFormat.Text = value
        'pnlIntAttList (Text)
        value = TextCust.GetControlText("ItemEditor.pnlIntAttList.Text")
        If value.Length > 0 Then Me.pnlIntAttList.Text = value
        'Label2 (text)
        value = TextCust.GetControlText("ItemEditor.Label2.Text")
        If value.Length > 0 Then Me.Label2.Text = value
        'Lable1 (text)
        value = TextCust.GetControlText("ItemEditor.Label1.Text")
        If value.Length > 0 Then Me.Label1.Text = value
        'rbEntity.Text
        value = TextCust.GetControlText("ItemEditor.rbEntity.Text")
        If value.Length > 0 Then Me.rbEntity.Text = value
        'rbAttribute.Text
        value = TextCust.GetControlText("ItemEditor.rbAttribute.Text")
        If value.Length > 0 Then Me.rbAttribute.Text = value
        'pnlIntAttribute.Text
        value = TextCust.GetControlText("ItemEditor.pnlIntAttribute.Text")
        If value.Length > 0 Then Me.pnlIntAttribute.Text = value
        'chkList.Text
        value = TextCust.GetControlText("ItemEditor.chkList.Text")
        If value.Length > 0 Then Me.chkList.Text = value
        'Label10.Text
        value = TextCust.GetControlText("ItemEditor.Label10.Text")
        If value.Length > 0 Then Me.Label10.Text = value
    End Sub
    ''' <summary>
    ''' Passes customized label texts to the embedded value formatter, with the same rule that an
    ''' empty result keeps its default.
    ''' </summary>
    Private Sub LoadValueEditorControls()
        Dim value As String
        ' Load Value Formatter controls
        ' Load Value Formatter
        'Culture label text
        value = TextCust.GetControlText("ValueFormatter.Label1.Text")
        If value.Length > 0 Then Me.ValueFormatter1.CultureLabel = value
        'Template Label text
        value = TextCust.GetControlText("ValueFormatter.Label2.Text")
        If value.Length > 0 Then Me.ValueFormatter1.TemplateLabel = value
        'Category label text
        value = TextCust.GetControlText("ValueFormatter.Label3.Text")
        If value.Length > 0 Then Me.ValueFormatter1.CategoryLabel = value
        'Enumration label text
        value = TextCust.GetControlText("ValueFormatter.Label4.Text")
        If value.Length > 0 Then Me.ValueFormatter1.EnumLabel = value
        'grpOptions property
        value = TextCust.GetControlText("ValueFormatter.grpOptions.Text")
        If value.Length > 0 Then Me.ValueFormatter1.grpOptionsLabel = value
        'sciNotationCheckBox
        value = TextCust.GetControlText("ValueFormatter.SciNotationCheckBox.Text")
        If value.Length > 0 Then Me.ValueFormatter1.sciNotationCheckBoxLabel = value
        'Label8.text: Ues Ueom label
        value = TextCust.GetControlText("ValueFormatter.Label8.Text")
        If value.Length > 0 Then Me.ValueFormatter1.UomLabel = value
        'Label6.Text: Precision label
        value = TextCust.GetControlText("ValueFormatter.Label6.Text")
        If value.Length > 0 Then Me.ValueFormatter1.PrecisionLabel = value
        'Label5.Text: Format label
        value = TextCust.GetControlText("ValueFormatter.Label5.Text")
        If value.Length > 0 Then Me.ValueFormatter1.FormatLabel = value
        'cbxOtherUOM
        value = TextCust.GetControlText("ValuFormatter.cbxOtherUom.Text")
        If value.Length > 0 Then Me.ValueFormatter1.cbxOtherUomLabel = value
        'SampleGroupBox  'Note:  'SampleLabel = sampleValue when format is set
        value = TextCust.GetControlText("ValueFormatter.SampleGroupBox.Text")
        If value.Length > 0 Then Me.ValueFormatter1.SampleGroupBoxLabel = value
        'GroupBox1: 'Note: Text is tag
        value = TextCust.GetControlText("ValueFormatter.GroupBox1.Text")
        If value.Length > 0 Then Me.ValueFormatter1.groupBox1Label = value

    End Sub

    ''' <summary>
    ''' Always empties both lists, because populateComboBoxesByDictionary only appends. It refills
    ''' them only for a user selection; during LoadSysdefProperties, isAutoSelect defers the refill
    ''' to that method.
    ''' </summary>
    Private Sub cbDataDictionary_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDataDictionary.SelectedIndexChanged
        Me.cbType.SelectedItem = Nothing
        Me.cbType.Items.Clear()
        Me.cbFunction.SelectedItem = Nothing
        Me.cbFunction.Items.Clear()

        'populate combo boxes based on selected data Dictionary
        If Me.isAutoSelect = False And Not Me.cbDataDictionary.SelectedItem Is Nothing Then
            populateComboBoxes(Me.cbDataDictionary.SelectedItem)
        End If
    End Sub
End Class
