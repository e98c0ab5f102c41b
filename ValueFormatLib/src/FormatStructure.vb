''' <summary>
''' Parses semicolon-separated key=value format strings and renders angle and phone values through
''' custom formatters. FormatStructure splits the string once in its constructor into Table, Cat,
''' Enum and a keyed Args collection that ValueFormatReader reads on each call. String.Format
''' reaches the formatters through GetFormat, and each formatter reshapes the value only when the
''' format text starts with its own letter.
''' </summary>
Public Class FormatStructure

    Dim m_Cat As FormatCategoryType = FormatCategoryType.None
    Dim m_Table As String
    Dim m_Enum As String
    Dim m_Args As Collection = New Collection

    Sub New(ByVal FormatString As String)
        If FormatString = "" Then Exit Sub
        ' Example: "Cat=3;Precision=2;UOM=m" sets m_Cat to 3 and stores "2" and "m" under the keys
        ' Precision and UOM; pieces without "=" are skipped.
        Dim FormatArray() As String = FormatString.Split(";")
        Dim Format, Arg, Value As String

        For Each Format In FormatArray
            If Format.IndexOf("=") < 0 Then Continue For
            Arg = Format.Split("=")(0)
            Value = Format.Split("=")(1)
            Select Case Arg
                Case "Table"
                    m_Table = Value
                Case "Cat"
                    m_Cat = CInt(Value)
                Case "Enum"
                    m_Enum = Value
                Case Else
                    ' Add throws when the key is already present, so a repeated key aborts
                    ' construction; looking up a missing key also throws, which callers use as a
                    ' test.
                    m_Args.Add(Value, Arg)
            End Select
        Next
    End Sub

    Public ReadOnly Property Table() As String
        Get
            Return m_Table
        End Get
    End Property

    Public ReadOnly Property Category() As FormatCategoryType
        Get
            Return m_Cat
        End Get
    End Property

    Public ReadOnly Property Enumeration() As String
        Get
            Return m_Enum
        End Get
    End Property

    Public ReadOnly Property Args() As Collection
        Get
            Return m_Args
        End Get
    End Property

End Class

Public Class AngleFormatter
    Implements IFormatProvider, ICustomFormatter

    Public Function Format(ByVal format1 As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String Implements ICustomFormatter.Format
        Dim returnValue As String
        Dim AngleFormat As String
        Dim i As Short
        Dim AngleComponents() As String
        Dim FormatComponents() As String

        If format1 Is Nothing Then Return String.Format("{0}", arg)

        If format1.StartsWith("A") Then
            Try
                ' Trim removes every leading and trailing A, leaving the comma-separated unit
                ' labels.
                format1 = format1.Trim("A")
                AngleComponents = arg.split(" ")
                FormatComponents = format1.Split(",")
                AngleFormat = ""
                ' Pairs the i-th number with the i-th label: "10 20" with "deg,min,sec" has no
                ' third number, so the catch gives "10 deg 20 min 0 sec".
                For i = 0 To FormatComponents.Length - 1
                    Try
                        AngleFormat = AngleFormat & AngleComponents(i) & " " & FormatComponents(i) & " "
                    Catch ex As Exception
                        AngleFormat = AngleFormat & "0 " & FormatComponents(i) & " "
                    End Try
                    ' A non-numeric component within the label range returns arg unformatted.
                    If i < AngleComponents.Length AndAlso Not IsNumeric(AngleComponents(i)) Then Return arg
                Next
                ' Extra components are appended with no separator, so "10 20 30 N" ends in "30 sec
                ' N".
                For i2 As Short = i To AngleComponents.Length - 1
                    AngleFormat = AngleFormat & AngleComponents(i2)
                Next
                returnValue = AngleFormat.Trim
            Catch ex As Exception
                returnValue = arg
            End Try
        Else
            If Not arg Is Nothing Then Return arg.ToString()
        End If

        Return returnValue

    End Function

    Public Function GetFormat(ByVal formatType As Type) As Object Implements System.IFormatProvider.GetFormat
        ' String.Format requests ICustomFormatter here; returning Me sends each format item to
        ' Format.
        If formatType.ToString = GetType(ICustomFormatter).ToString Then
            Return Me
        Else
            Return Nothing
        End If
    End Function
End Class

Public Class PhoneFormatter
    Implements IFormatProvider, ICustomFormatter

    Public Function Format(ByVal format1 As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String Implements ICustomFormatter.Format
        Dim returnValue As String
        Dim PhoneNumber As String
        Dim mask As Char()
        Dim value As Char()
        Dim c As Char
        Dim idx As Integer

        If format1 Is Nothing Then Return String.Format("{0}", arg)

        If format1.StartsWith("P") Then
            format1 = format1.Trim("P")
            ' Non-numeric input is returned unmasked.
            If Not IsNumeric(arg) Then Return String.Format("{0}", arg)
            value = arg.ToString.ToCharArray
            mask = format1.ToCharArray
            returnValue = ""
            For Each c In value
                ' Each digit fills the next remaining #, so "5551234567" in "(###) ###-####" gives
                ' "(555) 123-4567"; once no # remains, further digits are appended.
                idx = Array.IndexOf(mask, "#"c)
                If idx >= 0 Then
                    mask.SetValue(c, idx)
                    returnValue = New String(mask)
                Else
                    returnValue = returnValue & c
                End If
            Next
            ' Unfilled # are dropped, so "12345" gives "(123) 45-".
            returnValue = returnValue.Replace("#", "")
            Return returnValue
        Else
            If Not arg Is Nothing Then Return arg.ToString()
        End If

    End Function

    Public Function GetFormat(ByVal formatType As Type) As Object Implements System.IFormatProvider.GetFormat
        If formatType.ToString = GetType(ICustomFormatter).ToString Then
            Return Me
        Else
            Return Nothing
        End If
    End Function
End Class
