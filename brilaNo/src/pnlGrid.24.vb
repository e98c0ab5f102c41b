' Evaluates named math functions written in calculated-attribute text and resolves attribute names
' to values for this grid control. ComputeFunction takes one token made of a function name
' followed directly by its argument text, such as "POW2,3". It picks the function by prefix and
' checks the argument count with isValidArguments1 or isValidArguments2. For BIGMUL and MOD it
' first calls ResolveArguments, which passes non-numeric operands to
' CalculateExpressionInParentheses. Failures are not thrown to the caller; they set the instance
' flags isFunctionArgumentError or isInvalidFunctionArgument. findAttributeValue turns a name or
' quoted-string placeholder into its value text, returning "NotResolved" when nothing matches.
Imports System.Windows.Forms

Imports ElbeVik
Imports ReportGen
Imports landetraDiagrammer

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns the result as a string, or the token unchanged when no function name matches. A
    ''' wrong argument count sets isFunctionArgumentError and leaves the text as it is. A conversion
    ''' or math failure sets isInvalidFunctionArgument and yields "0". Neither flag is ever cleared
    ''' in this method, only set.
    ''' </summary>
    Private Function ComputeFunction(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal calculatedValue As String) As String

        ' A lone minus has no operand, so it counts as an invalid argument; the 0 becomes "0"
        ' through the String return type.
        If calculatedValue = "-" Then
            Me.isInvalidFunctionArgument = True
            Return 0
        End If
        If calculatedValue.StartsWith("-") Then
            ' A leading minus negates the whole result: "-COS0" evaluates "COS0" to 1 and returns
            ' "-1".
            Dim valueChk As String = ComputeFunction(pkmModel, ent, attr, calculatedValue.Substring(1))
            ' If either flag is set, the signed text is returned unevaluated. That includes a flag
            ' left over from an earlier call, because flags aren't reset here.
            If Me.isFunctionArgumentError Or Me.isInvalidFunctionArgument Then
                Return calculatedValue
            End If
            Return -1 * CDbl(valueChk)
        End If
        ' pad remainder to avoid substring errors in ValueCheck routines.
        Dim valueTest As String = calculatedValue & "                                                              "

        Try
            ' Names are compared on the padded copy, so a short token cannot make Substring(0, 13)
            ' throw; arguments always come from the unpadded string. Matching ignores case. Longer
            ' names are tested before their prefixes (COSH before COS, SINH before SIN, TANH
            ' before TAN, ATAN2 before ATAN, ROUNDDOWN and ROUNDUP before ROUND); otherwise
            ' "COSH1" would be read as COS of "H1".
            If valueTest.Substring(0, 4).ToUpper.Equals("COSH") Then
                If isValidArguments1(calculatedValue.Substring(4)) Then
                    ' CDbl throws on non-numeric text, and CDec throws on NaN or infinity. Either
                    ' way control jumps to the outer Catch, so "COSx" ends as "0" with the invalid
                    ' flag set.
                    calculatedValue = CStr(CDec(Math.Cosh(CDbl(calculatedValue.Substring(4)))))
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("COS") Then
                If isValidArguments1(calculatedValue.Substring(3)) Then
                    calculatedValue = CStr(CDec(Math.Cos(CDbl(calculatedValue.Substring(3)))))
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 4).ToUpper.Equals("SINH") Then
                If isValidArguments1(calculatedValue.Substring(4)) Then
                    calculatedValue = CStr(CDec(Math.Sinh(CDbl(calculatedValue.Substring(4)))))
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("SIN") Then
                If isValidArguments1(calculatedValue.Substring(3)) Then
                    calculatedValue = CStr(CDec(Math.Sin(CDbl(calculatedValue.Substring(3)))))
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("ABS") Then
                If isValidArguments1(calculatedValue.Substring(3)) Then
                    ' Double.Parse is used here instead of CDbl, but a bad argument still throws
                    ' into the outer Catch.
                    calculatedValue = CStr(CDec(Math.Abs(Double.Parse(calculatedValue.Substring(3)))))
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("EXP") Then
                If isValidArguments1(calculatedValue.Substring(3)) Then
                    calculatedValue = CStr(CDec(Math.Exp(CDbl(calculatedValue.Substring(3)))))
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("LOG") Then
                ' A comma switches LOG from base 10 to any base by change of base: "LOG8,2" gives
                ' log10(8)/log10(2) = 3, with the first operand as the value and the second as the
                ' base.
                If calculatedValue.IndexOf(",") < 0 Then
                    If isValidArguments1(calculatedValue.Substring(3)) Then
                        calculatedValue = CStr(CDec(Math.Log10(CDbl(calculatedValue.Substring(3)))))
                    Else
                        Me.isFunctionArgumentError = True
                    End If
                Else
                    If isValidArguments2(calculatedValue.Substring(3)) Then
                        Dim operationString As String = calculatedValue.Substring(3)
                        Dim s3 As Integer = operationString.IndexOf(",")
                        Dim lstr As String = operationString.Substring(0, s3)
                        Dim rstr As String = operationString.Substring(s3 + 1)
                        calculatedValue = CStr(CDec(Math.Log10(CDbl(lstr)) / Math.Log10(CDbl(rstr))))
                    Else
                        Me.isFunctionArgumentError = True
                    End If
                End If

            ElseIf valueTest.Substring(0, 2).ToUpper.Equals("LN") Then
                If isValidArguments1(calculatedValue.Substring(2)) Then
                    ' Natural logarithm; "LN0" gives negative infinity, which CDec rejects, so the
                    ' result is "0" with the invalid flag set.
                    calculatedValue = CStr(CDec(Math.Log(CDbl(calculatedValue.Substring(2)))))
                Else
                    Me.isFunctionArgumentError = True
                End If


            ElseIf valueTest.Substring(0, 4).ToUpper.Equals("TANH") Then
                If isValidArguments1(calculatedValue.Substring(4)) Then
                    calculatedValue = CStr(CDec(Math.Tanh(CDbl(calculatedValue.Substring(4)))))
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("TAN") Then
                If isValidArguments1(calculatedValue.Substring(3)) Then
                    Try
                        Dim idx As Integer
                        idx = calculatedValue.IndexOf(".", 0)
                        ' Keeps at most 12 digits after the first "." before taking the tangent:
                        ' "TAN0.12345678901234" becomes "TAN0.123456789012". Any exception while
                        ' trimming is ignored and the text is used as it was.
                        If idx > -1 Then
                            Dim s2 As String = calculatedValue.Substring(0, idx + 1)
                            Dim s As String = calculatedValue.Substring(idx + 1)
                            If s.Length > 12 Then
                                s = s.Substring(0, 12)
                            End If
                            calculatedValue = s2 & s
                        End If
                    Catch ex As Exception
                    End Try
                    calculatedValue = CStr(CDec(Math.Tan(CDbl(calculatedValue.Substring(3)))))
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("MAX") Then
                If isValidArguments2(calculatedValue.Substring(3)) Then
                    Dim s3 As Integer
                    Dim operationString As String = calculatedValue.Substring(3)
                    ' The split relies on the single comma that isValidArguments2 guarantees:
                    ' "MAX3,7" gives "7".
                    s3 = operationString.IndexOf(",")
                    Try
                        Dim s1 As Double = CDbl(operationString.Substring(0, s3))
                        Dim s2 As Double = CDbl(operationString.Substring(s3 + 1))
                        ' A parse failure in this inner Try is swallowed without setting a flag,
                        ' so the unevaluated token, such as "MAXa,2", becomes the result. MIN,
                        ' POW, ATAN2 and IEEEREMAINDER behave the same way.
                        calculatedValue = CStr(CDec(Math.Max(s1, s2)))
                    Catch ex As Exception
                    End Try
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("MIN") Then
                If isValidArguments2(calculatedValue.Substring(3)) Then
                    Dim s3 As Integer
                    Dim operationString As String = calculatedValue.Substring(3)
                    s3 = operationString.IndexOf(",")
                    Try
                        Dim s1 As Double = CDbl(operationString.Substring(0, s3))
                        Dim s2 As Double = CDbl(operationString.Substring(s3 + 1))
                        calculatedValue = CStr(CDec(Math.Min(s1, s2)))
                    Catch ex As Exception
                    End Try
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("POW") Then
                If isValidArguments2(calculatedValue.Substring(3)) Then
                    Dim s3 As Integer
                    Dim operationString As String = calculatedValue.Substring(3)
                    s3 = operationString.IndexOf(",")
                    Try
                        Dim s1 As Double = CDbl(operationString.Substring(0, s3))
                        Dim s2 As Double = CDbl(operationString.Substring(s3 + 1))
                        ' "POW2,3" gives "8".
                        calculatedValue = CStr(CDec(Math.Pow(s1, s2)))
                    Catch ex As Exception
                    End Try
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 4).ToUpper.Equals("SQRT") Then
                If isValidArguments1(calculatedValue.Substring(4)) Then
                    ' "SQRT-4" yields NaN, which CDec rejects, so it ends as "0" with the invalid
                    ' flag; "ACOS2" and "ASIN2" behave the same.
                    calculatedValue = CStr(CDec(Math.Sqrt(CDbl(calculatedValue.Substring(4)))))
                Else
                    Me.isFunctionArgumentError = True
                End If


            ElseIf valueTest.Substring(0, 4).ToUpper.Equals("ACOS") Then
                If isValidArguments1(calculatedValue.Substring(4)) Then
                    calculatedValue = CStr(CDec(Math.Acos(CDbl(calculatedValue.Substring(4)))))
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 4).ToUpper.Equals("ASIN") Then
                If isValidArguments1(calculatedValue.Substring(4)) Then
                    calculatedValue = CStr(CDec(Math.Asin(CDbl(calculatedValue.Substring(4)))))
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 5).ToUpper.Equals("ATAN2") Then
                If isValidArguments2(calculatedValue.Substring(5)) Then
                    Dim s3 As Integer
                    Dim operationString As String = calculatedValue.Substring(5)
                    s3 = operationString.IndexOf(",")
                    Try
                        Dim s1 As Double = CDbl(operationString.Substring(0, s3))
                        Dim s2 As Double = CDbl(operationString.Substring(s3 + 1))
                        ' The first operand is y and the second is x: "ATAN21,1" is atan2(1, 1),
                        ' about 0.785.
                        calculatedValue = CStr(CDec(Math.Atan2(s1, s2)))
                    Catch ex As Exception
                    End Try
                Else
                    Me.isFunctionArgumentError = True
                End If
            ElseIf valueTest.Substring(0, 4).ToUpper.Equals("ATAN") Then
                If isValidArguments1(calculatedValue.Substring(4)) Then
                    calculatedValue = CStr(CDec(Math.Atan(CDbl(calculatedValue.Substring(4)))))
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 4).ToUpper.Equals("SIGN") Then
                If isValidArguments1(calculatedValue.Substring(4)) Then
                    ' The result is -1, 0 or 1 according to the argument's sign.
                    calculatedValue = CStr(CDec(Math.Sign(Double.Parse(calculatedValue.Substring(4)))))
                Else
                    Me.isFunctionArgumentError = True
                End If


            ElseIf valueTest.Substring(0, 9).ToUpper.Equals("ROUNDDOWN") Then
                If isValidArguments1(calculatedValue.Substring(9)) Then
                    ' Returns the largest integer less than or equal to the specified double-precision floating-point number. 
                    Dim value As Double
                    value = CDbl(calculatedValue.Substring(9))
                    ' The Double is converted implicitly to the String variable. Negative values
                    ' move away from zero: "ROUNDDOWN-2.5" gives "-3".
                    calculatedValue = Math.Floor(value)
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 7).ToUpper.Equals("ROUNDUP") Then
                If isValidArguments1(calculatedValue.Substring(7)) Then
                    ' Returns the smallest integer greater than or equal to the specified double-precision floating-point number.  
                    Dim value As Double
                    value = CDbl(calculatedValue.Substring(7))
                    ' Negative values move toward zero: "ROUNDUP-2.5" gives "-2".
                    calculatedValue = Math.Ceiling(value)
                Else
                    Me.isFunctionArgumentError = True

                End If
            ElseIf valueTest.Substring(0, 5).ToUpper.Equals("ROUND") Then
                If isValidArguments1(calculatedValue.Substring(5)) Then
                    Dim value As Double
                    value = CDbl(calculatedValue.Substring(5))
                    Dim va As Double
                    ' va is the fractional part and carries the value's sign, so its absolute
                    ' value decides the rounding for both signs.
                    If value >= 0.0 Then
                        va = value - Math.Floor(value)
                    Else
                        va = value - Math.Ceiling(value)
                    End If
                    ' Halves round away from zero: 2.5 gives va 0.5 and then 3, and -2.5 gives va
                    ' -0.5 and then -3. Smaller fractions go toward zero: 2.4 gives 2 and -2.4
                    ' gives -2.
                    If Math.Abs(va) >= 0.5 Then
                        If value >= 0.0 Then
                            calculatedValue = Math.Ceiling(value)
                        Else
                            calculatedValue = Math.Floor(value)
                        End If
                    Else
                        If value >= 0.0 Then
                            calculatedValue = Math.Floor(value)
                        Else
                            calculatedValue = Math.Ceiling(value)
                        End If
                    End If
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 6).ToUpper.Equals("BIGMUL") Then
                If isValidArguments2(calculatedValue.Substring(6)) Then
                    Dim s3 As Integer
                    Dim operationString1 As String = calculatedValue.Substring(6)
                    ' Unlike the other functions, BIGMUL and MOD run their operands through
                    ' ResolveArguments, so an operand that isn't a plain number can be evaluated
                    ' as an expression.
                    Dim operationString As String = ResolveArguments(pkmModel, ent, attr, calculatedValue.Substring(6))
                    s3 = operationString.IndexOf(",")
                    Dim argb As Double = CDbl(operationString.Substring(0, s3))
                    Dim argd As Double = CDbl(operationString.Substring(s3 + 1))
                    ' CInt rounds each operand to the nearest integer, with halves going to even,
                    ' and throws outside the Int32 range. BigMul returns the full 64-bit product:
                    ' "BIGMUL3,4" gives "12".
                    calculatedValue = System.Math.BigMul(CInt(argb), CInt(argd))
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 3).ToUpper.Equals("MOD") Then
                If isValidArguments2(calculatedValue.Substring(3)) Then
                    Dim s3 As Integer
                    Dim operationString1 As String = calculatedValue.Substring(3)
                    Dim operationString As String = ResolveArguments(pkmModel, ent, attr, calculatedValue.Substring(3))
                    s3 = operationString.IndexOf(",")
                    Dim ardb As Long = CLng(operationString.Substring(0, s3))
                    Dim ardd As Long = CLng(operationString.Substring(s3 + 1))
                    Dim resb As Long = 0
                    Dim resd As Long = 0
                    ' DivRem returns the quotient and writes the remainder to resb, and the
                    ' remainder is what is kept. The remainder takes the sign of the dividend:
                    ' "MOD17,5" gives "2" and "MOD-7,3" gives "-1". A zero divisor throws
                    ' DivideByZeroException, which the outer Catch turns into "0".
                    resd = Math.DivRem(ardb, ardd, resb)
                    calculatedValue = resb
                Else
                    Me.isFunctionArgumentError = True
                End If

            ElseIf valueTest.Substring(0, 13).ToUpper.Equals("IEEEREMAINDER") Then
                If isValidArguments2(calculatedValue.Substring(13)) Then
                    Dim s3 As Integer
                    Dim operationString As String = calculatedValue.Substring(13)
                    s3 = operationString.IndexOf(",")
                    Try
                        Dim s1 As Double = CDbl(operationString.Substring(0, s3))
                        Dim s2 As Double = CDbl(operationString.Substring(s3 + 1))
                        ' The result is x - y*round(x/y), so it can be negative:
                        ' "IEEEREMAINDER10,3" gives 1, while "IEEEREMAINDER11,3" gives -1 because
                        ' 11/3 rounds to 4.
                        calculatedValue = CStr(CDec(Math.IEEERemainder(s1, s2)))
                    Catch ex As Exception
                    End Try
                Else
                    Me.isFunctionArgumentError = True
                End If

            End If
        Catch ex As Exception
            ' Every exception escaping the dispatch, whether from conversion, overflow or
            ' division, ends here.
            Me.isInvalidFunctionArgument = True
            calculatedValue = 0
        End Try
        ' When no name matched, the token comes back unchanged and neither flag is set.
        Return calculatedValue
    End Function
    ''' <summary>
    ''' Returns True only for non-blank text with no comma: "5" passes, while "" and "2,3" fail.
    ''' Whether the text is numeric is left to the later conversion.
    ''' </summary>
    Private Function isValidArguments1(ByVal strArg As String) As Boolean
        ' This function accepts a function argument containing one variable or constant.
        If strArg.IndexOf(",") < 0 And strArg.Trim <> "" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Requires non-blank text with exactly one comma: "2,3" passes, while "23" and "2,3,4" fail.
    ''' The sides of the comma aren't checked, so ",5" also passes.
    ''' </summary>
    Private Function isValidArguments2(ByVal strArg As String) As Boolean
        ' This function accepts a function argument containing two variables or constants.
        If strArg.Trim <> "" Then
            Dim idx As Integer = strArg.IndexOf(",", 0)
            If idx < 0 Then ' if "," not found, return false
                Return False
            End If
            If strArg.IndexOf(",", idx + 1) > -1 Then
                Return False
            End If
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Converts each operand to a number and returns "first,second", or one number, as text. When
    ''' direct conversion throws, the operand goes through CalculateExpressionInParentheses instead.
    ''' Exceptions from that fallback propagate to the caller.
    ''' </summary>
    Private Function ResolveArguments(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal calculatedValue As String) As String

        ' args may be 1 or two or the form nnn,mmm
        Dim idx As Integer = calculatedValue.IndexOf(",")

        ' A comma at position 0 doesn't count as a separator, so that text takes the single-value
        ' path.
        If idx > 0 Then
            Dim firstValue As Double
            Dim secondValue As Double
            Try
                firstValue = CDbl(calculatedValue.Substring(0, idx))
            Catch ex As Exception
                firstValue = CDbl(Me.CalculateExpressionInParentheses(pkmModel, ent, attr, calculatedValue.Substring(0, idx)))
            End Try
            Try
                secondValue = CDbl(calculatedValue.Substring(idx + 1))
            Catch ex As Exception
                secondValue = CDbl(Me.CalculateExpressionInParentheses(pkmModel, ent, attr, calculatedValue.Substring(idx + 1)))
            End Try
            ' Numbers are rebuilt through Double-to-string conversion: "3.0,04" comes back as
            ' "3,4".
            Return firstValue & "," & secondValue
        End If
        Dim singleValue As Double
        Try
            singleValue = CDbl(calculatedValue)
        Catch ex As Exception
            singleValue = CDbl(Me.CalculateExpressionInParentheses(pkmModel, ent, attr, calculatedValue))
        End Try
        ' The Double becomes a String through the return type.
        Return singleValue
    End Function

    ''' <summary>
    ''' Applies one binary operator to two doubles and returns the boxed Double. An unrecognised
    ''' operator leaves the result at 0. Division follows floating-point rules, so dividing by 0
    ''' gives infinity or NaN instead of throwing. "^" is the language power operator: Calculate(2,
    ''' 10, "^") gives 1024.
    ''' </summary>
    Public Function Calculate(ByVal Var1 As Double, ByVal Var2 As Double, ByVal [Operator] As String) As Object
        Dim result As Double
        Select Case [Operator]
            Case "+"
                result = Var1 + Var2
            Case "-"
                result = Var1 - Var2
            Case "*"
                result = Var1 * Var2
            Case "/"
                result = Var1 / Var2
            Case "^"
                result = Var1 ^ Var2
        End Select
        Return result
    End Function
    ''' <summary>
    ''' Returns the value text for a name, or the sentinel "NotResolved" when no source has the
    ''' name.
    ''' </summary>
    Private Function findAttributeValue(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal attrName As String) As String
        ' A leading minus resolves the rest of the name and negates it: a numeric "5" returns -5.
        ' Non-numeric text gets "-" prefixed, except "NotResolved", which passes through so
        ' callers can still detect it.
        If attrName.Trim.StartsWith("-") Then
            Dim tempString As String = Me.findAttributeValue(pkmModel, ent, attr, attrName.Trim.Substring(1))
            Try
                Dim tempString1 As Double = CDbl(tempString)
                Return -1 * tempString1
            Catch ex As Exception
                If tempString = "NotResolved" Then
                    Return tempString
                End If
                Return "-" & tempString
            End Try
        End If
        ' Placeholders of the form "~&n&~" use n as an index into quotedStrings, so "~&2&~" reads
        ' entry 2.
        If attrName.StartsWith("~&") And attrName.EndsWith("&~") Then
            Try
                Dim qi As Integer = CInt(attrName.Substring(2, attrName.Length - 4))
                Dim q1 As String = Me.quotedStrings(qi)
                ' The stored text is cut at its first "~&" marker. Only in that case is it checked
                ' for "&LIST&" and passed through getSelection.
                Dim t1 As Integer = q1.IndexOf("~&")
                If t1 > -1 Then
                    q1 = q1.Substring(0, t1)
                    If q1.IndexOf("&LIST&") > -1 Then
                        q1 = Me.getSelection(q1)
                    End If
                End If
                ' Empty text becomes "0" so that it can take part in numeric evaluation.
                If q1 = "" Then
                    q1 = 0
                End If
                Return q1
            Catch ex As Exception
                ' A non-integer n or an index outside quotedStrings returns the placeholder
                ' unchanged.
                Return attrName
            End Try

        End If
        Try
            Dim eAttr As KMEntAttribute
            ' Entity attributes are searched first, then local references, then global references,
            ' and the first case-insensitive match wins. An entity attribute therefore hides a
            ' reference with the same name.
            For Each eAttr In ent.AttributeList
                If eAttr.Name.ToUpper = attrName.ToUpper() Then
                    Return eAttr.Value
                End If
            Next
            Dim lrAttr As KMReference

            For Each lrAttr In attr.LocalReferenceList
                If lrAttr.name.ToUpper = attrName.ToUpper() Then
                    ' A reference yields the value of its DirectSourceAttribute, not a value of
                    ' its own.
                    Return lrAttr.DirectSourceAttribute.Value
                End If
            Next
            For Each lrAttr In pkmModel.GlobalReferenceList
                If lrAttr.name.ToUpper = attrName.ToUpper() Then
                    Return lrAttr.DirectSourceAttribute.Value
                End If
            Next
        Catch ex As Exception
            ' An exception during the search, such as iterating a list that is Nothing, also
            ' yields the sentinel.
            Return "NotResolved"
        End Try
        Return "NotResolved"
    End Function
End Class
