' Evaluates arithmetic expression strings and checks the syntax of @IF/THEN/ELSEIF/ELSE statements
' for the grid panel. CalculateExpressionInParentheses normalises runs of hyphens and evaluates
' comma-separated argument lists piece by piece through recursion. It then tokenises the text into
' a Collection of MT items that alternate between operand and operator. Runs of "^" are collapsed
' first, then runs of "*" and "/", and the remaining "+" and "-" are reduced last, each through
' evaluateMathStack. evaluateMathStack resolves operands by numeric conversion, then
' findAttributeValue, then ComputeFunction. Errors are reported through the class flags
' isInvalidSyntax, isFunctionArgumentError and isInvalidFunctionArgument, or thrown when
' isErrorChecking is set.
Imports C1.Win.C1FlexGrid
Imports ElbeVik

Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns numeric text, a comma-joined list of numbers, or the input unchanged when a syntax
    ''' flag is set. The Return 0 statements reach the caller as the string "0" through implicit
    ''' conversion.
    ''' </summary>
    Private Function CalculateExpressionInParentheses(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal expr As String) As String

        Dim intStart As Integer
        Dim strExpr As String
        Dim mtmp As MT
        Dim mtCollection As Collection
        Dim firstResolved As Boolean
        Dim secResolved As Boolean
        Dim oneResolved As Boolean
        Dim tmpCollection As Collection
        Dim m As Integer


        ' An empty expression is handed back untouched before any parsing starts.
        If expr = "" Then
            Return expr
        End If



        ' A trailing hyphen can never be followed by an operand, so the flag is set and the text
        ' is returned unevaluated.
        If expr.EndsWith("-") Then
            isInvalidSyntax = True
            Return expr
        End If


        'Kick out front dbl hyphens and spaces
        Dim dblSign As Integer = 0
        ' Strips leading hyphens in pairs, skipping spaces between them. For example, "--5"
        ' becomes "5" and " - -5" also becomes "5". A single unpaired leading hyphen leaves
        ' dblSign at 1 and intStart past it, and the next loop carries both values on.
        While expr.Length > 1
            If expr.Substring(intStart).StartsWith("-") Then
                dblSign = dblSign + 1
                If dblSign = 2 Then
                    expr = expr.Substring(intStart + 1)
                    dblSign = 0
                    intStart = 0
                Else
                    intStart = intStart + 1
                End If
            ElseIf expr.Substring(intStart).StartsWith(" ") Then
                intStart = intStart + 1
            Else
                Exit While
            End If
        End While

        If expr.IndexOf("-") > -1 Then
            ' Only runs of three or more hyphens are reduced; two in a row are left alone. For
            ' example, "5---3" becomes "5-3". Replace removes every "--" in the whole string, and
            ' intStart steps back one so the shifted position is examined again. A run of exactly
            ' "---" at the end stops the loop.
            While intStart < expr.Length - 1
                If expr.Substring(intStart).StartsWith("-") Then
                    dblSign = dblSign + 1
                    If dblSign = 3 Then
                        If expr.Substring(intStart) = "---" Then
                            Exit While
                        End If
                        expr = expr.Replace("--", "")
                        dblSign = 0
                        intStart = intStart - 1
                    Else
                        intStart = intStart + 1
                    End If
                Else
                    dblSign = 0
                    intStart = intStart + 1
                End If


            End While
        End If


        Dim marray As Collection = New Collection
        Dim ccma As Collection = New Collection

        Dim a As Integer
        Dim l As Integer
        Dim tmp1 As Collection
        Dim matb, mate, matc As MT
        Dim ccma0 As Boolean
        Dim b As Boolean
        Dim b0 As Boolean

        Dim cnt As Integer
        Dim tstr, tstr1, tstr2 As String

        Dim ex As System.Exception
        Dim chrCurrentChar As Char
        Dim isToplevelFunction As Boolean
        Dim topFunction, expr2 As String
        Dim bfunctionParam As Boolean


        'Check for top level functions (functions not in the list) with two args separated by comma
        cnt = -1
        l = -1
        a = 0

        ' Commas are split here only when the text is not recognised as a two-argument function;
        ' those keep their comma for the tokeniser below.
        If Not isFunctionWithTwoArguments(expr.Trim) Then

            ' A one-argument function cannot take a comma, so this is reported as an argument
            ' error.
            If isFunctionWithOneArgument(expr.Trim) And expr.IndexOf(",") > -1 Then
                isFunctionArgumentError = True
                Return 0
            End If
            cnt = expr.IndexOf(",")

            tstr2 = expr.ToUpper


            If cnt > -1 Then

                Try
                    ' Splits the uppercased text at each comma and evaluates each piece
                    ' recursively. For example, "2*3,4" gives "2*3" and "4", which evaluate to "6"
                    ' and "4" and are joined as "6,4". l holds the position of the previous comma
                    ' and starts at -1 so the first piece begins at index 0.
                    For i As Integer = 0 To tstr2.Length - 1
                        If tstr2.Substring(i, 1) = "," Then
                            marray.Add(tstr2.Substring(l + 1, i - (l + 1)))
                            l = i
                        End If
                    Next
                    marray.Add(tstr2.Substring(l + 1))


                    For Each s As String In marray
                        tstr = CalculateExpressionInParentheses(pkmModel, ent, attr, s)
                        ' A piece that does not evaluate to a number aborts the whole list and
                        ' returns the original text.
                        If Not IsNumeric(tstr) Then
                            isInvalidFunctionArgument = True
                            Return expr
                        Else
                            ccma.Add(tstr)
                        End If

                    Next
                    tstr1 = ""
                    For Each s As String In ccma
                        tstr1 = tstr1 & "," & s
                    Next

                Catch ex
                    Throw
                End Try

                ' tstr1 was built with a comma before every value, so the first character is
                ' dropped.
                Return tstr1.Substring(1)

            End If

        End If


        ' A two-argument function with no comma is missing an argument.
        If isFunctionWithTwoArguments(expr.Trim) And expr.IndexOf(",") < 0 Then
            isFunctionArgumentError = True
            Return 0
        End If


        expr2 = expr

        strExpr = expr2
        ' Text containing "|" is returned as is, without tokenising.
        If strExpr.IndexOf("|") > -1 Then
            Return strExpr
        End If

        tmp1 = New Collection
        a = 0
        firstResolved = False
        secResolved = False
        oneResolved = False

        ' Builds tmp1 as operand, operator, operand, and so on, with a marking the start of the
        ' current operand. Text before an operator that is blank produces no split, so a sign
        ' stays on the next operand. For example, "2*-3" tokenises to "2", "*", "-3".
        For i As Integer = 0 To expr.Length - 1

            chrCurrentChar = expr.Substring(i, 1)

            ' A comma means the next operator may follow a function argument, which the
            ' functionsList check below uses.
            If chrCurrentChar = "," Then
                secResolved = True
                bfunctionParam = False
            End If
            'If expr is a function then check the function params

            If chrCurrentChar = "+" Or chrCurrentChar = "-" Or chrCurrentChar = "*" Or chrCurrentChar = "/" Or chrCurrentChar = "^" Then

                isToplevelFunction = False
                tstr2 = expr.Substring(a, i - a)
                For Each s As String In functionsList
                    ' A "+" or "-" right after a listed function name or a comma is treated as a
                    ' sign and causes no split. Text that starts with a function name after a
                    ' comma instead forces a split through bfunctionParam.
                    If (tstr2.Trim.ToUpper.EndsWith(s) Or tstr2.Trim.ToUpper.EndsWith(",")) And (chrCurrentChar = "-" Or chrCurrentChar = "+") Then
                        isToplevelFunction = True
                        Exit For
                    ElseIf tstr2.Trim.ToUpper.StartsWith(s) And secResolved Then
                        bfunctionParam = True
                        Exit For
                    End If

                Next
                'Complete an MT
                If tstr2.Trim <> "" And (bfunctionParam Or Not isToplevelFunction) Then

                    ' Each split adds the operand and its operator, then moves a past the
                    ' operator. This resets the comma state for the next operand.
                    matb = New MT(tstr2)
                    tmp1.Add(matb)
                    mate = New MT(expr.Substring(i, 1))
                    tmp1.Add(mate)
                    a = i + 1
                    secResolved = False
                    bfunctionParam = False
                End If

            End If
            ' The text after the last operator becomes the final operand once the last character
            ' is reached.
            If i = expr.Length - 1 Then
                matc = New MT(expr.Substring(a))
                tmp1.Add(matc)
            End If

            If bfunctionParam Then secResolved = False

        Next
        'handle Power
        Dim b1 As Boolean = True
        Dim cnt0, cnt1, cnt2 As Integer
        Dim mt0, mt1, mt2 As MT

        ' Collapses power runs. b tracks whether the item is an operand or an operator, cnt0 is
        ' the 1-based index of the run's first operand, and cnt1 is the index of the last item
        ' taken. For example, with 1,+,2,^,3 the run 2,^,3 is evaluated, its result goes into item
        ' 3, and items 4 and 5 are removed. The loop repeats until no "^" remains. A chain such as
        ' 2^3^2 is collected as one run and reduced left to right.
        While b1
            b1 = False
            b = True
            cnt0 = 0
            cnt1 = 0
            cnt2 = tmp1.Count

            For Each mt0 In tmp1

                If b Then
                    b = False
                    If b1 Then
                        mtCollection.Add(mt0)
                        cnt1 = cnt1 + 1
                        ' When the run reaches the end of the list, no later operator triggers
                        ' evaluation, so it happens here instead.
                        If cnt1 = cnt2 Then
                            strExpr = evaluateMathStack(pkmModel, ent, attr, expr, mtCollection)
                        End If
                    Else
                        mtCollection = New Collection
                        mtCollection.Add(mt0)
                        cnt0 = cnt0 + 1
                        cnt1 = cnt1 + 1

                    End If
                Else
                    b = True

                    If ((mt0.mtItem = "^")) Then
                        b1 = True
                        mtCollection.Add(mt0)
                        cnt1 = cnt1 + 1
                    Else
                        If b1 Then
                            strExpr = evaluateMathStack(pkmModel, ent, attr, expr, mtCollection)
                            Exit For
                        Else
                            cnt0 = cnt0 + 1
                            cnt1 = cnt1 + 1
                        End If
                    End If
                End If
            Next

            If b1 = True Then
                ' Writes the run's result into its first operand, then removes the rest of the
                ' run. The same index cnt0+1 is removed repeatedly because later items shift down
                ' after each removal.
                tmp1(cnt0).mtitem = strExpr
                For cnt = cnt0 + 1 To cnt1
                    tmp1.Remove(cnt0 + 1)
                Next
            End If

        End While



        'handle multiplication and division operations
        b1 = True

        ' Uses the same scheme for "*" and "/", after powers, so that in "2+3*4" the product is
        ' reduced before the addition.
        While b1

            b1 = False
            b0 = True
            cnt0 = 0
            cnt1 = 0
            cnt2 = tmp1.Count

            For Each mt0 In tmp1

                If b0 Then
                    b0 = False
                    If b1 Then
                        mtCollection.Add(mt0)
                        cnt1 = cnt1 + 1

                        If cnt1 = cnt2 Then
                            strExpr = evaluateMathStack(pkmModel, ent, attr, expr, mtCollection)

                        End If
                    Else
                        mtCollection = New Collection
                        mtCollection.Add(mt0)
                        cnt0 = cnt0 + 1
                        cnt1 = cnt1 + 1

                    End If

                Else

                    b0 = True

                    If ((mt0.mtItem = "*") Or (mt0.mtItem = "/")) Then
                        b1 = True
                        mtCollection.Add(mt0)
                        cnt1 = cnt1 + 1
                    Else

                        If b1 Then
                            strExpr = evaluateMathStack(pkmModel, ent, attr, expr, mtCollection)

                            Exit For
                        Else
                            cnt0 = cnt0 + 1
                            cnt1 = cnt1 + 1
                        End If
                    End If

                End If

            Next

            If b1 = True Then
                tmp1(cnt0).mtitem = strExpr
                For cnt = cnt0 + 1 To cnt1

                    tmp1.Remove(cnt0 + 1)
                Next
            End If

        End While

        ' Only "+" and "-" remain at this point, and they are reduced left to right in one pass.
        strExpr = evaluateMathStack(pkmModel, ent, attr, expr, tmp1)

        Return strExpr

    End Function

    ''' <summary>
    ''' Checks only the structure of the statement; it does not evaluate any condition. It returns
    ''' True with intErrorCode 0 on success, or False with a code: 1 keyword after ELSE, 2
    ''' unbalanced keywords, 3 bad IF condition, 4 empty THEN branch, 5 bad ELSEIF condition, 6
    ''' empty ELSE, 7 comparison in a THEN branch, 8 comparison in the ELSE branch, 9 more than one
    ''' IF, 10 more than one ELSE.
    ''' </summary>
    Private Function evaluateConditionalExpression(ByVal expr As String, ByRef intErrorCode As Integer) As Boolean

        'Method expects a string input complete with the @IF, @THEN, etc., statement'

        Dim strExpression As String

        Dim strIFPart As String = ""
        Dim strELSEIFPart As String = ""
        Dim strELSEPart As String = ""
        Dim strDELIM As String = " "
        Dim intNumIF As Integer = 0
        Dim intStart As Integer = 0
        Dim intNumELSE As Integer
        Dim boolIF As Boolean = False
        Dim boolELSEIF As Boolean = False
        Dim boolELSE As Boolean = False
        Dim boolTHEN As Boolean = False
        Dim bFirstPassELSEIF As Boolean = True

        Dim Delimiter() As String = Nothing

        Dim strCurrentChar As String

        Dim intCount As Integer
        Dim strSubString As String

        Dim IntNumParentheses As Integer
        Dim intNumAdditional As Integer
        Dim intNumOverall As Integer
        Dim intNumThen As Integer


        Dim ConditionalEvalResult As Boolean = False

        strExpression = expr.ToUpper()

        ' Only bare "IF" and "ELSE" words are counted here; "@IF" and "ELSEIF" are different
        ' tokens.
        Delimiter = strExpression.Split(strDELIM)


        For intCount = 0 To Delimiter.Length - 1
            If Delimiter(intCount) = "IF" Then
                intNumIF = intNumIF + 1
                If intNumIF > 1 Then
                    intErrorCode = 9
                    Return False
                End If
            ElseIf Delimiter(intCount) = "ELSE" Then
                intNumELSE = intNumELSE + 1
                If intNumELSE > 1 Then
                    intErrorCode = 10
                    Return False
                End If
            End If
        Next


        ' Each space closes a segment that runs from the previous space, so the segment keeps its
        ' leading space. The last word has no trailing space and never reaches the Select, which
        ' is why trailing keywords are checked after the loop.
        For intCount = 0 To expr.Length - 1

            strCurrentChar = strExpression.Substring(intCount, 1)

            ' strELSEIFPart collects the branch text after THEN or ELSE, one character at a time.
            If boolTHEN Or boolELSE Then
                strELSEIFPart = strELSEIFPart & strCurrentChar
            End If

            If strCurrentChar = strDELIM Then

                strSubString = strExpression.Substring(intStart, intCount - intStart)


                ' These appends happen before the Select, so the keyword that opens a part is not
                ' included but the closing THEN is. That is why THEN is later removed with
                ' Replace.
                If boolIF Then
                    strIFPart = strIFPart & strSubString
                End If

                If boolELSEIF Then
                    strELSEPart = strELSEPart & strSubString
                End If

                ' IntNumParentheses changes by +1 for IF, +1 for THEN, -1 for ELSEIF and -2 for
                ' ELSE. For example, IF, THEN, ELSEIF, THEN, ELSE gives 1, 2, 1, 2, 0.
                ' intNumAdditional pairs each IF or ELSEIF with a THEN.
                Select Case strSubString.Trim
                    Case "@IF", "IF"
                        If boolELSE Then
                            intErrorCode = 1
                            Return False
                        Else
                            boolIF = True
                            IntNumParentheses = IntNumParentheses + 1
                            intNumAdditional = intNumAdditional + 1
                        End If
                    Case "THEN"
                        If boolELSE Then
                            intErrorCode = 1
                            Return False
                        Else
                            boolTHEN = True
                            IntNumParentheses = IntNumParentheses + 1
                            intNumAdditional = intNumAdditional - 1
                        End If

                    Case "ELSE"
                        If boolELSE Then
                            intErrorCode = 1
                            Return False
                        Else
                            IntNumParentheses = IntNumParentheses - 2
                            boolELSE = True
                        End If
                    Case "ELSEIF"
                        If boolELSE Then
                            intErrorCode = 1
                            Return False
                        Else
                            boolELSEIF = True
                            IntNumParentheses = IntNumParentheses - 1
                            intNumAdditional = intNumAdditional + 1
                        End If
                End Select

                If IntNumParentheses < 0 Then
                    intErrorCode = 2
                    Return False
                End If

                If boolIF And boolTHEN Then
                    ' The trimmed text still ends in " THEN", so more than 7 characters means at
                    ' least 3 characters of condition. For example, "@IF A=1 THEN" leaves "A=1
                    ' THEN", which is 8 characters. The condition must contain a comparison
                    ' operator.
                    If strIFPart.Trim.Length > 7 Then
                        strIFPart = strIFPart.Replace("THEN", "")
                        If strIFPart.Trim.IndexOf("<>") > -1 Or strIFPart.Trim.IndexOf("<") > -1 Or strIFPart.Trim.IndexOf(">") > -1 Or strIFPart.Trim.IndexOf("<=") > -1 Or strIFPart.Trim.IndexOf(">=") > -1 Or strIFPart.Trim.IndexOf("=") > -1 Then
                            boolIF = False
                            strIFPart = ""
                        Else
                            intErrorCode = 3
                            Return False
                        End If
                    Else
                        intErrorCode = 3
                        Return False
                    End If
                End If

                ' An ELSEIF closes the THEN branch, which must be non-empty and must not contain
                ' <>, <, >, <= or >=. bFirstPassELSEIF blocks this check until the ELSEIF's own
                ' THEN has been seen.
                If boolTHEN And boolELSEIF And bFirstPassELSEIF Then
                    If strELSEIFPart.Trim.Length > 7 Then
                        strELSEIFPart = strELSEIFPart.Replace("ELSEIF", "")
                        If strELSEIFPart.Trim.IndexOf("<>") > -1 Or strELSEIFPart.Trim.IndexOf("<") > -1 Or strELSEIFPart.Trim.IndexOf(">") > -1 Or strELSEIFPart.Trim.IndexOf("<=") > -1 Or strELSEIFPart.Trim.IndexOf(">=") > -1 Then
                            intErrorCode = 7
                            Return False
                        Else
                            boolTHEN = False
                            bFirstPassELSEIF = False
                            strELSEIFPart = ""
                        End If
                    Else
                        intErrorCode = 4
                        Return False
                    End If
                End If

                ' Applies the same length rule to the ELSEIF condition. Unlike branch text, a
                ' plain "=" counts as a comparison here.
                If boolELSEIF And boolTHEN Then

                    If strELSEPart.Trim.Length > 7 Then
                        strELSEPart = strELSEPart.Replace("THEN", "")
                        If strELSEPart.Trim.IndexOf("<>") > -1 Or strELSEPart.Trim.IndexOf("<") > -1 Or strELSEPart.Trim.IndexOf(">") > -1 Or strELSEPart.Trim.IndexOf("<=") > -1 Or strELSEPart.Trim.IndexOf(">=") > -1 Or strELSEPart.Trim.IndexOf("=") > -1 Then
                            boolELSEIF = False
                            bFirstPassELSEIF = True
                            strELSEPart = ""
                        Else
                            intErrorCode = 5
                            Return False
                        End If
                    Else
                        intErrorCode = 5
                        Return False

                    End If
                End If


                ' ELSE closes the THEN branch. The branch must be non-empty and free of comparison
                ' operators.
                If boolTHEN And boolELSE Then
                    strELSEIFPart = strELSEIFPart.Replace("ELSE", "")
                    If strELSEIFPart.Trim.Length = 0 Then
                        intErrorCode = 4
                        Return False
                    Else
                        ' check for invalid syntax at end of statement
                        If strELSEIFPart.Trim.IndexOf("<>") > -1 Or strELSEIFPart.Trim.IndexOf("<") > -1 Or strELSEIFPart.Trim.IndexOf(">") > -1 Or strELSEIFPart.Trim.IndexOf("<=") > -1 Or strELSEIFPart.Trim.IndexOf(">=") > -1 Then
                            intErrorCode = 7
                            Return False
                        Else
                            boolTHEN = False
                            strELSEIFPart = ""
                        End If
                    End If
                End If

                ' The segment start moves to this space, so the next segment begins with it.
                intStart = intCount


            End If

        Next

        ' A statement that ends in a keyword has no branch or condition after it.
        If expr.Trim.ToUpper.EndsWith("ELSE") Then
            intErrorCode = 6
            Return False
        End If

        If expr.Trim.ToUpper.EndsWith("ELSEIF") Then
            intErrorCode = 5
            Return False
        End If


        ' A THEN still open here means the statement ends in a THEN branch, which must be
        ' non-empty and free of comparisons.
        If boolTHEN Then
            If strELSEIFPart.Trim.Length <> 0 Then
                'check for invalid syntax at end of statement
                If strELSEIFPart.Trim.IndexOf("<>") > -1 Or strELSEIFPart.Trim.IndexOf("<") > -1 Or strELSEIFPart.Trim.IndexOf(">") > -1 Or strELSEIFPart.Trim.IndexOf("<=") > -1 _
               Or strELSEIFPart.Trim.IndexOf(">=") > -1 Then
                    intErrorCode = 7
                    Return False
                End If
            Else
                intErrorCode = 4
                Return False
            End If
        End If


        ' The ELSE branch must be non-empty, have no comparison, and not end in a keyword.
        If boolELSE Then
            If strELSEIFPart.Trim.Length <> 0 Then
                'checking for invalid syntax at end of statement
                If strELSEIFPart.Trim.IndexOf("<>") > -1 Or strELSEIFPart.Trim.IndexOf("<") > -1 Or strELSEIFPart.Trim.IndexOf(">") > -1 Or strELSEIFPart.Trim.IndexOf("<=") > -1 _
           Or strELSEIFPart.Trim.IndexOf(">=") > -1 Then
                    intErrorCode = 8
                    Return False
                ElseIf strELSEIFPart.Trim.EndsWith("THEN") Or strELSEIFPart.Trim.EndsWith("ELSEIF") Or strELSEIFPart.Trim.EndsWith("IF") Then
                    intErrorCode = 1
                    Return False
                End If

            Else
                intErrorCode = 6
                Return False
            End If
        End If

        ' Passes only when every IF and ELSEIF met a THEN and the keyword counter is even. For
        ' example, "@IF A=1 THEN X" ends with a count of 2, so it is valid without an ELSE.
        Math.DivRem(IntNumParentheses, 2, intNumOverall)

        If intNumAdditional <> 0 Then
            intErrorCode = 2
            Return False
        Else
            If IntNumParentheses = 0 Or intNumOverall = 0 Then
                intErrorCode = 0
                Return True
            Else
                intErrorCode = 2
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' mathStack alternates operand and operator. Each pass applies Calculate to items 1 and 3 with
    ''' operator 2, stores the result in item 1, and removes items 2 and 3. The result is the final
    ''' numeric text. If the first operand cannot be resolved, the result is expr or the fallback
    ''' text.
    ''' </summary>
    Private Function evaluateMathStack(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal expr As String, ByVal mathStack As Collection) As String
        Dim a As String

        Dim v1 As Double
        Dim v2 As Double
        Dim op As String
        Dim oper() As String
        Dim valueString1 As String


        Dim firstResolved As Boolean = False
        Dim secResolved As Boolean
        Dim tmpstr As String
        Dim tmpnum As Integer
        Dim str1 As String


        Try

            ' Only the text before the first comma is used as the first value, so "6,4" gives 6.
            str1 = mathStack(1).mtitem
            tmpnum = str1.IndexOf(",", 0)

            If tmpnum > -1 Then
                v1 = CType(str1.Substring(0, tmpnum), Double)
                firstResolved = True
            Else

                v1 = mathStack(1).mtitem
                firstResolved = True
            End If

        Catch ex As System.Exception
            ' When the operand is not numeric, it is looked up as an attribute. If the lookup
            ' returns "NotResolved", ComputeFunction is tried, and a failure there becomes "0". A
            ' numeric result is written back so the loop can read it from item 1.
            tmpstr = findAttributeValue(pkmModel, ent, attr, mathStack(1).mtitem.trim)
            Try
                v1 = CType(tmpstr, Double)
                firstResolved = True
                mathStack(1).mtitem = v1
            Catch ex1 As System.Exception
                a = tmpstr
                If a.Equals("NotResolved") Then
                    Try
                        a = ComputeFunction(pkmModel, ent, attr, mathStack(1).mtitem.trim)
                    Catch ex2 As System.Exception
                        a = "0"
                    End Try
                End If
                Try
                    Dim d As Double = CType(a, Double)
                    mathStack(1).mtitem = a
                    firstResolved = True
                Catch expr1 As System.Exception
                    firstResolved = False
                End Try

            End Try
        End Try

        While mathStack.Count > 1
            Try
                ' Item 1 is read again on each pass because it holds the previous pass's result.
                v1 = mathStack(1).mtitem
            Catch ex3 As System.Exception
                a = mathStack(1).mtitem
            End Try
            Try
                v2 = CType(mathStack(3).mtitem, Double)

                If firstResolved = False Then
                    a = expr
                    firstResolved = False

                End If

            Catch exc1 As System.Exception
                ' The second operand goes through the same chain: attribute value, then
                ' ComputeFunction, then "0".
                valueString1 = findAttributeValue(pkmModel, ent, attr, mathStack(3).mtitem.trim)
                secResolved = False
                ' The filter When Not secResolved means the "Invalid math expression" exception,
                ' thrown after secResolved becomes True, skips the inner Catch and propagates to
                ' the caller.
                Try
                    v2 = CType(valueString1, Double)
                    secResolved = True
                    If firstResolved = False Then
                        If isErrorChecking Then
                            Dim expS As String = decodeStrings(expr)
                            Throw New Exception("Invalid math expression """ & expS & """. ")
                        Else
                            a = expr
                            firstResolved = False
                        End If

                    End If
                Catch ex As System.Exception When Not secResolved
                    a = valueString1
                    If a.Equals("NotResolved") Then
                        Try
                            a = ComputeFunction(pkmModel, ent, attr, mathStack(3).mtitem.trim)
                        Catch ex5 As System.Exception
                            a = "0"
                        End Try
                    End If
                    Try
                        Dim d As Double = CType(a, Double)
                        v2 = CType(a, Double)
                        secResolved = True
                    Catch expr1 As System.Exception
                        secResolved = False
                    End Try
                    ' An unresolvable second operand throws when isErrorChecking is set. Otherwise
                    ' the whole stack evaluates to "0".
                    If secResolved = False Then
                        If isErrorChecking Then
                            Dim expS As String = decodeStrings(expr)
                            Throw New Exception("Invalid math expression """ & expS & """. ")
                        Else
                            evaluateMathStack = "0"
                            Exit Function
                        End If

                    End If
                    If firstResolved = False Then a = expr
                End Try
            End Try
            ' With an unresolved first operand nothing is calculated, but the pairs are still
            ' removed. The loop therefore ends, and a, which holds expr, is returned.
            If firstResolved Then
                op = mathStack(2).mtitem
                mathStack(1).MTitem = Calculate(v1, v2, op)
            End If
            ' Removing index 2 twice drops the operator and then the second operand, which has
            ' shifted into index 2.
            mathStack.Remove(2)
            mathStack.Remove(2)
        End While
        If firstResolved Then
            a = mathStack(1).mtitem
        End If
        Return a
    End Function
End Class
