#Region " Imports "

Imports episTree.generalRoutines
Imports episTree.codeRoutines
Imports System.Text.RegularExpressions
Imports episTree.gridRoutines
Imports episTree.PKMObjectRoutines
Imports ElbeVik

#End Region

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ' control constants

    ' 4.112

#Region " Methods - Shared - Derivation Reference Files "

    Public Sub updateDerivationRefFilePaths()
        ''***********************************************************
        '' This function updates the derivate reference file
        '' information when the users clicks off the reference
        '' file - path table on the derivation page - weird1 on
        '' multi-screen situation.
        ''***********************************************************
        Dim currentRow As Integer = frmPKMMain.CurrentDExpression.ReferenceFileList.Length()
        ' The list length is used both as the grid row and as the Name value, so the row number
        ' matches the entry's position in the list.
        Dim currentKMRefFile As KMReferenceFile = frmPKMMain.CurrentDExpression.ReferenceFileList.Item(currentRow)
        ' With an empty list, the grid is left unchanged.
        If currentRow > 0 Then
            Dim newRowInserted As Boolean = AddGridRow("", currentRow)

            '  3.9006 had 0-23. This was a mistake. In the refFile, the name 
            '  column contains 0-3.
            '  Name
            With frmRefFile.flexGrid
                ' Columns 0, 2 and 4 hold name, file name and path, and the Name cell shows the
                ' row number.
                .SetData(currentRow, 0, currentRow)
            End With
            '  FileName
            With frmRefFile.flexGrid
                .SetData(currentRow, 2, currentKMRefFile.FileName)
            End With
            '  Path
            With frmRefFile.flexGrid
                .SetData(currentRow, 4, currentKMRefFile.Path)
            End With
            With frmRefFile.flexGrid
                .AutoSizeRow(currentRow)
            End With

            '  refresh current derivation ReferenceFileList
            frmPKMMain.setCurrentRefFileList()
            HighlightRefFile(currentRow)
            frmRefFile.refresh()

        End If
    End Sub

#End Region

#Region "  Methods - Shared - Variable Reference Files "

    Public Sub updateVariableRefFilePaths()
        ''***********************************************************
        '' This method updates the variable reference file
        '' information when the users clicks off the reference
        '' file - path table on the derivation page - weird3 on
        '' multi-screen situation.
        ''***********************************************************

        '  add new reference file
        Dim currentRow As Integer = frmPKMMain.CurrentVariable.EmbAttribute.ReferenceFileList.Length()
        ' Same steps as for derivations, applied to the current variable's embedded attribute
        ' list.
        Dim currentKMRefFile As KMReferenceFile = _
        frmPKMMain.CurrentVariable.EmbAttribute.ReferenceFileList.Item(currentRow)
        
        If currentRow > 0 Then
            Dim newRowInserted As Boolean = AddGridRow("", currentRow)


            '  3.9006 had 0-23. This was a mistake. In the refFile, the name 
            '  column contains 0-3.
            '  Name
            With frmRefFile.flexGrid
                .SetData(currentRow, 0, currentRow)
            End With
            '  FileName
            With frmRefFile.flexGrid
                .SetData(currentRow, 2, currentKMRefFile.FileName)
            End With
            '  Path
            With frmRefFile.flexGrid
                .SetData(currentRow, 4, currentKMRefFile.Path)
            End With
            With frmRefFile.flexGrid
                .AutoSizeRow(currentRow)
            End With

            '  refresh current variable ReferenceFileList
            frmPKMMain.setCurrentRefFileList()
            HighlightRefFile(currentRow)
            frmRefFile.refresh()

        End If

    End Sub

#End Region

