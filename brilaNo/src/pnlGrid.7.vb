Imports ElbeVik
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Wraps each call of a listed function in one more pair of parentheses, e.g. "LOG(x)+1"
    ''' becomes "(LOG(x))+1". Each function gets its own pass over the whole expression, so a call
    ''' nested in another listed call is wrapped in its own pass unless partOfFunctionName rejects
    ''' it.
    ''' </summary>
    Public Function insertParenthesisAroundMathFunctions(ByVal expr As String) As String
        'Need to add parentheses around math functions
        Dim insertBeginLoc As Integer 'First position of insertion
        Dim insertEndLoc As Integer 'End position of insertion (equals last parenthesis position)

        Dim findLoc As Integer 'Location of Math function name
        Dim nextCharLoc As Integer 'Location of character directly following math function name

        Dim expr1 As String    'Output expression - insert "(" before Math function
        Dim expr2 As String    'Output expression - insert ")" after Math function (equals expr1 with "(" added)
        Dim currFunct As String  'Current Math function

        Dim copyStartLoc As Integer = 0    'Start from beginning of expression
        Dim copyLen As Integer  'Copy expression into seach string up to end of Math function name
        Dim searchStr As String = ""
        Dim stillScanning As Boolean

        'Initialize
        Dim findNameLen As Integer
        Dim loc As Integer

        Dim exprLen As Integer
        exprLen = expr.Length

        Dim scanLoc As Integer
        Dim openParenCount As Integer = 0



        For Each currFunct In functionsList  'Search for each function/operator

            ' The match includes the "(", so a name not directly followed by a parenthesis, such
            ' as "LOG x", is never wrapped.
            expr1 = currFunct & "("  'currFunction (LOG, not LOG10, or whatever)

            ' The loop bound is read again on each step, so text shifted by an insertion is
            ' still scanned; exprLen is refreshed after each insertion.
            findLoc = copyStartLoc
            Do While findLoc <= exprLen - 1
                'Store each current character in rolling search string
                searchStr &= expr.Substring(findLoc, 1)

                ' StartsWith holds when the name begins the rolling string, i.e. at the expression
                ' start or right after the previous match; other occurrences reach the EndsWith
                ' branch, which also consults partOfFunctionName.
                If searchStr.ToUpper.StartsWith(expr1) Then
                    ' Counts the "(" just matched, because the scan below starts after it; the
                    ' count reaching zero marks its closing parenthesis. If none is found, nothing
                    ' is inserted.
                    openParenCount = 1
                    ' findLoc sits on the "(", so the name begins Length-1 characters back; for
                    ' "LOG(" matched at 5, the call starts at 2.
                    insertBeginLoc = findLoc - (expr1.Length - 1)
                    copyStartLoc = findLoc + 1

                    'Scan ahead for closing parenthesis
                    For scanLoc = findLoc + 1 To expr.Length - 1
                        If expr.Substring(scanLoc, 1) = "(" Then
                            openParenCount += 1
                        ElseIf expr.Substring(scanLoc, 1) = ")" Then
                            openParenCount -= 1
                        End If
                        If openParenCount = 0 Then
                            'Closing parenthesis found
                            insertEndLoc = scanLoc  'Function end (closing parenthesis)
                            ' Both insertions use positions from before the first one. Example
                            ' "LOG(x)": "(" at 0 gives "(LOG(x)", whose old ")" at 5 now sits at
                            ' 6; inserting ")" at 6 gives "(LOG(x))".
                            expr = expr.Insert(insertBeginLoc, "(")
                            expr = expr.Insert(insertEndLoc + 1, ")")
                            ' The call's "(" has shifted to findLoc + 1; with the loop's own step,
                            ' scanning resumes on the character after it.
                            findLoc += 1    'Jump past added "("
                            Exit For
                        End If
                    Next

                    exprLen = expr.Length
                    ' Clearing the rolling string keeps an already matched name from matching
                    ' again.
                    searchStr = ""

                ElseIf searchStr.ToUpper.EndsWith(expr1) Then
                    ' When partOfFunctionName returns True, the text is left as is and the rolling
                    ' string keeps growing.
                    If Not partOfFunctionName(currFunct) Then
                        openParenCount = 1
                        'Need to know location of beginning of found name
                        insertBeginLoc = findLoc - (expr1.Length - 1)
                        copyStartLoc = findLoc + 1

                        'Scan ahead for closing parenthesis
                        For scanLoc = findLoc + 1 To expr.Length - 1
                            If expr.Substring(scanLoc, 1) = "(" Then
                                openParenCount += 1
                            ElseIf expr.Substring(scanLoc, 1) = ")" Then
                                openParenCount -= 1
                            End If
                            If openParenCount = 0 Then
                                'Closing parenthesis found
                                insertEndLoc = scanLoc  'Function end (closing parenthesis)
                                expr = expr.Insert(insertBeginLoc, "(")
                                expr = expr.Insert(insertEndLoc + 1, ")")
                                findLoc += 1    'Jump past added "("
                                Exit For
                            End If
                        Next

                        exprLen = expr.Length
                        searchStr = ""
                    Else
                        'Not a standalone function - do nothing
                    End If

                End If
                findLoc += 1
            Loop
            ' Each function's pass starts again at position 0 with an empty rolling string.
            searchStr = ""
            copyStartLoc = 0
        Next

        Return expr
    End Function
    'returns evaluated expression if successful
    'else returns the original expression
    Private Function evaluateExpressionPipeElements(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal expr As String) As String
        ' Each "|"-separated segment is trimmed, its condition and branch text wrapped by
        ' evaluatePipeElement, and the segments rejoined with "|". Any exception returns expr
        ' unchanged.
        Dim delimeter As String = "|"
        Dim errMsg As String
        Dim pipeContent As String
        Dim qq1, qq2 As Integer

        ' "(" is in this list, so a part that already holds a parenthesis, including a negative
        ' wrapped by insertParenthesisAroundNegatives, is wrapped again.
        Dim QQArray() As Char = {"+", "-", "*", "/", "^", "("}
        Dim pipeArray() As String = Nothing
        Dim ifConditionArray() As String = Nothing
        Dim returnString As String = Nothing
        Dim condition As String
        Dim pipeElement As String = Nothing

        Dim instance As Integer = 0
        Dim kk As Integer
        Dim thenPart As String
        Dim buildingIfCondition As Boolean
        Dim buildingPipeElement As Boolean


        Dim openParenPosition, closeParenPosition As Integer
        Dim openParenCount As Integer
        Dim parenthesis As Char

        openParenPosition = 0
        closeParenPosition = 0
        openParenCount = 0
        buildingIfCondition = False
        buildingPipeElement = False


        'Break out pipe elements
        Try
            pipeArray = expr.Split(delimeter)

            For qq1 = 0 To pipeArray.Length - 1

                pipeArray(qq1) = pipeArray(qq1).Trim()

                ' Only a segment starting with "IF" and a space takes this branch; its condition
                ' is kept verbatim and only the text after ELSE, or else after the last THEN, is
                ' wrapped.
                If pipeArray(qq1).ToUpper.IndexOf("IF ") = 0 Then 'Building Condition
                    condition = ""
                    openParenPosition = pipeArray(qq1).ToUpper.IndexOf("ELSE ")
                    If openParenPosition > -1 Then
                        ' openParenPosition holds the keyword position, and +5 keeps "ELSE " in
                        ' thenPart. Example "IF a THEN b ELSE c-1": ELSE is at 12, thenPart is "
                        ' IF a THEN b ELSE " and pipeElement "c-1" becomes "(c-1)".
                        thenPart = " " + pipeArray(qq1).Substring(0, openParenPosition + 5)
                        pipeElement = pipeArray(qq1).Substring(openParenPosition + 5)
                        buildingPipeElement = True
                    Else
                        openParenPosition = pipeArray(qq1).ToUpper.LastIndexOf("THEN")
                        If openParenPosition > -1 Then
                            ' +5 takes "THEN" plus one following character; a segment ending in
                            ' "THEN" makes Substring throw, and the whole call returns expr
                            ' unchanged.
                            thenPart = " " + pipeArray(qq1).Substring(0, openParenPosition + 5)
                            pipeElement = pipeArray(qq1).Substring(openParenPosition + 5)
                            buildingPipeElement = True
                        Else
                            thenPart = ""
                            pipeElement = pipeArray(qq1)
                            buildingPipeElement = True
                        End If

                    End If
                Else
                    openParenPosition = pipeArray(qq1).ToUpper.IndexOf("ELSEIF")
                    If openParenPosition > -1 Then
                        ' The -1 drops the space before ELSEIF; a segment starting with ELSEIF
                        ' gives a length of -1, which throws and returns expr unchanged.
                        condition = pipeArray(qq1).Substring(0, openParenPosition - 1)
                        buildingIfCondition = True
                        ' "ELSEIF" does not match "ELSE " because a space must follow.
                        openParenPosition = pipeArray(qq1).ToUpper.IndexOf("ELSE ")
                        If openParenPosition > -1 Then
                            ' thenPart runs from the space after the condition through "ELSE ", so
                            ' the ELSEIF clause itself is kept verbatim.
                            thenPart = " " + pipeArray(qq1).Substring(condition.Length, openParenPosition - condition.Length + 5)
                            pipeElement = pipeArray(qq1).Substring(openParenPosition + 5)
                            buildingPipeElement = True
                        Else
                            openParenPosition = pipeArray(qq1).ToUpper.LastIndexOf("THEN")
                            If openParenPosition > -1 Then
                                thenPart = " " + pipeArray(qq1).Substring(condition.Length, openParenPosition - condition.Length + 5)
                                pipeElement = pipeArray(qq1).Substring(openParenPosition + 5)
                                buildingPipeElement = True
                            Else
                                thenPart = ""
                                pipeElement = pipeArray(qq1).Substring(condition.Length)
                                buildingPipeElement = True
                            End If
                        End If
                    ElseIf pipeArray(qq1).ToUpper.IndexOf("ELSE ") > -1 Then
                        openParenPosition = pipeArray(qq1).ToUpper.IndexOf("ELSE ")
                        ' Example "a+b ELSE c-d": ELSE is at 4, condition is "a+b", thenPart is "
                        ' ELSE " with two spaces, giving "(a+b)  ELSE (c-d)". A segment starting
                        ' with "ELSE " throws here and returns expr unchanged.
                        condition = pipeArray(qq1).Substring(0, openParenPosition - 1)
                        thenPart = " " + pipeArray(qq1).Substring(openParenPosition - 1, 6)
                        pipeElement = pipeArray(qq1).Substring(openParenPosition + 5)
                        buildingIfCondition = True
                        buildingPipeElement = True
                    Else
                        condition = ""
                        thenPart = ""
                        ' A segment with no keyword is wrapped whole if it holds an operator, e.g.
                        ' "x*2" becomes "(x*2)".
                        pipeElement = pipeArray(qq1)
                        buildingPipeElement = True
                    End If
                End If

                If buildingIfCondition Then 'insert parens around condition
                    condition = evaluatePipeElement(condition, QQArray)
                End If
                If buildingPipeElement Then 'insert parens around pipeElement
                    pipeElement = evaluatePipeElement(pipeElement, QQArray)
                End If
                pipeArray(qq1) = condition + thenPart + pipeElement

                ' returnString starts as Nothing, which VB concatenation treats as empty.
                returnString += pipeArray(qq1) + "|"
                ' Flags are reset so the next segment starts with nothing marked for wrapping.
                instance = 0
                openParenPosition = 0
                thenPart = ""
                buildingPipeElement = False
                buildingIfCondition = False

            Next
            ' Drops the "|" appended after the last segment; an empty expr gives one empty segment
            ' and returns "".
            returnString = returnString.Substring(0, returnString.Length - 1)


        Catch ex As Exception
            Return expr
        End Try

        Return returnString
    End Function

    Private Function evaluatePipeElement(ByVal element As String, ByRef mathOperators As Char()) As String
        'Insert parentheses if we have a negative number
        Try
            ' Negatives are wrapped first, so the operator test below sees the added parentheses.
            element = insertParenthesisAroundNegatives(element)


            ' "-x" arrives as "-(x)"; its "(" is in mathOperators, so it still becomes "(-(x))".
            ' The sign test uses the trimmed text but Substring(1) the untrimmed one.
            If element.Trim.StartsWith("-") Then
                'Insert parens if there's a math operator in element
                If element.Substring(1).IndexOfAny(mathOperators) > -1 Then
                    'Insert ( before start of pipeElement
                    element = element.Insert(0, "(")
                    'Insert ) after end of pipeElement
                    element = element.Insert(element.Length, ")")
                End If
            Else
                'Insert parens if there's a math operator in element
                If element.IndexOfAny(mathOperators) > -1 Then
                    'Insert ( before start of pipeElement
                    element = element.Insert(0, "(")
                    'Insert ) after end of pipeElement
                    element = element.Insert(element.Length, ")")
                End If

            End If
        Catch

        End Try
        ' On an exception the element is returned with whatever was already applied.
        Return element
    End Function

    ''' <summary>
    ''' Every space-separated word that starts with "-" and has more characters gets parentheses
    ''' after the sign: "a - -b*2" becomes "a - -(b*2)"; a lone "-" stays an operator.
    ''' </summary>
    Private Function insertParenthesisAroundNegatives(ByVal element As String) As String
        Dim instance As Integer = 0
        Dim kk As Integer
        Dim conditionParts As String
        Dim firstTime As Boolean = True
        Dim conditionArray() As String = Nothing

        ' Consecutive spaces yield empty words that are rejoined with one space each, so inner
        ' spacing is kept; only trailing spaces are lost to TrimEnd.
        conditionArray = element.Split(" ")

        For kk = 0 To conditionArray.Length - 1
            If conditionArray(kk).StartsWith("-") And conditionArray(kk).Length > 1 Then
                'Insert ( before start of pipeElement
                conditionArray(kk) = conditionArray(kk).Insert(1, "(")
                'Insert ) after end of pipeElement
                conditionArray(kk) = conditionArray(kk).Insert(conditionArray(kk).Length, ")")

            End If
            ' conditionParts starts as Nothing, which concatenates as empty; an empty element
            ' returns "".
            conditionParts += conditionArray(kk) + " "
        Next

        Return conditionParts.TrimEnd

    End Function

    ''' <summary>
    ''' Prefix test only: expr must begin with the function name.
    ''' </summary>
    Private Function isFunctionWithTwoArguments(ByVal expr As String) As Boolean
        Dim func As String    'Math function
        For Each func In twoArgFunctionsList
            If expr.ToUpper.StartsWith(func) Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function isFunctionWithOneArgument(ByVal expr As String) As Boolean    'Cursor is before "("
        Dim func As String    'Math function
        For Each func In oneArgFunctionsList
            ' The second test allows one character, such as "(", before the name. VB Or evaluates
            ' both sides, so an empty expr throws on Substring(1).
            If expr.ToUpper.StartsWith(func) Or expr.Substring(1).ToUpper.StartsWith(func) Then
                Return True
            End If
        Next
        Return False
    End Function

    'This routine assumes that the longer variables are at the beginning of the AlertList
    Public Function insertSquareBrackets(ByVal expr As String, ByVal priorityToLongerNames As Boolean) As String
        Dim head As String
        Dim foundPos, startPos, nameLen As Integer
        Dim tail As String
        Dim itemName As String

        For Each attrib As elbeVik.KMAlert In frmPKMMain.CurrentPKM.UserAlertList    'For each alert

            'First must decide if attrib is a substring of any longer alert
            itemName = attrib.Name.ToUpper
            ' VB Or evaluates both operands, so isAlertSubstring runs even when
            ' priorityToLongerNames is False.
            If Not priorityToLongerNames Or Not isAlertSubstring(itemName) Then    'Alert is not substring to longer alert

                'Loop through entire expression
                'Note: if item name is at beginning, end, or middle of string, for each item in AlertList,
                foundPos = 0
                startPos = 0

                Do While foundPos > -1 And foundPos < expr.Length And startPos < expr.Length
                    ' IndexOf with an empty name returns startPos every time and nothing would
                    ' advance, so the loop must stop here.
                    If itemName = "" Then    'Adding a new null metadata group
                        Exit Do
                    End If
                    'First convert to uppercase because Instr is case sensitive
                    'Find first match to metadata group after position 0
                    foundPos = expr.ToUpper.IndexOf(itemName, startPos)
                    nameLen = itemName.Length

                    If foundPos > -1 Then    'a match exists

                        tail = expr.Substring(foundPos + nameLen)    'Rest of string after metadata group
                        head = expr.Substring(0, foundPos)           'String before metadata group
                        Dim headTrimmed As String = head.Trim

                        'Examples:
                        'expr1: [compute r=1][calendarmonth]<=[month]-1 [endif]<2                      true true
                        If foundPos = 0 Then    'Item occurs at beginning of string
                            'expr2:[calendarmonth]<=[month]-1 [endif]                                  true false
                            If startsWithKeyword(tail) Then
                                'Do not want an endParen to cause the sucked in code to close before it is supposed
                                'to.
                                head = stripHeadSquares(head)
                                tail = stripTailSquares(tail)
                                ' The typed text is replaced by attrib.Name in its own case,
                                ' framed by spaces. startPos is not moved; the next search finds
                                ' the name inside the new brackets, withinLargerVariableOrString
                                ' returns True for it, and that moves startPos on.
                                expr = head & " [" & attrib.Name & "] " & tail
                            Else
                                startPos = foundPos + nameLen
                            End If
                        Else    'if we are within a string, move to next character and continue search

                            'Match seems to be within a longer variable name e.g.:
                            'expr: [mo],  Month.Mean ResidualCount,  [z1] (months_onart>=4)*([m4ph_] = 1 or [m4pv_] = 1 or [m5] = 1)
                            If withinLargerVariableOrString(expr, foundPos, nameLen) Then
                                ' Skips the match and one more character so the same fragment is
                                ' not found again.
                                startPos = foundPos + nameLen + 1    'End location of found metadata group fragment
                            Else
                                'Insert missing metadata group name
                                If endsWithKeyword(head) And startsWithKeyword(tail) Then
                                    head = stripHeadSquares(head)
                                    tail = stripTailSquares(tail)
                                    ' As at position 0, the rewritten name is passed over on the
                                    ' next search because withinLargerVariableOrString sees the
                                    ' new brackets.
                                    expr = head & " [" & attrib.Name & "] " & tail
                                Else    'Does not start with a key word
                                    startPos = foundPos + nameLen
                                End If
                            End If
                        End If
                    End If

                Loop
            End If
        Next

        Return expr


    End Function

    Public Function insertCurlyBraces(ByVal expr As String, ByVal priorityToLongerNames As Boolean) As String
        Dim head As String
        Dim foundPos, startPos, nameLen As Integer
        Dim tail As String
        Dim itemName As String
        Dim headTrimmed As String
        Dim bStoredValueVar As Boolean


        bStoredValueVar = False

        ' A saved variable whose UID string starts with "G" limits marking to global references;
        ' the attribute and local passes are skipped.
        If CurrentVariableSaved IsNot Nothing Then
            If CurrentVariableSaved.UID.ToString.StartsWith("G") Then
                bStoredValueVar = True
            End If
        End If


        ' Passes run attributes, then local references, then globals; a name already wrapped by an
        ' earlier pass sits inside braces, so later passes skip it.
        If Not bStoredValueVar And Not frmPKMMain.CurrentAttribute Is Nothing Then
            For Each attrib As elbeVik.KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList    'For each attribute

                'First must decide if attrib is a substring of any longer attribute
                itemName = attrib.Name.ToUpper
                If Not priorityToLongerNames Or Not isVarSubstring(itemName) Then    'Variable is not substring to longer variable

                    'Loop through entire expression
                    'Note: if variable name is at beginning, end, or middle of string, for each attribute in AttributeList,
                    foundPos = 0
                    startPos = 0

                    Do While foundPos > -1 And foundPos < expr.Length And startPos < expr.Length
                        If itemName = "" Then    'Adding a new null opportunity sign
                            Exit Do
                        End If
                        'First convert to uppercase because Instr is case sensitive
                        'Find first match to item after position 0
                        foundPos = expr.ToUpper.IndexOf(itemName.ToUpper, startPos)
                        nameLen = itemName.Length

                        If foundPos > -1 Then    'a match exists
                            tail = expr.Substring(foundPos + nameLen)    'Rest of string after variable name
                            head = expr.Substring(0, foundPos)           'String before variable name
                            headTrimmed = head.Trim

                            If foundPos = 0 Then    'Item occurs at beginning of string
                                'Insert missing variable name
                                If startsWithKeyword(tail) Then    'Allow for case that current variable name is at end of string
                                    head = stripHeadCurlies(head)
                                    tail = stripTailCurlies(tail)
                                    ' Attributes and local references get double braces, globals
                                    ' single braces.
                                    expr = head & "{{" & attrib.Name & "}}" & tail
                                    startPos = foundPos + nameLen
                                Else
                                    startPos = foundPos + nameLen
                                End If
                            Else    'if we are within a string, move to next character and continue search

                                'Match seems to be within a longer variable name e.g.:
                                'expr2: z1 = if(months_onart < 4;1;2)
                                'Cursor at   |                   'Cursor within "months_onart"
                                'expr3: z1 = if(months_onart = 0;1;2)
                                'Cursor at   |                   'Cursor within "=0"
                                If withinLargerVariableOrString(expr, foundPos, nameLen) Then    'Within a larger variable or within a literal
                                    startPos = foundPos + nameLen + 2    'End location of found variable fragment
                                Else
                                    'Insert missing variable name
                                    If endsWithKeyword(head) And startsWithKeyword(tail) Then
                                        head = stripHeadCurlies(head)
                                        tail = stripTailCurlies(tail)
                                        expr = head & "{{" & attrib.Name & "}}" & tail
                                        startPos = foundPos + nameLen
                                    Else    'Does not start with a key word
                                        startPos = foundPos + nameLen
                                    End If
                                End If
                            End If
                        End If
                    Loop

                End If

            Next
        End If

        'Now do the same thing for local attributes
        If Not bStoredValueVar And Not frmPKMMain.CurrentAttribute Is Nothing Then
            For Each localRef As KMReference In frmPKMMain.CurrentAttribute.LocalReferenceList    'For each local reference

                'First must decide if item is a substring of any longer item
                itemName = localRef.name.ToUpper
                If Not priorityToLongerNames Or Not isVarSubstring(itemName) Then    'Variable is not substring to longer variable

                    'Loop through entire expression
                    foundPos = 0
                    startPos = 0

                    Do While foundPos > -1 And foundPos < expr.Length And startPos < expr.Length
                        If itemName = "" Then    'Adding a new null opportunity sign
                            Exit Do
                        End If
                        'Find first match to item after position 0
                        foundPos = expr.ToUpper.IndexOf(itemName, startPos)
                        nameLen = itemName.Length

                        If foundPos > -1 Then    'a match exists
                            tail = expr.Substring(foundPos + nameLen)    'Rest of string after variable name
                            head = expr.Substring(0, foundPos)           'String before variable name
                            headTrimmed = head.Trim

                            If foundPos = 0 Then    'Item occurs at beginning of string
                                'Insert missing variable name
                                If startsWithKeyword(tail) Then    'Allow for case that current variable name is at end of string
                                    head = stripHeadCurlies(head)
                                    tail = stripTailCurlies(tail)
                                    ' startPos is not moved here; the next search meets the name
                                    ' inside the new "{{ }}" and withinLargerVariableOrString
                                    ' moves past it.
                                    expr = head & "{{" & localRef.name & "}}" & tail
                                Else
                                    startPos = foundPos + nameLen
                                End If
                            Else    'if we are within a string, move to next character and continue search

                                'Match seems to be within a longer variable name e.g.:
                                'expr2: z1 = if(months_onart < 4;1;2)
                                'Cursor at   |                   'Cursor within "months_onart"
                                'expr3: z1 = if(months_onart = 0;1;2)
                                'Cursor at   |                   'Cursor within "=0"
                                If withinLargerVariableOrString(expr, foundPos, nameLen) Then
                                    startPos = foundPos + nameLen + 2    'End location of found variable fragment
                                Else    'It's a complete variable name, not variable fragment
                                    'Insert missing variable name
                                    If endsWithKeyword(head) And startsWithKeyword(tail) Then
                                        head = stripHeadCurlies(head)
                                        tail = stripTailCurlies(tail)
                                        expr = head & "{{" & localRef.name & "}}" & tail
                                    Else    'Does not start with a key word
                                        startPos = foundPos + nameLen
                                    End If
                                End If
                            End If
                        End If
                    Loop

                End If
            Next
        End If

        'Global Attributes
        For Each gRef As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList    'For each Global item
            itemName = gRef.name.ToUpper
            'First must decide if item is a substring of any longer item
            If Not priorityToLongerNames Or Not isVarSubstring(itemName) Then    'Variable is not substring to longer variable

                foundPos = 0
                startPos = 0

                Do While foundPos > -1 And foundPos < expr.Length And startPos < expr.Length
                    If itemName = "" Then    'Adding a new null opportunity sign
                        Exit Do
                    End If
                    'Find first match to item after position 0
                    foundPos = expr.ToUpper.IndexOf(itemName, startPos)
                    nameLen = itemName.Length

                    If foundPos > -1 Then    'a match exists
                        tail = expr.Substring(foundPos + nameLen)    'Rest of string after variable name
                        head = expr.Substring(0, foundPos)           'String before variable name
                        headTrimmed = head.Trim

                        If foundPos = 0 Then    'Item occurs at beginning of string
                            'Insert missing variable name
                            If startsWithKeyword(tail) Then    'Allow for case that current variable name is at end of string
                                head = stripHeadCurlies(head)
                                tail = stripTailCurlies(tail)
                                ' startPos is not moved; the next search meets the name inside the
                                ' new "{ }" and withinLargerVariableOrString moves past it.
                                expr = head & "{" & gRef.name & "}" & tail
                            Else
                                startPos = foundPos + nameLen
                            End If
                        Else    'if we are within a string, move to next character and continue search

                            'Match seems to be within a longer variable name e.g.:
                            'expr2: z1 = if(months_onart < 4;1;2)
                            'Cursor at   |                   'Cursor within "months_onart"
                            'expr3: z1 = if(months_onart = 0;1;2)
                            'Cursor at   |                   'Cursor within "=0"
                            If withinLargerVariableOrString(expr, foundPos, nameLen) Then
                                startPos = foundPos + nameLen + 1    'End location of found variable fragment
                            Else
                                'Insert missing variable name
                                If endsWithKeyword(head) And startsWithKeyword(tail) Then
                                    head = stripHeadCurlies(head)
                                    tail = stripTailCurlies(tail)
                                    expr = head & "{" & gRef.name & "}" & tail
                                Else
                                    startPos = foundPos + nameLen
                                End If
                            End If
                        End If
                    End If
                Loop

            End If
        Next

        Return expr

    End Function


    ''' <summary>
    ''' Removes every trailing "{" from head, one per call, so a partly typed name is not braced
    ''' twice; "a + {{" becomes "a + ". An empty string returns as is.
    ''' </summary>
    Private Function stripHeadCurlies(ByVal head As String) As String
        If head.EndsWith("{") Then
            head = head.Substring(0, head.Length - 1)
        Else
            Return head
        End If

        Return stripHeadCurlies(head)

    End Function
    ''' <summary>
    ''' Removes every leading "}" from tail; "}} b" becomes " b".
    ''' </summary>
    Private Function stripTailCurlies(ByVal tail As String) As String
        If tail.StartsWith("}") Then
            tail = tail.Substring(1, tail.Length - 1)
        Else
            Return tail
        End If

        Return stripTailCurlies(tail)

    End Function
    ''' <summary>
    ''' Removes every trailing "[" from head, so an alert is not bracketed twice.
    ''' </summary>
    Private Function stripHeadSquares(ByVal head As String) As String
        If head.EndsWith("[") Then
            head = head.Substring(0, head.Length - 1)
        Else
            Return head
        End If

        Return stripHeadSquares(head)

    End Function
    ''' <summary>
    ''' Removes every leading "]" from tail; "]] x" becomes " x".
    ''' </summary>
    Private Function stripTailSquares(ByVal tail As String) As String
        If tail.StartsWith("]") Then
            tail = tail.Substring(1, tail.Length - 1)
        Else
            Return tail
        End If

        Return stripTailSquares(tail)

    End Function

    ''' <summary>
    ''' Examples: "(a))" returns 3; "((a)" returns 1, the position of the last "(" seen; "" returns
    ''' -1.
    ''' </summary>
    Public Function unbalancedParentheses(ByVal expr As String) As Integer
        'Checks for correct expression of parentheses "(" ")"
        'Returns -1 if balanced,
        'Returns:	Position of first excess close parenthesis (if there are more closing than opening parentheses)
        'Returns:	Position of last excess open parenthesis (if there are more opening than closing parentheses)


        Dim currPos As Integer  'Current position in current string
        Dim parenCount As Integer = 0  'Number of open parentheses
        Dim lastOpenPos As Integer

        For currPos = 0 To expr.Length - 1
            ' Parentheses inside quotes or brackets are counted too.
            If expr.Substring(currPos, 1) = "(" Then
                parenCount += 1
                lastOpenPos = currPos
            End If
            If expr.Substring(currPos, 1) = ")" Then
                parenCount -= 1
            End If

            ' Returns at the first point where closes outnumber opens, before later text is read.
            If parenCount < 0 Then
                Return currPos
            End If
        Next

        If parenCount > 0 Then
            Return lastOpenPos
        Else
            Return -1
        End If

    End Function


    ''' <summary>
    ''' Decides whether the match at ind of length len lies inside {..}, {{..}}, [..] or a quoted
    ''' literal. Openers before the match or after its end set the flags; openers inside it are
    ''' ignored.
    ''' </summary>
    Private Function withinLargerVariableOrString(ByVal expr As String, ByVal ind As Integer, ByVal len As Integer) As Boolean
        Dim inString As Boolean = False
        Dim inVariable As Boolean = False
        Dim inReusable As Boolean = False
        Dim inDoubleQuotes As Boolean = False
        Dim kk As Integer
        Dim nextPosition, backPosition As Integer

        For kk = 0 To expr.Length - 1
            If expr.Substring(kk, 1) = "{" Then    'Start of curly variable
                If kk < ind Or kk > ind + len Then
                    inString = True
                End If
            ElseIf expr.Substring(kk, 1) = "[" Then    'Start of bulleted variable
                If kk < ind Or kk > ind + len Then
                    inReusable = True
                End If
            ElseIf expr.Substring(kk, 1) = "}" Then    'End of curly bracket
                ' A "}" at or after ind returns True at once, and so does a "]" below.
                If kk < ind Then
                    inString = False    'Out of string
                Else    'Within the string bracket we're looking for - string starts and ends within same literal
                    Return True
                End If
            ElseIf expr.Substring(kk, 1) = Chr(34) Then    'Within double quotes "
                'Assume all double quotes come in pairs and ignore any in comments or strings
                If inDoubleQuotes Then
                    If kk < ind Then
                        inDoubleQuotes = False    'Beginning of double quotes match occurs before starting position - e.g. "text" +  <== insertion starts here
                    End If
                Else
                    If kk < ind Then
                        inDoubleQuotes = True
                    End If
                End If
            ElseIf expr.Substring(kk, 1) = "]" Then    'End of brackets
                If kk < ind Then
                    inReusable = False    'Out of string
                Else    'Within the string bracket we're looking for - string starts and ends within same literal
                    Return True
                End If

            End If

            ' Substring(kk, 2) needs a following character.
            If kk < expr.Length - 1 Then
                If expr.Substring(kk, 2) = "{{" Then    'Start of curly variable
                    If kk < ind Or kk > ind + len Then
                        inVariable = True
                        inString = False

                    End If
                ElseIf expr.Substring(kk, 2) = "}}" Then    'End of closing variable
                    If kk < ind Or kk > ind + len Then
                        inVariable = False
                    Else
                        Return True
                    End If
                End If
            End If


            ' Past the match start, the result depends on the nearest markers: True when a closer
            ' of the first flagged kind comes before another opener of that kind, otherwise False.
            ' Variables are tested before curly and then square brackets.
            If kk > ind Then    'If we've past our insertion point
                If inVariable Then    'We know we're inside a variable - look for closing variable marker "}}"
                    nextPosition = expr.Substring(kk).IndexOf("{{")
                    backPosition = expr.Substring(kk).IndexOf("}}")
                    If backPosition > -1 Then
                        If nextPosition < 0 Or nextPosition > backPosition Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If

                End If
                If inString Then    'We know we're inside a curly bracket - look for closing curly bracket
                    nextPosition = expr.Substring(kk).IndexOf("{")
                    backPosition = expr.Substring(kk).IndexOf("}")
                    If backPosition > -1 Then
                        If nextPosition < 0 Or nextPosition > backPosition Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If

                End If
                If inReusable Then    'We know we're inside a square bracket - look for closing square bracket
                    nextPosition = expr.Substring(kk).IndexOf("[")
                    backPosition = expr.Substring(kk).IndexOf("]")
                    If backPosition > -1 Then
                        If nextPosition < 0 Or nextPosition > backPosition Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If

                End If

                ' A quote after the match while inside quotes means the match is part of a
                ' literal.
                If inDoubleQuotes And expr.Substring(kk, 1) = Chr(34) Then    'Condition is true if we have an multi-word literal e.g. "test string"
                    Return True    'Cursor is in multi-word literal, wordcount is one-greater than number of spaces in string
                End If
            End If
        Next

        Return False
    End Function
End Class
