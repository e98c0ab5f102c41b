Imports System.Globalization
Imports System.Xml

Public Class ValueFormatReader

    ''' <summary>
    ''' Rewrites the literal text "UOM=" plus the current unit inside the original string, so
    ''' ("Cat=3;UOM=m", "ft") returns "Cat=3;UOM=ft"; with no UOM key the Args lookup throws to the
    ''' caller.
    ''' </summary>
    Public Shared Function ReformatUOM(ByVal FormatString As String, ByVal value As String) As String
        Dim format As New FormatStructure(FormatString)
        Return FormatString.Replace("UOM=" & format.Args("UOM"), "UOM=" & value)
    End Function

    ''' <summary>
    ''' Returns the UOM entry, or Nothing when the key is absent, because the failed lookup is
    ''' swallowed.
    ''' </summary>
    Public Shared Function ExtractUOM(ByVal FormatString As String) As String
        Dim format As New FormatStructure(FormatString)
        Try
            Return format.Args("UOM")
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Probes Args by key and uses the exception from a missing key as the answer; the Boolean is
    ''' converted to the declared String result, so callers receive "True" or "False".
    ''' </summary>
    Public Shared Function HasUOM(ByVal FormatString As String) As String
        Dim format As New FormatStructure(FormatString)
        Try
            Dim dummy As Object = format.Args("UOM")
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on the Cat entry of FormatString to one helper per category; Text and any
    ''' unlisted category return Value as given.
    ''' </summary>
    Public Shared Function FormatValue(ByVal Value As String, ByVal FormatString As String, Optional ByVal AppendUOM As Boolean = False) As String
        Dim FormattedValue As String
        Dim Format As New FormatStructure(FormatString)

        Try
            Select Case Format.Category
                Case FormatCategoryType.Currency
                    FormattedValue = FormatCurrency(Format, CDbl(Value), AppendUOM)
                Case FormatCategoryType.Percent
                    FormattedValue = FormatPercent(Format, CDbl(Value))
                Case FormatCategoryType.Number
                    FormattedValue = FormatNumber(Format, CDbl(Value), AppendUOM)
                Case FormatCategoryType.Angle
                    FormattedValue = FormatAngle(Format, Value, AppendUOM)
                Case FormatCategoryType.Text
                    FormattedValue = Value
                Case FormatCategoryType.DateTime
                    FormattedValue = FormatDate(Format, Value)
                Case FormatCategoryType.Phone
                    FormattedValue = FormatPhone(Format, Value)
                Case Else
                    FormattedValue = Value
            End Select

        Catch ex As Exception
            FormattedValue = Value
        End Try

        Return FormattedValue
    End Function

    ''' <summary>
    ''' Culture=de-DE yields that culture; a missing key or an unknown culture name throws, and the
    ''' code falls back to the thread's current culture.
    ''' </summary>
    Private Shared Function GetCultureInfo(ByVal FormatStructure As FormatStructure) As CultureInfo
        Dim CultureName As String, CultureInfo As CultureInfo
        Try
            CultureName = FormatStructure.Args("Culture")
            CultureInfo = New CultureInfo(CultureName)
        Catch ex As Exception
            CultureInfo = CultureInfo.CurrentCulture
        End Try
        Return CultureInfo
    End Function


    Private Shared Function FormatDate(ByVal FormatStructure As FormatStructure, ByVal Value As String) As String
        Dim ValueAsDate As System.DateTime = Nothing
        ' A failed parse leaves ValueAsDate at DateTime.MinValue, which the next test detects.
        System.DateTime.TryParse(Value, ValueAsDate)

        If (ValueAsDate.ToShortDateString = System.DateTime.MinValue.ToShortDateString) Then
            ' A value that lands on the minimum date is treated as a day count from it: "32"
            ' becomes 1 February 0001 (MinValue plus 31 days), "1.5" gives noon on 1 January, and
            ' "0" or non-numeric text is returned unchanged.
            If IsNumeric(Value) AndAlso Value <> 0 Then
                ValueAsDate = ValueAsDate.AddDays(CDbl(Value) - 1)
            Else
                Return Value
            End If
        End If

        ' The Format key supplies the .NET date pattern, such as yyyy-MM-dd, rendered in the
        ' culture from GetCultureInfo; without that key the lookup throws and FormatValue returns
        ' the raw text.
        Return (ValueAsDate.ToString(FormatStructure.Args("Format"), GetCultureInfo(FormatStructure)))
    End Function


    Private Shared Function FormatPhone(ByVal FormatStructure As FormatStructure, ByVal Value As String) As String
        Dim Formatter As New PhoneFormatter
        Dim format As String
        ' Builds a format item such as {0:P(###) ###-####}; the P prefix is what makes
        ' PhoneFormatter apply the mask rather than pass the value through.
        format = "{0:P" & FormatStructure.Args("Format") & "}"

        ' Passing the formatter as the provider makes String.Format call its GetFormat and then
        ' its Format, with the text after the colon.
        Return String.Format(Formatter, format, Value)
    End Function

    Private Shared Function FormatAngle(ByVal FormatStructure As FormatStructure, ByVal Value As String, Optional ByVal AppendUOM As Boolean = False) As String
        Dim Formatter As New AngleFormatter
        Dim format As String

        ' Collection keys are matched without regard to case, so "Uom" finds the UOM entry; its
        ' comma-separated labels follow the A prefix that AngleFormatter looks for.
        format = "{0:A" & FormatStructure.Args("Uom") & "}"

        Return String.Format(Formatter, format, Value)
    End Function

    Private Shared Function FormatNumber(ByVal FormatStructure As FormatStructure, ByVal Value As Double, Optional ByVal AppendUOM As Boolean = False) As String
        Dim UseScientificNotation As Boolean, MinimumNumberOfDecimals As Integer, format As String
        Dim Uom As String = ""

        ' Both SciNotation and Precision are required; a missing key throws and FormatValue falls
        ' back to the raw text.
        UseScientificNotation = CBool(FormatStructure.Args("SciNotation"))
        MinimumNumberOfDecimals = CInt(FormatStructure.Args("Precision"))

        format = "N"
        If UseScientificNotation Then format = "E" Else format = "N"

        Try
            ' IIf evaluates both branches, so the UOM lookup runs even when AppendUOM is False; a
            ' missing key throws here and leaves Uom empty.
            Uom = IIf(AppendUOM, FormatStructure.Args("UOM"), "")
        Catch ex As Exception
        End Try

        ' Example: 1234.5 with Precision=2, Culture=en-US and UOM=m gives "1,234.50 m" from N2, or
        ' "1.23E+003 m" from E2; without a unit, Trim removes the trailing space.
        Return String.Format(GetCultureInfo(FormatStructure), "{0:" & format & MinimumNumberOfDecimals & "} {1}", Value, Uom).Trim
    End Function

    Private Shared Function FormatPercent(ByVal FormatStructure As FormatStructure, ByVal Value As Double) As String
        Dim format As String
        Dim MinimumNumberOfDecimals As Integer
        MinimumNumberOfDecimals = CInt(FormatStructure.Args("Precision"))

        ' P multiplies by 100, so 0.125 with Precision=2 shows 12.50 with the culture's percent
        ' sign.
        format = "{0:P" & MinimumNumberOfDecimals & "}"

        Return (String.Format(GetCultureInfo(FormatStructure), format, Value))
    End Function

    Private Shared Function FormatCurrency(ByVal FormatStructure As FormatStructure, ByVal Value As Double, Optional ByVal AppendUOM As Boolean = False) As String
        Dim MinimumNumberOfDecimals As Integer
        MinimumNumberOfDecimals = CInt(FormatStructure.Args("Precision"))
        Dim cultureInfo As CultureInfo = GetCultureInfo(FormatStructure)

        Dim format As String
        ' Example: 1234.5 with Precision=2 and Culture=en-US gives "$1,234.50"; the symbol and
        ' separators follow the chosen culture.
        format = "{0:C" & MinimumNumberOfDecimals & "}"

        Return (String.Format(cultureInfo, format, Value))
    End Function

End Class

#Region " Wrapper Classes "

''' <summary>
''' Wraps a Value-Format element; every property reads the XML on each call, so changes to the node
''' show at once.
''' </summary>
Public Class FormatCategory
    Private pr_SourceNode As XmlNode
    Protected ReadOnly Property SourceNode() As XmlNode
        Get
            Return pr_SourceNode
        End Get
    End Property
    Public Sub New(ByVal SourceNode As XmlNode)
        pr_SourceNode = SourceNode
    End Sub
    Public ReadOnly Property Name() As String
        Get
            ' DateTime is shown with a hyphen; every other category uses the enum member name.
            If CategoryType = FormatCategoryType.DateTime Then Return "Date-Time"
            Return CategoryType.ToString
        End Get
    End Property
    ''' <summary>
    ''' A missing category attribute makes SelectSingleNode return Nothing, so this getter throws.
    ''' </summary>
    Public ReadOnly Property CategoryType() As FormatCategoryType
        Get
            '<Value-Format category="4">
            Return CInt(pr_SourceNode.SelectSingleNode("@category").InnerText)
        End Get
    End Property
    ''' <summary>
    ''' Builds a new list of fresh wrappers on each call; edits made through them change the shared
    ''' XML, not a cached copy.
    ''' </summary>
    Public ReadOnly Property Enumerations() As List(Of FormatEnumeration)
        Get
            Dim retList As New List(Of FormatEnumeration), Node As XmlNode

            For Each Node In pr_SourceNode.SelectNodes("VF-Enum")
                retList.Add(New FormatEnumeration(Node))
            Next

            Return retList

        End Get
    End Property

    ''' <summary>
    ''' Equal when obj is a FormatCategory with the same CategoryType; otherwise obj is compared
    ''' late-bound, either as a category value or through its own categorytype member, and any error
    ''' yields False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Try
            If TypeOf obj Is FormatCategory Then Return CType(obj, FormatCategory).CategoryType = CategoryType
            Return obj = CategoryType OrElse obj.categorytype = CategoryType
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

