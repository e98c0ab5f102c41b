' Validates an expression typed into a text box, points at the first problem it finds and offers
' buttons that turn the highlighted text into a local variable, global variable, alert or quoted
' literal. The constructor loads an optional email configuration, builds the keyword and function
' lists and runs checkExpression. Every button and the Enter key run checkExpression again after
' editing. checkExpression normalizes braces and brackets through the grid panel and scans the
' text token by token against the keyword list. It then checks parentheses, looks up every braced
' name and bracketed alert, and finally asks the grid panel to evaluate the expression. Each
' failing step selects the offending text where it can, sets the header label, enables only the
' fitting buttons and leaves declareUndefinedVar True, which keeps OK from closing the form.
Option Strict Off
Option Explicit On

Imports System.Byte

Imports System.IO

Imports System.Drawing.Color

Imports System.Xml

Imports System.Security.Cryptography


Imports System.Management

''' <summary>
''' Holds one text box of expression text. Every check rewrites its Text and selection and the
''' enabled state of six action buttons, so the visible form is the check's only result apart from
''' declareUndefinedVar.
''' </summary>
Public Class frmExprChecker
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Main form passed to the FindVars dialogs and used to toggle its topmost state and save user
    ''' properties around modal dialogs.
    ''' </summary>
    Dim tMainForm As frmPKMMain
    ''' <summary>
    ''' Grid panel that supplies brace insertion, variable prompting and the final evaluation,
    ''' including the error flags read after evaluating.
    ''' </summary>
    Dim tPanelGrid As pnlGrid
    ''' <summary>
    ''' Expression as it was when the form opened; Cancel and Escape put it back into the text box
    ''' before closing.
    ''' </summary>
    Dim saveExpr As String
    ''' <summary>
    ''' Scratch values written by the keyword scan: the flagged token, the text before it and the
    ''' text after it. The button handlers declare their own locals of the same names, so these
    ''' fields are only touched inside checkExpression.
    ''' </summary>
    Dim varName As String
    Dim varHead As String
    Dim varTail As String
    ''' <summary>
    ''' Ordered search list for the scan; when two keywords match at the same position the earlier
    ''' entry wins.
    ''' </summary>
    Dim keywordsList As Collection
    ''' <summary>
    ''' Bare function names, used to spot a function written without its opening parenthesis.
    ''' </summary>
    Dim functionsList As Collection
    ''' <summary>
    ''' True after any check that found a problem or left text highlighted for the user; btnOK_Click
    ''' closes the form only while it is False.
    ''' </summary>
    Dim declareUndefinedVar As Boolean

    ''' <summary>
    ''' Email settings read from the user's config file; emailAddress is the only one used here, as
    ''' the address attached to new alerts.
    ''' </summary>
    Dim ec As emailConfig

    ''' <summary>
    ''' Set by a ? keystroke and cleared by other keys, so ?{ and ?[ act as shortcuts only when
    ''' typed back to back.
    ''' </summary>
    Dim isQuestionCharPressed As Boolean
    ''' <summary>
    ''' Copy of the last text handed to checkExpression, taken before brace normalization.
    ''' </summary>
    Dim strCheckerExpr As String

    ''' <summary>
    ''' Order matters here: the text box must hold expr before processUndefinedVariables runs,
    ''' because the check reads txtExpression.Text rather than its argument, and ec must exist
    ''' before any alert button reads its address.
    ''' </summary>
    Public Sub New(ByVal mForm As frmPKMMain, ByVal pg As pnlGrid, ByVal expr As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'set form Icon
        SetFormIcon(Me)

        tMainForm = mForm
        tPanelGrid = pg
        saveExpr = expr
        txtExpression.Text = expr

        ec = New emailConfig

        ' The config file is optional. A missing file, a missing element or a requiresAuth value
        ' CBool cannot convert ends the reads at that point, and the form carries on with whatever
        ' fields were already set.
        Try
            'read the email config file
            Dim docEmailConfig As New XmlDocument
            ' With no resolver the loader does not fetch external DTDs or entities the file refers
            ' to.
            docEmailConfig.XmlResolver = Nothing
            docEmailConfig.Load(Environment.GetFolderPath _
            (Environment.SpecialFolder.LocalApplicationData) + "\episTree\episTree\userEmailConfig.xml")
            ' Expects a root element named emailConfig with one child per setting.
            ' SelectSingleNode returns Nothing for an absent child, and reading InnerText on
            ' Nothing throws into the Catch below.
            Dim nodeEmailConfig As XmlElement = CType(docEmailConfig.SelectSingleNode("emailConfig"), XmlElement)
            Dim nodeEmailElement As XmlElement

            'read smtpServer
            nodeEmailElement = CType(nodeEmailConfig.SelectSingleNode("smtpServer"), XmlElement)
            ec.smtpServer = nodeEmailElement.InnerText

            'read emailAddress
            nodeEmailElement = CType(nodeEmailConfig.SelectSingleNode("emailAddress"), XmlElement)
            ec.emailAddress = nodeEmailElement.InnerText

            'read requiresAuth
            nodeEmailElement = CType(nodeEmailConfig.SelectSingleNode("requiresAuth"), XmlElement)
            ' CBool accepts True/False text and numeric text; anything else throws and stops the
            ' remaining reads.
            ec.requiresAuth = CBool(nodeEmailElement.InnerText)

            'read userName
            nodeEmailElement = CType(nodeEmailConfig.SelectSingleNode("userName"), XmlElement)
            ec.userName = nodeEmailElement.InnerText

            'read userPasswd
            nodeEmailElement = CType(nodeEmailConfig.SelectSingleNode("userPasswd"), XmlElement)
            ec.userPasswd = nodeEmailElement.InnerText
        Catch exc As Exception
            'any exception is swept under the rug and forgotten
        End Try

        ' The argument is not used by processUndefinedVariables, which checks txtExpression.Text,
        ' set to expr just above.
        processUndefinedVariables(expr)
        txtExpression.Select()
    End Sub

    ''' <summary>
    ''' Rebuilds both lists on each call and then runs the first check. The lists must exist before
    ''' checkExpression or isMathFunction run, since both iterate them.
    ''' </summary>
    Private Sub processUndefinedVariables(ByVal expr As String)
        'first build a list of keywords and Math functions

        'build keyword list
        keywordsList = New Collection
        ' Tie order matters: {{ comes before { so a doubled brace is taken whole, ELSEIF before
        ' ELSE, and <> before < and >.
        keywordsList.Add("{{")
        keywordsList.Add("{")
        keywordsList.Add("}")
        keywordsList.Add("}}")
        keywordsList.Add("""")
        keywordsList.Add("|")
        keywordsList.Add("(")
        keywordsList.Add(")")
        keywordsList.Add("+")
        keywordsList.Add("-")
        keywordsList.Add("*")
        keywordsList.Add("/")
        keywordsList.Add("^")
        ' IF gets extra filtering in checkExpression. @IF is found one character before the IF
        ' inside it, so the smaller index picks @IF.
        keywordsList.Add("IF")
        keywordsList.Add("@IF")
        keywordsList.Add("ELSEIF")
        keywordsList.Add("ELSE")
        keywordsList.Add("THEN")
        keywordsList.Add("<>")
        keywordsList.Add("<")
        keywordsList.Add(">")
        keywordsList.Add("=")
        ' AND, OR and NOT carry a space on each side so that words merely containing those letters
        ' are not split. Example: COLOR would otherwise match OR.
        keywordsList.Add(" AND ")
        keywordsList.Add(" OR ")
        keywordsList.Add(" NOT ")
        keywordsList.Add("ALERT")
        keywordsList.Add("EMAIL")
        keywordsList.Add("POPUP")
        keywordsList.Add("[")
        keywordsList.Add("]")
        ' Functions are listed with their opening parenthesis, so a function name counts as a
        ' keyword only when the parenthesis follows directly. SIN (x) with a space leaves SIN as a
        ' plain token for the scan to flag.
        keywordsList.Add("SQRT(")
        keywordsList.Add("SINH(")
        keywordsList.Add("TANH(")
        keywordsList.Add("COSH(")
        keywordsList.Add("ACOS(")
        keywordsList.Add("ASIN(")
        keywordsList.Add("ATAN(")
        keywordsList.Add("ATAN2(")
        keywordsList.Add("COS(")
        keywordsList.Add("ABS(")
        keywordsList.Add("BIGMUL(")
        keywordsList.Add("ROUNDUP(")
        keywordsList.Add("MOD(")
        keywordsList.Add("EXP(")
        keywordsList.Add("ROUNDDOWN(")
        keywordsList.Add("IEEEREMAINDER(")
        keywordsList.Add("LOG(")
        keywordsList.Add("LN(")
        keywordsList.Add("MAX(")
        keywordsList.Add("MIN(")
        keywordsList.Add("POW(")
        keywordsList.Add("ROUND(")
        keywordsList.Add("SIN(")
        keywordsList.Add("SIGN(")
        keywordsList.Add("TAN(")

        'build function list
        functionsList = New Collection
        ' The same names without the parenthesis, compared against a whole trimmed token or the
        ' whole expression.
        functionsList.Add("SQRT")
        functionsList.Add("ACOS")
        functionsList.Add("ASIN")
        functionsList.Add("ATAN")
        functionsList.Add("ATAN2")
        functionsList.Add("SINH")
        functionsList.Add("TANH")
        functionsList.Add("COSH")
        functionsList.Add("COS")
        functionsList.Add("ABS")
        functionsList.Add("BIGMUL")
        functionsList.Add("ROUNDUP")
        functionsList.Add("MOD")
        functionsList.Add("EXP")
        functionsList.Add("ROUNDDOWN")
        functionsList.Add("IEEEREMAINDER")
        functionsList.Add("LN")
        functionsList.Add("LOG")
        functionsList.Add("MAX")
        functionsList.Add("MIN")
        functionsList.Add("POW")
        functionsList.Add("ROUND")
        functionsList.Add("SIGN")
        functionsList.Add("SIN")
        functionsList.Add("TAN")

        checkExpression(txtExpression.Text)
    End Sub

    ''' <summary>
    ''' Runs the whole check and reports the first problem through the form. It may rewrite
    ''' txtExpression.Text (brace normalization, quoting pipe-delimited text). It returns at the
    ''' first failure with declareUndefinedVar True, and otherwise ends with the header saying the
    ''' expression is correct.
    ''' </summary>
    Private Sub checkExpression(ByVal expr As String)

        strCheckerExpr = expr

        ' Resets the button group to variable mode, because a previous run may have switched it to
        ' alert mode.
        grp1.Text = "Create New Variable"
        btnCreateLocal.Text = "Local"
        btnSelectLocal.Text = "Local"
        btnCreateGlobal.Visible = True
        btnSelectGlobal.Visible = True

        Dim varsChecked As Boolean = True
        Dim singlequotePending As Boolean = False

        declareUndefinedVar = False

        ' The grid panel's normalization happens before scanning, and the result is written back
        ' to the text box so positions computed on expr later match the visible text.
        expr = tPanelGrid.insertCurlyBraces(expr, True)
        expr = tPanelGrid.insertCurlyBraces(expr, False)
        expr = tPanelGrid.insertSquareBrackets(expr, True)
        expr = tPanelGrid.insertSquareBrackets(expr, False)
        txtExpression.Text = expr

        'the entire expr is only the ALERT keyword
        If expr.Trim.ToUpper = "ALERT" Then
            txtExpression.SelectionStart = 0
            txtExpression.SelectionLength = 0

            btnCreateLocal.Enabled = False
            btnCreateGlobal.Enabled = False
            btnSelectLocal.Enabled = False
            btnSelectGlobal.Enabled = False

            btnText.Enabled = False
            btnTextAll.Enabled = True

            ' The text is left unchanged and only Text All stays on, so the user can either edit
            ' or turn the whole line into literal text.
            lblHeader.Text = "Alert requires an alert name.   Please edit text to correct the problem." + vbLf + "ALERT = [alert name] POPUP EMAIL "

            declareUndefinedVar = True
            Exit Sub
        End If

        'the entire expr is only a function name
        Dim foundFunc As Boolean = False
        ' An expression that is only a function name, such as SQRT, gets a missing-argument
        ' message. The trig names get an angle hint, the rest a number hint.
        For Each str As String In functionsList
            If expr.Trim.ToUpper = str Then
                foundFunc = True
                Exit For
            End If
        Next
        If foundFunc Then
            txtExpression.SelectionStart = 0
            txtExpression.SelectionLength = 0

            btnCreateLocal.Enabled = False
            btnCreateGlobal.Enabled = False
            btnSelectLocal.Enabled = False
            btnSelectGlobal.Enabled = False

            btnText.Enabled = False
            btnTextAll.Enabled = True

            If (expr.Trim.ToUpper = "SIN") Or (expr.Trim.ToUpper = "COS") Or (expr.Trim.ToUpper = "TAN") Or (expr.Trim.ToUpper = "SINH") Or (expr.Trim.ToUpper = "COSH") Or (expr.Trim.ToUpper = "TANH") Then

                lblHeader.Text = "Function argument is missing.   Please edit text to correct the problem." + vbLf + expr.Trim.ToUpper + "(angle) "
            Else
                lblHeader.Text = "Function argument is missing.   Please edit text to correct the problem." + vbLf + expr.Trim.ToUpper + "(number) "
            End If

            declareUndefinedVar = True
            Exit Sub

        End If

        Dim vName As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        ' Repeats the scan only when a pass rewrote expr by quoting pipe-delimited text and left
        ' varsChecked True. Every other outcome either exits the method, leaves by Exit Do or ends
        ' the pass with varsChecked False.
        Do While (varsChecked = True)
            varsChecked = False
            ' k becomes -1 once a token runs to the end of expr with no keyword after it.
            k = 0

            Dim num As Double
            Dim dupExpr As String
            Dim dupKeyword As String
            Dim firstKeywordIndx As Integer
            Dim firstKeyword As String

            ' i walks positions in expr. Several branches move i themselves so that the For's own
            ' increment lands just past a keyword, a number or a closing brace.
            For i = 0 To expr.Length - 1
                ' dupExpr is the uppercased rest of expr from i, so keyword matches ignore case
                ' while vName keeps the original case.
                dupExpr = expr.Substring(i)

                dupExpr = dupExpr.ToUpper()

                'loop through the keywords to find the one closest to the current
                firstKeywordIndx = 10000
                firstKeyword = "none"

                For Each dupKeyword In keywordsList
                    ' IndexOf gives only the first occurrence of each keyword. The smallest index
                    ' among all keywords wins, and equal indexes go to the keyword listed first,
                    ' because the comparison below is strict.
                    j = dupExpr.IndexOf(dupKeyword)

                    If j > -1 Then
                        Dim checkKeyword As Boolean = False
                        ' IF is skipped when it is glued to a word. The preceding character must
                        ' be a space or =, and the following character, if there is one, a space.
                        ' Example: in THENDATAIF the character before IF is A, so IF is not taken
                        ' as a keyword.
                        If dupKeyword = "IF" And i + j > 0 Then

                            'the one case when a word is followed by IF is DATAIF.
                            If expr.Substring(i + j - 1, 1) <> " " And expr.Substring(i + j - 1, 1) <> "=" Then
                                'need this check so THENDATAIF is caught
                                checkKeyword = True
                            ElseIf i + j + 2 < expr.Length AndAlso expr.Substring(i + j + 2, 1) <> " " Then
                                'need this check so dataIFelse is caught
                                checkKeyword = True
                            End If
                        End If

                        If j < firstKeywordIndx And checkKeyword = False Then
                            firstKeywordIndx = j
                            firstKeyword = dupKeyword
                        End If
                    End If
                Next

                ' Openers are jumped over together with their closers, so reaching a closing }, }}
                ' or ] first means it has no opener. Everything from it to the end of the text is
                ' selected.
                If firstKeyword = "}" Or firstKeyword = "}}" Or firstKeyword = "]" Then
                    'an errant } or }} or ] is highlighted

                    btnCreateLocal.Enabled = False
                    btnCreateGlobal.Enabled = False
                    btnSelectLocal.Enabled = False
                    btnSelectGlobal.Enabled = False

                    btnTextAll.Enabled = True
                    ' varName comes from the uppercased dupExpr, so it is searched in the
                    ' uppercased text, starting at its absolute position i + firstKeywordIndx.
                    varName = dupExpr.Substring(firstKeywordIndx)
                    Dim varIndx As Integer = txtExpression.Text.ToUpper.IndexOf(varName, i + firstKeywordIndx)
                    txtExpression.SelectionStart = varIndx
                    txtExpression.SelectionLength = varName.Length

                    ' Text is enabled only when something was actually selected.
                    If txtExpression.SelectionLength > 0 Then
                        btnText.Enabled = True
                    Else
                        btnText.Enabled = False
                    End If

                    If firstKeyword = "}" Then
                        lblHeader.Text = "Unbalanced curly ( } ) bracket.   Please edit text to correct the problem."
                    ElseIf firstKeyword = "}}" Then
                        lblHeader.Text = "Unbalanced curly ( }} ) bracket.   Please edit text to correct the problem."
                    ElseIf firstKeyword = "]" Then
                        lblHeader.Text = "Unbalanced square ( ] ) bracket.   Please edit text to correct the problem."
                    End If


                    declareUndefinedVar = True

                    Exit Sub
                ElseIf firstKeyword <> "{" And firstKeyword <> "{{" And firstKeyword <> """" And firstKeyword <> "[" Then
                    If firstKeywordIndx > 0 Then
                        If firstKeywordIndx < 10000 Then
                            'firstKeyword is found after string expr starts, which is good
                            dupExpr = dupExpr.Substring(0, firstKeywordIndx)
                            ' Example: expr a+b at i=0 finds + at 1. dupExpr becomes A, varHead is
                            ' empty, vName is a and varTail is +b.
                            varHead = expr.Substring(0, i)
                            vName = expr.Substring(i, dupExpr.Length)
                            txtExpression.Refresh()
                            varTail = expr.Substring(i + dupExpr.Length)
                        Else
                            'no keyword follows, so the rest of expr is processed
                            k = -1
                            varHead = expr.Substring(0, i)
                            vName = expr.Substring(i)
                            varTail = ""
                        End If

                        'check if this dupExpression is a number
                        If dupExpr.Trim <> "" And dupExpr.IndexOf(",") < 0 Then
                            Try
                                num = CDbl(dupExpr.Trim)
                                'continue
                            Catch exc As Exception
                                varsChecked = True
                            End Try
                        End If

                        If varsChecked Then
                            '"|" is a text bar, for sql statements
                            If firstKeyword = "|" Or singlequotePending Then
                                ' A space is added only on a side where the token does not already
                                ' touch a pipe.
                                If varHead.EndsWith("|") = False Then
                                    varHead = varHead + " "
                                End If

                                If varTail.StartsWith("|") = False Then
                                    varTail = " " + varTail
                                End If

                                If varTail.StartsWith("|") Then
                                    expr = varHead + """" + vName.Trim + """" + varTail
                                End If

                                txtExpression.Text = expr

                                ' singlequotePending carries the pipe state into the next pass of
                                ' the Do loop, so the token after an opening pipe is handled the
                                ' same way.
                                If firstKeyword = "|" Then
                                    singlequotePending = True
                                Else
                                    singlequotePending = False
                                End If

                                ' Leaving the For with varsChecked still True makes the Do loop
                                ' rescan the rewritten expr from position 0.
                                Exit For
                            End If

                            ' Highlights the unknown token so that Create, Select and Text act on
                            ' exactly that selection. This search is case-sensitive on the visible
                            ' text, starting at i.
                            varName = vName.Trim
                            Dim varIndx As Integer = txtExpression.Text.IndexOf(varName, i)
                            txtExpression.SelectionStart = varIndx
                            txtExpression.SelectionLength = varName.Length
                            declareUndefinedVar = True

                            'to deal with embedded attributes
                            If frmPKMMain.CurrentVariableSaved IsNot Nothing Then
                                If frmPKMMain.CurrentVariableSaved.EmbAttribute.Name = "EmbededAttribute" Then
                                    btnCreateLocal.Enabled = False
                                    btnSelectLocal.Enabled = False
                                Else
                                    btnCreateLocal.Enabled = True
                                    btnSelectLocal.Enabled = True
                                End If
                            Else
                                btnCreateLocal.Enabled = True
                                btnSelectLocal.Enabled = True
                            End If
                            btnCreateGlobal.Enabled = True
                            btnSelectGlobal.Enabled = True

                            If txtExpression.SelectionLength > 0 Then
                                btnText.Enabled = True
                            Else
                                btnText.Enabled = False
                            End If
                            btnTextAll.Enabled = True

                            lblHeader.Text = "The selected text is ambiguous.  What do you want to do?"

                            'kill variable selection button if highlighted word is a math function
                            If isMathFunction(varName) Then
                                declareUndefinedVar = True
                                btnCreateLocal.Enabled = False
                                btnCreateGlobal.Enabled = False
                                btnSelectLocal.Enabled = False
                                btnSelectGlobal.Enabled = False

                                btnText.Enabled = False
                                btnTextAll.Enabled = False

                                If (varName.Trim.ToUpper = "SIN") Or (varName.Trim.ToUpper = "COS") Or (varName.Trim.ToUpper = "TAN") Or (varName.Trim.ToUpper = "SINH") Or (varName.Trim.ToUpper = "COSH") Or (varName.Trim.ToUpper = "TANH") Then
                                    lblHeader.Text = "Function argument is missing.   Please edit text to correct the problem." + vbLf + varName.ToUpper + "(angle in radians) "
                                Else
                                    lblHeader.Text = "Function argument is missing.   Please edit text to correct the problem." + vbLf + varName.ToUpper + "(number) "
                                End If
                                Exit Sub
                            ElseIf isAlert(txtExpression.Text, i) Then

                                grp1.Text = "Create New Alert"
                                btnCreateLocal.Text = "Alert"
                                Me.btnSelectLocal.Text = "Alert"
                                btnCreateGlobal.Visible = False
                                btnSelectGlobal.Visible = False
                                'turn twist button into alert selection button
                                Exit Sub
                            End If
                            Exit Sub
                        Else

                            ' The token is numeric, blank or holds a comma. With k = -1 the scan
                            ' has reached the end of expr.
                            If k <> 0 Then
                                ' An ALERT expression that ends in a numeric or blank segment with
                                ' no keyword after it is reported with the expected alert form.
                                If expr.Trim.ToUpper.StartsWith("ALERT") Then
                                    txtExpression.SelectionStart = 0
                                    txtExpression.SelectionLength = 0

                                    btnCreateLocal.Enabled = False
                                    btnCreateGlobal.Enabled = False
                                    btnSelectLocal.Enabled = False
                                    btnSelectGlobal.Enabled = False

                                    btnText.Enabled = False
                                    btnTextAll.Enabled = True

                                    lblHeader.Text = "Invalid syntax of alert.   Please edit text to correct the problem." + vbLf + "ALERT = [alert name] POPUP EMAIL "

                                    declareUndefinedVar = True
                                    Exit Sub
                                Else
                                    txtExpression.SelectionStart = 0
                                    txtExpression.SelectionLength = 0

                                    btnCreateLocal.Enabled = False
                                    btnCreateGlobal.Enabled = False
                                    btnSelectLocal.Enabled = False
                                    btnSelectGlobal.Enabled = False

                                    btnText.Enabled = False
                                    btnTextAll.Enabled = True

                                    lblHeader.Text = "This expression is syntactically correct."
                                    ' Exit Do skips any further pass; the parenthesis, name and
                                    ' evaluation checks after the loop still run.
                                    Exit Do
                                End If
                            Else

                                'if varsChecked remains false, then dupExpression is a double and will not be processed
                                'so that i is incremented to j th character into the result of the substring of the
                                'expr that begins at i
                                i = i + firstKeywordIndx + firstKeyword.Length - 1
                            End If
                        End If

                    Else
                        ' The keyword sits at the current position, so i moves to its last
                        ' character and the next step starts just after it. Example: AND with its
                        ' spaces is 5 long, so i advances by 4.
                        i = i + firstKeyword.Length - 1
                    End If
                Else
                    'firstKeyword = "{", "{{", """", "[" s are found
                    If firstKeywordIndx > 0 Then
                        'if firstKeyword is found inside expr, then truncate dupExpr so that it ends before firstKeyword
                        dupExpr = dupExpr.Substring(0, firstKeywordIndx)

                        'check if this dupExpression is a number
                        If dupExpr.Trim <> "" Then
                            Try
                                num = CDbl(dupExpr.Trim)
                                'continue
                            Catch exc As Exception
                                varsChecked = True
                            End Try
                        End If

                        If dupExpr.Trim = "," Then
                            'This line takes care of LOOKUP function syntax
                            varsChecked = False
                        End If

                        ' Unknown text before an opener gets all four variable buttons; no
                        ' embedded-attribute check is made on this path.
                        If varsChecked Then
                            'check expr
                            varName = dupExpr.Trim
                            Dim varIndx As Integer = txtExpression.Text.ToUpper.IndexOf(varName, i)
                            txtExpression.SelectionStart = varIndx
                            txtExpression.SelectionLength = varName.Length

                            btnCreateLocal.Enabled = True
                            btnCreateGlobal.Enabled = True
                            btnSelectLocal.Enabled = True
                            btnSelectGlobal.Enabled = True

                            If txtExpression.SelectionLength > 0 Then
                                btnText.Enabled = True
                            Else
                                btnText.Enabled = False
                            End If
                            btnTextAll.Enabled = True

                            lblHeader.Text = "The selected text is ambiguous.  What do you want to do?"
                            declareUndefinedVar = True

                            Exit Sub

                        End If
                    Else
                        'firstKeyword is at the start, so its closing counterpart is looked for
                        If firstKeywordIndx < 10000 Then
                            Dim k2 As Integer
                            If firstKeyword = "{{" Then
                                k2 = dupExpr.IndexOf("}}", firstKeywordIndx + 2)
                                If k2 < 0 Then
                                    varName = dupExpr.Substring(firstKeywordIndx)
                                    Dim varIndx As Integer = txtExpression.Text.ToUpper.IndexOf(varName, i + firstKeywordIndx)
                                    txtExpression.SelectionStart = varIndx
                                    txtExpression.SelectionLength = varName.Length
                                    btnCreateLocal.Enabled = False
                                    btnCreateGlobal.Enabled = False
                                    btnSelectLocal.Enabled = False
                                    btnSelectGlobal.Enabled = False
                                    If txtExpression.SelectionLength > 0 Then
                                        btnText.Enabled = True
                                    Else
                                        btnText.Enabled = False
                                    End If
                                    btnTextAll.Enabled = True
                                    lblHeader.Text = "Unbalanced curly ( {{ ) brackets.   Please edit text to correct the problem."
                                    declareUndefinedVar = True
                                    Exit Sub

                                End If
                            ElseIf firstKeyword = "{" Then
                                k2 = dupExpr.IndexOf("}", firstKeywordIndx + 1)
                                If k2 < 0 Then
                                    varName = dupExpr.Substring(firstKeywordIndx)
                                    Dim varIndx As Integer = txtExpression.Text.ToUpper.IndexOf(varName, i + firstKeywordIndx)
                                    txtExpression.SelectionStart = varIndx
                                    txtExpression.SelectionLength = varName.Length
                                    btnCreateLocal.Enabled = False
                                    btnCreateGlobal.Enabled = False
                                    btnSelectLocal.Enabled = False
                                    btnSelectGlobal.Enabled = False
                                    If txtExpression.SelectionLength > 0 Then
                                        btnText.Enabled = True
                                    Else
                                        btnText.Enabled = False
                                    End If
                                    btnTextAll.Enabled = True
                                    lblHeader.Text = "Unbalanced curly ( { ) brackets.   Please edit text to correct the problem."
                                    declareUndefinedVar = True
                                    Exit Sub

                                End If
                            ElseIf firstKeyword = "[" Then
                                k2 = dupExpr.IndexOf("]", firstKeywordIndx + 1)
                                If k2 < 0 Then
                                    varName = dupExpr.Substring(firstKeywordIndx)
                                    Dim varIndx As Integer = txtExpression.Text.ToUpper.IndexOf(varName, i + firstKeywordIndx)
                                    txtExpression.SelectionStart = varIndx
                                    txtExpression.SelectionStart = varIndx
                                    txtExpression.SelectionLength = varName.Length
                                    btnCreateLocal.Enabled = False
                                    btnCreateGlobal.Enabled = False
                                    btnSelectLocal.Enabled = False
                                    btnSelectGlobal.Enabled = False
                                    If txtExpression.SelectionLength > 0 Then
                                        btnText.Enabled = True
                                    Else
                                        btnText.Enabled = False
                                    End If
                                    btnTextAll.Enabled = True
                                    lblHeader.Text = "Unbalanced square ( [ ) brackets.   Please edit text to correct the problem."
                                    declareUndefinedVar = True
                                    Exit Sub

                                End If

                            Else
                                ' Any other opener here is a double quote, so quoted text is
                                ' skipped whole, whatever keywords it contains.
                                k2 = dupExpr.IndexOf("""", firstKeywordIndx + 1)
                                If k2 < 0 Then
                                    varName = dupExpr.Substring(firstKeywordIndx)
                                    Dim varIndx As Integer = txtExpression.Text.ToUpper.IndexOf(varName, i + firstKeywordIndx)
                                    txtExpression.SelectionStart = varIndx
                                    txtExpression.SelectionLength = varName.Length
                                    btnCreateLocal.Enabled = False
                                    btnCreateGlobal.Enabled = False
                                    btnSelectLocal.Enabled = False
                                    btnSelectGlobal.Enabled = False
                                    If txtExpression.SelectionLength > 0 Then
                                        btnText.Enabled = True
                                    Else
                                        btnText.Enabled = False
                                    End If
                                    btnTextAll.Enabled = True
                                    lblHeader.Text = "Unbalanced double-quotes ( """" ).   Please edit text to correct the problem."
                                    declareUndefinedVar = True
                                    Exit Sub

                                End If
                            End If

                            ' Jumps to the closer's last character so the For's increment resumes
                            ' right after it. Example: {{x}}+1 at i=0 finds }} at 3, so i = 0+3+1
                            ' = 4 and scanning resumes at 5 with +. For {x}, } is at 2 and i
                            ' becomes 2.
                            If k2 > -1 Then
                                If firstKeyword = "{{" Then
                                    i = i + k2 + 1
                                Else
                                    i = i + k2

                                End If
                            End If

                        End If
                    End If
                End If
            Next i

            'At this point NO incorrect syntax has been found, so the expr is set to be written
            '(whether or not all the local and global variables are defined)

            If declareUndefinedVar = False Then
                txtExpression.SelectionStart = 0
                txtExpression.SelectionLength = 0

                btnCreateLocal.Enabled = False
                btnCreateGlobal.Enabled = False
                btnSelectLocal.Enabled = False
                btnSelectGlobal.Enabled = False

                btnText.Enabled = False
                btnTextAll.Enabled = True

                lblHeader.Text = "This expression is syntactically correct."
            End If
        Loop

        'check for unbalanced parentheses
        Dim pos As Integer = unbalancedParentheses(expr)

        If pos < 0 Then
            ' Every braced name and bracketed alert must exist before evaluation. On failure the
            ' function has already set the selection, buttons and message.
            If checkLocalandGlobalVariables(expr) = False Then
                declareUndefinedVar = True
                Exit Sub
            End If
            ' Evaluation uses a copy with parentheses added around math functions; the text box
            ' keeps the text without them.
            expr = tPanelGrid.insertParenthesisAroundMathFunctions(expr)

            'Finally evaluate here
            Try
                ' The saved variable's embedded attribute takes priority over the current
                ' attribute. With neither set, nothing is evaluated here.
                If frmPKMMain.CurrentVariableSaved IsNot Nothing Then
                    tPanelGrid.evaluateDerivationExpression(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, frmPKMMain.CurrentVariableSaved.EmbAttribute, expr, False, True)
                ElseIf frmPKMMain.CurrentAttribute IsNot Nothing Then
                    tPanelGrid.evaluateDerivationExpression(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, frmPKMMain.CurrentAttribute, expr, False, True)
                End If

                'write the warning
                If tPanelGrid.isInvalidSyntax Then
                    txtExpression.SelectionStart = 0
                    txtExpression.SelectionLength = 0

                    btnCreateLocal.Enabled = False
                    btnCreateGlobal.Enabled = False
                    btnSelectLocal.Enabled = False
                    btnSelectGlobal.Enabled = False

                    btnText.Enabled = False
                    btnTextAll.Enabled = True

                    lblHeader.Text = "Invalid Math expression.   Please edit text to correct the problem."

                    declareUndefinedVar = True
                    Exit Sub
                End If

                If tPanelGrid.isFunctionArgumentError Then
                    txtExpression.SelectionStart = 0
                    txtExpression.SelectionLength = 0

                    btnCreateLocal.Enabled = False
                    btnCreateGlobal.Enabled = False
                    btnSelectLocal.Enabled = False
                    btnSelectGlobal.Enabled = False

                    btnText.Enabled = False
                    btnTextAll.Enabled = True

                    lblHeader.Text = "Invalid number of function arguments.   Please edit text to correct the problem."

                    declareUndefinedVar = True
                    Exit Sub
                End If

                If tPanelGrid.isInvalidFunctionArgument Then
                    txtExpression.SelectionStart = 0
                    txtExpression.SelectionLength = 0

                    btnCreateLocal.Enabled = False
                    btnCreateGlobal.Enabled = False
                    btnSelectLocal.Enabled = False
                    btnSelectGlobal.Enabled = False

                    btnText.Enabled = False
                    btnTextAll.Enabled = True

                    lblHeader.Text = "Invalid function argument.   Please edit text to correct the problem."

                    declareUndefinedVar = True
                    Exit Sub
                End If

                txtExpression.SelectionStart = 0
                txtExpression.SelectionLength = 0

                btnCreateLocal.Enabled = False
                btnCreateGlobal.Enabled = False
                btnSelectLocal.Enabled = False
                btnSelectGlobal.Enabled = False

                btnText.Enabled = False
                btnTextAll.Enabled = True

                lblHeader.Text = "This expression is syntactically correct."

                txtExpression.SelectionStart = 0
                txtExpression.SelectionLength = 0

            Catch exc As Exception
                ' The exception text is cleaned of .True. and .False. fragments. Then the first
                ' double-quoted part of it, if there is one, is looked up in the visible text and
                ' selected. Example: a message containing "abc" in quotes selects the first abc in
                ' the text box.
                Dim strExc As String = exc.Message.Replace(".True.", "")
                strExc = strExc.Replace(".False.", "")
                Dim quoteBeginIndx As Integer
                quoteBeginIndx = strExc.IndexOf("""")
                If quoteBeginIndx > -1 Then
                    Dim segStr As String = strExc.Substring(quoteBeginIndx + 1).Trim
                    quoteBeginIndx = segStr.IndexOf("""")
                    If quoteBeginIndx > -1 Then
                        segStr = segStr.Substring(0, quoteBeginIndx)
                        ' The lookup uses IndexOf on the text rather than a position taken from
                        ' the error, because the evaluated expr has extra parentheses and no
                        ' longer lines up with the text box.
                        Dim segIndx As Integer = txtExpression.Text.IndexOf(segStr)
                        If segIndx > -1 Then
                            'if segstr is a math function, the selection is permitted so that the selected math function is displayed, telling the user
                            'what math function is causing the problem.
                            txtExpression.SelectionStart = segIndx
                            txtExpression.SelectionLength = segStr.Length
                        End If
                    End If
                End If

                ' For a multi-line message the prompt is inserted after the first line, and the
                ' remaining lines follow it.
                Dim crIndx As Integer = strExc.IndexOf(vbLf)
                If crIndx < 0 Then
                    lblHeader.Text = "Syntax error: " + strExc + " Please edit text to correct it."
                Else
                    lblHeader.Text = "Syntax error: " + strExc.Substring(0, crIndx) + " Please edit text to correct it." + strExc.Substring(crIndx)
                End If

                btnCreateLocal.Enabled = False
                btnCreateGlobal.Enabled = False
                btnSelectLocal.Enabled = False
                btnSelectGlobal.Enabled = False

                If txtExpression.SelectionLength > 0 Then
                    btnText.Enabled = True
                Else
                    btnText.Enabled = False
                End If

                btnTextAll.Enabled = True

                ' mark expression as incorrect
                declareUndefinedVar = True
            End Try
        Else
            ' The caret goes to the offending parenthesis with nothing selected.
            txtExpression.SelectionStart = pos
            txtExpression.SelectionLength = 0

            btnCreateLocal.Enabled = False
            btnCreateGlobal.Enabled = False
            btnSelectLocal.Enabled = False
            btnSelectGlobal.Enabled = False

            btnText.Enabled = False
            btnTextAll.Enabled = True

            lblHeader.Text = "Unbalanced parentheses. Please edit text to correct the problem."
            declareUndefinedVar = True

        End If

    End Sub

    ''' <summary>
    ''' Whole-token match against functionsList, after trimming and ignoring case. Example: sin
    ''' matches SIN, but SIN2 matches nothing.
    ''' </summary>
    Private Function isMathFunction(ByVal txtExpr As String) As Boolean
        Dim foundFunc As Boolean = False
        For Each func As String In functionsList
            If txtExpr.Trim.ToUpper = func Then
                foundFunc = True
                Exit For
            End If
        Next
        If foundFunc Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Decides whether the token at position i is an alert name. It is True when the whole text
    ''' starts with ALERT. Otherwise it walks left from i over spaces to an =, and is True only if
    ''' the text before that = ends with ALERT. Example: in IF 1 &gt; 0 THEN ALERT = foo, with i on
    ''' the space before foo, the walk meets = and the text before it ends with ALERT.
    ''' </summary>
    Private Function isAlert(ByVal txtExpr As String, ByVal i As Integer) As Boolean
        txtExpr = txtExpr.ToUpper

        'check if alert
        If txtExpr.StartsWith("ALERT") Then
            Return True
        End If

        'check if preceding field is the alert name
        Dim foundEquals As Boolean = False
        Dim j As Integer
        For l As Integer = 0 To i
            j = i - l
            ' Any other character met on the way, including the token's own first letter when i is
            ' on it, ends the search with False.
            If txtExpr.Substring(j, 1) <> " " And txtExpr.Substring(j, 1) <> "=" Then Return False
            If txtExpr.Substring(j, 1) = "=" Then
                foundEquals = True
                Exit For
            End If
        Next

        'check if segment before is "ALERT ="
        txtExpr = txtExpr.Substring(0, j).Trim
        If txtExpr.EndsWith("ALERT") Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns -1 when the counts balance. Otherwise it returns the index of the first ) that
    ''' closes more than were opened, or, when some remain open at the end, the index of the last (
    ''' seen. Examples: (a)) gives 3, (a gives 0, ((a) gives 1.
    ''' </summary>
    Private Function unbalancedParentheses(ByVal expr As String) As Integer

        Dim openP As Integer = 0
        Dim p As Integer

        Dim openPi As Integer

        For p = 0 To expr.Length - 1

            If expr.Substring(p, 1) = "(" Then
                openP = openP + 1
                openPi = p
            End If

            If expr.Substring(p, 1) = ")" Then
                openP = openP - 1
            End If

            If openP < 0 Then
                Return p
            End If
        Next p
        If openP > 0 Then
            Return openPi
        End If

        Return -1

    End Function

    ''' <summary>
    ''' Acts on the current selection, so it relies on the check having selected the token. The
    ''' button's label decides between creating a local variable and creating an alert.
    ''' </summary>
    Private Sub btnCreateLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateLocal.Click
        Dim varName As String
        Dim varHead As String
        Dim varTail As String
        Dim selStart, selLength As Integer

        Dim ref As ElbeVik.KMReference

        Select Case btnCreateLocal.Text
            Case "Local"
                'create a new local variable out of the selected text
                Dim varGuid As Guid
                varGuid = Guid.NewGuid
                ' The reference added to the current attribute is named from L, the selected text
                ' and a new GUID string. A blank selection returns before anything is added.
                varName = "L" + txtExpression.SelectedText + varGuid.ToString

                If txtExpression.SelectedText.Trim = "" Then
                    Exit Sub
                End If

                ' Needs CurrentAttribute to be set, since the new reference is appended to it.
                frmPKMMain.CurrentAttribute.AppendLocalReference(varName, "", False, Nothing)

                Dim strExpr As String = txtExpression.Text

                selStart = txtExpression.SelectionStart
                selLength = txtExpression.SelectionLength

                varHead = strExpr.Substring(0, selStart)
                varTail = strExpr.Substring(selStart + selLength)

                ' Stripping removes braces or brackets touching the selection so they are not
                ' doubled. Example: selecting abc in x+{abc} gives head x+ and an empty tail, so
                ' the text becomes x+{{abc}}.
                varHead = stripHead(varHead)
                varTail = stripTail(varTail)

                txtExpression.Text = varHead + "{{" + strExpr.Substring(selStart, selLength) + "}}" + varTail

                ' CurrentVariable is saved and restored around refreshing the local variable view,
                ' so the same variable is current afterwards.
                ref = frmPKMMain.CurrentVariable


                If frmPKMMain.frmLocal IsNot Nothing Then frmPKMMain.frmLocal.DisplayPKMData()
                frmPKMMain.CurrentVariable = ref

            Case "Alert"
                ' Creates the alert from the selected text, with the configured email address.
                frmPKMMain.CurrentPKM.AppendUserAlert(txtExpression.SelectedText, ec.emailAddress, Nothing)
                If frmPKMMain.formAlertManager IsNot Nothing Then
                    frmPKMMain.formAlertManager.updateGrid()
                End If

        End Select

        ' Rechecks at once so the next problem, or the all-clear, is shown after every change.
        checkExpression(txtExpression.Text)
        txtExpression.Focus()


    End Sub

    ''' <summary>
    ''' Works like the Local case of btnCreateLocal_Click, but the reference goes to the PKM's
    ''' global list, named G plus the selection, and the selection is wrapped in single braces.
    ''' Example: selecting rate in a+rate gives a+{rate}.
    ''' </summary>
    Private Sub btnCreateGlobal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateGlobal.Click
        Dim varName As String
        Dim varHead As String
        Dim varTail As String
        Dim selStart, selLength As Integer
        Dim ref As ElbeVik.KMReference

        'create a new global variable out of the selected text
        varName = "G" + txtExpression.SelectedText

        If txtExpression.SelectedText.Trim = "" Then
            Exit Sub
        End If

        frmPKMMain.CurrentPKM.AppendGlobalReference(varName, "", False, Nothing)

        Dim strExpr As String = txtExpression.Text

        selStart = txtExpression.SelectionStart
        selLength = txtExpression.SelectionLength

        varHead = strExpr.Substring(0, selStart)
        varTail = strExpr.Substring(selStart + selLength)

        varHead = stripHead(varHead)
        varTail = stripTail(varTail)

        txtExpression.Text = varHead + "{" + strExpr.Substring(selStart, selLength) + "}" + varTail

        ref = frmPKMMain.CurrentVariable

        If frmPKMMain.frmGlobal IsNot Nothing Then frmPKMMain.frmGlobal.DisplayPKMData()
        frmPKMMain.CurrentVariable = ref


        checkExpression(txtExpression.Text)
        txtExpression.Focus()


    End Sub

    ''' <summary>
    ''' Lets the user pick an existing name instead of creating one. It branches on
    ''' btnCreateLocal.Text because both Local buttons are relabelled together when the form
    ''' switches to alert mode.
    ''' </summary>
    Private Sub btnSelectLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectLocal.Click
        Dim varHead As String
        Dim varTail As String
        Dim selStart, selLength As Integer

        Dim ref As ElbeVik.KMReference


        Select Case btnCreateLocal.Text
            Case "Local"

                Dim frmFindVars As New FindVars(tMainForm, "", True, False, False)


                ' The prompt's Boolean result decides the wrapping: True inserts {{name}} and
                ' False inserts {name}. An empty selectedVar leaves the text unchanged.
                If tPanelGrid.promptForVariable(frmFindVars) Then
                    If frmFindVars.selectedVar <> "" Then

                        Dim strExpr As String = txtExpression.Text

                        selStart = txtExpression.SelectionStart
                        selLength = txtExpression.SelectionLength

                        varHead = strExpr.Substring(0, selStart)
                        varTail = strExpr.Substring(selStart + selLength)

                        varHead = stripHead(varHead)
                        varTail = stripTail(varTail)

                        txtExpression.Text = varHead + "{{" + frmFindVars.selectedVar + "}}" + varTail
                    End If
                Else
                    If frmFindVars.selectedVar <> "" Then

                        Dim strExpr As String = txtExpression.Text

                        selStart = txtExpression.SelectionStart
                        selLength = txtExpression.SelectionLength

                        varHead = strExpr.Substring(0, selStart)
                        varTail = strExpr.Substring(selStart + selLength)

                        varHead = stripHead(varHead)
                        varTail = stripTail(varTail)

                        txtExpression.Text = varHead + "{" + frmFindVars.selectedVar + "}" + varTail
                    End If
                End If

                ref = frmPKMMain.CurrentVariable
                If frmPKMMain.frmLocal IsNot Nothing Then frmPKMMain.frmLocal.DisplayPKMData()
                frmPKMMain.CurrentVariable = ref

            Case "Alert"
                'append an new alert using selected text.
                Dim frmFindVars As New FindVars(tMainForm, txtExpression.SelectedText, False, True, False)
                tMainForm.frmTopOff()
                frmFindVars.ShowDialog(txtExpression)
                tMainForm.frmTopOn()
                ' The dialog's final position is stored as X,Y in user properties and saved right
                ' away.
                frmPKMMain.userProp.frmFindVariables = frmFindVars.Location.X.ToString + "," + frmFindVars.Location.Y.ToString
                tMainForm.saveUserProperties()

                If frmFindVars.selectedVar <> "" Then
                    Dim strExpr As String = txtExpression.Text

                    selStart = txtExpression.SelectionStart
                    selLength = txtExpression.SelectionLength

                    varHead = strExpr.Substring(0, selStart)
                    varTail = strExpr.Substring(selStart + selLength)

                    varHead = stripHead(varHead)
                    varTail = stripTail(varTail)

                    txtExpression.Text = varHead + "[" + frmFindVars.selectedVar + "]" + varTail
                End If

                'now check if this alert name is unique.  If so add it to the pkm's alert list
                Dim isnew As Boolean = True
                For Each ua As ElbeVik.KMAlert In frmPKMMain.CurrentPKM.UserAlertList
                    If ua.Name.ToUpper = frmFindVars.selectedVar.ToUpper Then
                        isnew = False
                        Exit For
                    End If
                Next
                If isnew Then
                    frmPKMMain.CurrentPKM.AppendUserAlert(frmFindVars.selectedVar, ec.emailAddress, Nothing)
                End If
                If frmPKMMain.formAlertManager IsNot Nothing Then
                    frmPKMMain.formAlertManager.updateGrid()
                End If
                frmFindVars.Dispose()

        End Select

        checkExpression(txtExpression.Text)
        txtExpression.Focus()

    End Sub

    ''' <summary>
    ''' Same selection, stripping and wrapping as the Local case of btnSelectLocal_Click, with
    ''' FindVars opened with its second flag False. The returned Boolean still chooses between
    ''' {{name}} and {name}.
    ''' </summary>
    Private Sub btnSelectGlobal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectGlobal.Click
        Dim varHead As String
        Dim varTail As String
        Dim selStart, selLength As Integer
        Dim ref As ElbeVik.KMReference

        Dim strExpr As String

        Dim frmFindVars As New FindVars(tMainForm, "", False, False, False)

        If tPanelGrid.promptForVariable(frmFindVars) Then
            If frmFindVars.selectedVar <> "" Then

                strExpr = txtExpression.Text

                selStart = txtExpression.SelectionStart
                selLength = txtExpression.SelectionLength

                varHead = strExpr.Substring(0, selStart)
                varTail = strExpr.Substring(selStart + selLength)

                varHead = stripHead(varHead)
                varTail = stripTail(varTail)

                txtExpression.Text = varHead + "{{" + frmFindVars.selectedVar + "}}" + varTail
            End If
        Else
            If frmFindVars.selectedVar <> "" Then

                strExpr = txtExpression.Text

                selStart = txtExpression.SelectionStart
                selLength = txtExpression.SelectionLength

                varHead = strExpr.Substring(0, selStart)
                varTail = strExpr.Substring(selStart + selLength)

                varHead = stripHead(varHead)
                varTail = stripTail(varTail)

                txtExpression.Text = varHead + "{" + frmFindVars.selectedVar + "}" + varTail
            End If
        End If

        ref = frmPKMMain.CurrentVariable

        If frmPKMMain.frmGlobal IsNot Nothing Then frmPKMMain.frmGlobal.DisplayPKMData()
        frmPKMMain.CurrentVariable = ref

        checkExpression(txtExpression.Text)
        txtExpression.Focus()

    End Sub

    ''' <summary>
    ''' Apply only rechecks; pressing Enter in the text box triggers it too.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        checkExpression(txtExpression.Text)
        txtExpression.Focus()
    End Sub

    ''' <summary>
    ''' OK rechecks and reloads the attribute tree, and the global tree when its box is checked,
    ''' whatever the result. It closes only when the check left declareUndefinedVar False.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        checkExpression(txtExpression.Text)
        txtExpression.Focus()
        If frmPKMMain.MainForm.isGlobalBoxChecked Then
            frmPKMMain.TreeViewDataViewGlobals.reloadGlobals(frmPKMMain.CurrentPKM)
        End If
        frmPKMMain.TreeViewDataView.reloadAttributes(frmPKMMain.CurrentPKM)

        If declareUndefinedVar = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Handles Escape, Enter and the ?{ and ?[ shortcuts. lastStart and strExpr are read before the
    ''' key is applied, so position lastStart - 1 holds the ? typed just before.
    ''' </summary>
    Private Sub TextBox1_CharEntered(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtExpression.KeyPress
        Dim c As Char
        Dim lastStart As Integer
        Dim strExpr As String

        c = e.KeyChar
        lastStart = txtExpression.SelectionStart
        strExpr = txtExpression.Text

        If c = "?" Then
            isQuestionCharPressed = True
        End If

        ' Escape restores the original expression and closes without checking.
        If AscW(c) = Keys.Escape Then
            txtExpression.Text = saveExpr
            Me.Close()
        ElseIf c = ChrW(Keys.Return) Then
            'pressing enter executes the apply routine
            e.Handled = True

            ' Handled keeps the Enter key out of the text box; Apply then rechecks.
            btnApply.PerformClick()

        ElseIf isQuestionCharPressed And c = "{" Then
            'remove the ? that precedes the caret
            strExpr = strExpr.Substring(0, lastStart - 1) + strExpr.Substring(lastStart)
            lastStart = lastStart - 1

            ' Marking the { as handled keeps it out of the text, because the inserted reference
            ' supplies its own braces.
            e.Handled = True

            Dim frmFindVars As New FindVars(tMainForm, "", False, False, False)

            If tPanelGrid.promptForVariable(frmFindVars) Then

                If frmFindVars.selectedVar = "" Then Exit Sub

                Dim varName As String = "{{" + frmFindVars.selectedVar + "}}"

                txtExpression.Text = strExpr.Insert(lastStart, varName)

                ' The caret goes after the inserted reference: the name plus four braces. Example:
                ' a+? with the caret at 3 gives lastStart 2, and picking rate yields a+{{rate}}
                ' with the caret at 2+4+4 = 10.
                txtExpression.SelectionStart = lastStart + frmFindVars.selectedVar.Length + 4
                txtExpression.SelectionLength = 0

                txtExpression.Focus()

                ' The local view is refreshed only when the dialog reports a new name.
                If frmFindVars.isnewname And frmPKMMain.frmLocal IsNot Nothing Then
                    frmPKMMain.frmLocal.DisplayPKMData()
                End If
            Else
                If frmFindVars.selectedVar = "" Then Exit Sub

                Dim varName As String = "{" + frmFindVars.selectedVar + "}"

                txtExpression.Text = strExpr.Insert(lastStart, varName)

                ' Plus two here for the single braces.
                txtExpression.SelectionStart = lastStart + frmFindVars.selectedVar.Length + 2
                txtExpression.SelectionLength = 0

                txtExpression.Focus()

                If frmFindVars.isnewname And frmPKMMain.frmGlobal IsNot Nothing Then
                    frmPKMMain.frmGlobal.DisplayPKMData()
                End If

            End If
        ElseIf isQuestionCharPressed And c = "[" Then
            'remove the ? that precedes the caret
            strExpr = strExpr.Substring(0, lastStart - 1) + strExpr.Substring(lastStart)
            lastStart = lastStart - 1

            e.Handled = True

            Dim frmFindVars As New FindVars(tMainForm, "", False, True, False)

            tMainForm.frmTopOff()
            frmFindVars.ShowDialog(txtExpression)
            tMainForm.frmTopOn()
            frmPKMMain.userProp.frmFindVariables = frmFindVars.Location.X.ToString + "," + frmFindVars.Location.Y.ToString
            tMainForm.saveUserProperties()


            If frmFindVars.selectedVar = "" Then Exit Sub

            Dim varName As String = "[" + frmFindVars.selectedVar + "]"

            ' Inserts [name] where the ? was; the caret goes after it, name length plus two.
            txtExpression.Text = strExpr.Insert(lastStart, varName)

            txtExpression.SelectionStart = lastStart + frmFindVars.selectedVar.Length + 2
            txtExpression.SelectionLength = 0

            txtExpression.Focus()

            'now check if this alert name is unique.  If so add it to the pkm's alert list
            Dim isnew As Boolean = True
            For Each ua As ElbeVik.KMAlert In frmPKMMain.CurrentPKM.UserAlertList
                If ua.Name.ToUpper = frmFindVars.selectedVar.ToUpper Then
                    isnew = False
                    Exit For
                End If
            Next
            If isnew Then
                frmPKMMain.CurrentPKM.AppendUserAlert(frmFindVars.selectedVar, ec.emailAddress, Nothing)
                If frmPKMMain.formAlertManager IsNot Nothing Then
                    frmPKMMain.formAlertManager.updateGrid()
                End If
            End If

        End If

        ' Clearing the flag here after other keys means ? and the bracket must be typed
        ' consecutively.
        If c <> "?" Then
            isQuestionCharPressed = False
        End If

    End Sub

    ''' <summary>
    ''' Restores the opening text before closing, the same as Escape.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        txtExpression.Text = saveExpr
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wraps the selection in double quotes so the scan treats it as literal text and skips it.
    ''' Example: selecting b in a+b gives a+"b". With nothing selected, an empty pair of quotes is
    ''' inserted at the caret.
    ''' </summary>
    Private Sub btnText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnText.Click
        Dim selStart, selLength As Integer
        Dim strExpr As String

        strExpr = txtExpression.Text
        selStart = txtExpression.SelectionStart
        selLength = txtExpression.SelectionLength

        txtExpression.Text = strExpr.Substring(0, selStart) + """" + strExpr.Substring(selStart, selLength) + """" + strExpr.Substring(selStart + selLength)

        checkExpression(txtExpression.Text)
        txtExpression.Focus()

    End Sub

    ''' <summary>
    ''' Turns the whole expression into one literal. Every existing double quote is removed first,
    ''' so the result has exactly one pair. Example: a "b" c becomes "a b c".
    ''' </summary>
    Private Sub btnTextAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTextAll.Click
        Dim newExpr As String

        newExpr = txtExpression.Text.Replace("""", "").Trim

        txtExpression.Text = """" + newExpr + """"

        checkExpression(txtExpression.Text)

        txtExpression.Focus()
    End Sub

    ''' <summary>
    ''' Walks the text twice, first over brace references and then over bracketed alerts. It returns
    ''' False at the first undefined name, after selecting it and setting the buttons and message.
    ''' Positions come from expr, which equals the text box contents when checkExpression calls
    ''' this.
    ''' </summary>
    Private Function checkLocalandGlobalVariables(ByVal expr As String) As Boolean
        Dim i As Integer

        Dim leftCurlyindx As Integer
        Dim rightCurlyindx As Integer

        Dim isLocalVar As Boolean
        Dim isGlobalVar As Boolean

        i = 0

        While True
            isLocalVar = False
            isGlobalVar = False

            If i > expr.Length - 1 Then Exit While

            ' leftCurlyindx is relative to i, and rightCurlyindx below is relative to the {, so
            ' both are added to i for absolute positions.
            leftCurlyindx = expr.Substring(i).IndexOf("{")
            If leftCurlyindx < 0 Then Exit While
            'the right curly is located by looking for the left in (index + 1).substring
            'so if the first left is at 4, the .indexOf starts at 5
            If (i + leftCurlyindx + 1 < expr.Length) Then
                ' here is the finding of the left curly in {{}}
                If expr.ToCharArray()(i + leftCurlyindx + 1) = "{" Then
                    ' isLocalVar means the { is doubled, and isGlobalVar means the first } is
                    ' doubled. Only both together are read as {{name}}; anything else is read as
                    ' {name}.
                    isLocalVar = True
                End If
            End If

            rightCurlyindx = expr.Substring(i + leftCurlyindx).IndexOf("}")

            If rightCurlyindx > -1 Then
                'here is where the second right } in }}, is found
                If (i + leftCurlyindx + rightCurlyindx + 1 < expr.Length) Then

                    If expr.ToCharArray()(i + leftCurlyindx + rightCurlyindx + 1) = "}" Then
                        isGlobalVar = True
                    End If
                End If

                If isLocalVar And isGlobalVar Then
                    ' Example: a+{{rate}} at i=0 has { at 2 and the first } 6 characters further
                    ' on. The name is the 4 characters from position 4, rate, and i then moves to
                    ' 0+2+6+2 = 10, just past }}.
                    If findLocalVar(expr.Substring(i + leftCurlyindx + 2, rightCurlyindx - 2)) = False Then
                        ' When the derivation's parent source node text starts with
                        ' EmbededAttribute, an undefined local can only be replaced by a global,
                        ' so only the global buttons are enabled.
                        If CType(frmPKMMain.CurrentDerivation, ElbeVik.KMBaseObject).ParentObject.pr_SourceNode.InnerText.StartsWith("EmbededAttribute") Then
                            txtExpression.SelectionStart = i + leftCurlyindx + 2
                            txtExpression.SelectionLength = rightCurlyindx - 2
                            btnCreateLocal.Enabled = False
                            btnCreateGlobal.Enabled = True
                            btnSelectLocal.Enabled = False
                            btnSelectGlobal.Enabled = True

                            btnText.Enabled = False
                            btnTextAll.Enabled = False

                            lblHeader.Text = "Cannot assign local variable to global variable.   What do you want to do?"
                            Return False
                        End If
                        txtExpression.SelectionStart = i + leftCurlyindx + 2
                        txtExpression.SelectionLength = rightCurlyindx - 2
                        btnCreateLocal.Enabled = True
                        btnCreateGlobal.Enabled = True
                        btnSelectLocal.Enabled = True
                        btnSelectGlobal.Enabled = True

                        btnText.Enabled = False
                        btnTextAll.Enabled = False

                        lblHeader.Text = "Undefined Local Variable.   What do you want to do?"
                        Return False
                    End If
                    i = i + leftCurlyindx + rightCurlyindx + 2
                Else
                    ' Example: {g}+1 at i=0 has { at 0 and } at 2, so the name is g and i moves to
                    ' 0+0+2+1 = 3.
                    If findGlobalVar(expr.Substring(i + leftCurlyindx + 1, rightCurlyindx - 1)) = False Then

                        txtExpression.SelectionStart = i + leftCurlyindx + 1
                        txtExpression.SelectionLength = rightCurlyindx - 1
                        btnCreateLocal.Enabled = True
                        btnCreateGlobal.Enabled = True
                        btnSelectLocal.Enabled = True
                        btnSelectGlobal.Enabled = True

                        btnText.Enabled = False
                        btnTextAll.Enabled = False


                        lblHeader.Text = "Undefined Global Variable.   What do you want to do?"
                        Return False

                    End If
                    i = i + leftCurlyindx + rightCurlyindx + 1

                End If
            Else
                Exit While
            End If
        End While

        ' The second pass restarts at 0 for [alert] names, using the same relative indexing as the
        ' brace pass.
        i = 0

        Dim leftSquareIndx As Integer
        Dim rightSquareIndx As Integer

        While True

            If i > expr.Length - 1 Then Exit While

            leftSquareIndx = expr.Substring(i).IndexOf("[")
            If leftSquareIndx < 0 Then Exit While

            rightSquareIndx = expr.Substring(i + leftSquareIndx).IndexOf("]")
            If rightSquareIndx > -1 Then
                ' An unknown alert name switches the group to alert mode, so the Create and Select
                ' buttons act on alerts. Example: [x] at i=0 checks the name x and moves i to 3.
                If findAlert(expr.Substring(i + leftSquareIndx + 1, rightSquareIndx - 1)) = False Then

                    txtExpression.SelectionStart = i + leftSquareIndx + 1
                    txtExpression.SelectionLength = rightSquareIndx - 1
                    btnCreateLocal.Enabled = True
                    btnCreateGlobal.Enabled = True
                    btnSelectLocal.Enabled = True
                    btnSelectGlobal.Enabled = True

                    btnText.Enabled = False
                    btnTextAll.Enabled = False


                    lblHeader.Text = "Undefined Alert.   What do you want to do?"

                    grp1.Text = "Create New Alert"
                    btnCreateLocal.Text = "Alert"
                    Me.btnSelectLocal.Text = "Alert"
                    btnCreateGlobal.Visible = False
                    btnSelectGlobal.Visible = False

                    Return False

                End If
                i = i + leftSquareIndx + rightSquareIndx + 1
            Else
                Exit While
            End If
        End While
        Return True

    End Function

    ''' <summary>
    ''' Removes every trailing { or [ one at a time by recursion; text without them is returned
    ''' unchanged. Example: x+{{ becomes x+.
    ''' </summary>
    Private Function stripHead(ByVal head As String) As String
        If head.EndsWith("{") Then
            head = head.Substring(0, head.Length - 1)
        ElseIf head.EndsWith("[") Then
            head = head.Substring(0, head.Length - 1)
        Else
            Return head
        End If
        Return stripHead(head)
    End Function

    ''' <summary>
    ''' Mirror of stripHead for leading } and ]. Example: }}+1 becomes +1.
    ''' </summary>
    Private Function stripTail(ByVal tail As String) As String
        If tail.StartsWith("}") Then
            tail = tail.Substring(1, tail.Length - 1)
        ElseIf tail.StartsWith("]") Then
            tail = tail.Substring(1, tail.Length - 1)
        Else
            Return tail
        End If
        Return stripTail(tail)
    End Function

    ''' <summary>
    ''' A local name is found among the current entity's attribute names or the current attribute's
    ''' local references, ignoring case. With no current attribute, nothing is found.
    ''' </summary>
    Private Function findLocalVar(ByVal varName As String) As Boolean
        If frmPKMMain.CurrentAttribute IsNot Nothing Then
            For Each kmla As ElbeVik.KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList
                If kmla.Name.ToUpper = varName.ToUpper Then Return True
            Next
            For Each kmla As ElbeVik.KMReference In frmPKMMain.CurrentAttribute.LocalReferenceList
                If kmla.name.ToUpper = varName.ToUpper Then Return True
            Next
        End If
        Return False


    End Function

    ''' <summary>
    ''' Matches the PKM's global references ignoring case; an empty name is never found.
    ''' </summary>
    Private Function findGlobalVar(ByVal varname As String) As Boolean
        If varname.Length = 0 Then
            Return False
        End If

        For Each kmgr As ElbeVik.KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
            If kmgr.name.ToUpper = varname.ToUpper Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Matches the PKM's user alerts by name, ignoring case.
    ''' </summary>
    Private Function findAlert(ByVal varname As String) As Boolean
        For Each kma As ElbeVik.KMAlert In frmPKMMain.CurrentPKM.UserAlertList
            If kma.Name.ToUpper = varname.ToUpper Then Return True
        Next
        Return False
    End Function

End Class