#Region "  Methods - Shared - Variable and Derivation Expressions"

    'Check Syntax
    Private Function startsWithKeyword(ByVal str As String) As Boolean
        ''*************************************************************
        '' This function checks if the specified string starts with a
        '' common keyword - without ALL or ANY.
        ''*************************************************************
        Dim reply As Boolean
        Dim keyword As String
        Dim str1 As String = str.ToUpper
        ' An empty string, or one starting with a space or comma, counts as a keyword boundary.
        ' Only str is upper-cased, so entries in shortKeywordsList must be upper case.
        If str1 = "" Or str1.StartsWith(" ") Or str1.StartsWith(",") Then
            Return True
        End If
        For Each keyword In shortKeywordsList
            If str1.StartsWith(keyword) Then
                reply = True
                Exit For
            End If
        Next
        Return reply

    End Function
    Private Function endsWithKeyword(ByVal str As String) As Boolean
        ''*************************************************************
        '' This function checks if the specified string ends with a
        '' common keyword - without ALL or ANY.
        ''*************************************************************
        Dim reply As Boolean
        Dim keyword As String
        Dim str1 As String = str.ToUpper
        ' An empty string, or one ending with a space or comma, counts as a keyword boundary.
        If str1 = "" Or str1.EndsWith(" ") Or str1.EndsWith(",") Then
            Return True
        End If
        For Each keyword In shortKeywordsList
            If str1.EndsWith(keyword) Then
                reply = True
                Exit For
            End If
        Next
        Return reply
    End Function
    Private Function enclosedInParenthesis(ByVal str As String) As Boolean
        ''*************************************************************
        '' This function checks if the specified string is enclosed
        '' in parenthesis (( at the start and ) at the end).
        ''*************************************************************

        Dim str1 As String = str.ToUpper
        ' Only the first and last characters are tested, so (a)+(b) also counts as enclosed. An
        ' empty string returns False.
        If str1.StartsWith("(") And str1.EndsWith(")") Then
            Return True
        End If
        Return False
    End Function
    Private Function isAlertSubstring(ByVal alertName As String) As Boolean
        ''********************************************************
        '' Fix weird3 on formula page when on two screen mode
        ''********************************************************
        
        For Each alert As KMAlert In frmPKMMain.CurrentPKM.UserAlertList
            Dim alertName1 As String = alert.Name.ToUpper
            ' alertName is compared as given against upper-cased names, so the caller must pass it
            ' in upper case. Returns True only when it sits inside a strictly longer name: ALERT3
            ' matches ALERT31 but not ALERT3 itself.
            If alertName1.IndexOf(alertName) > -1 And _
               alertName1.Length > alertName.Length Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Function isVarSubstring(ByVal varName As String) As Boolean
        ''********************************************************
        '' Fix weird3 on formula page when on two screen mode
        ''********************************************************

        Dim isSub As Boolean = False
        '  I need to see if I am modifying the gridExpr
        If Not (CurrentVariableSaved Is Nothing) Then
            ' A saved variable whose UID starts with "G" skips the entity attribute and local
            ' reference checks. Global references are checked in every case.
            If CurrentVariableSaved.UID.ToString.StartsWith("G") Then
                '  global variable
                isSub = True
            End If
        End If

        '  only deal with alerts if new expr is not a local ref derivation
        '  or a global reference variable and i am not on the Alert level for the expression code
        If Not (isSub) And _
           Not (frmPKMMain.CurrentAttribute Is Nothing) Then
            For Each attr As KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList
                Dim name1 As String = attr.Name.ToUpper
                ' The same rule applies here as for alerts: varName must be upper case, and only a
                ' strictly longer name containing it counts.
                If name1.IndexOf(varName) > -1 And _
                   name1.Length > varName.Length Then
                    Return True
                End If
            Next
        End If

        '  only deal with alerts if new expr is not a local ref derivation
        '  or a global reference variable and i am not on the Alert level for the expression code
        If Not (isSub) And _
           Not (frmPKMMain.CurrentAttribute Is Nothing) Then
            Dim ref As KMReference
            For Each ref In frmPKMMain.CurrentAttribute.LocalReferenceList
                Dim name1 As String = ref.name.ToUpper
                If name1.IndexOf(varName) > -1 And _
                   name1.Length > varName.Length Then
                    Return True
                End If
            Next
        End If
        Dim ref1 As KMReference
        For Each ref1 In frmPKMMain.CurrentPKM.GlobalReferenceList
            Dim name1 As String = ref1.name.ToUpper
            If name1.IndexOf(varName) > -1 And _
               name1.Length > varName.Length Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function checkSyntax(ByVal expr As String) As String
        ''*************************************************************
        '' This function is called everytime an update is about to be 
        '' posted to the user. It does a quick check to see if the user
        '' has incorrectly entered a variable or derivation expression. 
        ''*************************************************************

        '  do not check expression if users are doing direct table
        '  modifications. This check is done when the user makes
        '  direct change in the table. 4.2
        If expr.IndexOf("?{") > 0 Or expr.Trim.EndsWith("{") Then
            tMainForm.exprCheckerCalled = False
            Return False

        End If
        '  This flag is used in the error checking code. The error checking code
        '  requires a keyword in a gridExpr. A problem occurs if the user
        '  tries to reference a variable name that contains a keyword.
        '  The reason for this check is not to call an ExprChecker for these
        '  pseudo keyword errors. If the user edits an ExpresionTextBox,
        '  appends a keyword and clicks out the box, an ExprChecker is called
        '  to reevaluate the edit. When the user clicks into the ExprChecker,
        '  the code comes here again, but the ExprChecker interprets the cursor
        '  moving into the textbox as a gotFocus event and launches another 
        '  ExprChecker. see subroutine callExprChecker and pnlGrid_leave.
        '  hopefully there is a cleaner way to fix this weirdness.
        
        tMainForm.exprCheckerCalled = True
        '  This flag is used in the error checking code. The error checking code looks
        '  for variables used in a derivation expression. One problem occurs
        '  when there is no variable to check for errors. Another problem is when
        '  we need to check a variable name that contains a keyword, for example,
        '  the word order contains the keyword OR. The flag variableCheckCalledExprChecker
        '  records whether we already called ExprChecker to deal with a variable name removed
        '  because its name contained a keyword. Furthermore, you cannot call
        '  more than one ExprChecker from a single textbox. I want to prevent infinite loop
        '  all the time, because the program throws off errorhandling telling the user
        '  you cannot call more than one ExprChecker from a single textbox. In these cases,
        ' I need to get control back to the text box.
        variableCheckCalledExprChecker = False

        Dim reply As String
        '  keywords
        Dim hasKeyword As Boolean
        '  derivation expression
        Dim errorIndex As Integer, index As Integer, index1 As Integer
        '  alert expression
        Dim index2 As Integer
        '  string object before an error
        Dim objBeforeError As String
        '  error string
        Dim errorObject As String
        '  string object after an error
        Dim objAfterError As String
        Dim numberCheck As Boolean = True
        Dim pipeFlag As Boolean = False
        Dim varName As String
        Dim exprHolder As String = expr

        Dim count As Integer
        Dim doubleValue As Double
        ' check for keywords
        hasKeyword = False

        ' Keywords are matched as substrings of the upper-cased text, so a name such as ORDER
        ' counts as containing OR. Entries in keywordsList must be upper case to match at all.
        For Each varName In keywordsList
            index = expr.ToUpper.IndexOf(varName)
            If index > -1 Then
                hasKeyword = True
                Exit For
            End If
        Next

        '  check for alert terms on the Derivation Expression Level
        '  Only portions of alert names allowed here. ex. expression for Alert3 may have
        '  8 for Alert31, Alert32,... Alert39
        If expr.Trim.ToUpper = "ALERT" Then
            tMainForm.frmTopOff()
            ' The checker is given tMainForm.strUserExprEntry, not expr, and its edited text is
            ' returned instead of the checked expression. The same holds for every checker dialog
            ' below.
            Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
            frmExprChecker.ShowDialog(currentGridTextBox)
            tMainForm.frmTopOn()
            Return frmExprChecker.txtExpression.Text
        End If

        '  only check for keywords for variables
        '  and not for variable names.
        If Not hasKeyword Then
            ' With no keyword present, an entry that is exactly a function name goes to the
            ' checker, and any other entry is treated as a plain value.
            For Each varName In functionsList
                If expr.Trim.ToUpper = varName Then
                    hasKeyword = True
                    Exit For
                End If
            Next
            If Not hasKeyword Then
                Try
                    Dim value As Double
                    ' Input that converts to a Double is returned unchanged. Anything else is
                    ' wrapped in double quotes as a string literal, so 12.5 stays 12.5 and abc
                    ' becomes "abc". CDbl follows the current culture.
                    value = CDbl(expr)
                    reply = expr
                Catch gex As Exception

                    reply = """" & expr & """"

                End Try
            Else

                tMainForm.frmTopOff()
                Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                frmExprChecker.ShowDialog(currentGridTextBox)
                tMainForm.frmTopOn()
                Return frmExprChecker.txtExpression.Text
            End If
        Else
            '  4.147
            '  check for pipe elements at the Derivation Expression Level
            '  Only portions of alert names allowed here. ex. expression for Alert3 may have
            '  8 for Alert31, Alert32,... Alert39
            If expr.IndexOf("|") > -1 Then
                '  4.112 modification of errors to include other syntax errors
                expr = evaluateExpressionPipeElements(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, _
                                                      frmPKMMain.CurrentAttribute, expr)
            End If
            ' Quoting a pipe term changes the text and every position after it, so the whole
            ' expression is scanned again from the start. The loop ends when a full pass finishes
            ' with numberCheck still False.
            While numberCheck
                numberCheck = False
                count = 0

                ''********************************
                '' Weird9 multiscreen behaviour
                ''********************************
                For index = 0 To expr.Length - 1
                    ' find next keyword or xml code object
                    '  i can get recursion if alerts and variables are possible.
                    '  this is bad. 4.165
                    Dim str As String = expr.Substring(index).ToUpper
                    ''********************************
                    '' Weird9 multiscreen behaviour
                    ''********************************
                    Dim errorObj As String = "none"
                    errorIndex = 10000
                    ' Each position takes the keyword found nearest in the rest of the text. 10000
                    ' means none was found. On a tie the entry listed first in keywordsList wins,
                    ' so when "{" and "{{" start at the same position, the list order decides
                    ' which branch runs.
                    For Each varName In keywordsList
                        index1 = str.IndexOf(varName)
                        If index1 > -1 Then
                            '  check for IF statement term
                            Dim notIfFlag As Boolean = False

                            ' IF counts only when preceded by a space or "=" and followed by a
                            ' space or the end of the text, so the IF inside DIFF is ignored and the next keyword is
                            ' taken. At the very start of the expression IF always counts, and the
                            ' character after it is not tested.
                            If varName = "IF" And index + index1 > 0 Then
                                If expr.Substring(index + index1 - 1, 1) <> " " And _
                                   expr.Substring(index + index1 - 1, 1) <> "=" Then
                                    notIfFlag = True
                                Else
                                    If index + index1 + 2 < expr.Length AndAlso _
                                       expr.Substring(index + index1 + 2, 1) <> " " Then
                                        notIfFlag = True
                                    End If
                                End If
                            End If

                            If index1 < errorIndex And Not notIfFlag Then
                                errorIndex = index1
                                errorObj = varName
                            End If
                        End If
                    Next
                    '  check for start of dynamic variable actions
                    If errorObj = "}" Or errorObj = "}}" Or errorObj = "]" Then
                        tMainForm.frmTopOff()
                        Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                        frmExprChecker.ShowDialog(currentGridTextBox)
                        tMainForm.frmTopOn()
                        Return frmExprChecker.txtExpression.Text
                    End If

                    ' check for error code object
                    If Not (errorObj = "{" Or errorObj = "{{" Or errorObj = """" Or errorObj = "[") Then


                        ' When the keyword is at the current position, only the keyword itself is
                        ' skipped.
                        If errorIndex > 0 Then
                            ' errorIndex > 0 means plain text stands before the nearest keyword.
                            ' With a keyword ahead, that text is cut out as errorObject. With none
                            ' left, the rest of the expression is the term, and count = -1 ends
                            ' the pass after it.
                            If errorIndex < 10000 Then
                                str = str.Substring(0, errorIndex)
                                objBeforeError = expr.Substring(0, index)
                                errorObject = expr.Substring(index, str.Length)
                                objAfterError = expr.Substring(index + str.Length)
                            Else
                                count = -1
                                objBeforeError = expr.Substring(0, index)
                                errorObject = expr.Substring(index)
                                objAfterError = ""
                            End If

                            '  make sure object before error is not a number: ex 4 - x
                            If Not (str.Trim = "") And str.IndexOf(",") < 0 Then
                                Try
                                    doubleValue = str.Trim
                                Catch nle As Exception
                                    ' this is not a number
                                    numberCheck = True
                                End Try
                            End If

                            ' alert expression code
                            If numberCheck Then
                                ' Non-numeric text beside a pipe becomes a string literal instead
                                ' of an error. Text before a "|" is quoted, and pipeFlag then
                                ' makes the next such term quoted as well before it is cleared.
                                ' For A|B one pass quotes A and the following pass quotes B.
                                If errorObj = "|" Or pipeFlag Then
                                    '  isolate term for evaluation
                                    Dim newTerm As String = _
                                    objBeforeError & " """ & errorObject.Trim & """" & objAfterError
                                    expr = newTerm
                                    '  if the pipe element does not start with "|" reset pipeFlag to false
                                    If errorObj = "|" Then
                                        pipeFlag = True
                                        Exit For
                                    Else
                                        pipeFlag = False
                                        Exit For
                                    End If
                                End If

                                tMainForm.frmTopOff()
                                Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                                frmExprChecker.ShowDialog(currentGridTextBox)
                                tMainForm.frmTopOn()
                                Return frmExprChecker.txtExpression.Text
                            End If
                            If count <> 0 Then
                                Exit For
                            Else
                                ' skip any characters in errorObject
                                ' and errorObject itself
                                index += errorIndex + errorObj.Length - 1
                            End If

                        Else
                            ' skip errorObject
                            index += errorObj.Length - 1
                        End If
                    Else
                        ' check for unpaired code
                        If errorIndex > 0 Then
                            ' Text before an opener follows the same number rule, except that a
                            ' lone comma is allowed, as between function arguments.
                            Dim errorStr As String = str.Substring(0, errorIndex)

                            If Not (errorStr.Trim = "") Then
                                Try
                                    doubleValue = errorStr.Trim
                                Catch nle As Exception
                                    ' this is not a number
                                    numberCheck = True
                                End Try
                            End If

                            If errorStr.Trim = "," Then
                                numberCheck = False
                            End If
                            If numberCheck Then
                                tMainForm.frmTopOff()
                                Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                                frmExprChecker.ShowDialog(currentGridTextBox)
                                tMainForm.frmTopOn()
                                Return frmExprChecker.txtExpression.Text
                            End If
                        Else
                            If errorIndex < 10000 Then
                                ' Nesting is not counted: the first closer after the opener ends
                                ' the span. Quotes have no escape, so the next " closes the
                                ' string. The search runs inside str, so index1 is relative to
                                ' index.
                                If errorObj = "{{" Then
                                    ' look for }}
                                    index1 = str.IndexOf("}}", errorIndex + 2)
                                    If index1 < 0 Then
                                        ' no match - this code is faulty.
                                        tMainForm.frmTopOff()
                                        Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                                        frmExprChecker.ShowDialog(currentGridTextBox)
                                        tMainForm.frmTopOn()
                                        Return frmExprChecker.txtExpression.Text
                                    End If
                                Else
                                    If errorObj = "{" Then
                                        ' look for }
                                        index1 = str.IndexOf("}", errorIndex + 1)
                                        If index1 < 0 Then
                                            ' no match - this code is faulty.
                                            tMainForm.frmTopOff()
                                            Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                                            frmExprChecker.ShowDialog(currentGridTextBox)
                                            tMainForm.frmTopOn()
                                            Return frmExprChecker.txtExpression.Text
                                        End If
                                    Else
                                        If errorObj = "[" Then
                                            ' look for ]
                                            index1 = str.IndexOf("]", errorIndex + 1)
                                            If index1 < 0 Then
                                                ' no match - this code is faulty.
                                                tMainForm.frmTopOff()
                                                Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                                                frmExprChecker.ShowDialog(currentGridTextBox)
                                                tMainForm.frmTopOn()
                                                Return frmExprChecker.txtExpression.Text
                                            End If
                                        Else
                                            ' look for "
                                            index1 = str.IndexOf("""", errorIndex + 1)
                                            If index1 < 0 Then
                                                ' no match - this code is faulty.
                                                tMainForm.frmTopOff()
                                                Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                                                frmExprChecker.ShowDialog(currentGridTextBox)
                                                tMainForm.frmTopOn()
                                                Return frmExprChecker.txtExpression.Text
                                            End If

                                        End If
                                    End If
                                End If
                                ' point to last matching } or "
                                If index1 > -1 Then
                                    ' After the For step of 1, the next pass starts just after the
                                    ' closer. "{{" needs one more because its closer "}}" is two
                                    ' characters long.
                                    If errorObj = "{{" Then
                                        index += index1 + 1
                                    Else
                                        index += index1
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End While

            '  check for pipe elements and check for Derivation Errors
            If unbalancedParentheses(expr) < 0 Then
                '  in weird1 not sure in which screen situation, 
                '  the derivation reference files were deleted. Closing the 
                '  window without check the derivation entry box will cause
                '  the failure of checkLocalandGlobalVariables, with no 
                '  varible and derivation reference files. It is hard to 
                '  find screen situation in which variable/derivation reference
                '  files are deleted. Therefore the problem is not solved before
                '  release, we need more investigation on this problem. 
                '  06/30/2008

                expr = checkLocalandGlobalVariables(expr)

            Else
                ' unbalanced parentheses
                tMainForm.frmTopOff()
                ' Any result of unbalancedParentheses other than a negative one is taken as
                ' unbalanced.
                Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                frmExprChecker.ShowDialog(currentGridTextBox)
                tMainForm.frmTopOn()
                Return frmExprChecker.txtExpression.Text
            End If
            '  insert parenthesis in mathematical functions
            expr = insertParenthesisAroundMathFunctions(expr)
            ' The evaluation target is CurrentVariable, else CurrentVariableSaved, else the
            ' current attribute. With none of them set, nothing is evaluated.
            Try
                If Not (CurrentVariable Is Nothing) Then
                    '  pass in textbox if OK
                    evaluateDerivationExpression(frmPKMMain.CurrentPKM, _
                           frmPKMMain.CurrentEntity, CurrentVariable.EmbAttribute, _
                           expr, False, True)
                Else
                    If Not (CurrentVariableSaved Is Nothing) Then
                        '  pass in textbox if OK
                        evaluateDerivationExpression(frmPKMMain.CurrentPKM, _
                               frmPKMMain.CurrentEntity, CurrentVariableSaved.EmbAttribute, _
                               expr, False, True)
                    Else
                        If Not (frmPKMMain.CurrentAttribute Is Nothing) Then
                            '  pass in textbox if OK
                            evaluateDerivationExpression(frmPKMMain.CurrentPKM, _
                            frmPKMMain.CurrentEntity, frmPKMMain.CurrentAttribute, expr, _
                            False, True)
                        End If
                    End If
                End If
                ' isInvalidSyntax and the two argument flags are not reset in this method, so the
                ' values left by the last evaluation decide here.
                If isInvalidSyntax Then
                    Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                    frmExprChecker.ShowDialog(currentGridTextBox)

                    tMainForm.frmTopOn()
                    Return frmExprChecker.txtExpression.Text
                End If
                '  4.112
                If isFunctionArgumentError Or isInvalidFunctionArgument Then
                    Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                    frmExprChecker.ShowDialog(currentGridTextBox)

                    tMainForm.frmTopOn()
                    Return frmExprChecker.txtExpression.Text
                End If
            Catch ex As Exception
                ' Any exception from the evaluation is treated as a syntax error and opens the
                ' checker.
                tMainForm.frmTopOff()
                Dim frmExprChecker As New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                frmExprChecker.ShowDialog(currentGridTextBox)
                tMainForm.frmTopOn()
                Return frmExprChecker.txtExpression.Text


            End Try

            ' exprCheckerCalled is cleared only here and on the table-edit exit. Every path that
            ' opens the checker, and the plain value path, returns with it still True.
            tMainForm.exprCheckerCalled = False
            Return expr
        End If
        ' reply is set only on the no-keyword path, because the keyword path always returns
        ' earlier.
        Return reply
    End Function

    Private Function partOfFunctionName(ByVal str As String) As Boolean
        Dim flag As Boolean
        Dim fName As String

        For Each fName In functionsList
            ' Returns True only when str occurs inside a function name but not at its start: IN
            ' matches MIN, while MA does not match MAX. An empty str is found at position 0 and
            ' gives False.
            If fName.IndexOf(str) > 0 Then
                flag = True
                Exit For
            End If
        Next
        Return flag
    End Function

#End Region

End Class
