' Part of a UserControl that shows one of several kinds of grid, chosen by tKMGT. InitializeLists
' fills the shared collections of keywords, function names by argument count, and condition error
' messages, so they must be built before any code reads them. pnlGridLoadControlText replaces
' button captions with customised text, sizes the header label and runs the setup routine for the
' current grid type. LoadIcon picks the header icon from the same grid type, and Dispose releases
' the designer components.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Reflection

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl
#Region "Private Methods"
    Private Sub InitializeLists()

        ' All lists are VB Collections filled with keyless Add calls, so entries keep insertion
        ' order and are read by 1-based position or by iteration.
        keywordsList = New Collection
        'this should be ordered with the longest keyword first of a 
        'group of similar keywords because we are doing a keyword
        'substitution to display the keyword in the grid.
        keywordsList.Add("{{")
        ' Substring clashes follow the same rule further down: "<>" comes before "<", "@IF" and
        ' "ELSEIF" come before "IF", and "ATAN(" comes before "TAN(". Without that order,
        ' "ATAN(X)" would first match the shorter "TAN(" inside it.
        keywordsList.Add("{")
        keywordsList.Add("}}")
        keywordsList.Add("}")
        keywordsList.Add("""")
        keywordsList.Add("|")
        keywordsList.Add("+")
        keywordsList.Add("-")
        keywordsList.Add("*")
        keywordsList.Add("/")
        keywordsList.Add("^")
        keywordsList.Add("ELSEIF")
        keywordsList.Add("@IF")
        keywordsList.Add("IF")
        keywordsList.Add("ELSE")
        keywordsList.Add("THEN")
        keywordsList.Add("(")
        keywordsList.Add(")")
        keywordsList.Add("<>")
        keywordsList.Add("<")
        keywordsList.Add(">")
        keywordsList.Add("=")
        ' The spaces around AND, OR and NOT make these match only as separate words, so text such
        ' as "ORDER" or "BAND" does not match.
        keywordsList.Add(" AND ")
        keywordsList.Add(" OR ")
        keywordsList.Add(" NOT ")
        ' These three words are listed without a trailing "(", unlike the math functions below.
        keywordsList.Add("ALERT")
        keywordsList.Add("EMAIL")
        keywordsList.Add("POPUP")


        keywordsList.Add("[")
        keywordsList.Add("]")
        ' Each math entry is a functionsList name with "(" appended. A new function needs a
        ' matching entry here as well as in functionsList and in exactly one of the argument-count
        ' lists.
        keywordsList.Add("ATAN2(")
        keywordsList.Add("ATAN(")
        keywordsList.Add("ACOS(")
        keywordsList.Add("ASIN(")
        keywordsList.Add("SINH(")
        keywordsList.Add("TANH(")
        keywordsList.Add("COSH(")
        keywordsList.Add("SQRT(")
        keywordsList.Add("COS(")
        keywordsList.Add("SIN(")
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
        keywordsList.Add("SIGN(")
        keywordsList.Add("TAN(")


        ' Holds brackets, operators, ELSEIF/ELSE/THEN and the spaced logic words, but no "IF",
        ' quote, comparison other than "=", or function name. ELSEIF still comes before ELSE here.
        shortKeywordsList = New Collection
        shortKeywordsList.Add("(")
        shortKeywordsList.Add(")")
        shortKeywordsList.Add("{")
        shortKeywordsList.Add("}")
        shortKeywordsList.Add("[")
        shortKeywordsList.Add("]")
        shortKeywordsList.Add("|")
        shortKeywordsList.Add("=")
        shortKeywordsList.Add("+")
        shortKeywordsList.Add("-")
        shortKeywordsList.Add("*")
        shortKeywordsList.Add("/")
        shortKeywordsList.Add("^")
        shortKeywordsList.Add("ELSEIF")
        shortKeywordsList.Add("ELSE")
        shortKeywordsList.Add("THEN")
        shortKeywordsList.Add(" AND ")
        shortKeywordsList.Add(" OR ")
        shortKeywordsList.Add(" NOT ")

        ' The 26 names split exactly between oneArgFunctionsList (19) and twoArgFunctionsList (7).
        ' Every name except ALERT has a "(" form in keywordsList.
        functionsList = New Collection
        functionsList.Add("ALERT")
        functionsList.Add("SQRT")
        functionsList.Add("SINH")
        functionsList.Add("TANH")
        functionsList.Add("COSH")
        functionsList.Add("ATAN2")
        functionsList.Add("ATAN")
        functionsList.Add("ACOS")
        functionsList.Add("ASIN")
        functionsList.Add("COS")
        functionsList.Add("SIN")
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
        functionsList.Add("TAN")

        ' Every function here takes a single argument. ALERT is included even though it is not a
        ' math function.
        oneArgFunctionsList = New Collection
        oneArgFunctionsList.Add("ALERT")
        oneArgFunctionsList.Add("SQRT")
        oneArgFunctionsList.Add("SINH")
        oneArgFunctionsList.Add("TANH")
        oneArgFunctionsList.Add("COSH")
        oneArgFunctionsList.Add("ACOS")
        oneArgFunctionsList.Add("ASIN")
        oneArgFunctionsList.Add("ATAN")
        oneArgFunctionsList.Add("COS")
        oneArgFunctionsList.Add("SIN")
        oneArgFunctionsList.Add("ABS")
        oneArgFunctionsList.Add("ROUNDUP")
        oneArgFunctionsList.Add("EXP")
        oneArgFunctionsList.Add("ROUNDDOWN")
        oneArgFunctionsList.Add("LN")
        oneArgFunctionsList.Add("LOG")
        oneArgFunctionsList.Add("ROUND")
        oneArgFunctionsList.Add("SIGN")
        oneArgFunctionsList.Add("TAN")

        ' Every function here takes two arguments.
        twoArgFunctionsList = New Collection
        twoArgFunctionsList.Add("MAX")
        twoArgFunctionsList.Add("MIN")
        twoArgFunctionsList.Add("POW")
        twoArgFunctionsList.Add("ATAN2")
        twoArgFunctionsList.Add("BIGMUL")
        twoArgFunctionsList.Add("MOD")
        twoArgFunctionsList.Add("IEEEREMAINDER")


        ' The ten messages have no keys, so their positions (1 to 10) are fixed by the order of
        ' these Add calls.
        condErrorList = New Collection
        'This should be ordered with the most frequent check first
        'Only the first error will trigger the actual substitution!
        'If after a condition Else is used no ElseIF or Then may appear
        condErrorList.Add("""IF"", ""THEN"", or ""ELSEIF"" not allowed after ""ELSE"".")
        'If the number of ( and ) do not equal, display this
        'May produce some dupe because we have other check first.
        condErrorList.Add("Improperly constructed expression.")
        'Missing IF Condition
        condErrorList.Add("No condition found after ""IF"".")
        'Missing THEN ACtion
        condErrorList.Add("No action found after ""THEN"".")
        'Missing ElseIF Condition
        condErrorList.Add("No condition found after ""ELSEIF"".")
        'Missing Else Action
        condErrorList.Add("No action found after ""ELSE"".")
        'Condition after THEN
        condErrorList.Add("Condition not allowed after ""THEN"".")
        'Condition after Else
        condErrorList.Add("Condition not allowed after ""ELSE"".")
        'only one IF allowed
        condErrorList.Add("Only one ""IF"" is allowed in expression.")
        'only one Else allowed
        condErrorList.Add("Only one ""ELSE"" is allowed in expression.")

        functionsList = New Collection
        functionsList.Add("ALERT")
        functionsList.Add("SQRT")
        functionsList.Add("SINH")
        functionsList.Add("TANH")
        functionsList.Add("COSH")
        functionsList.Add("ATAN2")
        functionsList.Add("ATAN")
        functionsList.Add("ACOS")
        functionsList.Add("ASIN")
        functionsList.Add("COS")
        functionsList.Add("SIN")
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
        functionsList.Add("TAN")

        oneArgFunctionsList = New Collection
        oneArgFunctionsList.Add("ALERT")
        oneArgFunctionsList.Add("SQRT")
        oneArgFunctionsList.Add("SINH")
        oneArgFunctionsList.Add("TANH")
        oneArgFunctionsList.Add("COSH")
        oneArgFunctionsList.Add("ACOS")
        oneArgFunctionsList.Add("ASIN")
        oneArgFunctionsList.Add("ATAN")
        oneArgFunctionsList.Add("COS")
        oneArgFunctionsList.Add("SIN")
        oneArgFunctionsList.Add("ABS")
        oneArgFunctionsList.Add("ROUNDUP")
        oneArgFunctionsList.Add("EXP")
        oneArgFunctionsList.Add("ROUNDDOWN")
        oneArgFunctionsList.Add("LN")
        oneArgFunctionsList.Add("LOG")
        oneArgFunctionsList.Add("ROUND")
        oneArgFunctionsList.Add("SIGN")
        oneArgFunctionsList.Add("TAN")

        twoArgFunctionsList = New Collection
        twoArgFunctionsList.Add("MAX")
        twoArgFunctionsList.Add("MIN")
        twoArgFunctionsList.Add("POW")
        twoArgFunctionsList.Add("ATAN2")
        twoArgFunctionsList.Add("BIGMUL")
        twoArgFunctionsList.Add("MOD")
        twoArgFunctionsList.Add("IEEEREMAINDER")

    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' Wraps lblIcon.Image so that setting the icon changes the header label directly.
    ''' </summary>
    Private Property Icon() As System.Drawing.Image
        Get
            Return Me.lblIcon.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Me.lblIcon.Image = Value
        End Set
    End Property
    Private Sub LoadIcon()
        Dim img As System.Drawing.Image = Nothing
        ' Only the comment and reference-file grids get an icon. Every other grid type leaves img
        ' as Nothing, which clears any existing icon.
        Select Case tKMGT
            Case KMGridType.KMCommentGrid
                img = My.Resources.note.ToBitmap
            Case KMGridType.KMRefFileGrid
                img = My.Resources.file.ToBitmap
        End Select
        Me.Icon = img
    End Sub
#End Region


#Region "ToolTip Text"
    ''' <summary>
    ''' Each lookup that returns a non-empty string overwrites the matching caption. An empty result
    ''' keeps the text already on the control.
    ''' </summary>
    Public Sub pnlGridLoadControlText()
        'load text from xml file or from database
        Dim sText As String = TextCust.GetControlText("pnlGrid.btnOpen.Text")

        If sText.Length > 0 Then
            Me.btnOpen.Text = sText

        End If
        sText = TextCust.GetControlText("pnlGrid.btnBrowseFile.Text")

        If sText.Length > 0 Then
            Me.btnBrowseFile.Text = sText

        End If
        sText = TextCust.GetControlText("pnlGrid.btnReplace.Text")

        If sText.Length > 0 Then
            Me.btnReplace.Text = sText

        End If
        sText = TextCust.GetControlText("pnlGrid.btnBrowseWeb.Text")

        If sText.Length > 0 Then
            Me.btnBrowseWeb.Text = sText

        End If
        sText = TextCust.GetControlText("pnlGrid.bDefineSource.Text")

        If sText.Length > 0 Then
            Me.bDefineSource.Text = sText

        End If
        sText = TextCust.GetControlText("pnlGrid.cbViewInDocViewer.Text")

        If sText.Length > 0 Then
            Me.cbViewInDocViewer.Text = sText

        End If

        sText = TextCust.GetControlText("pnlGrid.btnClose.Text")

        If sText.Length > 0 Then
            ' The "btnClose" text key is applied to the cmdClose control.
            Me.cmdClose.Text = sText

        End If

        ' Leaves a 40-pixel margin inside the header panel, so a 300-pixel panel gives a 260-pixel
        ' label. Because of this order, the label is sized before the grid-specific setup runs.
        lblHeader.Width = Me.pnlHeader.Width - 40
        ' Each of the six listed grid types runs its own setup routine. Any other value of tKMGT
        ' skips setup entirely.
        Select Case tKMGT
            Case KMGridType.KMAttGrid
                SetupAttributeGrid()

            Case KMGridType.KMCommentGrid
                SetupCommentsGrid()
            Case KMGridType.KMDerivationGrid
                SetupDerivationGrid()

            Case KMGridType.KMRefFileGrid
                SetupRefFileGrid()
            Case KMGridType.KMGlobalGrid
                SetupGlobalRefGrid()
            Case KMGridType.KMLocalGrid
                SetupLocalRefGrid()
        End Select
    End Sub
#End Region
    ''' <summary>
    ''' Designer components are released only when disposing is True, meaning an explicit Dispose
    ''' call rather than finalization. The base class is disposed in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub



    ''' <summary>
    ''' WithEvents lets handlers attach to these buttons through Handles clauses. Their captions can
    ''' be replaced by pnlGridLoadControlText.
    ''' </summary>
    Public WithEvents btnBrowseWeb As System.Windows.Forms.Button
    Public WithEvents btnBrowseFile As System.Windows.Forms.Button
    Public WithEvents btnOpen As System.Windows.Forms.Button


End Class
