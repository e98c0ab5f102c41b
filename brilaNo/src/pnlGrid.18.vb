Imports C1.Win.C1FlexGrid
Imports ElbeVik
Imports ElbeVik.KMBaseObject
Imports ElbeVik.KMEntity
Imports ElbeVik.KMEntAttribute
Imports ElbeVik.KMEntURL
Imports System.Collections.ObjectModel
Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl
#Region " FIELDS "

#Region " RESOURCES "

#End Region

#End Region

#Region " METHODS "
    ''' <summary>
    ''' Each element between two neighbouring pipes is wrapped in double quotes, e.g. |a|b| becomes
    ''' |"a"|"b"|.
    ''' </summary>
    Private Function encloseInQuotes(ByVal str As String) As String
        'This method encloses all pipe-delimited correspondent elements defined by pipedAttributeList
        Dim s As String = str
        Dim st As Integer = str.IndexOf("|")
        Dim startIndex As Integer
        Dim endIndex As Integer
        Dim element As String
        Dim quotedElement As String

        Do While (st > -1)
            startIndex = st
            endIndex = str.IndexOf("|", startIndex + 1)
            If (endIndex > -1) Then
                element = str.Substring(startIndex + 1, endIndex - startIndex - 1)
                quotedElement = "|" + Chr(34) + element + Chr(34) + "|"
                s = s.Replace("|" + element + "|", quotedElement)
                st = endIndex
            Else
                Return s
            End If
        Loop
        ' The loop leaves only through the inner Return, so this line is reached only when str
        ' holds no pipe at all.
        Return str
    End Function

    ''' <summary>
    ''' An embedded description has the layout description&amp;LIST&amp;list&amp;SEL&amp;selection.
    ''' Replacing the list always leaves an empty selection after &amp;SEL&amp;; an empty list
    ''' removes both list and selection and keeps only the description.
    ''' </summary>
    Private Sub assignList(ByRef descr As String, ByVal list As String)
        'This function assigns a given LIST (list) to the embeddedDescription
        Dim i As Integer = descr.IndexOf("&LIST&")

        If i < 0 Then
            'NO LIST in Description
            If Not (list = "") Then
                descr = descr + "&LIST&" + list + "&SEL&"
            End If
        ElseIf Not (list = "") Then
            'substitute the existing LIST
            descr = descr.Substring(0, i) + "&LIST&" + list + "&SEL&"
        Else
            'The new list is empty
            descr = descr.Substring(0, i)
        End If
    End Sub

    Private Sub assignSelection(ByRef descr As String, ByVal sel As String)
        'This function assigns a given selection of a given LIST to the embeddedDescription
        Dim i As Integer = descr.IndexOf("&SEL&")

        ' Without a &SEL& marker the description is left unchanged, so a selection can only be set
        ' once a list has been assigned.
        If i > -1 Then
            descr = descr.Substring(0, i) + "&SEL&" + sel
        End If
    End Sub

    Private Sub assignDescription(ByRef descr As String, ByVal newDescr As String)
        'This function assigns a given Description to the embeddedDescription
        Dim i As Integer = descr.IndexOf("&LIST&")

        If i < 0 Then

            descr = newDescr

        Else
            ' The existing &LIST&...&SEL&... tail is kept; only the text before it is replaced.
            descr = newDescr + descr.Substring(i)

        End If
    End Sub

    Private Function getList(ByVal descr As String) As String
        Dim listStartIndex As Integer = descr.IndexOf("&LIST&")
        Dim listEndIndex As Integer = descr.IndexOf("&SEL&")
        Dim list As String

        If listStartIndex > -1 And listEndIndex > 0 And listEndIndex > listStartIndex Then
            ' 6 is the length of "&LIST&"; for Size&LIST&|S|M|&SEL&M this yields |S|M|. If either
            ' marker is missing or &SEL& comes first, the whole string is returned, not an empty
            ' one.
            list = descr.Substring(listStartIndex + 6, listEndIndex - listStartIndex - 6)
            Return list
        Else
            Return descr
        End If
    End Function

    Private Function getSelection(ByVal descr As String) As String
        Dim selStartIndex As Integer = descr.IndexOf("&SEL&")
        Dim sel As String

        If selStartIndex > -1 Then
            ' 5 is the length of "&SEL&"; for Size&LIST&|S|M|&SEL&M this gives M. Without the
            ' marker the result is Nothing, not an empty string.
            sel = descr.Substring(selStartIndex + 5)
            Return sel
        Else
            Return Nothing
        End If
    End Function

    Private Function getDescription(ByVal descr As String) As String
        Dim listStartIndex As Integer = descr.IndexOf("&LIST&")
        Dim description As String
        ' A description without a list is returned whole.
        If listStartIndex > -1 Then
            description = descr.Substring(0, listStartIndex)
            Return description
        End If
        Return descr
    End Function
#Region "UPDATE FROM ATTRIBUTE"

    Public Sub updateDerivationFromAttribute(ByVal att As KMEntAttribute, ByVal valStr As String, ByVal previousValue As String)
        Dim nRows As Integer
        Dim strNewValue As String
        Dim ExpID As String
        Dim val As Double
        Dim selectionCondition As Boolean

        ' Returns before the update flags are set, so nothing needs resetting on this path.
        If frmPKMMain.CurrentAttribute Is Nothing Then Exit Sub
        updatingDerivationAfterAttrChange = True
        updatingAttributeAfterDerivChange = False
        selectionFromTheList = False
        'If Attribute's Derivation exists, get to the last entry (if the variable is checked, it
        'should replace the last variable value in the derivation; instead, in the attribute grid, a
        'new variableDescription must be appended (unless the var is the first term of the Derivation
        'Expression).

        If Not valStr.Trim.StartsWith("=") Then

            ' Values starting with "=" are formulas and are kept as typed; anything that does not
            ' convert to Double is treated as text and wrapped in double quotes.
            Try
                'value is numeric
                val = CType(valStr, Double)

            Catch ex As Exception

                If Not (valStr.StartsWith(Chr(34)) And valStr.EndsWith(Chr(34))) Then
                    valStr = Chr(34) + valStr + Chr(34)
                End If

            End Try
        End If

        Dim nExp As Integer = frmPKMMain.CurrentAttribute.Derivation.ExpressionList.Length
        Dim exp As KMDExp
        ' exp stays Nothing when the derivation has no expressions, which leads to the final Else
        ' branch that appends the value as the first expression.
        If nExp > 0 Then
            exp = frmPKMMain.CurrentAttribute.Derivation.ExpressionList(nExp)
        End If
        'valStr is always non-numeric and not empty if selectionFromTheList = TRUE
        selectionCondition = True
        Dim existingExpression As String
        If Not (exp Is Nothing) Then
            existingExpression = exp.DExpression.Trim()
            If Not existingExpression.Trim.StartsWith("=") Then
                'last entry does not contain a variable and the user is entering a description
                If Not previousValue = "" And valStr.IndexOf("|") < 0 And pipedAttributeListVariable Is Nothing Then
                    exp.DExpression = valStr
                Else
                    exp.DExpression = valStr
                End If
            Else
                'last entry is a variable
                If pipedAttributeList <> "" Then
                    ' A value already contained in the list is only a selection from it: no
                    ' expression is appended and the derivation grid is not reloaded.
                    If Not isPipedListMember(pipedAttributeList, valStr) Then
                        If pipedAttributeList.EndsWith("|") Then
                            selectionFromTheList = True
                            ' The value is appended to the existing piped expression with a
                            ' closing pipe, e.g. =|1|2| with value 3 becomes =|1|2|3|.
                            Dim newItem As String = valStr.Trim
                            If existingExpression.EndsWith("|") Then
                                'the variable is piped
                                Try
                                    val = CType(valStr, Double)
                                    valStr = existingExpression + valStr.Trim + "|"
                                Catch ex2 As Exception
                                    valStr = existingExpression + valStr.Trim + "|"
                                End Try
                                exp.DExpression = valStr
                            Else
                                ' Clearing selectionCondition keeps the derivation grid from being
                                ' reloaded at the end.
                                selectionCondition = False
                            End If

                            If Not pipedAttributeListVariable Is Nothing Then

                                If getList(pipedAttributeListVariable.embeddedDescription).EndsWith("|") Then
                                    'The piped list has been already copied into the variable embeddedDescription

                                    assignList(pipedAttributeListVariable.embeddedDescription, pipedAttributeList & newItem & "|")
                                    ' assignList above always leaves an empty selection, so the
                                    ' variable's embedded value is written back as the selection
                                    ' right after it; swapping these two calls would lose it.
                                    assignSelection(pipedAttributeListVariable.embeddedDescription, pipedAttributeListVariable.embeddedValue)

                                    Dim nExpr As Integer = pipedAttributeListVariable.embAttribute.Derivation.ExpressionList.Length
                                    If nExpr > 0 Then
                                        Dim embExp As KMDExp = pipedAttributeListVariable.embAttribute.Derivation.ExpressionList(nExpr)

                                        '''''''''''''''''''''''''''''''''''''''''''''''''
                                        'UPDATE DERIVATION FOR THE EMBEDDED VARIABLE
                                        '''''''''''''''''''''''''''''''''''''''''''''''''
                                        Try
                                            val = CType(newItem, Double)
                                            'type the new value in the variable derivation as NOT enclosed in double-quotes
                                            strNewValue = pipedAttributeList & newItem & "|"
                                        Catch expt As Exception
                                            'type the new value in the variable derivation
                                            'enclosed in double-quotes
                                            strNewValue = encloseInQuotes(pipedAttributeList) + Chr(34) + newItem + Chr(34) + "|"
                                        End Try

                                        ' The quoted form of the old list inside the variable's
                                        ' last expression is replaced by the extended list, e.g.
                                        ' with list |a|b| and value c, |"a"|"b"| becomes
                                        ' |"a"|"b"|"c"|.
                                        embExp.DExpression = embExp.DExpression.Replace(encloseInQuotes(pipedAttributeList), strNewValue)
                                    End If
                                End If

                            End If
                        Else
                            'if CurrentVariableSaved is not Nothing then it means that it the same value has already been applied
                            If CurrentVariableSaved Is Nothing Then
                                'assign the value as new source for the corresponding target

                                ExpID = tMainForm.GenerateGUID("D")
                                ' For a list not closed by a pipe the value becomes a new
                                ' expression, and an empty grid row is added so the reload at the
                                ' end can fill it.
                                frmPKMMain.CurrentAttribute.Derivation.AppendExpression(valStr, ExpID, Nothing)
                                If frmPKMMain.frmDerivation IsNot Nothing Then
                                    'there is a "grid" temporary variable which stores the value before it is applied
                                    'therefore the source variable "grid" is "emptied" and can be reloaded
                                    frmPKMMain.frmDerivation.flexGrid.AddItem("")
                                End If

                            End If
                        End If
                    Else
                        selectionCondition = False
                        selectionFromTheList = True
                    End If

                Else
                    'the attribute has not got a pipedAttributeList

                    ExpID = tMainForm.GenerateGUID("D")
                    If Not previousValue = "" And valStr.IndexOf("|") < 0 Then
                        Try
                            Dim nVal As Integer = CType(valStr, Integer)
                        Catch ex As Exception
                            If Not (valStr.Trim.StartsWith("=")) Then
                                ' The quote check stops a value already quoted at the top of this
                                ' method from being quoted a second time.
                                If Not (valStr.StartsWith(Chr(34)) And valStr.EndsWith(Chr(34))) Then
                                    valStr = Chr(34) + valStr + Chr(34)
                                End If
                            End If
                        End Try

                    End If
                    frmPKMMain.CurrentAttribute.Derivation.AppendExpression(valStr, ExpID, Nothing)
                    If frmPKMMain.frmDerivation IsNot Nothing Then
                        'there is a "grid" temporary variable which stores the value before it is applied
                        'therefore the source variable "grid" is "emptied" and can be reloaded
                        frmPKMMain.frmDerivation.flexGrid.AddItem("")
                    End If

                End If


            End If

        Else
            'if the derivation is __EMPTY__
            ExpID = tMainForm.GenerateGUID("D")
            frmPKMMain.CurrentAttribute.Derivation.AppendExpression(valStr, ExpID, Nothing)
            If frmPKMMain.frmDerivation IsNot Nothing Then
                'there is a "grid" temporary variable which stores the value before it is applied
                'therefore the source variable "grid" is "emptied" and can be reloaded
                frmPKMMain.frmDerivation.flexGrid.AddItem("")
            End If

        End If

        ' Only the last row of the derivation grid is rewritten; its index Rows.Count - 1 is also
        ' used to fetch the matching expression, and if that lookup fails the previously found exp
        ' is highlighted instead.
        If selectionCondition = True And CurrentVariableSaved Is Nothing And Not tMainForm.AssigningToTargetAttribute Then
            If Not frmPKMMain.frmDerivation Is Nothing Then
                'and then reload it
                nRows = frmPKMMain.frmDerivation.flexGrid.Rows.Count - 1  'last variable in the grid

                Try
                    exp = frmPKMMain.CurrentAttribute.Derivation.ExpressionList(nRows)
                Catch
                    'exp keeps the same value
                End Try

                frmPKMMain.frmDerivation.flexGrid.SetData(nRows, 0, nRows)                                                 'insert number
                frmPKMMain.frmDerivation.flexGrid.SetData(nRows, 1, valStr)
                frmPKMMain.frmDerivation.highlightLocalandGlobalVariables(nRows, exp.DExpression)
                frmPKMMain.frmDerivation.flexGrid.Refresh()
            End If

        End If

        updatingDerivationAfterAttrChange = False

    End Sub

#End Region


#Region "UPDATE FROM VARIABLE"

    Public Sub updateDerivationFromVariable(ByVal Attr As KMEntAttribute, ByVal valStr As String)

        Dim i As Integer
        Dim strNewValue As String
        Dim ExpID As String
        Dim val As Double
        Dim selectionCondition As Boolean

        updatingDerivationAfterAttrChange = True
        updatingAttributeAfterDerivChange = False

        'If Attribute's Derivation exists, get to the last entry (if the variable is checked, it
        'should replace the last variable value in the derivation; instead, in the attribute grid, a
        'new variableDescription must be appended (unless the var is the first term of the Derivation
        'Expression).
        Dim nExp As Integer = Attr.Derivation.ExpressionList.Length
        Dim exp As KMDExp
        If nExp > 0 Then
            exp = Attr.Derivation.ExpressionList(nExp)
        End If
        'valStr is always non-numeric and not empty if selectionFromTheList = TRUE
        selectionCondition = True
        If valStr.Trim.StartsWith("=") Then
            strNewValue = valStr
        Else
            Try
                strNewValue = valStr
                val = CType(valStr, Double)

            Catch ex As Exception
                If valStr.IndexOf("|") < 0 Then
                    ' A value is quoted only when it has neither a leading nor a trailing quote;
                    ' values containing a pipe are kept as given.
                    If Not valStr.Trim.StartsWith(Chr(34)) And Not valStr.Trim.EndsWith(Chr(34)) Then
                        strNewValue = Chr(34) + valStr + Chr(34)
                    End If
                Else
                    strNewValue = valStr
                End If

            End Try

        End If

        If Not (exp Is Nothing) Then
            Dim existingExpression As String = exp.DExpression.Trim()
            If Not existingExpression.Trim.StartsWith("=") Then
                ' When the last expression is not a formula it is overwritten, not appended to.
                exp.DExpression = strNewValue
            Else

                'last entry is a variable
                If pipedAttributeList <> "" Then
                    If Not isPipedListMember(pipedAttributeList, valStr) Then

                        If Not pipedAttributeListVariable Is Nothing Then
                            ' The selection is stored on the list's variable, or else on the saved
                            ' global variable.
                            assignSelection(pipedAttributeListVariable.embeddedDescription, valStr)
                        Else
                            If Not CurrentVariableSaved Is Nothing Then
                                'it is a global Variable
                                assignSelection(CurrentVariableSaved.embeddedDescription, valStr)
                            End If
                        End If
                        If pipedAttributeList.EndsWith("|") Then
                            selectionFromTheList = True
                            Try
                                val = CType(valStr, Double)
                                valStr = pipedAttributeList & valStr.Trim & "|"
                            Catch ex2 As Exception
                                ' Builds a new formula from the whole list plus the value, e.g.
                                ' list |a|b| and value c give =|"a"|"b"|"c"|, while a numeric 3
                                ' with list |1|2| gives =|1|2|3|. It replaces the last expression
                                ' only when that expression is itself piped.
                                valStr = encloseInQuotes(pipedAttributeList) + Chr(34) + valStr.Trim + Chr(34) + "|"
                            End Try

                            If existingExpression.EndsWith("|") Then
                                exp.DExpression = "=" + valStr
                            End If
                        Else
                            ' A list opened but not closed by a pipe means the value supersedes
                            ' the variable's list, which changes every attribute that references
                            ' that variable, hence the confirmation.
                            If pipedAttributeList.startswith("|") Then
                                Dim warnUser As Boolean = False
                                Dim Xvar As KMReference
                                If Not pipedAttributeListVariable Is Nothing Then
                                    warnUser = True
                                    Xvar = pipedAttributeListVariable
                                Else
                                    If Not CurrentVariableSaved Is Nothing Then
                                        warnUser = True
                                        Xvar = CurrentVariableSaved
                                    End If
                                End If
                                If warnUser Then
                                    ' The selection moves one column right while the message box
                                    ' is shown and back afterwards, so the same cell is selected
                                    ' again.
                                    flexGrid.Select(flexGrid.Row, flexGrid.Col + 1)
                                    Me.tMainForm.frmTopOff()
                                    Dim res As MsgBoxResult = MsgBox("This change will supersede the list currently assigned to the variable " + Xvar.name + "." +
                                                     Chr(13) + "This will affect the values of all attributes that reference this variable!" +
                                                     Chr(13) + "Do you want to continue?",
                                                     MsgBoxStyle.YesNo, "episTree")
                                    Me.tMainForm.frmTopOn()
                                    flexGrid.Select(flexGrid.Row, flexGrid.Col - 1)
                                    If res = MsgBoxResult.No Then
                                        ' Answering No leaves the derivations untouched; the
                                        ' selection assigned above has already been stored.
                                        updatingDerivationAfterAttrChange = False
                                        Exit Sub
                                    End If
                                End If

                                Try
                                    val = CType(valStr, Double)
                                Catch ex2 As Exception
                                    valStr = Chr(34) + valStr.Trim + Chr(34)
                                End Try
                                If Not Xvar Is Nothing Then
                                    'NEW VARIABLE SHOULD BE ADDED TO the existing SET
                                    'THE VALUE OF THE VARIABLE SHOULD START ANEW

                                    ExpID = tMainForm.GenerateGUID("D")
                                    ' The value starts the variable's derivation anew as an
                                    ' appended expression; EmbeddedValue keeps it without the
                                    ' double quotes.
                                    Xvar.EmbAttribute.Derivation.AppendExpression(valStr, ExpID, Nothing)
                                    Xvar.EmbeddedValue = valStr.Replace(Chr(34), "")

                                    If Not frmPKMMain.frmDerivation Is Nothing Then
                                        'there is a "grid" temporary variable which stores the value before it is applied
                                        'therefore the source variable "grid" is "emptied" and can be reloaded
                                        frmPKMMain.frmDerivation.flexGrid.AddItem("")
                                    End If
                                End If
                                ' Cleared so later edits in this panel no longer see the
                                ' superseded list.
                                pipedAttributeList = ""

                            End If
                        End If
                    Else
                        'the attribute has a pipedAttributeList

                        If Not CurrentVariableSaved Is Nothing Then
                            assignSelection(CurrentVariableSaved.embeddedDescription, valStr)
                        End If

                        ' A value already in the list is only a selection: no expression is added
                        ' and the grid is not reloaded.
                        selectionCondition = False
                        selectionFromTheList = True
                    End If

                Else
                    'the attribute has not got a pipedAttributeList
                    ExpID = tMainForm.GenerateGUID("D")
                    Attr.Derivation.AppendExpression(strNewValue, ExpID, Nothing)

                    If Not frmPKMMain.frmDerivation Is Nothing Then
                        'there is a "grid" temporary variable which stores the value before it is applied
                        'therefore the source variable "grid" is "emptied" and can be reloaded
                        frmPKMMain.frmDerivation.flexGrid.AddItem("")
                    End If

                End If
            End If

        Else
            ExpID = tMainForm.GenerateGUID("D")
            Attr.Derivation.AppendExpression(strNewValue, ExpID, Nothing)

            If Not frmPKMMain.frmDerivation Is Nothing Then
                'there is a "grid" temporary variable which stores the value before it is applied
                'therefore the source variable "grid" is "emptied" and can be reloaded
                frmPKMMain.frmDerivation.flexGrid.AddItem("")
            End If
        End If


        ' Unlike the attribute update, the reload here needs a saved variable, and the expression
        ' is taken from that variable's embedded attribute at the grid's last row index.
        If selectionCondition = True And Not CurrentVariableSaved Is Nothing And Not tMainForm.AssigningToTargetAttribute Then
            If Not frmPKMMain.frmDerivation Is Nothing Then
                'and then reload it
                i = frmPKMMain.frmDerivation.flexGrid.Rows.Count - 1  'last variable in the grid
                Dim embAttr As KMReference = CurrentVariableSaved
                exp = embAttr.EmbAttribute.Derivation.ExpressionList(i)
                frmPKMMain.frmDerivation.flexGrid.SetData(i, 0, i)                                                 'insert number
                frmPKMMain.frmDerivation.flexGrid.SetData(i, 1, valStr)
                frmPKMMain.frmDerivation.highlightLocalandGlobalVariables(i, exp.DExpression)
                frmPKMMain.frmDerivation.flexGrid.Refresh()
            End If
        End If

        updatingDerivationAfterAttrChange = False

    End Sub

#End Region


#Region "VARIABLE NAME UPDATE (RECURSIVE UP-TO-DOWN BACKWARD SEARCH)"
    Public Sub updateDomainAttributeValues(ByVal newFilePath As String, ByVal doBuildTables As Boolean, ByVal doAttributesUpdate As Boolean)
        Dim aPKMRef As PKM
        Dim frontPKMList As KMPKMList
        Dim aPKM As PKM
        Dim aEnt As KMEntity
        Dim warningMessage As String
        Dim warningTitle As String


        If doBuildTables Then
            frontPKMList = New KMPKMList
            frontPKMList.Add(CurrentPKM)

            For Each aPKMRef In PKMList
                ' The model whose own path is the changed file is never added; frontPKMList always
                ' starts with the current model and gains every other model that references the
                ' file directly or through other models.
                If aPKMRef.PropertyList(2).Value <> newFilePath Then
                    ' Flags are cleared before each search because searchForReferencedFile marks
                    ' visited models and never clears them.
                    For Each aPKM In PKMList
                        aPKM.isCheckedReference = False
                    Next

                    If searchForReferencedFile(aPKMRef, newFilePath) Then
                        'the current pkMRef references newFilePath
                        frontPKMList.Add(aPKMRef)
                    End If
                End If
            Next


            ' Reset before the rebuild; when doBuildTables is False, the update below uses the
            ' order left by the last build.
            maxDependencyOrder = 0

            For Each aPKM In frontPKMList
                ' A missing model, such as no current model, ends the method before the tables are
                ' built and before any attribute update.
                If aPKM Is Nothing Then
                    Exit Sub
                End If

                aPKM.referencedPKModels = ""
                'the collection stores the PKM that have already been checked
                closedPKMList = New KMPKMList

                populateLocalVariablesWithSourceAttributes(aPKM.RootEntity, aPKM)
                populateGlobalVariablesWithSourceAttributes(aPKM)
            Next

            PKMDepCollections = New dependencyCollections
            For Each aPKM In frontPKMList
                ' Reset per model so a warning reports only circular references found from this
                ' model; direct references produce no warning here.
                tMainForm.circularReferencesDetected = False
                isDependencyCheckingAborted = False

                findHighestOrder(aPKM, aPKM.RootEntity)

                If tMainForm.circularReferencesDetected And Not tMainForm.directReferenceDetected Then
                    tMainForm.frmTopOff()
                    warningMessage = TextCust.GetMessageText("pnlGrid.updateAttrVal.1")
                    warningTitle = TextCust.GetMessageText("pnlGrid.updateAttrVal.2")
                    aEnt = tMainForm.attributeWithCircularReferences.ParentObject
                    MsgBox(warningMessage + aPKM.PropertyList(2).Value + warningTitle + aEnt.Name + " -> " + tMainForm.attributeWithCircularReferences.Name, MsgBoxStyle.Exclamation, "episTree")
                    tMainForm.frmTopOn()
                End If
            Next
        End If

        If doAttributesUpdate Then
            ' Without a dependency order above zero there is nothing to propagate.
            If maxDependencyOrder > 0 Then
                updateAttributesInDependencyCollections()
            End If
        End If

    End Sub

    Private Function searchForReferencedFile(ByVal myPKM As PKM, ByVal targetFile As String) As Boolean
        Dim referencedPKMFilePaths As String = myPKM.referencedPKModels
        ' Paths are matched as substrings of the pipe-separated list, so a direct reference
        ' returns at once without recursion.
        If referencedPKMFilePaths.IndexOf(targetFile) > -1 Then
            Return True
        End If 'targetFile is referenced

        Dim FNCCReferencedPKMs As New Collection 'contains all first order PKMs directly referenced by root object(s) of myPKM


        'Extract all PKMs Objects
        'Fill initially FNCC With the references in the root object of myPKM 
        Dim startIndex As Integer = referencedPKMFilePaths.IndexOf("|")

        Dim fncc As String

        Do While startIndex > -1
            fncc = referencedPKMFilePaths.Substring(startIndex + 1)
            startIndex = fncc.IndexOf("|")
            If startIndex > -1 Then
                FNCCReferencedPKMs.Add(fncc.Substring(0, startIndex))
                referencedPKMFilePaths = fncc.Substring(startIndex)
                startIndex = 0
            Else
                FNCCReferencedPKMs.Add(fncc)
            End If
        Loop

        For Each fncc In FNCCReferencedPKMs
            For Each aPKM As PKM In PKMList 'fncc retrieve from the existing collection the PKM object
                ' isCheckedReference lets each model be visited at most once per search, which
                ' also ends the recursion on circular references between models.
                If Not aPKM.isCheckedReference And aPKM.PropertyList(2).Value = fncc Then
                    aPKM.isCheckedReference = True

                    If searchForReferencedFile(aPKM, targetFile) Then
                        Return True
                    End If

                End If
            Next
        Next
        Return False
    End Function
#End Region


#End Region

End Class
