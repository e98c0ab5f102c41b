' Edits an XML document of format tables in a modal dialog. The caller passes the document to
' EditTemplates. The form then fills cascading combo boxes for table, category and enumeration,
' plus option panels bound to the chosen enumeration's format entries. Choosing a table reloads
' categories, choosing a category reloads enumerations, and choosing an enumeration reloads the
' option panels. Toolbar actions add or remove Format-Table, Value-Format, VF-Enum and UOM
' Format-Selection nodes directly in that shared document, then rebuild the affected combo boxes.
' The table named "Default" is the source that new categories and enumerations are copied from,
' and its toolbar editing buttons are disabled.
Imports System.Globalization
Imports System.Xml

Public Class VftEditor
    ''' <summary>
    ''' Returns the selected table through an implicit conversion, or Nothing when no table is
    ''' selected.
    ''' </summary>
    Private ReadOnly Property CurrentTemplate() As FormatTable
        Get
            Return TemplateComboBox.SelectedItem
        End Get
    End Property

    Private ReadOnly Property CurrentCategory() As FormatCategory
        Get
            Return CategoryComboBox.SelectedItem
        End Get
    End Property

    Private ReadOnly Property CurrentEnumeration() As FormatEnumeration
        Get
            Return EnumerationComboBox.SelectedItem
        End Get
    End Property

    ''' <summary>
    ''' Set only by EditTemplates; every editing method exits early while it is still Nothing.
    ''' </summary>
    Private _tables As XmlDocument
    Private ReadOnly Property TablesDoc() As XmlDocument
        Get
            Return Me._tables
        End Get
    End Property

    ''' <summary>
    ''' Allows the user to edit the tables and their associated rules
    ''' </summary>
    Public Function EditTemplates(ByVal TablesDocument As XmlDocument) As Boolean
        ' Without a document the dialog is never shown; returning Nothing from a Boolean function
        ' gives the caller False.
        If (TablesDocument Is Nothing) Then
            Return Nothing
        End If

        Me._tables = TablesDocument

        LoadTables()

        ' Only an OK result returns True; any other result reaches End Function without a Return,
        ' so the caller gets the default False.
        If Me.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the table list from the Format-Table children of the root Format-Tables element,
    ''' wrapping each in a FormatTable; the options group is disabled while the list is rebuilt.
    ''' </summary>
    Private Sub LoadTables()
        TemplateComboBox.Items.Clear()
        TemplateComboBox.DisplayMember = "Name"
        grpOptions.Enabled = False
        If TablesDoc Is Nothing Then Exit Sub

        Dim node As XmlNode = TablesDoc.SelectSingleNode("Format-Tables")
        For Each t As XmlNode In node.SelectNodes("Format-Table")
            TemplateComboBox.Items.Add(New FormatTable(t))
        Next
        ' Selecting index 0 raises TemplateComboBox_SelectedIndexChanged, which cascades into
        ' categories and enumerations; with no tables the index is out of range and the exception
        ' is swallowed.
        Try
            TemplateComboBox.SelectedIndex = 0
        Catch e As Exception
        End Try
        grpOptions.Enabled = True
    End Sub

    Private Sub LoadCategories()
        CategoryComboBox.Items.Clear()
        CategoryComboBox.DisplayMember = "Name"
        ' Categories come from the selected FormatTable object rather than from a fresh query of
        ' the document.
        For Each c As FormatCategory In (TemplateComboBox.SelectedItem).Categories
            CategoryComboBox.Items.Add(c)
        Next
        ' After the refill no category is selected, so LoadEnums empties the enumeration list and
        ' hides the options until the user picks a category.
        LoadEnums()
    End Sub

    Private Sub LoadEnums()
        EnumerationComboBox.Items.Clear()
        EnumerationComboBox.DisplayMember = "Name"
        Dim nEnum As Object

        If Not CurrentCategory Is Nothing Then
            For Each Enumeration As FormatEnumeration In CurrentCategory.Enumerations
                ' The combo holds whatever Clone returns, and the option bindings act on those
                ' objects.
                nEnum = Enumeration.Clone
                EnumerationComboBox.Items.Add(nEnum)
            Next
            ' Selecting the first entry raises EnumerationComboBox_SelectedIndexChanged, which
            ' runs LoadOptions for it.
            EnumerationComboBox.SelectedIndex = 0
        End If


        ' With a single enumeration it stays selected but the combo is disabled, since there is
        ' nothing else to choose.
        EnumerationComboBox.Enabled = EnumerationComboBox.Items.Count > 1
        ' Runs again after the event-driven call so the panels are also reset when no category or
        ' enumeration exists.
        LoadOptions()
    End Sub

    ''' <summary>
    ''' Clears the old binding first; binding "Text" a second time on the same control would throw
    ''' in Windows Forms.
    ''' </summary>
    Private Sub ReBindPrecision(ByVal ValueFormatEnume As FormatEnumeration)
        Me.pnlPrecision.Visible = True
        PrecisionNumericUpDown.DataBindings.Clear()
        PrecisionNumericUpDown.DataBindings.Add("Text", ValueFormatEnume.GetFormat("Precision"), "Value")
    End Sub

    Private Sub SelectCulture(ByVal ValueFormatEnume As FormatEnumeration)
        Me.pnlCulture.Visible = True
        ' The culture is built from the name stored in the enumeration's Culture format.
        Dim ci As CultureInfo = New CultureInfo(ValueFormatEnume.GetFormat("Culture").Value)
        If (ci Is Nothing) Then ci = CultureInfo.CurrentUICulture
        ' Selects the matching CultureInfo among the entries loaded in New. This raises
        ' CultureComboBox_SelectedIndexChanged, which writes the culture name back into the same
        ' format.
        CultureComboBox.SelectedItem = ci
    End Sub

    ''' <summary>
    ''' Same pattern as ReBindPrecision, binding the check box's Checked state to the
    ''' ScientificNotation value.
    ''' </summary>
    Private Sub ReBindSciNotation(ByVal ValueFormatEnume As FormatEnumeration)
        Me.SciNotatationCheckBox.Visible = True
        Me.SciNotatationCheckBox.DataBindings.Clear()
        Me.SciNotatationCheckBox.DataBindings.Add("Checked", ValueFormatEnume.GetFormat("ScientificNotation"), "Value")
    End Sub

    ''' <summary>
    ''' Clears items and bindings before anything else, so an enumeration without a UOM format
    ''' leaves an empty, hidden unit list.
    ''' </summary>
    Private Sub ReBindUoms(ByVal ValueFormatEnume As FormatEnumeration)
        Me.UomComboBox.Items.Clear()
        Me.UomComboBox.DataBindings.Clear()

        Try
            Me.UomComboBox.Items.AddRange(ValueFormatEnume.GetFormat("UOM").Selections.ToArray)
            ' The panel is shown only after AddRange succeeded; when GetFormat("UOM") fails, the
            ' Catch leaves the panel hidden.
            pnlUom.Visible = True
            Me.UomComboBox.DataBindings.Add("Text", ValueFormatEnume.GetFormat("UOM"), "Value")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hides every option panel first, so that only the panels the current category type needs are
    ''' shown again.
    ''' </summary>
    Private Sub LoadOptions()
        Me.pnlDateOptions.Visible = False
        Me.pnlCulture.Visible = False
        Me.pnlPrecision.Visible = False
        Me.pnlUom.Visible = False
        Me.SciNotatationCheckBox.Visible = False
        If CurrentEnumeration Is Nothing Then Exit Sub

        ' The category type picks the panels. Currency, Percent and Angle get culture and
        ' precision, and Number also gets scientific notation. DateTime gets culture plus a format
        ' list, and Phone gets only the format list.
        Select Case DirectCast(CategoryComboBox.SelectedItem, FormatCategory).CategoryType
            Case FormatCategoryType.Currency
                SelectCulture(Me.CurrentEnumeration)
                Me.ReBindPrecision(Me.CurrentEnumeration)
            Case FormatCategoryType.Number
                SelectCulture(Me.CurrentEnumeration)
                Me.ReBindPrecision(Me.CurrentEnumeration)
                Me.ReBindSciNotation(Me.CurrentEnumeration)
            Case FormatCategoryType.Percent
                SelectCulture(Me.CurrentEnumeration)
                Me.ReBindPrecision(Me.CurrentEnumeration)
            Case FormatCategoryType.Angle
                SelectCulture(Me.CurrentEnumeration)
                Me.ReBindPrecision(Me.CurrentEnumeration)
            Case FormatCategoryType.DateTime
                SelectCulture(Me.CurrentEnumeration)
                Me.pnlDateOptions.Visible = True
                ' DateTime and Phone share pnlDateOptions. The list is refilled from the Format
                ' selections, then SelectFormat reselects the stored value.
                FormatComboBox.Items.Clear()
                FormatComboBox.Items.AddRange(Me.CurrentEnumeration.GetFormat("Format").Selections.ToArray)
                Me.SelectFormat(Me.CurrentEnumeration.GetFormat("Format").Value)
            Case FormatCategoryType.Phone
                Me.pnlDateOptions.Visible = True
                FormatComboBox.Items.Clear()
                FormatComboBox.Items.AddRange(Me.CurrentEnumeration.GetFormat("Format").Selections.ToArray)
                Me.SelectFormat(Me.CurrentEnumeration.GetFormat("Format").Value)
        End Select

        ' Units of measure are offered for every category type, whenever the enumeration has a UOM
        ' format.
        Try
            ReBindUoms(Me.CurrentEnumeration)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Compares each item's symbol (late bound) with the stored value and selects the first match.
    ''' If nothing matches, the freshly cleared list stays unselected.
    ''' </summary>
    Private Sub SelectFormat(ByVal Value As String)
        Dim itm As Object
        For Each itm In Me.FormatComboBox.Items
            If itm.symbol = Value Then
                ' Raises FormatComboBox_SelectedIndexChanged, which writes the combo's text back
                ' into the Format value.
                FormatComboBox.SelectedItem = itm
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Categories are reloaded before the buttons are set, so their state reflects the emptied
    ''' category text. Setting the date culture then raises DtCultureComboBox_SelectedIndexChanged,
    ''' which writes the name back to DefaultCulture.
    ''' </summary>
    Private Sub TemplateComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TemplateComboBox.SelectedIndexChanged
        LoadCategories()
        Me.SetToolStripButtons()
        Me.DtCultureComboBox.SelectedItem = CultureInfo.GetCultureInfo(CurrentTemplate.DefaultCulture)
    End Sub

    Private Sub CategoryComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CategoryComboBox.SelectedIndexChanged
        LoadEnums()
        SetToolStripButtons()
    End Sub

    Private Sub EnumerationComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnumerationComboBox.SelectedIndexChanged
        LoadOptions()
        SetToolStripButtons()
    End Sub

    ''' <summary>
    ''' The comparisons use the displayed text, so any table shown exactly as "Default" is treated
    ''' as read-only. Remove buttons also need a non-empty selection at their level.
    ''' </summary>
    Private Sub SetToolStripButtons()
        RemoveTemplateToolStripButton.Enabled = Not (TemplateComboBox.Text = "Default")
        AddCategoriesToolStripButton.Enabled = Not (TemplateComboBox.Text = "Default")
        RemoveCategoriesToolStripButton.Enabled = Not (CategoryComboBox.Text = "") AndAlso Not (TemplateComboBox.Text = "Default")
        AddEnumerationToolStripButton.Enabled = Not (CategoryComboBox.Text = "") AndAlso Not (TemplateComboBox.Text = "Default")
        RemoveEnumerationToolStripButton.Enabled = Not (EnumerationComboBox.Text = "") AndAlso Not (TemplateComboBox.Text = "Default")
        RemoveUOMToolStripButton.Enabled = Not (TemplateComboBox.Text = "Default")
        AddUOMToolStripButton.Enabled = Not (TemplateComboBox.Text = "Default")
    End Sub

    ''' <summary>
    ''' Creates an instance of the ValueFormatEditer
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Both culture lists are filled before any table loads, so SelectCulture and the template
        ' culture selection have entries to match.
        ValueFormatter.LoadCultures(CultureComboBox)
        ValueFormatter.LoadCultures(DtCultureComboBox)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Both buttons only close the form; EditTemplates checks whatever DialogResult the form holds
    ''' at that point.
    ''' </summary>
    Private Sub Accept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click, Button6.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the selected CultureInfo's Name. When no enumeration or culture is selected, the
    ''' late-bound access throws and the exception is swallowed.
    ''' </summary>
    Private Sub CultureComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CultureComboBox.SelectedIndexChanged
        Try
            CurrentEnumeration.GetFormat("Culture").Value = sender.selecteditem.name
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies the selected table under a new name. An empty answer, which InputBox also returns on
    ''' Cancel, aborts.
    ''' </summary>
    Private Sub SaveCurrentTemplateAs()
        If Me.TablesDoc Is Nothing Then Return

        Dim sName As String = GetName("Enter the template name", "Save Template As")
        If (sName <> "") Then
            ' A name already used by a Format-Table cancels the save after a warning, rather than
            ' prompting again as AddTemplate does.
            If TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(sName) & "]") IsNot Nothing Then
                MsgBox("Selected template name is in use, please select another name.", MsgBoxStyle.Exclamation, "")
                Return
            End If
            ' Deep-copies the selected table's node and renames it. For example, saving "Default"
            ' as "Metric" adds a second Format-Table with name "Metric" and the same categories.
            Dim defaultTemplate As XmlElement = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(TemplateComboBox.SelectedItem.Name) & "]").CloneNode(True)
            defaultTemplate.SelectSingleNode("@name").InnerText = sName
            TablesDoc.SelectSingleNode("Format-Tables").AppendChild(defaultTemplate)
            ' Rebuilding resets the selection to the first table; setting Text afterwards selects
            ' the new copy by its display name.
            Me.LoadTables()
            TemplateComboBox.Text = sName
        End If
    End Sub

    Private Sub AddTemplateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddTemplateToolStripButton.Click
        Me.AddTemplate()
    End Sub

    Private Sub AddTemplate()
        If TablesDoc Is Nothing Then Exit Sub

        Dim sName As String
        ' Prompts repeatedly until the name is unused or blank; a blank name abandons the add.
        While True
            sName = GetName("Enter the template name", "Add Template")
            If (sName = "") Then Return

            If TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(sName) & "]") Is Nothing Then
                Exit While
            Else
                MsgBox("Selected template name is in use, please select another name.", MsgBoxStyle.Exclamation, "")
            End If
        End While
        ' The new table starts with no categories and inherits the root's defaultCulture
        ' attribute; categories are added later through AddCategories.
        Dim newTemplate As XmlElement = TablesDoc.SelectSingleNode("Format-Tables").AppendChild(TablesDoc.CreateElement("Format-Table"))
        newTemplate.Attributes.Append(TablesDoc.CreateAttribute("name")).Value = sName
        newTemplate.Attributes.Append(TablesDoc.CreateAttribute("defaultCulture")).Value = TablesDoc.SelectSingleNode("Format-Tables/@defaultCulture").InnerText
        Me.LoadTables()
        TemplateComboBox.Text = sName
    End Sub

    Private Sub RemoveTemplateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveTemplateToolStripButton.Click
        Me.RemoveTemplate(TemplateComboBox.Text)
    End Sub

    Private Sub RemoveTemplate(ByVal TemplateName As String)
        If TablesDoc Is Nothing Then Exit Sub

        If (TemplateName <> "") Then
            ' Removes the Format-Table whose name matches the text. The Default table is protected
            ' only by the disabled button.
            TablesDoc.SelectSingleNode("Format-Tables").RemoveChild(TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(TemplateName) & "]"))
            Me.LoadTables()
        End If
    End Sub

    ''' <summary>
    ''' Returns String result of InputBox with suppied Title and Prompt
    ''' </summary>
    Private Function GetName(ByVal Prompt As String, Optional ByVal Title As String = "") As String
        ' InputBox returns an empty string on Cancel, which every caller treats as "abort".
        Return InputBox(Prompt, Title)
    End Function

    ''' <summary>
    ''' Returns the supplied text as an XPath string literal
    ''' </summary>
    Friend Shared Function XPathLiteral(ByVal value As String) As String
        ' Wraps the value in whichever quote it lacks. "Default" becomes 'Default', and O'Brien
        ' becomes "O'Brien". When both quote kinds occur, concat is used: a'b"c becomes
        ' concat('a',"'",'b"c').
        If Not value.Contains("'") Then Return "'" & value & "'"
        If Not value.Contains("""") Then Return """" & value & """"
        Return "concat('" & value.Replace("'", "',""'"",'") & "')"
    End Function

    Private Sub FormatComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FormatComboBox.SelectedIndexChanged
        ' Stores the combo's Text, which is the displayed form of the chosen item.
        Me.CurrentEnumeration.GetFormat("Format").Value = sender.text
    End Sub

    Private Sub AddCategoryButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddCategoriesToolStripButton.Click
        Me.AddCategories(TemplateComboBox.SelectedItem)
    End Sub

    ''' <summary>
    ''' Asks SelectTemplateCategories for the category types to add; Nothing or an empty array means
    ''' nothing to do.
    ''' </summary>
    Private Sub AddCategories(ByVal Template As FormatTable)
        If Template Is Nothing Then Exit Sub

        Dim sel As New SelectTemplateCategories
        Dim newCat() As FormatCategoryType = sel.GetAvailableCategories(Template)
        If Not newCat Is Nothing Then
            If newCat.Length = 0 Then Exit Sub
            If TablesDoc Is Nothing Then Exit Sub
            Dim tval As XmlNode = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(Template.Name) & "]")
            Dim nCat As XmlNode
            For Each c As FormatCategoryType In newCat
                ' Each new category is a deep copy of the Default table's Value-Format with the
                ' same numeric category. Its Culture values are then reset to the current table's
                ' default culture.
                nCat = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name='Default']/Value-Format[@category='" & Int(c) & "']").CloneNode(True)
                For Each n As XmlNode In nCat.SelectNodes("VF-Enum/VF-Enum-Format[@name='Culture']/@value")
                    n.InnerText = CurrentTemplate.DefaultCulture
                Next
                tval.AppendChild(nCat)
            Next
            ' Reloading categories resets the category selection, so the user must pick the new
            ' category.
            Me.LoadCategories()
        End If
    End Sub

    Private Sub RemoveCategoryButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveCategoriesToolStripButton.Click
        Me.RemoveSelectedCategory()
    End Sub

    ''' <summary>
    ''' Finds the Value-Format by the selected table's name and the numeric category type, removes
    ''' it, then rebuilds the category list.
    ''' </summary>
    Private Sub RemoveSelectedCategory()
        Dim template As XmlDocument = TablesDoc
        If template Is Nothing Then Exit Sub
        Dim theElement As XmlNode = template.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(CStr(TemplateComboBox.SelectedItem.name)) & "]/Value-Format[@category='" & CStr(Int(CategoryComboBox.SelectedItem.categorytype)) & "']")
        theElement.ParentNode.RemoveChild(theElement)
        LoadCategories()
    End Sub

    Private Sub AddEnumButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddEnumerationToolStripButton.Click
        Me.AddEnumeration(DirectCast(CategoryComboBox.SelectedItem, FormatCategory))
    End Sub

    ''' <summary>
    ''' Prompts until the name is unused within the current table and category; a blank name
    ''' abandons the add.
    ''' </summary>
    Private Sub AddEnumeration(ByVal Category As FormatCategory)
        If TablesDoc Is Nothing Then Exit Sub

        Dim sName As String
        Dim tnum As XmlNode
        Dim nenum As XmlNode
        Dim cNode As XmlElement
        While True
            sName = GetName("Enter the enumeration name", "Add Enumeration")
            If (sName = "") Then Return
            tnum = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(Me.CurrentTemplate.Name) & "]/Value-Format[@category='" & Int(Category.CategoryType) & "']/VF-Enum[@name='" & sName & "']")
            If tnum Is Nothing Then
                Exit While
            Else
                MsgBox("Selected enumeration name is in use, please select another name.", MsgBoxStyle.Exclamation, "")
            End If
        End While
        cNode = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(Me.CurrentTemplate.Name) & "]/Value-Format[@category='" & Int(Category.CategoryType) & "']")
        ' Deep-copies a VF-Enum from the Default table's matching category and renames it to the
        ' entered name.
        nenum = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name='Default']/Value-Format[@category='" & Int(Category.CategoryType) & "']/VF-Enum[@name='']").CloneNode(True)
        nenum.SelectSingleNode("@name").InnerText = sName
        cNode.AppendChild(nenum)
        ' After the rebuild the new enumeration is selected by name. Setting the culture combo
        ' then writes the table's default culture into it through
        ' CultureComboBox_SelectedIndexChanged.
        LoadEnums()
        EnumerationComboBox.Text = sName
        CultureComboBox.SelectedItem = CultureInfo.GetCultureInfo(Me.CurrentTemplate.DefaultCulture)

    End Sub

    Private Sub RemoveEnumButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveEnumerationToolStripButton.Click
        Me.RemoveEnumeration(Me.CurrentEnumeration)
    End Sub

    ''' <summary>
    ''' Removes the VF-Enum that matches the enumeration's name under the selected table and
    ''' category, then rebuilds the enumeration list.
    ''' </summary>
    Private Sub RemoveEnumeration(ByVal Enumeration As FormatEnumeration)
        If TablesDoc Is Nothing Then Exit Sub

        Dim theElement As XmlElement
        theElement = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(TemplateComboBox.SelectedItem.name) & "]/Value-Format[@category='" & Int(CategoryComboBox.SelectedItem.CategoryType) & "']/VF-Enum[@name='" & Enumeration.Name & "']")
        theElement.ParentNode.RemoveChild(theElement)
        LoadEnums()
    End Sub

    Private Sub AddUomButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddUOMToolStripButton.Click
        Me.AddUom()
    End Sub

    ''' <summary>
    ''' Needs a selected enumeration. The entered text must not already be a Format-Selection name
    ''' in that enumeration's UOM format.
    ''' </summary>
    Private Sub AddUom()
        If TablesDoc Is Nothing OrElse CurrentEnumeration Is Nothing Then Exit Sub

        Dim sName As String
        Dim nUOM As XmlElement
        Dim tUOM As XmlNode
        Dim mUOM As XmlNode
        While True
            sName = GetName("Enter the symbol for the new unit of measure", "Add unit of measure")
            If (sName = "") Then Return
            tUOM = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(Me.CurrentTemplate.Name) & "]/Value-Format[@category='" & CType(Me.CurrentCategory.CategoryType, Integer) & "']/VF-Enum[@name='" & Me.CurrentEnumeration.Name & "']/VF-Enum-Format[@name='UOM']/Format-Selection[@name='" & sName & "']")
            If tUOM Is Nothing Then
                Exit While
            Else
                MsgBox("Selected UOM symbol name is in use, please select symbol name.", MsgBoxStyle.Exclamation, "")
            End If
        End While
        mUOM = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(Me.CurrentTemplate.Name) & "]/Value-Format[@category='" & CType(Me.CurrentCategory.CategoryType, Integer) & "']/VF-Enum[@name='" & Me.CurrentEnumeration.Name & "']/VF-Enum-Format[@name='UOM']")
        ' An enumeration without units gets a new UOM VF-Enum-Format with an empty value attribute
        ' before its first unit is added.
        If mUOM Is Nothing Then
            mUOM = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(TemplateComboBox.SelectedItem.name) & "]/Value-Format[@category='" & Int(CategoryComboBox.SelectedItem.CategoryType) & "']/VF-Enum[@name='" & Me.CurrentEnumeration.Name & "']").AppendChild(TablesDoc.CreateElement("VF-Enum-Format"))
            mUOM.Attributes.Append(TablesDoc.CreateAttribute("name")).Value = "UOM"
            mUOM.Attributes.Append(TablesDoc.CreateAttribute("value"))
            ' The node was already appended on the line above; appending it again just keeps it as
            ' the last child.
            TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(TemplateComboBox.SelectedItem.name) & "]/Value-Format[@category='" & Int(CategoryComboBox.SelectedItem.CategoryType) & "']/VF-Enum[@name='" & Me.CurrentEnumeration.Name & "']").AppendChild(mUOM)
        End If
        ' The new unit uses the entered text as both name and symbol. LoadOptions then refreshes
        ' the unit list through ReBindUoms.
        nUOM = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(TemplateComboBox.SelectedItem.name) & "]/Value-Format[@category='" & Int(CategoryComboBox.SelectedItem.CategoryType) & "']/VF-Enum[@name='" & Me.CurrentEnumeration.Name & "']/VF-Enum-Format[@name='UOM']").AppendChild(TablesDoc.CreateElement("Format-Selection"))
        nUOM.Attributes.Append(TablesDoc.CreateAttribute("name")).Value = sName
        nUOM.Attributes.Append(TablesDoc.CreateAttribute("symbol")).Value = sName
        LoadOptions()
    End Sub

    Private Sub RemoveUomButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveUOMToolStripButton.Click
        Me.RemoveUom()
    End Sub

    Private Sub RemoveUom()
        If TablesDoc Is Nothing Then Exit Sub

        ' The name is captured before LoadEnums resets the selection, so the same enumeration can
        ' be reselected afterwards.
        Dim enumName As String = CurrentEnumeration.Name
        If UomComboBox.SelectedItem IsNot Nothing Then
            enumName = CurrentEnumeration.Name
            Dim theElement As XmlElement
            ' The unit is located by the symbol of the selected item, not by its name.
            theElement = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(TemplateComboBox.SelectedItem.name) & "]/Value-Format[@category='" & Int(CategoryComboBox.SelectedItem.CategoryType) & "']/VF-Enum[@name='" & CurrentEnumeration.Name & "']/VF-Enum-Format[@name='UOM']/Format-Selection[@symbol='" & UomComboBox.SelectedItem.symbol & "']")
            theElement.ParentNode.RemoveChild(theElement)
        End If
        Dim theElementR As XmlElement
        theElementR = TablesDoc.SelectSingleNode("Format-Tables/Format-Table[@name=" & XPathLiteral(TemplateComboBox.SelectedItem.name) & "]/Value-Format[@category='" & Int(CategoryComboBox.SelectedItem.CategoryType) & "']/VF-Enum[@name='" & CurrentEnumeration.Name & "']/VF-Enum-Format[@name='UOM']")
        ' Once the last unit is gone the empty UOM format is removed too, so ReBindUoms keeps the
        ' unit panel hidden for that enumeration.
        If theElementR IsNot Nothing AndAlso theElementR.SelectNodes("Format-Selection").Count = 0 Then theElementR.ParentNode.RemoveChild(theElementR)
        ' LoadEnums selects the first enumeration; setting Text restores the one being edited.
        LoadEnums()
        EnumerationComboBox.Text = enumName
    End Sub

    Private Sub SaveAsToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsToolStripButton.Click
        Me.SaveCurrentTemplateAs()
    End Sub

    Private Sub ImportToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImportToolStripButton.Click
        Me.ImportTemplate()
    End Sub

    Private Sub ExportToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToolStripButton.Click
        Me.ExportTemplate()
    End Sub

    Private Sub ImportTemplate()

    End Sub

    Private Sub ExportTemplate()

    End Sub

    ''' <summary>
    ''' Stores the chosen culture's name as the selected table's default. AddCategories and
    ''' AddEnumeration apply this default to new entries; without a selected table the exception is
    ''' swallowed.
    ''' </summary>
    Private Sub DtCultureComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtCultureComboBox.SelectedIndexChanged
        Try
            CurrentTemplate.DefaultCulture = sender.selecteditem.name
        Catch ex As Exception
        End Try
    End Sub

End Class