''' <summary>
''' Wraps the table element that holds a name, an optional defaultCulture and the Value-Format
''' children.
''' </summary>
Public Class FormatTable

    Private pr_SourceNode As XmlNode

    Protected ReadOnly Property SourceNode() As XmlNode
        Get
            Return pr_SourceNode
        End Get
    End Property

    Public Sub New(ByVal SourceNode As XmlNode)
        pr_SourceNode = SourceNode
    End Sub

    Public Property DefaultCulture() As String
        Get
            ' An absent attribute reads as an empty string rather than throwing.
            If pr_SourceNode.SelectSingleNode("@defaultCulture") Is Nothing Then Return ""
            Return pr_SourceNode.SelectSingleNode("@defaultCulture").InnerText
        End Get
        Set(ByVal value As String)
            ' SetAttribute creates the attribute if it is missing; the node must be an XmlElement
            ' or the cast throws.
            CType(pr_SourceNode, XmlElement).SetAttribute("defaultCulture", value)
        End Set
    End Property
    Public Property Name() As String
        Get
            Return pr_SourceNode.SelectSingleNode("@name").InnerText
        End Get
        Set(ByVal value As String)
            ' Unlike DefaultCulture, this setter needs the name attribute to exist already.
            pr_SourceNode.SelectSingleNode("@name").InnerText = value
        End Set
    End Property

    Public ReadOnly Property Categories() As List(Of FormatCategory)
        Get
            Dim retList As New List(Of FormatCategory), Node As XmlNode

            For Each Node In pr_SourceNode.SelectNodes("Value-Format")
                retList.Add(New FormatCategory(Node))
            Next

            Return retList

        End Get
    End Property

