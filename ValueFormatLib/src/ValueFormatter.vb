' A Windows Forms control that builds a format string from a chosen template table, category,
' enumeration and options, and shows a sample value formatted with it. LoadTables fills the
' template list from an XML document, and each selection cascades: a template change runs
' LoadCategories, LoadEnums and LoadOptions, which show the panels for the category type and
' preset precision, UOM, culture and format from the enumeration. SelectedFormat reads the
' controls back into a "Table=...;Cat=...;Enum=..." string, and LoadFormat and EditFormat do the
' reverse. Option changes raise FormatChanged, which the class handles itself to redraw the
' sample. Option Strict Off lets the late-bound calls on SelectedItem and sender compile.
Option Strict Off
Imports System.Globalization
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Xml

Public Class ValueFormatter

    ''' <summary>
    ''' Raised after category or enumeration lists reload and whenever an enabled option control
    ''' changes; the class's own handler refreshes the sample.
    ''' </summary>
    Public Event FormatChanged()
    ''' <summary>
    ''' Carries the attribute text box's current text each time that text changes.
    ''' </summary>
    Public Event ValueChanged(ByVal NewValue As String)
    '
    '  Read-Only  interface methods
    '
    Private ReadOnly Property CurrentTemplate() As FormatTable
        Get
            ' Nothing when no template is selected; LoadTables only adds FormatTable items, so the
            ' cast holds for any selection.
            Return DirectCast(TemplateComboBox.SelectedItem, FormatTable)
        End Get
    End Property
    '
    '
    Private ReadOnly Property CurrentCategory() As FormatCategory
        Get
            Return DirectCast(CategoryComboBox.SelectedItem, FormatCategory)
        End Get
    End Property
    '
    '
    Private ReadOnly Property CurrentEnumeration() As FormatEnumeration
        Get
            Return DirectCast(EnumerationComboBox.SelectedItem, FormatEnumeration)
        End Get
    End Property
#Region "Design properties"
    ''' <summary>
    ''' These properties let a host set the captions of the labels, check boxes and group boxes
    ''' without touching the child controls directly.
    ''' </summary>
    Public Property CultureLabel() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            Label1.Text = value
        End Set
    End Property
    Public Property TemplateLabel() As String
        Get
            Return Label2.Text
        End Get
        Set(ByVal value As String)
            Label2.Text = value
        End Set
    End Property
    Public Property CategoryLabel() As String
        Get
            Return Label3.Text
        End Get
        Set(ByVal value As String)
            Label3.Text = value
        End Set
    End Property
    Public Property EnumLabel() As String
        Get
            Return Label4.Text
        End Get
        Set(ByVal value As String)
            Label4.Text = value
        End Set
    End Property
    Public Property grpOptionsLabel() As String
        Get
            Return grpOptions.Text
        End Get
        Set(ByVal value As String)
            grpOptions.Text = value
        End Set
    End Property
    Public Property sciNotationCheckBoxLabel() As String
        Get
            Return SciNotatationCheckBox.Text
        End Get
        Set(ByVal value As String)
            SciNotatationCheckBox.Text = value
        End Set
    End Property
    Public Property UomLabel() As String
        Get
            Return Label8.Text
        End Get
        Set(ByVal value As String)
            Label8.Text = value
        End Set
    End Property
    Public Property PrecisionLabel() As String
        Get
            Return Label6.Text
        End Get
        Set(ByVal value As String)
            Label6.Text = value
        End Set
    End Property
    Public Property FormatLabel() As String
        Get
            Return Label5.Text
        End Get
        Set(ByVal value As String)
            Label5.Text = value
        End Set
    End Property
    Public Property cbxOtherUomLabel() As String
        Get
            Return cbxOtherUom.Text
        End Get
        Set(ByVal value As String)
            cbxOtherUom.Text = value
        End Set
    End Property
    Public Property SampleGroupBoxLabel() As String
        Get
            Return SampleGroupBox1.Text
        End Get
        Set(ByVal value As String)
            SampleGroupBox1.Text = value
        End Set
    End Property
    Public Property groupBox1Label() As String
        Get
            Return GroupBox1.Text
        End Get
        Set(ByVal value As String)
            GroupBox1.Text = value
        End Set
    End Property
#End Region
    '
    '  Methods
    '
    Public Shared Function GetUoms(ByVal FormatString As String, ByVal TablesDoc As XmlDocument) As String()
        ' Collects the @symbol of every UOM Format-Selection under the table, category and
        ' enumeration named in the format string. A null document gives an empty array. Any
        ' exception, such as a selection without @symbol, ends the loop and returns the symbols
        ' gathered so far.
        Dim FormatStruct As New FormatStructure(FormatString)
        Dim Uoms As New ArrayList
        If TablesDoc IsNot Nothing Then
            Try
                For Each FormatSelection As XmlNode In TablesDoc.SelectNodes("Format-Tables/Format-Table[@name=" & VftEditor.XPathLiteral(FormatStruct.Table) & "]/Value-Format[@category='" & FormatStruct.Category & "']/VF-Enum[@name='" & FormatStruct.Enumeration & "']/VF-Enum-Format[@name='UOM']/Format-Selection")
                    Uoms.Add(FormatSelection.SelectSingleNode("@symbol").InnerText)
                Next
            Catch ex As Exception

            End Try
        End If
        ' Passing the element type makes ToArray return a String() rather than Object().
        Return Uoms.ToArray(GetType(String))
    End Function
    ''' <summary>
    ''' Setting Text on the combos selects the item whose display name matches. The template change
    ''' cascades and reloads the categories before "Number" or "Text" is looked up. This assumes
    ''' LoadTables supplied a template named Default.
    ''' </summary>
    Public Function GetDefaultFormat(ByVal Numeric As Boolean) As String
        If Numeric Then
            TemplateComboBox.Text = "Default"
            CategoryComboBox.Text = "Number"
        Else
            TemplateComboBox.Text = "Default"
            CategoryComboBox.Text = "Text"
        End If
        ' The culture is set last so that it overrides the culture LoadOptions picked from the
        ' enumeration during the cascade.
        CultureComboBox.SelectedItem = System.Globalization.CultureInfo.GetCultureInfo(CurrentTemplate.DefaultCulture)
        Return SelectedFormat()
    End Function
    Public Sub EditFormat(ByVal FormatString As String, ByVal Numeric As Boolean)
        ' With no format, numeric values get the default format, while other values clear the
        ' template selection. That cascade empties the category and enumeration lists and hides
        ' the option panels.
        If FormatString = "" Then
            If Numeric Then
                GetDefaultFormat(True)
            Else
                TemplateComboBox.SelectedIndex = -1
            End If
        Else
            LoadFormat(FormatString)
        End If
    End Sub
    ''' <summary>
    ''' The setter also stores the value in lblSample.Tag, the only source ShowSample formats.
    ''' Typing in txtAttValue raises ValueChanged but leaves the sample unchanged.
    ''' </summary>
    Public Property Value() As String
        Get
            Return txtAttValue.Text
        End Get
        Set(ByVal value As String)
            txtAttValue.Text = value
            lblSample.Tag = value
            ShowSample()
        End Set
    End Property
    Private Sub LoadFormat(ByVal FormatString As String)
        Dim FormatStruct As New FormatStructure(FormatString)
        ' Any failing step, such as a missing argument, an unknown culture name or a precision
        ' outside the up-down range, is skipped, and the remaining steps still run. The order
        ' matters: the template loads the categories, the category loads the enumerations, and the
        ' enumeration's defaults are applied before the string's own arguments overwrite them.
        On Error Resume Next
        TemplateComboBox.Text = FormatStruct.Table
        CategoryComboBox.SelectedItem = FormatStruct.Category  'objects on Dropdowns handeled directly

        Dim CurrentUom As String
        EnumerationComboBox.Text = FormatStruct.Enumeration
        PrecisionNumericUpDown.Value = CDec(FormatStruct.Args("Precision"))
        CurrentUom = FormatStruct.Args("UOM")
        UomComboBox.Text = CurrentUom
        ' If the combo does not keep the UOM text, the unit is treated as a custom one. The text
        ' box is filled before the box is checked, and the check handler clears the text only when
        ' the box is unchecked.
        If UomComboBox.Text <> CurrentUom Then
            OtherUomTextBox.Text = CurrentUom
            cbxOtherUom.Checked = True
        Else
            OtherUomTextBox.Text = ""
            cbxOtherUom.Checked = False
        End If
        SciNotatationCheckBox.Checked = CBool(FormatStruct.Args("SciNotation"))
        CultureComboBox.SelectedItem = System.Globalization.CultureInfo.GetCultureInfo(FormatStruct.Args("Culture"))
        ' This runs last because FormatComboBox is filled by LoadOptions only for DateTime and
        ' Phone enumerations.
        SelectFormat(CStr(FormatStruct.Args("Format")))
    End Sub
    ''' <summary>
    ''' Adds one FormatTable for each Format-Table under the Format-Tables root, sorted by Name.
    ''' With a null document the list stays empty and grpOptions is not enabled here.
    ''' </summary>
    Public Sub LoadTables(ByVal TablesDoc As XmlDocument)
        Dim Category As XmlNode
        Dim TableNode As XmlNode
        '
        TemplateComboBox.Items.Clear()
        TemplateComboBox.DisplayMember = "Name"
        TemplateComboBox.Sorted = True
        '
        If TablesDoc IsNot Nothing Then
            Category = TablesDoc.SelectSingleNode("Format-Tables")
            For Each TableNode In Category.SelectNodes("Format-Table")
                TemplateComboBox.Items.Add(New FormatTable(TableNode))
            Next
            grpOptions.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' With no template the list is left empty and no event is raised. Nothing is selected
    ''' afterwards, so CurrentCategory stays Nothing until a category is chosen.
    ''' </summary>
    Private Sub LoadCategories()
        '
        CategoryComboBox.Items.Clear()
        CategoryComboBox.DisplayMember = "Name"
        CategoryComboBox.Sorted = True
        '
        If CurrentTemplate Is Nothing Then Exit Sub
        '
        Dim copy As FormatCategory
        For Each category As FormatCategory In CurrentTemplate.Categories
            copy = category
            CategoryComboBox.Items.Add(copy)
        Next
        RaiseEvent FormatChanged()
    End Sub
    ''' <summary>
    ''' Fills the list with clones of the selected category's enumerations. Selecting index 0 fires
    ''' SelectedIndexChanged, so LoadOptions also runs from that handler. The category must hold at
    ''' least one enumeration for that selection to succeed.
    ''' </summary>
    Private Sub LoadEnums()

        Dim ValueFormatEnume As Object
        EnumerationComboBox.Items.Clear()
        EnumerationComboBox.DisplayMember = "Name"
        EnumerationComboBox.Sorted = True
        EnumerationComboBox.Enabled = False
        If CurrentCategory Is Nothing Then Exit Sub
        '
        For Each Enumeration As FormatEnumeration In CategoryComboBox.SelectedItem.Enumerations
            ValueFormatEnume = Enumeration.Clone
            EnumerationComboBox.Items.Add(ValueFormatEnume)
        Next
        EnumerationComboBox.SelectedIndex = 0
        ' The combo is enabled only when there is more than one enumeration to choose from.
        EnumerationComboBox.Enabled = (EnumerationComboBox.Items.Count > 1)
        RaiseEvent FormatChanged()
    End Sub
    '
    '  Load options based on Culture and Enumeration
    '
    Private Sub LoadOptions(ByVal ValueFormatEnume As FormatEnumeration)
        pnlDateOptions.Visible = False
        pnlCulture.Visible = False
        pnlPrecision.Visible = False
        pnlUom.Visible = False
        '
        SciNotatationCheckBox.Visible = False
        If ValueFormatEnume Is Nothing Then
            Exit Sub
        End If
        '
        Select Case CType(CategoryComboBox.SelectedItem, FormatCategory).CategoryType
            Case FormatCategoryType.Currency
                pnlPrecision.Visible = True
                PrecisionNumericUpDown.Value = CType(CurrentEnumeration.GetFormat("Precision").Value, Decimal)
                pnlCulture.Visible = True
            Case FormatCategoryType.Number
                pnlPrecision.Visible = True
                PrecisionNumericUpDown.Value = CType(CurrentEnumeration.GetFormat("Precision").Value, Decimal)
                SciNotatationCheckBox.Visible = True
                pnlCulture.Visible = True
            Case FormatCategoryType.Percent
                pnlPrecision.Visible = True
                PrecisionNumericUpDown.Value = CType(CurrentEnumeration.GetFormat("Precision").Value, Decimal)
                pnlCulture.Visible = True
            Case FormatCategoryType.Angle
                pnlCulture.Visible = True
                pnlPrecision.Visible = True
                PrecisionNumericUpDown.Value = CType(CurrentEnumeration.GetFormat("Precision").Value, Decimal)
                pnlCulture.Visible = True
            ' DateTime and Phone both use pnlDateOptions for the format list. Phone hides the
            ' culture panel and also leaves Culture out of its parameters.
            Case FormatCategoryType.DateTime
                pnlCulture.Visible = True
                pnlDateOptions.Visible = True
                FormatComboBox.Items.Clear()
                FormatComboBox.Items.AddRange(ValueFormatEnume.GetFormat("Format").Selections.ToArray)
                SelectFormat(ValueFormatEnume.GetFormat("Format").Value)
            Case FormatCategoryType.Phone
                pnlCulture.Visible = False
                pnlDateOptions.Visible = True
                FormatComboBox.Items.Clear()
                FormatComboBox.Items.AddRange(ValueFormatEnume.GetFormat("Format").Selections.ToArray)
                SelectFormat(ValueFormatEnume.GetFormat("Format").Value)
        End Select
        '
        '  Do UOM selection
        '
        '
        SelectUom(ValueFormatEnume)
        '
        '  Do CULTURE selection
        '
        Try
            ' An invalid or missing culture name throws here and is ignored, which keeps the
            ' previous culture selection.
            CultureComboBox.SelectedItem = System.Globalization.CultureInfo.GetCultureInfo(ValueFormatEnume.GetFormat("Culture").Value)
        Catch ex As Exception

        End Try
        '
    End Sub
    ''' <summary>
    ''' pnlUom is made visible only after the UOM list fills. An enumeration whose UOM lookup throws
    ''' therefore leaves the panel hidden and the custom-unit state untouched.
    ''' </summary>
    Private Sub SelectUom(ByVal ValueFormatEnume As FormatEnumeration)
        Try
            UomComboBox.Items.Clear()
            UomComboBox.Items.AddRange(ValueFormatEnume.GetFormat("UOM").Selections.ToArray)
            pnlUom.Visible = True
            UomComboBox.Text = ValueFormatEnume.GetFormat("UOM").Value
            ' The same rule as LoadFormat applies: a default the combo does not keep goes into the
            ' custom-unit box.
            If UomComboBox.Text = ValueFormatEnume.GetFormat("UOM").Value Then
                cbxOtherUom.Checked = False
                OtherUomTextBox.Clear()
            Else
                cbxOtherUom.Checked = True
                OtherUomTextBox.Text = ValueFormatEnume.GetFormat("UOM").Value
            End If

        Catch ex As Exception
        End Try
        '
    End Sub
    ''' <summary>
    ''' Selects the first item whose late-bound symbol equals Value. When nothing matches, the
    ''' current selection is left as it is.
    ''' </summary>
    Private Sub SelectFormat(ByVal Value As String)
        Dim ValueFormatEnume As Object
        '
        For Each ValueFormatEnume In FormatComboBox.Items
            If ValueFormatEnume.symbol = Value Then
                FormatComboBox.SelectedItem = ValueFormatEnume
                Exit Sub
            End If
        Next
        '
    End Sub
    ''' <summary>
    ''' A template change rebuilds everything below it in order: categories, then enumerations, then
    ''' option panels.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TemplateComboBox.SelectedIndexChanged
        LoadCategories()
        LoadEnums()
        LoadOptions(CurrentEnumeration)
    End Sub
    '
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryComboBox.SelectedIndexChanged
        LoadEnums()
        LoadOptions(CurrentEnumeration)
    End Sub
    '
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnumerationComboBox.SelectedIndexChanged
        '
        LoadOptions(CurrentEnumeration)
    End Sub
    ' Creates a formatstring based on the selected template and options
    '
    Public Function SelectedFormat() As String
        ' Returns "" when either no template or no category is selected. For example, template
        ' Default, a Number category, enumeration General, culture en-US, precision 2, scientific
        ' notation off and UOM m gives "Table=Default;Cat=" followed by the category type's
        ' integer value, then ";Enum=General;Culture=en-US;Precision=2;SciNotation=False;UOM=m".
        Dim FormatString As String = ""
        If CurrentTemplate Is Nothing OrElse CurrentCategory Is Nothing Then Return ""
        ' If a parameter builder throws, for instance because no culture or format item is
        ' selected, only the Table/Cat/Enum part is returned.
        Try
            FormatString = "Table=" & TemplateComboBox.Text & ";Cat=" & Int(CategoryComboBox.SelectedItem.CategoryType) & ";Enum=" & EnumerationComboBox.Text
            '
            Select Case CType(CategoryComboBox.SelectedItem, FormatCategory).CategoryType
                Case FormatCategoryType.Currency
                    FormatString &= ";" & GetCurrencyParams()
                Case FormatCategoryType.Percent
                    FormatString &= ";" & GetPercentParams()
                Case FormatCategoryType.Number
                    FormatString &= ";" & GetNumberParams()
                Case FormatCategoryType.Angle
                    FormatString &= ";" & GetAngleParams()
                Case FormatCategoryType.DateTime
                    FormatString &= ";" & GetDateParams()
                Case FormatCategoryType.Phone
                    FormatString &= ";" & GetPhoneParams()
            End Select
            '
        Catch ex As Exception
        End Try
        Return FormatString
    End Function
    Private Function GetDateParams() As String
        Dim CultureString As String = CultureComboBox.SelectedItem.name
        ' Both values are read late-bound from the selected items: the culture's name and the
        ' format selection's symbol.
        Dim FormatString As String = FormatComboBox.SelectedItem.symbol
        '
        Return "Culture=" & CultureString & ";Format=" & FormatString
        '
    End Function
    Private Function GetPhoneParams() As String
        Dim FormatString As String = FormatComboBox.SelectedItem.symbol
        '
        Return "Format=" & FormatString
        '
    End Function
    Private Function GetAngleParams() As String
        '
        Dim CultureString As String = CultureComboBox.SelectedItem.name
        ' Convert.ToInt32 rounds a fractional decimal to the nearest even integer, so 2.5 becomes
        ' 2.
        Dim nPrec As Integer = Convert.ToInt32(PrecisionNumericUpDown.Value)
        Dim UomString As String = GetUom()
        '
        Return "Culture=" & CultureString & ";Precision=" & nPrec & ";UOM=" & UomString
    End Function
    ''' <summary>
    ''' Unlike GetAngleParams, which always writes a UOM key, this adds ";UOM=" only when a unit is
    ''' set. Culture, Precision and SciNotation are always present.
    ''' </summary>
    Private Function GetNumberParams() As String
        Dim CultureString As String
        Dim nPrec As Integer
        Dim SciNote As Boolean
        Dim ParamString As String
        Dim UomString As String
        '
        CultureString = CultureComboBox.SelectedItem.name
        nPrec = Convert.ToInt32(PrecisionNumericUpDown.Value)
        SciNote = SciNotatationCheckBox.Checked
        ParamString = "Culture=" & CultureString & ";Precision=" & nPrec & ";SciNotation=" & SciNote
        '
        UomString = GetUom()
        If UomString <> "" Then ParamString &= ";UOM=" & UomString
        '
        Return ParamString
    End Function
    ''' <summary>
    ''' The custom text wins whenever the Other box is checked, even if it is empty.
    ''' </summary>
    Private Function GetUom() As String
        If cbxOtherUom.Checked Then
            Return OtherUomTextBox.Text
        Else
            Return UomComboBox.Text
        End If
    End Function
    ''' <summary>
    ''' Percent parameters carry only culture and precision, with no UOM or scientific notation.
    ''' </summary>
    Private Function GetPercentParams() As String
        Dim CultureString As String
        Dim nPrec As Integer
        Dim ParamString As String
        '
        CultureString = CultureComboBox.SelectedItem.name
        nPrec = Convert.ToInt32(PrecisionNumericUpDown.Value)
        ParamString = "Culture=" & CultureString & ";Precision=" & nPrec
        '
        Return ParamString
    End Function
    ''' <summary>
    ''' Currency parameters have the same shape as Percent parameters.
    ''' </summary>
    Private Function GetCurrencyParams() As String
        Dim CultureString As String
        Dim nPrec As Integer
        Dim ParamString As String
        '
        CultureString = CultureComboBox.SelectedItem.name
        nPrec = Convert.ToInt32(PrecisionNumericUpDown.Value)
        ParamString = "Culture=" & CultureString & ";Precision=" & nPrec
        '
        Return ParamString
    End Function
    '
    '
    '
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LoadCultures(CultureComboBox)
        ' Cultures are loaded before LoadOptions so the culture list exists before any selection
        ' cascade. The option panels stay hidden until an enumeration is chosen.
        LoadOptions(Nothing)
    End Sub
    '
    Public Shared Sub LoadCultures(ByVal CultureComboBox As ComboBox)
        CultureComboBox.Items.Clear()
        CultureComboBox.DisplayMember = "DisplayName"
        CultureComboBox.Sorted = True
        ' Every specific culture is added, and the combo sorts them by DisplayName.
        CultureComboBox.Items.AddRange(CultureInfo.GetCultures(CultureTypes.SpecificCultures))
        CultureComboBox.Items.Add(CultureInfo.GetCultureInfo(""))    ' no Culture
    End Sub
    ''' <summary>
    ''' Changes from disabled controls are ignored, for example the UOM combo reset to -1 while the
    ''' custom-unit box is checked, so they trigger no sample refresh.
    ''' </summary>
    Private Sub SignalFormatChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UomComboBox.SelectedIndexChanged, CultureComboBox.SelectedIndexChanged, PrecisionNumericUpDown.ValueChanged, OtherUomTextBox.TextChanged, FormatComboBox.SelectedIndexChanged, SciNotatationCheckBox.CheckedChanged
        If sender.enabled Then RaiseEvent FormatChanged()
    End Sub
    Private Sub ValueFormatter_FormatChanged() Handles MyClass.FormatChanged
        ShowSample()
    End Sub
    Private Sub ShowSample()
        ' Formats the value stored by the Value setter with the current format string, which is ""
        ' when no template or category is selected.
        lblSample.Text = ValueFormatReader.FormatValue(lblSample.Tag, SelectedFormat, True)
    End Sub
    Private Sub txtAttValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAttValue.TextChanged
        RaiseEvent ValueChanged(Value)
    End Sub
    ''' <summary>
    ''' Both checking and unchecking clear the UOM combo selection. The handler enables exactly one
    ''' of the combo and the text box, and clears the custom text when unchecked.
    ''' </summary>
    Private Sub cbxOtherUom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOtherUom.CheckedChanged
        UomComboBox.SelectedIndex = -1
        UomComboBox.Enabled = Not sender.checked
        OtherUomTextBox.Enabled = sender.checked
        If Not sender.checked Then
            OtherUomTextBox.Clear()
        End If
    End Sub
End Class
