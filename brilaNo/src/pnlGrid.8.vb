' Rewrites and checks the expression text typed into this grid, draws variable highlights over it,
' and renders comment cells as bitmaps. resolveCurlyBraces substitutes values into an expression
' in three passes over the same string: double-brace entity attributes, then double-brace local
' references, then single-brace global references. checkLocalandGlobalVariables and
' highlightLocalandGlobalVariables share one scan over braces and square-bracket alerts, resolving
' names through findLocalVar, findGlobalVar and findAlert against the current attribute and PKM.
' The first unknown name in a check opens the expression checker dialog, whose text then replaces
' the expression. Comment rows hold a bitmap in the row's UserData, drawn by one reused editor
' form and swapped in when a selection is highlighted.
Option Explicit On 
Option Strict On
Imports System.Drawing.Imaging
Imports ElbeVik
Imports System.Drawing.Printing
Imports System.Deployment.Internal.CodeSigning
Imports System.ComponentModel

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

#Region "Class Element Definitions"
    ''GRID CONNECTIONS TO PKM 
    ''WILL NEED tO BE RESET upon a new PKM
    ''------------------------------------

#End Region

#Region "Properties"

#End Region

#Region "Event Routines"
    

    
#End Region
#Region "Helper Routines"
    ''Common in many of the situation, where the variables can be offset for private. percent or attribute routines. Routines that resolve
    ''them into a sane string for displaying in the grid.
    ''----------------------------------------------------------------------
    Private Function resolveCurlyBraces(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal expr As String, ByVal convertStrings As Boolean, ByVal stringNum As Integer) As String
        Dim tExpr As String
        Dim index As Integer
        Dim length As Integer
        Dim tAttribute As KMEntAttribute
        Dim searchString As String
        Dim tAttrib As KMEntAttribute
        Dim tRef As KMReference
        Dim leftText As String
        Dim tLeft As String
        Dim startIndex As Integer
        Dim tStartIndex As String
        Dim tStartString As String

        ''---------------------------------------------------------------------
        If Not ent Is Nothing Then
            ' Entity attribute pass: each attribute name becomes a double-brace token, matched
            ' without regard to case, and every occurrence that is not an assignment target is
            ' replaced.
            For Each tAttrib In ent.AttributeList
                ' The token is upper-cased here and matched against an upper-cased copy of expr,
                ' so "{{Cost}}" and "{{COST}}" both match, while leftText and tExpr are cut from
                ' the original expr and keep its casing.
                searchString = "{{" & tAttrib.Name.ToUpper & "}}"
                index = 0
                startIndex = 0
                ' startIndex only advances past skipped assignment targets. After a replacement
                ' the search restarts from the same point in the rewritten expr, so the loop ends
                ' when IndexOf returns -1.
                Do While index > -1 And index < expr.Length And startIndex < expr.Length

                    ' An empty name would give the token "{{}}", so such an attribute is skipped.
                    If tAttrib.Name = "" Then Exit Do
                    tStartIndex = expr.ToUpper
                    ' The upper-cased copy is rebuilt on each pass because expr changes after
                    ' every replacement.
                    index = tStartIndex.IndexOf(searchString, startIndex)
                    length = searchString.Length
                    If index > -1 Then
                        ' Cuts expr around the match: tExpr is the text after the token and
                        ' leftText the text before it.
                        tExpr = expr.Substring(index + length)
                        leftText = expr.Substring(0, index)
                        tLeft = leftText.Trim
                        ''The {{condition}} variable
                        ''could inly appear in an Expression
                        If (tLeft.EndsWith("Then") Or tLeft.EndsWith("THEN") Or tLeft.EndsWith("then") Or _
                         tLeft.EndsWith("Else") Or tLeft.EndsWith("ELSE") Or tLeft.EndsWith("else") Or tLeft.Equals("")) And
                         tExpr.Trim.StartsWith("=") Then
                            ''If this is an assignment alone
                            ''skip the variable {{condition}}
                            ''and look for others
                            startIndex = index + length + 1 : Continue Do
                        End If
                        ' With no value, the token becomes the literal 0. For example, "{{A}} + 1"
                        ' with A unset gives "0 + 1".
                        If tAttrib.Value Is Nothing = False Then
                            If convertStrings = True Then
                                stringNum = stringNum + 1

                                ' In convert mode the value, followed by the original token, is
                                ' stored in the class-level quotedStrings array under a new slot
                                ' number. stringNum is ByVal, so the numbering only advances
                                ' within this call.
                                quotedStrings(stringNum) = tAttrib.Value & "~&" & "{{" & tAttrib.Name & "}}"
                                ' The token is replaced by a "~&N&~" marker. With stringNum at 0
                                ' and "If {{A}} > 1", the expression becomes "If ~&1&~ > 1" and
                                ' quotedStrings(1) holds the value of A followed by "~&{{A}}".
                                expr = leftText & "~&" & stringNum.ToString & "&~" & tExpr
                            Else
                                expr = leftText & tAttrib.Value & tExpr
                            End If
                        Else
                            ' Worked case, not in convert mode: "If {{A}} > 1 Then {{B}} = 2" with
                            ' A = 5 first becomes "If 5 > 1 Then {{B}} = 2". {{B}} is then skipped
                            ' because the text before it ends with Then and the text after starts
                            ' with "=".
                            expr = leftText & "0" & tExpr
                        End If
                    End If
                Loop
            Next
        End If
        ''Two sub sources for reference variables
        ''First look if we need towork with Local Attribute as Next girot
        ''or Embedded Attribute if we working with the widget diagram on the resources having the widget
        If Not frmPKMMain.CurrentAttribute Is Nothing And attr.pr_SourceNode.InnerText.StartsWith("EmbededAttribute") Then
            ' The current attribute stands in for attr only when attr's source node text starts
            ' with "EmbededAttribute". Because VB's And does not short-circuit, attr.pr_SourceNode
            ' is read even when CurrentAttribute is Nothing, so attr must not be Nothing.
            tAttribute = frmPKMMain.CurrentAttribute
        Else
            tAttribute = attr
        End If
        ''Do the local variables
        ''-----------------------
        If Not tAttribute Is Nothing And Not ent Is Nothing Then
            ' Local reference pass: double-brace tokens named after the chosen attribute's local
            ' references, run only when an entity is also supplied.
            For Each tRef In tAttribute.LocalReferenceList
                searchString = "{{" & tRef.name.ToUpper & "}}"
                index = 0
                startIndex = 0
                Do While index > -1 And index < expr.Length And startIndex < expr.Length
                    If tRef.name = "" Then Exit Do
                    tStartIndex = expr.ToUpper
                    index = tStartIndex.IndexOf(searchString, startIndex)
                    length = searchString.Length
                    If index > -1 Then
                        tExpr = expr.Substring(index + length)
                        leftText = expr.Substring(0, index)
                        tLeft = leftText.Trim
                        ' The same assignment-target test as the attribute pass: only the
                        ' spellings Then, THEN, then, Else, ELSE and else, or nothing at all,
                        ' before the token count, and only when the following text starts with
                        ' "=".
                        If (tLeft.EndsWith("Then") Or tLeft.EndsWith("THEN") Or tLeft.EndsWith("then") Or _
                         tLeft.EndsWith("Else") Or tLeft.EndsWith("ELSE") Or tLeft.EndsWith("else") Or tLeft.Equals("")) And
                         tExpr.Trim.StartsWith("=") Then
                            startIndex = index + length + 1 : Continue Do
                        Else
                            ' The embedded description is only used as the substituted text when
                            ' it contains "&LIST&"; otherwise the embedded value is used.
                            tStartString = tRef.EmbeddedDescription
                            ' Value priority: the direct source attribute's value when that
                            ' attribute and its value both exist; otherwise the embedded
                            ' description or the embedded value as chosen above.
                            If tRef.DirectSourceAttribute Is Nothing = False Then
                                If tRef.DirectSourceAttribute.Value Is Nothing = False Then
                                    If convertStrings = True Then
                                        stringNum = stringNum + 1
                                        quotedStrings(stringNum) = tRef.DirectSourceAttribute.Value & "~&" & "{{" & tRef.name & "}}"
                                        expr = leftText & "~&" & stringNum.ToString & "&~" & tExpr
                                    Else
                                        expr = leftText & tRef.DirectSourceAttribute.Value & tExpr
                                    End If
                                Else ''''Value is blank
                                    If convertStrings = True Then ''Not sure what to do here
                                        stringNum = stringNum + 1
                                        ' In the fallback branches the quotedStrings entry ends in
                                        ' a single-brace "{name}", unlike the double-brace token
                                        ' stored when a direct value is used.
                                        If tStartString.IndexOf("&LIST&") < 0 Then
                                            quotedStrings(stringNum) = tRef.EmbeddedValue & "~&" & "{" & tRef.name & "}"
                                        Else
                                            quotedStrings(stringNum) = tStartString & "~&" & "{" & tRef.name & "}"
                                        End If
                                        expr = leftText & "~&" & stringNum.ToString & "&~" & tExpr
                                    Else
                                        If tStartString.IndexOf("&LIST&") < 0 Then
                                            expr = leftText & tRef.EmbeddedValue & tExpr
                                        Else
                                            expr = leftText & tStartString & tExpr
                                        End If
                                    End If
                                End If
                            Else ''In this case we dont have a real Attribute we are probably dealing with an embedded attribute here
                                ' No direct source attribute, so the reference's own embedded
                                ' description or value is the only source.
                                If convertStrings = True Then ''Not sure what to do here
                                    stringNum = stringNum + 1
                                    If tStartString.IndexOf("&LIST&") < 0 Then
                                        quotedStrings(stringNum) = tRef.EmbeddedValue & "~&" & "{" & tRef.name & "}"
                                    Else
                                        quotedStrings(stringNum) = tStartString & "~&" & "{" & tRef.name & "}"
                                    End If
                                    expr = leftText & "~&" & stringNum.ToString & "&~" & tExpr
                                Else
                                    If tStartString.IndexOf("&LIST&") < 0 Then
                                        expr = leftText & tRef.EmbeddedValue & tExpr
                                    Else
                                        expr = leftText & tStartString & tExpr
                                    End If
                                End If
                            End If
                        End If
                    End If

                Loop
            Next
        End If
        ''Now do the Global references
        ''----------------------------
        For Each tRef In pkmModel.GlobalReferenceList
            ' Global pass: single-brace tokens from the model's GlobalReferenceList. It runs even
            ' when ent is Nothing, so pkmModel must not be Nothing.
            searchString = "{" & tRef.name.ToUpper & "}"
            index = 0
            startIndex = 0
            ' Same search-and-replace loop as the local pass, with the same value priority: direct
            ' source value, then the "&LIST&" description, then the embedded value.
            Do While index > -1 And index < expr.Length And startIndex < expr.Length
                If tRef.name = "" Then Exit Do
                tStartIndex = expr.ToUpper
                index = tStartIndex.IndexOf(searchString, startIndex)
                length = searchString.Length
                If index > -1 Then
                    tExpr = expr.Substring(index + length)
                    leftText = expr.Substring(0, index)
                    tLeft = leftText.Trim
                    If (tLeft.EndsWith("Then") Or tLeft.EndsWith("THEN") Or tLeft.EndsWith("then") Or _
                     tLeft.EndsWith("Else") Or tLeft.EndsWith("ELSE") Or tLeft.EndsWith("else") Or tLeft.Equals("")) And
     tExpr.Trim.StartsWith("=") Then
                        startIndex = index + length + 1 : Continue Do
                    Else
                        tStartString = tRef.EmbeddedDescription
                        ' Here the convert-mode entry always stores the single-brace "{name}",
                        ' matching the token form of this pass.
                        If tRef.DirectSourceAttribute Is Nothing = False Then
                            If tRef.DirectSourceAttribute.Value Is Nothing = False Then
                                If convertStrings = True Then
                                    stringNum = stringNum + 1
                                    quotedStrings(stringNum) = tRef.DirectSourceAttribute.Value & "~&" & "{" & tRef.name & "}"
                                    expr = leftText & "~&" & stringNum.ToString & "&~" & tExpr
                                Else
                                    expr = leftText & tRef.DirectSourceAttribute.Value & tExpr
                                End If
                            Else ''''Value is blank
                                If convertStrings = True Then ''Not sure what to do here
                                    stringNum = stringNum + 1
                                    If tStartString.IndexOf("&LIST&") < 0 Then
                                        quotedStrings(stringNum) = tRef.EmbeddedValue & "~&" & "{" & tRef.name & "}"
                                    Else
                                        quotedStrings(stringNum) = tStartString & "~&" & "{" & tRef.name & "}"
                                    End If
                                    expr = leftText & "~&" & stringNum.ToString & "&~" & tExpr
                                Else
                                    If tStartString.IndexOf("&LIST&") < 0 Then
                                        expr = leftText & tRef.EmbeddedValue & tExpr
                                    Else
                                        expr = leftText & tStartString & tExpr
                                    End If
                                End If
                            End If
                        Else
                            If convertStrings = True Then ''Not sure what to do here
                                stringNum = stringNum + 1
                                If tStartString.IndexOf("&LIST&") < 0 Then
                                    quotedStrings(stringNum) = tRef.EmbeddedValue & "~&" & "{" & tRef.name & "}"
                                Else
                                    quotedStrings(stringNum) = tStartString & "~&" & "{" & tRef.name & "}"
                                End If
                                expr = leftText & "~&" & stringNum.ToString & "&~" & tExpr
                            Else
                                If tStartString.IndexOf("&LIST&") < 0 Then
                                    expr = leftText & tRef.EmbeddedValue & tExpr
                                Else
                                    expr = leftText & tStartString & tExpr
                                End If
                            End If
                        End If
                    End If
                End If
            Loop
        Next
        ' Returns expr after all three passes. Tokens with no matching name are left in the text.
        resolveCurlyBraces = expr
    End Function
    ''------------------------------------------------------------------------
    Private Function checkLocalandGlobalVariables(expr As String) As String
        ' The dialog is created only when a name is not found. The expression it leaves in
        ' txtExpression becomes the return value.
        Dim expressionCheck As frmExprChecker
        Dim startIndex As Integer = 0
        Dim index As Integer
        Dim length As Integer
        Dim letsUseGlobal As Boolean
        Dim [global] As Boolean
        Dim lookForVar As Boolean
        ''Locals and global variables
        ''------------------------------
        Do While True
            ' Each brace is classed afresh: letsUseGlobal marks a second opening brace and
            ' [global] marks a second closing brace. Only both together take the double-brace
            ' path.
            letsUseGlobal = False
            [global] = False
            If startIndex > expr.Length - 1 Then Exit Do
            ' index is relative to the substring starting at startIndex, so absolute positions
            ' below are startIndex + index.
            index = expr.Substring(startIndex).IndexOf("{")
            If index < 0 Then Exit Do
            If (startIndex + index + 1 < expr.Length) Then
                ' Bounds check first, so a "{" as the last character cannot index past the end.
                If (expr.ToCharArray()(startIndex + index + 1) = "{") Then
                    letsUseGlobal = True
                    ''we may have a double curly in front of the text
                End If
            End If
            ' length is the offset from the opening brace to the first "}". For "{{AB}}" at
            ' position 0, length is 4.
            length = expr.Substring(startIndex + index).IndexOf("}")
            If length > -1 Then
                If (startIndex + index + length + 1 < expr.Length) Then
                    ' For "{{AB}}" the character at 0 + 4 + 1 is the second "}", so the token is
                    ' treated as double-braced.
                    If (expr.ToCharArray()(startIndex + index + length + 1) = "}") Then
                        [global] = True
                    End If
                End If
                If letsUseGlobal And [global] Then
                    ' Strips both brace pairs: "{{AB}}" gives Substring(2, 2) = "AB", which is
                    ' checked against the local names. A lone "{{A}" fails the [global] test and
                    ' goes to the single-brace path as the name "{A".
                    lookForVar = findLocalVar(expr.Substring(startIndex + index + 2, length - 2))
                    If Not lookForVar Then
                        ' Topmost is turned off on the main form so the modal checker can show
                        ' above it, and it is restored after the dialog closes.
                        tMainForm.frmTopOff()
                        expressionCheck = New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                        expressionCheck.ShowDialog(currentGridTextBox)
                        tMainForm.frmTopOn()

                        ' Flags that the checker ran. The method then returns at once with the
                        ' dialog's text, so later names and alerts are not checked in this call.
                        variableCheckCalledExprChecker = True
                        expr = expressionCheck.txtExpression.Text
                        expressionCheck.Dispose()
                        Return expr

                    End If
                    ' Advances past both closing braces: for "{{AB}}" at 0, the next search starts
                    ' at 6.
                    startIndex = startIndex + index + length + 2
                Else
                    ' Single-brace names strip one brace each side: "{AB}" gives Substring(1, 2) =
                    ' "AB", checked against the global references.
                    lookForVar = findGlobalVar(expr.Substring(startIndex + index + 1, length - 1))
                    If Not lookForVar Then
                        tMainForm.frmTopOff()
                        expressionCheck = New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                        expressionCheck.ShowDialog(currentGridTextBox)
                        tMainForm.frmTopOn()

                        variableCheckCalledExprChecker = True
                        expr = expressionCheck.txtExpression.Text
                        expressionCheck.Dispose()
                        Return expr

                    End If
                    ' Advances past the one closing brace: for "{AB}" at 0, length is 3 and the
                    ' next search starts at 4.
                    startIndex = startIndex + index + length + 1
                End If
            Else
                Exit Do
            End If
        Loop
        ''------------------------------
        ''Now lets check Alerts
        '' ''Alerts
        '' ''-----------------
        startIndex = 0
        Do
            If startIndex > expr.Length - 1 Then Exit Do
            ' Alerts are names in square brackets, scanned the same way from the start of the
            ' expression as it now stands.
            index = expr.Substring(startIndex).IndexOf("[")
            If index < 0 Then Exit Do
            length = expr.Substring(startIndex + index).IndexOf("]")
            If length > -1 Then
                ' "[Hot]" gives length 4 and Substring(1, 3) = "Hot", looked up in the PKM's alert
                ' list.
                lookForVar = findAlert(expr.Substring(startIndex + index + 1, length - 1))
                If Not lookForVar Then
                    tMainForm.frmTopOff()
                    expressionCheck = New frmExprChecker(tMainForm, Me, tMainForm.strUserExprEntry)
                    expressionCheck.ShowDialog(currentGridTextBox)
                    tMainForm.frmTopOn()
                    variableCheckCalledExprChecker = True
                    expr = expressionCheck.txtExpression.Text
                    expressionCheck.Dispose()
                    Return expr

                End If
                startIndex = startIndex + index + length + 1
            Else
                Exit Do
            End If
        Loop
        ' Reached only when every brace and bracket name resolved, so the expression comes back
        ' unchanged.
        Return expr
    End Function
    ''-----------------------------------------------------------------------------------------------------
    Private Sub highlightLocalandGlobalVariables(row As Integer, expr As String)
        ''This routine highlights variables between paranthasies for user

        If expr = Nothing Then expr = ""
        Dim hd As HighlightDisplay
        Dim tObject As Object
        Dim startIndex As Integer
        ' Earlier highlights for this row are detached by setting their row to 0 rather than
        ' removed from hdCommand. The counter incremented here is reset before it is used.
        For Each tObject In hdCommand.highlights
            startIndex = startIndex + 1
            hd = CType(tObject, HighlightDisplay)
            If row = hd.row Then
                hd.row = 0
            End If
        Next
        ' Same brace scan as checkLocalandGlobalVariables, but every token is highlighted and
        ' unknown names are underlined instead of opening a dialog.
        startIndex = 0
        Dim index As Integer
        Dim length As Integer
        Do While True
            Dim letsUseGlobal = False
            Dim [global] = False
            If startIndex > expr.Length - 1 Then Exit Do
            index = expr.Substring(startIndex).IndexOf("{")
            If index < 0 Then Exit Do
            If (startIndex + index + 1 < expr.Length) Then
                If (expr.ToCharArray()(startIndex + index + 1) = "{") Then letsUseGlobal = True
            End If
            length = expr.Substring(startIndex + index).IndexOf("}")
            If length > -1 Then
                If (startIndex + index + length + 1 < expr.Length) Then
                    If (expr.ToCharArray()(startIndex + index + length + 1) = "}") Then [global] = True
                End If
                If letsUseGlobal And [global] Then
                    ' The whole double-brace token, braces included, is shaded: for "{{AB}}" at 0
                    ' the span is start 0, length 6, in column 1.
                    hdCommand.AddHighlight(New HighlightDisplay(row, 1, startIndex + index,
                    length + 2, TextHighlightStyle.FullHighlight2))
                    If findLocalVar(expr.Substring(startIndex + index + 2, length - 2)) Then
                    Else
                        ' The red jagged underline covers only the name inside the braces: start
                        ' 2, length 2 for "{{AB}}".
                        hdCommand.AddHighlight(New HighlightDisplay(row, 1, startIndex + index + 2,
                        length - 2, TextHighlightStyle.RedJaggedLine))
                    End If
                    startIndex = startIndex + index + length + 2
                Else
                    ' A single-brace token is shaded with the first style over length + 1
                    ' characters, so "{AB}" covers 4.
                    hdCommand.AddHighlight(New HighlightDisplay(row, 1, startIndex + index,
                    length + 1, TextHighlightStyle.FullHighlight1))
                    If findGlobalVar(expr.Substring(startIndex + index + 1, length - 1)) Then

                    Else
                        hdCommand.AddHighlight(New HighlightDisplay(row, 1, startIndex + index + 1,
                        length - 1, TextHighlightStyle.RedJaggedLine))
                    End If
                    startIndex = startIndex + index + length + 1
                End If
            Else
                Exit Do
            End If
        Loop
        ''Alerts
        '' ''-----------------
        startIndex = 0
        Do
            If startIndex > expr.Length - 1 Then Exit Do
            index = expr.Substring(startIndex).IndexOf("[")
            If index < 0 Then Exit Do
            length = expr.Substring(startIndex + index).IndexOf("]")
            If length > -1 Then
                ' Alerts get the third highlight style over the brackets and name, with an
                ' underline on the name alone when it is not found.
                hdCommand.AddHighlight(New HighlightDisplay(row, 1, startIndex + index, length + 1, TextHighlightStyle.FullHighlight3))
                '''--------------------------------------------------------------------------------------
                If findAlert(expr.Substring(startIndex + index + 1, length - 1)) Then
                Else
                    hdCommand.AddHighlight(New HighlightDisplay(row, 1, startIndex + index + 1,
                      length - 1, TextHighlightStyle.RedJaggedLine))
                End If
                startIndex = startIndex + index + length + 1
            Else
                Exit Do
            End If
        Loop
    End Sub
    ''--------------------------------------------------------------------------------------
    Private Function findLocalVar(ByVal varName As String) As Boolean
        ' With no current attribute there is no local scope, so every double-brace name counts as
        ' unknown.
        If Not CurrentAttribute Is Nothing Then
            Dim tAttList As KMEntAttribute
            ' Names are compared upper-cased, first against the current attribute list and then
            ' against the current attribute's local references. The first match returns True.
            For Each tAttList In CurrentAttList
                If tAttList.Name.ToUpper = varName.ToUpper Then
                    Return True
                End If
            Next
            Dim tReference As KMReference
            For Each tReference In CurrentAttribute.LocalReferenceList
                If tReference.name.ToUpper = varName.ToUpper Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    ''----------------------------------------------------------------------------------
    Private Function findGlobalVar(ByVal varname As String) As Boolean
        Dim tReference As KMReference
        ' Global names are looked up only in the current PKM's reference list, without regard to
        ' case.
        For Each tReference In CurrentPKM.GlobalReferenceList
            If tReference.name.ToUpper = varname.ToUpper Then
                Return True
            End If
        Next
        Return False
    End Function
    ''-------------------------------------------------------------------
    Private Function findAlert(varname As String) As Boolean
        Dim alert As KMAlert
        ' Alert names are matched without regard to case against the current PKM's user alerts.
        For Each alert In CurrentPKM.UserAlertList
            If alert.Name.ToUpper = varname.ToUpper Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region
#Region "54 Empty Clicks"

    ''' <summary>
    ''' Handles both the double-click and mouse-down pre-events, so EmptyClick and the grid type are
    ''' set before either is processed.
    ''' </summary>
    Private Sub flexGrid_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) _
        Handles flexGrid.BeforeDoubleClick, flexGrid.BeforeMouseDown
        Dim hti As C1.Win.C1FlexGrid.HitTestInfo
        ' A hit-test row below zero means the click fell outside any row, which is what EmptyClick
        ' records.
        hti = flexGrid.HitTest(e.X, e.Y)

        ''Determine if there is an empty click
        ''This may be related to right-clicks on stences
        ''------------------------------------------------
        Me.EmptyClick = (hti.Row < 0)
        ''Set the Current Grid Type
        ''---------------------------
        frmPKMMain.CurrentGridType = tKMGT
    End Sub

#End Region

#Region "Mouse Control"
    Private Sub flex_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) _
Handles flexGrid.BeforeRowColChange
        ' While the main form is in arrow-edit mode, the move to another cell is cancelled and the
        ' current cell is put back into editing.
        If tMainForm.inArrowEdit Then
            e.Cancel = True
            flexGrid.StartEditing()
            Try
                ' The cast fails if the active editor is not a TextBox. The exception is
                ' swallowed, so the cell stays in edit mode without the caret being placed.
                Dim tText As TextBox = CType(flexGrid.Editor, TextBox)
                ' Restores the caret to the position saved as keyDownLastSelection, with nothing
                ' selected.
                tText.SelectionStart = Me.keyDownLastSelection
                tText.SelectionLength = 0
            Catch ex As Exception

            End Try
        End If
    End Sub


#End Region

#Region "Texyt Formatting Routines"
    ''' <summary>
    ''' The editor form is a Static local: it is created on the first call and reused by later calls
    ''' on this control, so each call must reset its contents.
    ''' </summary>
    Private Function GetCommentImage(ByVal HtmlText As String, ByVal CommentCellWidth As Integer,
  Optional ByVal SelStart As Integer = 0, Optional ByVal SelLength As Integer = 0,
  Optional ByVal HighLight As Boolean = False) As Image
        '''Creates a Picture (in the form of an 
        '''image to be placed in the cell of a grid.
        '''It simiulates the comment text box
        '''----------------------------------------
        Static SimulationForm As New FieldEditor
        SimulationForm.TxTextControl1.ResetContents()
        ' The width is fixed to the cell width so the text wraps as it will in the grid. The
        ' height of 100 is only a starting size before measuring.
        SimulationForm.TxTextControl1.Size = New Size(CommentCellWidth, 100)
        SimulationForm.LoadControlText(HtmlText, SelStart, SelLength, HighLight)
        ' The text bounds measured after loading give the height the bitmap actually needs.
        Dim textBD As Rectangle = SimulationForm.TextBounds()
        SimulationForm.TxTextControl1.Height = textBD.Height
        Dim rectBD As New Rectangle(0, 0, SimulationForm.TxTextControl1.Width, SimulationForm.TxTextControl1.Height)
        Try
            ' A zero width or height makes the Bitmap constructor throw, for example when the text
            ' measures 0 pixels high. That case falls to the 20-pixel-high blank image in the
            ' Catch.
            Dim bm As New Bitmap(rectBD.Width, rectBD.Height)
            ' The measured text size travels with the image in its Tag, apart from the bitmap's
            ' own width, which is the cell width.
            bm.Tag = New Size(textBD.Width, textBD.Height)
            SimulationForm.TxTextControl1.DrawToBitmap(bm, rectBD)
            Return bm
        Catch ex As Exception
            Return New Bitmap(CommentCellWidth, 20)
        Finally
            ' Clearing the contents in Finally leaves the shared editor empty for the next call,
            ' whether or not drawing succeeded.
            SimulationForm.TxTextControl1.ResetContents()
        End Try
    End Function

    Public Sub highlightTextInCommentImage(tcm As KMComment, ByVal tCommentIndex As Integer)
        Dim image As Bitmap
        ' Re-renders the comment at column 1's current width, with its stored selection
        ' highlighted.
        image = CType(GetCommentImage(tcm.Text, flexGrid.Cols(1).Width, tcm.SelStart, tcm.SelLength, True), Bitmap)
        ' The previous bitmap is read before the swap so it can be released once the row holds the
        ' new one.
        Dim oldImage As Bitmap = TryCast(flexGrid.Rows(tCommentIndex).UserData, Bitmap)
        flexGrid.Rows(tCommentIndex).UserData = CType(image, Bitmap)
        ' The old bitmap is disposed only when it is a different object, so the image now in
        ' UserData is never disposed.
        If oldImage IsNot Nothing AndAlso oldImage IsNot image Then oldImage.Dispose()
        ' Invalidating the row makes the grid repaint it with the new bitmap.
        flexGrid.Rows(tCommentIndex).Invalidate()
    End Sub


#End Region
End Class