End Class

''' <summary>
''' Wraps a VF-Enum element whose VF-Enum-Format children are the named choices.
''' </summary>
Public Class FormatEnumeration
    Implements System.ICloneable

    Protected pr_SourceNode As XmlNode

    Protected ReadOnly Property SourceNode() As XmlNode
        Get
            Return pr_SourceNode
        End Get
    End Property

    Public Sub New(ByVal SourceNode As XmlNode)
        pr_SourceNode = SourceNode
    End Sub

    Public Property Name() As String
        '<VF-Enum name="ANGLE">
        '  <VF-Enum-Format value="0" name="Degrees Decimal">
        Get
            Return pr_SourceNode.SelectSingleNode("@name").InnerText
        End Get
        Set(ByVal value As String)
            pr_SourceNode.SelectSingleNode("@name").InnerText = value
        End Set
    End Property
    Public ReadOnly Property Formats() As List(Of EnumerationFormat)
        Get
            Dim retList As New List(Of EnumerationFormat), Node As XmlNode

            For Each Node In pr_SourceNode.SelectNodes("VF-Enum-Format")
                retList.Add(New EnumerationFormat(Node))
            Next

            Return retList

        End Get
    End Property
    ''' <summary>
    ''' Searches in order for the first format whose name matches exactly, case included; returns
    ''' Nothing when none matches.
    ''' </summary>
    Public Function GetFormat(ByVal FormatName As String) As EnumerationFormat
        For Each format As EnumerationFormat In Formats
            If format.Name = FormatName Then Return format
        Next
    End Function

    ''' <summary>
    ''' MemberwiseClone is shallow: the copy wraps the same XmlNode, so setters on either object
    ''' edit the same XML.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

