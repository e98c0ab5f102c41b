' Evaluates one attribute's derivation expression and applies the result. It strips a leading "=",
' masks each double-quoted literal as a numbered "~&n&~" marker held in quotedStrings, chooses the
' IF/ELSEIF/ELSE branch, then splits the chosen action at its first "=" into a target and a value.
' The value is assigned to the attribute, to another target or to an alert, and can be mirrored
' into the global or local variable grid. The helper functions turn markers back into text and
' look up members of pipe-separated lists, so they depend on quotedStrings having been filled by
' the main method first. In error-checking mode, syntax problems raise exceptions whose message
' carries the expected form.
Option Strict Off
Option Explicit On
Imports ElbeVik
Imports C1.Win.C1FlexGrid

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    Private n As KMComment

    ''' <summary>
    ''' Returns True once a branch has been chosen and its value computed to something other than
    ''' Nothing, and False otherwise. It also returns False when no branch applies, when display
    ''' needs an embedded variable and none is set, or after an error-checking pass over an
    ''' expression with no chosen action. The display flag pushes the result into the variable
    ''' grids, and errorChecking switches on validation.
    ''' </summary>
    Public Function evaluateDerivationExpression(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal expr As String, ByVal display As Boolean, ByVal errorChecking As Boolean) As Boolean
        Dim exprTarget As String
        Dim placeHolderStr As String
        Dim pipedList As String
        Dim pipedVal As String
        Dim ifType As constructTypeClass
        Dim keepGoing As Boolean
        Dim shouldProcessElement As Boolean
        Dim restStr As String
        Dim prefixLen As Integer
        Dim alertName As String
        Dim hasValEmail As Boolean
        Dim hasValPopup As Boolean
        Dim ok As Boolean
        Dim i As Integer
        Dim q As Integer
        Dim q2 As Integer
        Dim r As Integer
        Dim indx As Integer
        Dim tempStr As String
        Dim hasElse As Boolean
        Dim tempExpr As String
        Dim condExpr As String
        Dim workExpr As String
        Dim varRef As KMReference
        Dim isGlobal As Boolean
        Dim refList As KMReferenceList

        ' These flags are reset at the start of every call, so errors flagged by an earlier
        ' evaluation do not carry over into this one.
        isFunctionArgumentError = False
        isInvalidFunctionArgument = False
        isInvalidSyntax = False
        ' A leading "=" sets shouldProcessElement, which is what later allows a "|" in the
        ' computed value to be treated as a list of choices. Without it, a value containing "|" is
        ' handled as one plain value.
        If expr.Trim.StartsWith("=") Then
            shouldProcessElement = True
            expr = expr.Trim.Substring(1)
            pipedAttributeList = ""
        Else
            shouldProcessElement = False
        End If
        ' tempExpr keeps the text before pipe expansion and quote masking. The piped-list path
        ' later matches userEntry against it with isPipedListMember and listMember.
        tempExpr = expr

        ' When validating, pipe elements are not expanded and no parentheses are added, so the
        ' checks below see the expression as the user wrote it.
        If errorChecking Then
            isErrorChecking = True
        Else
            If expr.IndexOf("|") > -1 Then
                expr = evaluateExpressionPipeElements(pkmModel, ent, attr, expr)
            End If
            expr = insertParenthesisAroundMathFunctions(expr)
            isErrorChecking = False
        End If

        pipedAttributeList = ""
        ifType = constructTypeClass.IfType
        hasElse = False
        keepGoing = True
        ' A second leading "=", or one that is exposed after the transforms above, is also dropped
        ' before parsing.
        If expr.StartsWith("=") Then
            expr = expr.Substring(1)
        End If
        i = 0
        q = 0
        q2 = 0

        ' Each pass replaces the first remaining quoted literal with a marker. For example, a =
        ' "x" & "y" becomes a = ~&1&~ & ~&2&~, with quotedStrings(1)="x" and quotedStrings(2)="y".
        ' The loop stops when no opening quote is left or an opening quote has no closing partner,
        ' so an unbalanced quote stays in the text.
        While q > -1 And q2 > -1
            q = expr.IndexOf("""")
            If q > -1 Then
                q2 = expr.Substring(q + 1).IndexOf("""")
                If q2 > -1 Then
                    i = i + 1
                    quotedStrings(i) = expr.Substring(q + 1, q2)
                    tempStr = ""
                    If q > 0 Then
                        tempStr = expr.Substring(0, q)
                    End If
                    restStr = ""
                    ' The closing quote sits at index q+1+q2. Text after it exists only if that
                    ' index is before the last character; otherwise restStr stays empty.
                    If q + 1 + q2 < expr.Length - 1 Then
                        restStr = expr.Substring(q + q2 + 2)
                    End If
                    expr = tempStr & "~&" & i.ToString & "&~" & restStr
                End If
            End If
        End While

        expr = expr.Trim
        ' This first pass checks only the structure of a conditional in error-checking mode, and
        ' indx selects the message from condErrorList.
        If (expr.ToUpper.StartsWith("@IF") Or expr.ToUpper.StartsWith("IF")) AndAlso isErrorChecking Then
            ok = evaluateConditionalExpression(expr, indx)
            If ok = False Then
                Throw New Exception(condErrorList(indx) & vbLf & "IF condition THEN action ELSEIF condition THEN action ... ELSE action")
            End If
        End If

        ' i is the count of literals stored above, passed so that resolveCurlyBraces knows how
        ' many markers exist. Any braces left afterwards are removed.
        expr = resolveCurlyBraces(pkmModel, ent, attr, expr, True, i)

        expr = expr.Replace("{", "")
        expr = expr.Replace("}", "")
        If expr.StartsWith("@If") Or expr.StartsWith("@IF") Or expr.StartsWith("@if") Or expr.StartsWith("@iF") _
                    Or expr.StartsWith("If") Or expr.StartsWith("IF") Or expr.StartsWith("if") Or expr.StartsWith("iF") Then
            ' handle IF expression
            While keepGoing
                ' An ELSE clause has no condition, so q is set to 4 and Substring(4) drops the
                ' keyword itself.
                If ifType = constructTypeClass.IfType Or ifType = constructTypeClass.ElseifType Then
                    q = upperIndexOf(expr, "THEN")
                Else
                    q = 4
                End If

                If q > -1 Then
                    If ifType = constructTypeClass.ElseType Then
                        expr = expr.Substring(q)
                        hasElse = True
                        Exit While
                    Else
                        ' The prefix length skips "@IF" or "IF". For example, in IF x>1 THEN a=2
                        ' ELSE a=3, THEN is at 7, so condExpr is " x>1 ".
                        If ifType = constructTypeClass.IfType Then
                            If expr.StartsWith("@If") Or expr.StartsWith("@IF") Or expr.StartsWith("@if") Or expr.StartsWith("@iF") Then
                                prefixLen = 3
                            Else
                                If expr.StartsWith("If") Or expr.StartsWith("IF") Or expr.StartsWith("if") Or expr.StartsWith("iF") Then
                                    prefixLen = 2
                                End If
                            End If

                            ' In this mode, an ELSEIF that appears before the first THEN means the
                            ' IF clause has no THEN of its own.
                            If isErrorChecking Then
                                indx = upperIndexOf(expr, "ELSEIF")
                                If indx > -1 And indx < q Then
                                    Throw New Exception("""THEN"" is missing after ""IF"". " & vbLf & "IF condition THEN action ELSEIF condition THEN action ... ELSE action")
                                End If
                            End If
                        ElseIf ifType = constructTypeClass.ElseifType Then
                            prefixLen = 6
                        End If

                        condExpr = expr.Substring(prefixLen, q - prefixLen)
                        ' When the condition is true, the action is the text after THEN, cut off
                        ' at the next ELSEIF or ELSE. In the example, this leaves " a=2 ".
                        If calculateLogicalExpression(pkmModel, ent, attr, condExpr) Then
                            expr = expr.Substring(q + 4)

                            indx = upperIndexOf(expr, "ELSEIF")
                            If indx > -1 Then
                                ifType = constructTypeClass.ElseifType
                                expr = expr.Substring(0, indx)
                            Else
                                indx = upperIndexOf(expr, "ELSE")
                                If indx > -1 Then
                                    ifType = constructTypeClass.ElseType
                                    expr = expr.Substring(0, indx)
                                Else
                                    keepGoing = False
                                End If
                            End If
                            ' This always ends the loop once a condition holds, so the ifType set
                            ' just above has no further effect. Here hasElse means an action was
                            ' chosen.
                            keepGoing = False
                            hasElse = True
                        Else
                            ' When the condition is false, the text jumps to the next keyword.
                            ' ELSEIF is searched first because "ELSE" also matches the start of
                            ' "ELSEIF". In the example, the text becomes "ELSE a=3", and the next
                            ' pass yields " a=3".
                            expr = expr.Substring(q + 4)

                            indx = upperIndexOf(expr, "ELSEIF")
                            If indx > -1 Then
                                ifType = constructTypeClass.ElseifType
                                expr = expr.Substring(indx)
                            Else
                                indx = upperIndexOf(expr, "ELSE")
                                If indx > -1 Then
                                    ifType = constructTypeClass.ElseType
                                    expr = expr.Substring(indx)
                                Else
                                    ' When no later branch exists, hasElse stays False, so nothing
                                    ' is assigned and the call returns False.
                                    keepGoing = False
                                End If
                            End If
                        End If
                    End If
                Else
                    ' A clause with no THEN ends the loop, and in error-checking mode it raises
                    ' the message for IF or ELSEIF.
                    keepGoing = False
                    If isErrorChecking Then
                        If ifType = constructTypeClass.IfType Then
                            Throw New Exception("""THEN"" is missing after ""IF"". " & vbLf & "IF condition THEN action ELSEIF condition THEN action ... ELSE action")
                        ElseIf ifType = constructTypeClass.ElseifType Then
                            Throw New Exception("""THEN"" is missing after ""ELSEIF"". " & vbLf & "IF condition THEN action ELSEIF condition THEN action ... ELSE action")
                        End If
                    End If
                End If
            End While
        Else
            ' An expression without IF is valid only if it contains none of THEN, ELSE or ELSEIF;
            ' otherwise it is rejected when validating. When not validating, no action is chosen
            ' and the call returns False.
            workExpr = expr.ToUpper
            If workExpr.IndexOf("ELSE") > -1 Or workExpr.IndexOf("ELSEIF") > -1 Or workExpr.IndexOf("THEN") > -1 Then
                If isErrorChecking Then
                    Throw New Exception("""IF"" is missing in the conditional expression. " & vbLf & "IF condition THEN action ELSEIF condition THEN action ... ELSE action")
                End If
            Else
                ' A plain expression is treated as the action itself.
                hasElse = True
            End If
        End If


        If hasElse Then
            SavedPipedAttributeList = ""
            If isErrorChecking Then
                If expr.Trim.ToUpper = "ALERT" Then
                    Throw New Exception("Alert requires an alert name." & vbLf & "ALERT = [alert name] POPUP EMAIL ")
                End If
            End If

            exprTarget = ""
            ' Only the first "=" splits the action. With no "=", exprTarget stays empty and the
            ' value belongs to the attribute being evaluated.
            q = expr.IndexOf("=")
            If q > -1 Then
                exprTarget = expr.Substring(0, q).Trim
                expr = expr.Substring(q + 1)
            End If

            ' A value that begins with a marker is a quoted literal: its text is restored and
            ' passed to getList. When that result has no "|", the value is computed by
            ' calculateMathExpression instead.
            If expr.Trim.StartsWith("~&") Then
                placeHolderStr = getList(parseStoredStrings(expr.Trim))
                If placeHolderStr.IndexOf("|") < 0 Then
                    placeHolderStr = calculateMathExpression(pkmModel, ent, attr, expr.Trim)
                End If

                If placeHolderStr IsNot Nothing Then
                    placeHolderStr = placeHolderStr.Trim
                End If

                ' userEntry is refreshed only while a saved variable exists; otherwise it keeps
                ' whatever it held before this call.
                If CurrentVariableSaved IsNot Nothing Then
                    userEntry = getSelection(parseStoredStrings(expr.Trim))
                End If

                If userEntry IsNot Nothing Then
                    userEntry = userEntry.Trim
                End If

            Else
                placeHolderStr = calculateMathExpression(pkmModel, ent, attr, expr.Trim)
            End If

            If placeHolderStr IsNot Nothing Then
                q = placeHolderStr.IndexOf("|")
                ' This is the single-value path, taken when the value has no "|" or the expression
                ' had no leading "=".
                If q < 0 Or Not shouldProcessElement Then
                    ' While inSetAttributeValuesList is set, nothing is assigned or validated, but
                    ' the display step below still runs.
                    If Not inSetAttributeValuesList Then
                        If isErrorChecking Then
                            ' An alert value needs a bracketed name followed by POPUP and/or
                            ' EMAIL. For example, "[Low stock] POPUP" gives the name "Low stock"
                            ' and sets hasValPopup.
                            If exprTarget.ToUpper.Equals("ALERT") Then
                                q2 = placeHolderStr.IndexOf("[")
                                q = placeHolderStr.IndexOf("]")
                                If q2 > -1 And q > -1 And q > q2 Then
                                    alertName = placeHolderStr.Substring(q2 + 1, q - q2 - 1)
                                    If placeHolderStr.Substring(q + 1).ToUpper.IndexOf("EMAIL") > -1 Then
                                        hasValEmail = True
                                    End If
                                    If placeHolderStr.Substring(q + 1).ToUpper.IndexOf("POPUP") > -1 Then
                                        hasValPopup = True
                                    End If
                                    If hasValEmail = False And hasValPopup = False Then
                                        Throw New Exception("Alert requires POPUP or/and EMAIL keywords." & vbLf & "ALERT = [alert name] POPUP EMAIL ")
                                    End If
                                Else
                                    ' Both flags are still False at this point, so missing or
                                    ' misordered brackets always raise this exception.
                                    If hasValEmail = False And hasValPopup = False Then
                                        Throw New Exception("Alert requires an alert name.  " & vbLf & "ALERT = [alert name] POPUP EMAIL ")
                                    End If
                                End If
                            ElseIf invalidAlert(expr.Trim) Then
                                Throw New Exception("Invalid alert syntax.  " & vbLf & "ALERT = [alert name] POPUP EMAIL ")
                            End If

                            ' During validation, ALERT targets and the attribute's own name are
                            ' not applied, while any other target is still assigned with display
                            ' off.
                            If exprTarget.ToUpper.Equals("ALERT") Then
                            ElseIf exprTarget = "" Or exprTarget.ToUpper.Equals(attr.Name.ToUpper) Then
                            Else
                                assignValueToTarget(pkmModel, ent, attr, exprTarget, placeHolderStr, False)
                            End If
                        Else
                            ' In live evaluation, ALERT hands the value to processAlert. An empty
                            ' target or the attribute's own name writes attr.Value, and any other
                            ' name goes through assignValueToTarget.
                            If exprTarget.ToUpper.Equals("ALERT") Then
                                processAlert(pkmModel, ent, attr, placeHolderStr)
                            Else
                                If exprTarget = "" Or exprTarget.ToUpper.Equals(attr.Name.ToUpper) Then
                                    attr.Value = placeHolderStr
                                Else
                                    assignValueToTarget(pkmModel, ent, attr, exprTarget, placeHolderStr, display)
                                End If
                            End If
                        End If
                    End If

                    If display Then
                        If exprTarget = "" Or exprTarget.ToUpper.Equals(attr.Name.ToUpper) Then
                            ' Only the attribute named "EmbededAttribute" is mirrored into a grid.
                            ' In this path the saved variable takes precedence over the current
                            ' one; with neither set, the function exits returning False even
                            ' though the value was already assigned.
                            If attr.Name = "EmbededAttribute" Then
                                If CurrentVariableSaved IsNot Nothing Then
                                    varRef = CurrentVariableSaved
                                ElseIf CurrentVariable IsNot Nothing Then
                                    varRef = CurrentVariable
                                Else
                                    Exit Function
                                End If
                                ' A UID starting with "G" selects the global variable grid; any
                                ' other UID selects the local grid.
                                If varRef.UID.StartsWith("G") Then
                                    isGlobal = True
                                Else
                                    isGlobal = False
                                End If
                                If isGlobal = True Then
                                    If frmPKMMain.frmGlobal IsNot Nothing Then
                                        ' The row is found by matching column 1 against the
                                        ' variable name. The last match wins, and row 1 is used
                                        ' when nothing matches.
                                        indx = 1
                                        For i = 1 To frmPKMMain.frmGlobal.flexGrid.Rows.Count - 1
                                            If frmPKMMain.frmGlobal.flexGrid.GetData(i, 1) = varRef.name Then
                                                indx = i
                                            End If
                                        Next i
                                        Try
                                            ' Under Option Strict Off, this assignment converts
                                            ' the text to Double, and text that is not numeric
                                            ' lands in the Catch, which writes the raw text. Text
                                            ' without "." is written as typed, such as "42". Text
                                            ' with "." is formatted with "N", so "1234.5" shows as
                                            ' "1,234.50" in a culture that uses comma grouping.
                                            Dim fga As Double = placeHolderStr
                                            If placeHolderStr.IndexOf(".") < 0 Then
                                                frmPKMMain.frmGlobal.flexGrid.SetData(indx, 4, placeHolderStr)
                                            Else
                                                frmPKMMain.frmGlobal.flexGrid.SetData(indx, 4, fga.ToString("N"))
                                            End If
                                        Catch ex As Exception
                                            frmPKMMain.frmGlobal.flexGrid.SetData(indx, 4, placeHolderStr)
                                        End Try
                                    End If
                                Else
                                    If frmPKMMain.frmLocal IsNot Nothing Then
                                        indx = 1
                                        For i = 1 To frmPKMMain.frmLocal.flexGrid.Rows.Count - 1
                                            If frmPKMMain.frmLocal.flexGrid.GetData(i, 1) = varRef.name Then
                                                indx = i
                                            End If
                                        Next i
                                        Try
                                            Dim fga As Double = placeHolderStr
                                            If placeHolderStr.IndexOf(".") < 0 Then
                                                frmPKMMain.frmLocal.flexGrid.SetData(indx, 4, placeHolderStr)
                                            Else
                                                frmPKMMain.frmLocal.flexGrid.SetData(indx, 4, fga.ToString("N"))
                                            End If
                                        Catch ex As Exception
                                            frmPKMMain.frmLocal.flexGrid.SetData(indx, 4, placeHolderStr)
                                        End Try
                                    End If
                                End If
                            End If

                            ' After a single value is displayed, the list of choices is cleared
                            ' and the saved variable's embedded description gets an empty list.
                            pipedAttributeList = ""
                            If CurrentVariableSaved IsNot Nothing Then
                                assignList(CurrentVariableSaved.embeddedDescription, "")
                            End If
                        End If
                    End If

                Else

                    ' This is the piped-list path. Markers inside the members are first turned
                    ' back into their quoted text.
                    placeHolderStr = parsePipedList(placeHolderStr)
                    pipedVal = ""
                    q = placeHolderStr.IndexOf("|")


                    ' The default choice is the first member, or the second member when the list
                    ' starts with "|". For example, "a|b|c" gives "a", and "|b|c" gives q=0 and
                    ' r=1, so Substring(1,1) is "b".
                    If placeHolderStr.Length > 1 Then
                        r = placeHolderStr.Substring(q + 1).IndexOf("|")
                    End If
                    If q > 0 Then
                        pipedList = placeHolderStr.Substring(0, q)
                    ElseIf r < 0 Then
                        pipedList = placeHolderStr.Substring(q + 1)
                    Else
                        pipedList = placeHolderStr.Substring(q + 1, r - q)
                    End If


                    ' Membership is tested against the original expression text, not the computed
                    ' list.
                    If isPipedListMember(tempExpr, userEntry) Then
                        If display Then
                            If exprTarget = "" Or exprTarget.ToUpper.Equals(attr.Name.ToUpper) Then
                                If CurrentVariable Is Nothing And CurrentVariableSaved Is Nothing Then
                                    indx = ent.AttributeList.Index(attr)
                                Else
                                    If CurrentVariable IsNot Nothing Then
                                        varRef = CurrentVariable
                                    Else
                                        varRef = CurrentVariableSaved
                                    End If
                                    If varRef.UID.StartsWith("G") Then
                                        If frmPKMMain.frmGlobal IsNot Nothing Then
                                            ' have the global, set the value to the grid
                                            indx = pkmModel.GlobalReferenceList.Index(varRef)
                                            ' Here the row is the variable's position in the
                                            ' global reference list, not the result of a name
                                            ' search.
                                            frmPKMMain.frmGlobal.flexGrid.SetData(indx, 4, attr.Value)
                                        End If
                                    Else
                                        If frmPKMMain.frmLocal IsNot Nothing Then
                                            refList = attr.LocalReferenceList
                                            ' Local variables are located through the attribute's
                                            ' own reference list.
                                            indx = refList.Index(varRef)
                                            frmPKMMain.frmLocal.flexGrid.SetData(indx, 4, attr.Value)
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' Without display, the member found at the same position in the
                            ' computed list becomes the value. An empty result or a position below
                            ' 1 falls back to userEntry itself.
                            indx = listMember(tempExpr, userEntry)
                            attr.Value = ""
                            If indx > 0 Then
                                attr.Value = memberOfList(placeHolderStr, indx)
                            End If
                            If attr.Value = "" Then
                                attr.Value = userEntry
                            End If
                        End If
                    Else
                        ' When userEntry is not among the members, the default choice is assigned
                        ' to the attribute or to the target.
                        If Not inSetAttributeValuesList Then
                            If pipedVal <> "" Then
                                pipedList = pipedVal
                            End If

                            If exprTarget = "" Or exprTarget.ToUpper.Equals(attr.Name.ToUpper) Then
                                attr.Value = pipedList
                            Else
                                assignValueToTarget(pkmModel, ent, attr, exprTarget, pipedList, display)
                            End If
                        End If

                        If display Then
                            ' In this path the current variable takes precedence over the saved
                            ' one, the reverse of the single-value display path.
                            If (exprTarget = "" Or exprTarget.ToUpper.Equals(attr.Name.ToUpper)) AndAlso attr.Name = "EmbededAttribute" _
                                    AndAlso (CurrentVariable IsNot Nothing Or CurrentVariableSaved IsNot Nothing) Then
                                If CurrentVariable IsNot Nothing Then
                                    varRef = CurrentVariable
                                Else
                                    varRef = CurrentVariableSaved
                                End If
                                If varRef.UID.StartsWith("G") Then
                                    If frmPKMMain.frmGlobal IsNot Nothing Then
                                        ' have the global, set the value to the grid
                                        indx = pkmModel.GlobalReferenceList.Index(varRef)
                                        frmPKMMain.frmGlobal.flexGrid.SetData(indx, 4, pipedList)
                                    End If
                                Else
                                    If frmPKMMain.frmLocal IsNot Nothing Then
                                        refList = attr.LocalReferenceList
                                        indx = refList.Index(varRef)
                                        frmPKMMain.frmLocal.flexGrid.SetData(indx, 4, pipedList)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The full list is kept only if no earlier step stored one. It and the saved
                    ' variable's stored value are then handed to assignList and assignSelection.
                    If pipedAttributeList = "" Then
                        pipedAttributeList = placeHolderStr
                    End If

                    If CurrentVariableSaved IsNot Nothing And display Then
                        pipedAttributeListVariable = CurrentVariableSaved
                        assignList(CurrentVariableSaved.embeddedDescription, pipedAttributeList)
                        assignSelection(pipedAttributeListVariable.embeddedDescription, CurrentVariableSaved.embeddedValue)
                    End If

                End If
                Return True
            Else
                Return False
            End If
        Else
            ' No action was chosen. When validating, alert syntax is still checked on the
            ' remaining text; otherwise the function ends with its default False.
            If isErrorChecking Then
                If expr.Trim.ToUpper = "ALERT" Then
                    Throw New Exception("Alert requires an alert name." & vbLf & "ALERT = [alert name] POPUP EMAIL ")
                End If
                exprTarget = ""
                q = expr.IndexOf("=")
                If q > -1 Then
                    exprTarget = expr.Substring(0, q).Trim
                    expr = expr.Substring(q + 1)
                End If
                placeHolderStr = calculateMathExpression(pkmModel, ent, attr, expr.Trim)
                If exprTarget.ToUpper.Equals("ALERT") Then
                    q2 = placeHolderStr.IndexOf("[")
                    q = placeHolderStr.IndexOf("]")
                    If q2 > -1 And q > -1 And q > q2 Then
                        alertName = placeHolderStr.Substring(q2 + 1, q - q2 - 1)
                        If placeHolderStr.Substring(q + 1).ToUpper.IndexOf("EMAIL") > -1 Then
                            hasValEmail = True
                        End If
                        If placeHolderStr.Substring(q + 1).ToUpper.IndexOf("POPUP") > -1 Then
                            hasValPopup = True
                        End If
                        If hasValEmail = False And hasValPopup = False Then
                            Throw New Exception("Alert requires POPUP or/and EMAIL keywords." & vbLf & "ALERT = [alert name] POPUP EMAIL ")
                        End If
                    Else
                        If hasValEmail = False And hasValPopup = False Then
                            Throw New Exception("Alert requires an alert name.  " & vbLf & "ALERT = [alert name] POPUP EMAIL ")
                        End If
                    End If
                Else
                    If invalidAlert(expr.Trim) Then
                        Throw New Exception("Invalid alert syntax.  " & vbLf & "ALERT = [alert name] POPUP EMAIL ")
                    End If
                End If
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when text starting with ALERT (in any case) has a character other than space
    ''' before its first "=". For example, "ALERTX = [a] POPUP" is True and "ALERT  = [a] POPUP" is
    ''' False. Text that does not start with ALERT, or has only spaces after it, returns the default
    ''' False.
    ''' </summary>
    Private Function invalidAlert(ByVal expr As String) As Boolean
        Dim tstr As String = "ALERT"
        Dim i As Integer
        Dim q As Integer
        If expr.ToUpper.StartsWith(tstr) = False Then
            Return False
        End If
        q = tstr.Length
        For i = q To expr.Length - 1
            If expr.Substring(i, 1) = "=" Then
                Return False
            ElseIf expr.Substring(i, 1) = " " Then
            Else
                Return True
            End If
        Next i
    End Function

    ''' <summary>
    ''' Replaces each "~&amp;n&amp;~" marker with quotedStrings(n). For example, "~&amp;1&amp;~ +
    ''' ~&amp;2&amp;~" with stored "a" and "b" becomes "a + b".
    ''' </summary>
    Private Function parseStoredStrings(ByVal inStr As String) As String
        Dim i As Integer
        Dim hasValue As Integer
        Dim q As Integer
        Dim tstr As String
        Dim rstr As String
        parseStoredStrings = inStr
        q = parseStoredStrings.IndexOf("~&")
        While q > -1
            tstr = parseStoredStrings.Substring(q)
            hasValue = tstr.IndexOf("&~")
            If hasValue > -1 Then
                Try
                    ' The text between the markers is converted to an index implicitly. Text that
                    ' is not a number, or an index outside the array, throws and stops the loop,
                    ' leaving the remaining markers in place.
                    i = tstr.Substring(2, hasValue - 2)
                    rstr = quotedStrings(i)
                    ' Stored text is cut at any "~&", so the replacement can never bring in a new
                    ' marker for the next search to find.
                    q = rstr.IndexOf("~&")
                    If q > -1 Then
                        rstr = rstr.Substring(0, q)
                    End If
                    tstr = tstr.Substring(0, hasValue + 2)
                    ' Replace swaps every copy of this marker at once; the search then restarts
                    ' from the beginning.
                    parseStoredStrings = parseStoredStrings.Replace(tstr, rstr)
                    q = parseStoredStrings.IndexOf("~&")
                Catch ex As Exception
                    Exit While
                End Try
            Else
                Exit While
            End If
        End While
    End Function

    ''' <summary>
    ''' Rebuilds a pipe-separated list with the quoted text restored in each member that is a
    ''' marker. Each middle member must be a marker from end to end, while the last member only
    ''' needs to start with "~&amp;" and contain "&amp;~". Lookup failures are ignored, and that
    ''' member stays unchanged.
    ''' </summary>
    Private Function parsePipedList(ByVal pipedList As String) As String
        Dim i As Integer
        Dim k As Integer
        Dim tstr As String
        Dim hasValue As Integer
        Dim keepGoing As Boolean
        Dim s2 As String

        keepGoing = True
        parsePipedList = pipedList
        While keepGoing
            i = pipedList.IndexOf("|")
            ' With no "|" left, this member is the last one, so the loop ends after handling it.
            If i < 0 Then
                tstr = pipedList.Trim
                If tstr.StartsWith("~&") Then
                    hasValue = tstr.IndexOf("&~")
                    If hasValue > -1 Then
                        Try
                            k = tstr.Substring(2, hasValue - 2)
                            s2 = quotedStrings(k)
                            hasValue = s2.IndexOf("~&")
                            If hasValue > -1 Then
                                s2 = s2.Substring(0, hasValue)
                            End If
                            parsePipedList = parsePipedList.Replace(tstr, s2)

                        Catch ex As Exception
                        End Try
                    End If
                End If
                Exit While
            End If

            tstr = pipedList.Substring(0, i).Trim
            If tstr.StartsWith("~&") And tstr.EndsWith("&~") Then
                Try
                    k = tstr.Substring(2, tstr.Length - 4)
                    s2 = quotedStrings(k)
                    hasValue = s2.IndexOf("~&")
                    If hasValue > -1 Then
                        s2 = s2.Substring(0, hasValue)
                    End If
                    parsePipedList = parsePipedList.Replace(tstr, s2)

                Catch ex As Exception
                End Try
            End If

            ' A trailing "|" ends the walk, because no member follows it.
            If i + 1 >= pipedList.Length Then
                Exit While
            End If
            pipedList = pipedList.Substring(i + 1)
        End While

    End Function

    ''' <summary>
    ''' Returns the 1-based position of str among the trimmed members, or -1 when str is empty or
    ''' not found. For example, "a | b | c" with "b" returns 2. A trailing "|" ends the search with
    ''' -1.
    ''' </summary>
    Private Function listMember(ByVal pipedList As String, ByVal str As String) As Integer
        Dim i As Integer
        Dim keepGoing As Boolean
        listMember = -1
        keepGoing = True

        If str = "" Then
            Exit Function
        End If

        ' The count starts at 0 and rises by one for each member passed, so the matching member's
        ' position ends up in listMember.
        listMember = 0

        While keepGoing

            i = pipedList.IndexOf("|")
            If i < 0 Then
                If pipedList.Trim.Equals(str.Trim) Then
                    listMember = listMember + 1
                    Exit Function
                Else
                    Return -1
                End If
            Else
                If pipedList.Substring(0, i).Trim.Equals(str.Trim) Then
                    listMember = listMember + 1
                    Exit Function
                End If
            End If

            If i + 1 < pipedList.Length Then
                listMember = listMember + 1
                pipedList = pipedList.Substring(i + 1)
            Else
                Return -1
            End If
        End While

    End Function

    ''' <summary>
    ''' Returns the member at the 1-based position, untrimmed, or "" for a position of 0 or less. An
    ''' empty member (j=0) gives "".
    ''' </summary>
    Private Function memberOfList(ByVal pipedList As String, ByVal iPipePos As Integer) As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        memberOfList = ""
        i = 0
        k = 0
        j = 0
        If iPipePos <= 0 Then
            Exit Function
        End If
        While i < iPipePos
            i = i + 1
            j = pipedList.IndexOf("|", 0)
            If i = iPipePos And j > 0 Then
                memberOfList = pipedList.Substring(0, j)
            ElseIf i = iPipePos And j < 0 Then
                memberOfList = pipedList
            Else
                memberOfList = ""
            End If
            ' Past the last member, j is -1 and the string is left unchanged, so a position beyond
            ' the count returns the last member. For example, "a|b" at position 3 gives "b".
            If j + 1 < pipedList.Length Then
                pipedList = pipedList.Substring(j + 1)
            End If
        End While
    End Function

    ''' <summary>
    ''' Returns True when the trimmed str equals any trimmed member. An empty str exits early with
    ''' the default False, and a trailing "|" ends the search with False.
    ''' </summary>
    Private Function isPipedListMember(ByVal pipedList As String, ByVal str As String) As Boolean
        Dim i As Integer
        Dim keepGoing As Boolean
        keepGoing = True
        If str = "" Then
            Exit Function
        End If
        While keepGoing

            i = pipedList.IndexOf("|")
            If i < 0 Then
                If pipedList.Trim.Equals(str.Trim) Then
                    Return True
                Else
                    Return False
                End If
            Else
                If pipedList.Substring(0, i).Trim.Equals(str.Trim) Then
                    Return True
                End If
            End If

            If i + 1 < pipedList.Length Then
                pipedList = pipedList.Substring(i + 1)
            Else
                Return False
            End If
        End While
    End Function

End Class
