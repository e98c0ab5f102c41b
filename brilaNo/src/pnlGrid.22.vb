' Evaluates the conditions and calculations of a knowledge model and writes calculated values into
' target attributes of the grid's entities. A condition string is first reduced by
' calculateLogicalExpression: it collapses the innermost parenthesised groups into
' ".True."/".False." tokens or computed values, then hands the flat text to
' checkConditionInParentheses, which splits on OR, then AND, down to checkElementaryCondition for
' a single comparison. Quoted literals appear in the text as ~&n&~ tokens that index the shared
' quotedStrings table, and decodeStrings turns them back into readable text for error messages.
' The shared isErrorChecking flag switches every method from evaluating to validating, where
' malformed input throws instead of returning False.
#Region "Imports directives"
Imports System.Data.SqlClient
Imports System.Web.UI
Imports Keyoti.RapidSpell
Imports ElbeVik
#End Region

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Looks for the target by case-insensitive name in three places, in this order: the entity's
    ''' own attributes, the local references of attr, then the model's global references. The first
    ''' match gets calculatedValue and the method returns. If nothing matches, nothing is assigned.
    ''' </summary>
    Private Sub assignValueToTarget(ByVal pkmModel As PKM, ByVal ent As ElbeVik.KMEntity, ByVal attr As ElbeVik.KMEntAttribute, ByVal targetOfAssignmentString As String, ByVal calculatedValue As String, ByVal display As Boolean)
        Dim isLocal As Boolean = False
        ' The flag stays set for the whole assignment and is cleared on every exit path, including
        ' the catch, so the main form can tell a programmatic write from a user edit.
        tMainForm.AssigningToTargetAttribute = True
        Try
            Dim targetAttribDispValue As String
            Dim attrRef As KMReference
            ' In validation mode the entity attributes are skipped, because only references can
            ' fail the check for a missing source.
            If Not isErrorChecking Then
                For Each targetAttrib As KMEntAttribute In ent.AttributeList
                    If targetAttrib.Name.ToUpper = targetOfAssignmentString.ToUpper Then
                        targetOfAssignmentAttribute = targetAttrib

                        targetAttribDispValue = targetOfAssignmentAttribute.Value
                        ' CurrentAttribute is swapped to the target while the derivation update
                        ' runs, then restored, so updateDerivationFromAttribute works on the
                        ' target while the caller's current attribute survives. It receives both
                        ' the new value and the previous value read just above.
                        Dim sender As KMEntAttribute = CurrentAttribute
                        targetOfAssignmentAttribute.Value = calculatedValue
                        CurrentAttribute = targetOfAssignmentAttribute
                        updateDerivationFromAttribute( _
                            targetOfAssignmentAttribute, _
                            calculatedValue, _
                            targetAttribDispValue)
                        CurrentAttribute = sender
                        tMainForm.AssigningToTargetAttribute = False
                        Return
                    End If
                Next
            End If
            ' A reference resolves to its DirectSourceAttribute. In validation mode a matching
            ' reference that has a source is accepted and the loop goes on without assigning
            ' anything.
            For Each attrRef In attr.LocalReferenceList
                If attrRef.name.ToUpper = targetOfAssignmentString.ToUpper Then
                    If isErrorChecking Then
                        If attrRef.DirectSourceAttribute Is Nothing Then
                            isLocal = True
                            ' isLocal is set before throwing so that the catch below can tell this
                            ' validation error apart from other failures.
                            Throw New Exception("Local variable can't be assigned a value if source is empty.")
                        End If
                    Else
                        ' Writing through DirectSourceAttribute changes the referenced attribute
                        ' itself, not a copy held by the reference.
                        targetOfAssignmentAttribute = attrRef.DirectSourceAttribute
                        targetAttribDispValue = targetOfAssignmentAttribute.Value
                        Dim sender As KMEntAttribute = CurrentAttribute
                        targetOfAssignmentAttribute.Value = calculatedValue
                        CurrentAttribute = targetOfAssignmentAttribute
                        updateDerivationFromAttribute( _
                            targetOfAssignmentAttribute, _
                            calculatedValue, _
                            targetAttribDispValue)
                        CurrentAttribute = sender
                        tMainForm.AssigningToTargetAttribute = False
                        Return
                    End If
                End If
            Next
            ' Global references are searched only when no local reference of the same name caused
            ' a return, so a local name shadows a global one.
            For Each attrRef In pkmModel.GlobalReferenceList
                If attrRef.name.ToUpper = targetOfAssignmentString.ToUpper Then
                    If isErrorChecking Then
                        If attrRef.DirectSourceAttribute Is Nothing Then
                            isLocal = True
                            Throw New Exception("Global variable can't be assigned a value if source is empty.")
                        End If
                    Else
                        targetOfAssignmentAttribute = attrRef.DirectSourceAttribute
                        targetAttribDispValue = targetOfAssignmentAttribute.Value
                        Dim sender As KMEntAttribute = CurrentAttribute
                        targetOfAssignmentAttribute.Value = calculatedValue
                        CurrentAttribute = targetOfAssignmentAttribute
                        updateDerivationFromAttribute( _
                            targetOfAssignmentAttribute, _
                            calculatedValue, _
                            targetAttribDispValue)
                        CurrentAttribute = sender
                        tMainForm.AssigningToTargetAttribute = False
                        Return
                    End If
                End If
            Next
        Catch ex As Exception
            tMainForm.AssigningToTargetAttribute = False
            ' Only the two "source is empty" validation errors reach the caller, rethrown with the
            ' same message. Any other exception, including one from updateDerivationFromAttribute,
            ' is swallowed here.
            If isLocal Then
                Throw New Exception(ex.Message)
            End If
        End Try
        tMainForm.AssigningToTargetAttribute = False
    End Sub

    ''' <summary>
    ''' Evaluates a flat condition (no parentheses) joined by OR, with short-circuiting. Each
    ''' OR-separated part goes to checkAndCondition, so AND binds tighter than OR. For example "A
    ''' AND B OR C" is split into "A AND B" and then "C".
    ''' </summary>
    Public Function checkConditionInParentheses(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal cond As String) As Boolean
        Dim indexOR As Integer
        indexOR = 0
        Do While indexOR > -1

            indexOR = upperIndexOf(cond, " OR ")
            If indexOR > -1 Then
                If checkAndCondition(pkmModel, ent, attr, cond.Substring(0, indexOR).Trim) Then
                    Return True
                Else
                    ' Skips the 4 characters of " OR " and keeps looping on the rest of the text.
                    ' The last part, with no OR left, decides the result.
                    cond = cond.Substring(indexOR + 4).Trim
                End If
            Else
                Return checkAndCondition(pkmModel, ent, attr, cond)
            End If
        Loop

    End Function

    ''' <summary>
    ''' Evaluates AND-joined parts from left to right and returns False at the first part that
    ''' fails. Remaining parts are then never evaluated or validated.
    ''' </summary>
    Public Function checkAndCondition(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal cond As String) As Boolean
        Dim indexAND As Integer
        indexAND = 0
        Do While indexAND > -1
            ' The operator must have a space on each side, so an attribute name that merely
            ' contains AND is not split.
            indexAND = upperIndexOf(cond, " AND ")
            If indexAND > -1 Then
                If Not checkElementaryCondition(pkmModel, ent, attr, cond.Substring(0, indexAND).Trim) Then
                    Return False
                Else
                    ' 5 is the length of " AND ".
                    cond = cond.Substring(indexAND + 5).Trim
                End If
            Else
                Return checkElementaryCondition(pkmModel, ent, attr, cond)
            End If
        Loop


    End Function
    ''' <summary>
    ''' Evaluates one comparison "operand1 op operand2". Operands are quoted-string tokens or
    ''' arithmetic expressions. Numeric comparison is used when both operands convert to Double, and
    ''' string comparison only for = and &lt;&gt;.
    ''' </summary>
    Public Function checkElementaryCondition(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal cond As String) As Boolean


        Dim operat As String
        Dim operand1 As String
        Dim operand2 As String
        Dim operand1Numeric As Double
        Dim operand2Numeric As Double
        Dim operand2String As String
        cond = Trim(cond)
        ' These literals are the tokens that ParseParenthesesInPredicate substitutes for
        ' already-evaluated parenthesised conditions.
        If cond.Equals(".True.") Then
            Return True
        End If
        If cond.Equals(".False.") Then
            Return False
        End If
        ' A NOT prefix counts only when it stands alone or is followed by a character that cannot
        ' continue a name. "Not x = 1" is negated, but "NOTE = 1" is compared as it is, because
        ' cond(3) is "E".
        If (cond.StartsWith("Not") _
        Or cond.StartsWith("NOT") _
        Or cond.StartsWith("not")) _
        AndAlso (cond.Length = 3 OrElse Not (Char.IsLetterOrDigit(cond(3)) Or cond(3) = "_"c)) Then
            Return Not checkElementaryCondition(pkmModel, ent, attr, cond.Substring(3).Trim)
        End If

        Dim condition As String
        Dim operand1NumericFound As Boolean = False
        Dim operand1IsString As Boolean = False
        Dim operand2NumericFound As Boolean = False
        Dim operand2IsString As Boolean = False
        condition = cond.Trim
        ' Scans for the first operator position. At each position the two-character operators are
        ' tested before the single ones, so "a <= 3" splits at "<=" and not at "<". The scan stops
        ' at Length - 2, so an operator in the last character is never found.
        For k As Integer = 0 To condition.Length - 2
            If condition.Substring(k).StartsWith(">=") _
             Or condition.Substring(k).StartsWith("<=") _
             Or condition.Substring(k).StartsWith("<>") Then
                operand1 = condition.Substring(0, k).Trim
                ' A ~&n&~ operand is replaced by entry n of quotedStrings. If that entry contains
                ' "~&", only the part before it is kept and the operand is not marked as a string.
                ' Otherwise it is flagged as a string, which later blocks the numeric conversion.
                If operand1.StartsWith("~&") _
                And operand1.EndsWith("&~") Then
                    ' If the token does not parse, the error is swallowed and the raw token text
                    ' remains, which the "~&" check after the loop reports in validation mode.
                    Try
                        Dim indexNum As Integer
                        indexNum = CInt(operand1.Substring(2, operand1.Length - 4))
                        operand1 = quotedStrings(indexNum)
                        Dim indexStartingQ As Integer
                        indexStartingQ = operand1.IndexOf("~&")
                        If indexStartingQ > -1 Then
                            operand1 = operand1.Substring(0, indexStartingQ)
                        Else
                            operand1IsString = True
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    ' Anything not quoted, such as a number, an attribute reference or an
                    ' arithmetic expression, is reduced to a string value before the comparison.
                    operand1 = calculateMathExpression(pkmModel, ent, attr, operand1)
                End If
                operat = condition.Substring(k, 2)
                operand2 = condition.Substring(k + 2).Trim
                If operand2.StartsWith("~&") _
                And operand2.EndsWith("&~") Then
                    Try
                        Dim indexNum As Integer
                        indexNum = CInt(operand2.Substring(2, operand2.Length - 4))
                        operand2 = quotedStrings(indexNum)
                        Dim indexStartingQ As Integer
                        indexStartingQ = operand2.IndexOf("~&")
                        If indexStartingQ > -1 Then
                            operand2 = operand2.Substring(0, indexStartingQ)
                        Else
                            operand2IsString = True
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    operand2 = calculateMathExpression(pkmModel, ent, attr, operand2)
                End If
                Exit For
            ElseIf condition.Substring(k, 1) = "=" _
               Or condition.Substring(k, 1) = "<" _
               Or condition.Substring(k, 1) = ">" Then

                ' Same operand handling as the two-character branch, with the operator one
                ' character wide.
                operand1 = condition.Substring(0, k).Trim
                If operand1.StartsWith("~&") _
                And operand1.EndsWith("&~") Then
                    Try
                        Dim indexNum As Integer
                        indexNum = CInt(operand1.Substring(2, operand1.Length - 4))
                        operand1 = quotedStrings(indexNum)
                        Dim indexStartingQ As Integer
                        indexStartingQ = operand1.IndexOf("~&")
                        If indexStartingQ > -1 Then
                            operand1 = operand1.Substring(0, indexStartingQ)
                        Else
                            operand1IsString = True
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    operand1 = calculateMathExpression(pkmModel, ent, attr, operand1)
                End If
                operat = condition.Substring(k, 1)
                operand2 = condition.Substring(k + 1).Trim
                If operand2.StartsWith("~&") _
                And operand2.EndsWith("&~") Then
                    Try
                        Dim indexNum As Integer
                        indexNum = CInt(operand2.Substring(2, operand2.Length - 4))
                        operand2 = quotedStrings(indexNum)
                        Dim indexStartingQ As Integer
                        indexStartingQ = operand2.IndexOf("~&")
                        If indexStartingQ > -1 Then
                            operand2 = operand2.Substring(0, indexStartingQ)
                        Else
                            operand2IsString = True
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    operand2 = calculateMathExpression(pkmModel, ent, attr, operand2)
                End If
                Exit For
            End If
        Next
        ' No operator found means the text is not a comparison. This is an error in validation
        ' mode and simply false otherwise.
        If operat Is Nothing Then
            If isErrorChecking Then
                cond = decodeStrings(cond)
                Throw New Exception("Invalid condition """ + cond + """. ")

            Else
                Return False
            End If
        End If
        ' operand2 is converted only after operand1 converted successfully, so
        ' operand2NumericFound being True implies both are numeric. For example "5 >= 3" gives 5.0
        ' and 3.0 and compares numerically.
        Try
            If Not operand1IsString Then
                operand1Numeric = CDbl(operand1)
                operand1NumericFound = True
            End If
            If Not operand2IsString And Not operand1IsString Then
                operand2Numeric = CDbl(operand2)
                operand2NumericFound = True
            End If
        Catch ex As Exception
            ' When the conversion fails, operand1NumericFound keeps its last value. True here with
            ' operand2 not numeric means a number was compared with text, which the cases below
            ' report.
            operand2NumericFound = False
        End Try

        ' A leftover "~&" means a quoted token could not be resolved.
        If operand1.IndexOf("~&") > -1 _
        Or operand2.IndexOf("~&") > -1 Then
            If isErrorChecking Then
                operand2String = decodeStrings(condition)
                Throw New Exception("Invalid condition """ + operand2String + """. ")
            End If
        End If
        ' <, >, <= and >= are numeric-only. With a non-numeric operand they fall through to False
        ' and throw only when operand1 was numeric.
        Select Case operat
            Case "="
                ' Mixed number and text for = is an error in validation mode, and otherwise false.
                ' Two strings are compared with ordinary VB string equality.
                If operand2NumericFound Then
                    If operand1Numeric = operand2Numeric Then
                        Return True
                    End If
                ElseIf operand1NumericFound Then
                    If isErrorChecking Then
                        operand2String = decodeStrings(condition)
                        Throw New Exception("Invalid condition """ + operand2String + """. ")
                    End If
                Else
                    If operand1 = operand2 Then
                        Return True
                    End If
                End If
            Case "<"
                If operand2NumericFound Then
                    If operand1Numeric < operand2Numeric Then
                        Return True
                    End If
                ElseIf isErrorChecking Then
                    If operand1NumericFound Then
                        operand2String = decodeStrings(condition)
                        Throw New Exception("Invalid condition """ + operand2String + """. ")
                    End If
                End If
            Case ">"
                If operand2NumericFound Then
                    If operand1Numeric > operand2Numeric Then
                        Return True
                    End If
                ElseIf isErrorChecking Then
                    If operand1NumericFound Then
                        operand2String = decodeStrings(condition)
                        Throw New Exception("Invalid condition """ + operand2String + """. ")
                    End If
                End If
            Case "<="
                If operand2NumericFound Then
                    If operand1Numeric <= operand2Numeric Then
                        Return True
                    End If
                ElseIf isErrorChecking Then
                    If operand1NumericFound Then
                        operand2String = decodeStrings(condition)
                        Throw New Exception("Invalid condition """ + operand2String + """. ")
                    End If
                End If
            Case ">="
                If operand2NumericFound Then
                    If operand1Numeric >= operand2Numeric Then
                        Return True
                    End If
                ElseIf isErrorChecking Then
                    If operand1NumericFound Then
                        operand2String = decodeStrings(condition)
                        Throw New Exception("Invalid condition """ + operand2String + """. ")
                    End If
                End If
            ' <> mirrors =: numeric inequality when both are numbers, string inequality when
            ' neither is, and an error or false when mixed.
            Case "<>"
                If operand2NumericFound Then
                    If operand1Numeric <> operand2Numeric Then
                        Return True
                    End If
                Else
                    If operand1NumericFound Then
                        If isErrorChecking Then
                            operand2String = decodeStrings(condition)
                            Throw New Exception("Invalid condition """ + operand2String + """. ")
                        End If
                    Else
                        If operand1 <> operand2 Then
                            Return True
                        End If
                    End If
                End If
        End Select
        ' Reached by every comparison that did not return True and did not throw.
        Return False

    End Function

    ''' <summary>
    ''' Expands every ~&amp;n&amp;~ token in str into the text stored after "~&amp;" in
    ''' quotedStrings(n), or into the whole entry when it has no "~&amp;". After each replacement
    ''' the scan restarts from the start, so tokens brought in by a decoded string are expanded too.
    ''' It ends after a full pass with no replacement.
    ''' </summary>
    Private Function decodeStrings(ByVal str As String) As String
        Dim restartCheck As Boolean = True
        Do While restartCheck
            restartCheck = False
            For k As Integer = 0 To str.Length - 1
                Dim partialString As String
                partialString = str.Substring(k)
                If partialString.StartsWith("~&") Then
                    Try
                        Dim indexEndingQ As Integer
                        indexEndingQ = partialString.IndexOf("&~")
                        If indexEndingQ > -1 Then
                            Dim indexNum As Integer
                            ' The index is the text between "~&" and the next "&~". A token
                            ' without a closing "&~" or with a non-numeric index is left as it is.
                            indexNum = CInt(partialString.Substring(2, indexEndingQ - 2))
                            Dim decodedString As String
                            decodedString = quotedStrings(indexNum)
                            Dim indexStartingQ As Integer
                            indexStartingQ = decodedString.IndexOf("~&")
                            If indexStartingQ > -1 Then
                                decodedString = decodedString.Substring(indexStartingQ + 2)
                            End If
                            restartCheck = True
                            ' Replace changes every occurrence of that same token at once, not
                            ' just the one found at position k.
                            str = str.Replace(partialString.Substring(0, indexEndingQ + 2), decodedString)
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
        Loop
        Return str
    End Function

    ''' <summary>
    ''' Evaluates an arithmetic expression by repeatedly collapsing an innermost parenthesised group
    ''' into its value. For example "2*(3+(1+1))" first evaluates "1+1", replaces "(1+1)" with the
    ''' result, then does the same for the new "(3+...)" group. The flat remainder is evaluated
    ''' last.
    ''' </summary>
    Private Function calculateMathExpression(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal expr As String) As String
        ' Text starting with "[" is returned without evaluation.
        If expr.StartsWith("[") Then
            Return expr
        Else
            Dim exprInParentheses As String
            Dim exprBetweenParentheses As String
            Dim remainingExpr As String
            Dim hasExprInParentheses As Boolean = True
            Do While hasExprInParentheses
                exprInParentheses = _
                    ParseParenthesesInExpression(pkmModel, ent, attr, _
                                            expr, exprBetweenParentheses)

                If exprInParentheses Is Nothing Then
                    hasExprInParentheses = False
                    remainingExpr = CalculateExpressionInParentheses( _
                        pkmModel, ent, attr, expr)
                Else
                    ' Every textual copy of the same group is replaced, which is correct because
                    ' identical groups have identical values.
                    expr = expr.Replace( _
                        "(" + exprBetweenParentheses + ")", exprInParentheses)
                End If
            Loop
            ' This is the final flat evaluation of the text once no group remains.
            Return remainingExpr
        End If
    End Function

    ''' <summary>
    ''' Reduces a full predicate with nested parentheses to a Boolean. Blank input returns Nothing,
    ''' which as a Boolean is False.
    ''' </summary>
    Private Function calculateLogicalExpression(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal expr As String) As Boolean
        If expr.Trim = "" Then
            Return Nothing
        Else
            Dim exprInParentheses As String
            Dim exprBetweenParentheses As String
            Dim remainingExpr As Boolean
            Dim hasExprInParentheses As Boolean = True
            Do While hasExprInParentheses
                exprInParentheses = _
                    ParseParenthesesInPredicate(pkmModel, ent, attr, _
                                            expr, exprBetweenParentheses)

                If exprInParentheses Is Nothing Then
                    hasExprInParentheses = False
                    remainingExpr = checkConditionInParentheses( _
                        pkmModel, ent, attr, expr)
                Else
                    ' In validation mode the value replacing a group is rejected if it starts or
                    ' ends with a dangling AND/OR or contains a NOT.
                    If isErrorChecking Then
                        Dim ss As String = exprInParentheses.ToUpper
                        If ss.StartsWith("AND ") _
                        Or ss.EndsWith(" AND") _
                        Or ss.StartsWith("OR ") _
                        Or ss.EndsWith(" OR") _
                        Or ss.IndexOf(" NOT ") > -1 _
                        Or ss.EndsWith(" NOT") Then
                            ss = decodeStrings(exprInParentheses)
                            Throw New Exception("Invalid condition """ + ss + """. ")
                        End If
                    End If
                    ' Trimming after each replacement keeps leading and trailing blanks from
                    ' reaching the AND/OR splitting and the NOT test.
                    expr = expr.Replace( _
                        "(" + exprBetweenParentheses + ")", exprInParentheses).Trim
                End If
            Loop
            Return remainingExpr
        End If
    End Function

    ''' <summary>
    ''' Finds the first "(" whose next ")" comes before any further "(", so the group has no nesting
    ''' inside it. It evaluates that group, returns its value and reports the inner text through
    ''' parenString so the caller can replace it. Returns Nothing when no such group exists.
    ''' </summary>
    Private Function ParseParenthesesInExpression( _
             ByVal pkmModel As PKM, _
             ByVal ent As KMEntity, _
             ByVal attr As KMEntAttribute, _
             ByVal expr As String, _
         ByRef parenString As String) As String
        For k As Integer = 0 To expr.Length - 1
            If expr.Substring(k).StartsWith("(") Then
                Dim tempStr As String = expr.Substring(k + 1)
                Dim indexOfParen As Integer = tempStr.IndexOf(")")
                Dim indexOfOpenParen As Integer = tempStr.IndexOf("(")
                ' The second test accepts a "(" when another "(" occurs only after this group's
                ' closing ")", as in "(a)+(b)".
                If (indexOfParen > -1 And indexOfOpenParen < 0) _
                 Or (indexOfParen > -1 And indexOfOpenParen > -1 And indexOfParen < indexOfOpenParen) Then
                    Dim exprInPar As String = tempStr.Substring(0, indexOfParen)

                    parenString = exprInPar
                    Return CalculateExpressionInParentheses(pkmModel, ent, attr, exprInPar)
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Like ParseParenthesesInExpression, but a group containing a logical or comparison operator
    ''' is evaluated as a condition and returned as ".True." or ".False.". Other groups are
    ''' evaluated arithmetically.
    ''' </summary>
    Private Function ParseParenthesesInPredicate( _
          ByVal pkmModel As PKM, _
          ByVal ent As KMEntity, _
          ByVal attr As KMEntAttribute, _
          ByVal expr As String, _
         ByRef parenString As String) As String
        For k As Integer = 0 To expr.Length - 1
            If expr.Substring(k).StartsWith("(") Then
                Dim tempStr As String = expr.Substring(k + 1)
                Dim indexOfParen As Integer = tempStr.IndexOf(")")
                Dim indexOfOpenParen As Integer = tempStr.IndexOf("(")
                If (indexOfParen > -1 And indexOfOpenParen < 0) _
                 Or (indexOfParen > -1 And indexOfOpenParen > -1 And indexOfParen < indexOfOpenParen) Then
                    Dim exprInPar As String = tempStr.Substring(0, indexOfParen)
                    Dim test2 As Boolean
                    parenString = exprInPar

                    ' The AND, OR and NOT tests need surrounding spaces, so "(x+1)" is treated as
                    ' arithmetic and "(x > 1)" as a condition.
                    If exprInPar.IndexOf(" AND ") > -1 _
                    Or exprInPar.IndexOf(" OR ") > -1 _
                    Or exprInPar.IndexOf(" NOT ") > -1 _
                    Or exprInPar.IndexOf(">") > -1 _
                    Or exprInPar.IndexOf("<") > -1 _
                    Or exprInPar.IndexOf("=") > -1 _
                    Or exprInPar.IndexOf("<=") > -1 _
                    Or exprInPar.IndexOf(">=") > -1 _
                    Or exprInPar.IndexOf("<>") > -1 Then
                        test2 = checkConditionInParentheses( _
                              pkmModel, ent, attr, exprInPar)
                        If test2 Then
                            Return ".True."
                        Else
                            Return ".False."
                        End If
                    Else
                        Return CalculateExpressionInParentheses(pkmModel, ent, attr, exprInPar)
                    End If
                Else
                    ' At the first "(" that is not innermost, the search recurses into the text up
                    ' to its first ")". For example "(a AND (b = 1))" recurses into "a AND (b =
                    ' 1)" and evaluates "b = 1". A "(" with no ")" after it makes the recursion
                    ' receive empty text and return Nothing.
                    Return ParseParenthesesInPredicate(pkmModel, ent, attr, tempStr.Substring(0, indexOfParen + 1), parenString)
                End If
            End If
        Next
        ' Nothing tells calculateLogicalExpression that only flat text remains.
        Return Nothing
    End Function
End Class