End Class

Public Class EnumerationFormat

    Private pr_SourceNode As XmlNode

    Protected ReadOnly Property SourceNode() As XmlNode
        Get
            Return pr_SourceNode
        End Get
    End Property

    Public Sub New(ByVal SourceNode As XmlNode)
        pr_SourceNode = SourceNode
    End Sub

    Public Property Value() As String
        Get
            'Example:
            '<VF-Enum name="ANGLE">
            '    <VF-Enum-Format value="0" name="Degrees Decimal">
            Return pr_SourceNode.SelectSingleNode("@value").InnerText
        End Get
        Set(ByVal newValue As String)
            pr_SourceNode.SelectSingleNode("@value").InnerText = newValue
        End Set
    End Property

    Public Property Name() As String
        'Example:
        '<VF-Enum name="ANGLE">
        '    <VF-Enum-Format value="0" name="Degrees Decimal">
        Get
            Return pr_SourceNode.SelectSingleNode("@name").InnerText
        End Get
        Set(ByVal value As String)
            pr_SourceNode.SelectSingleNode("@name").InnerText = value
        End Set
    End Property
    ''' <summary>
    ''' Builds fresh FormatSelection wrappers over the Format-Selection children on each call.
    ''' </summary>
    Public ReadOnly Property Selections() As List(Of FormatSelection)
        Get
            Dim retList As New List(Of FormatSelection), Node As XmlNode

            For Each Node In pr_SourceNode.SelectNodes("Format-Selection")

                retList.Add(New FormatSelection(Node))

            Next
            Return retList
        End Get
    End Property
End Class

''' <summary>
''' Wraps a Format-Selection element and exposes its symbol and label attributes; the setters need
''' those attributes to exist.
''' </summary>
Public Class FormatSelection
    Private pr_SourceNode As XmlNode

    Protected ReadOnly Property SourceNode() As XmlNode
        Get
            Return pr_SourceNode
        End Get
    End Property

    Public Sub New(ByVal SourceNode As XmlNode)
        pr_SourceNode = SourceNode
    End Sub
    Public Property Symbol() As String
        Get
            Return pr_SourceNode.SelectSingleNode("@symbol").InnerText
        End Get
        Set(ByVal value As String)
            pr_SourceNode.SelectSingleNode("@symbol").InnerText = value
        End Set
    End Property
    Public Property Label() As String
        Get
            Return pr_SourceNode.SelectSingleNode("@label").InnerText
        End Get
        Set(ByVal value As String)
            pr_SourceNode.SelectSingleNode("@label").InnerText = value
        End Set
    End Property
    ''' <summary>
    ''' Renders the selection as its symbol text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0}", Symbol)
    End Function
End Class

#End Region
