' Keeps derived attribute values consistent across linked models by finding each reference's
' source attribute, ranking derived attributes by how deeply their derivations depend on other
' attributes, and recalculating them in that order. Source resolution looks first in the same
' model, then in opened models, then in closed models, and records foreign file paths in the
' owning model's pipe-separated referencedPKModels list. propagateAttributeChange drives the
' update: buildDependencyCollections rebuilds the shared PKMDepCollections by walking every
' affected model through sortAttributes and dependencyCollectionNumber, then
' updateAttributesInDependencyCollections recalculates level by level. Both recursive walks share
' isDependencyCheckingAborted and record cycles in tMainForm's circular and direct reference
' flags, so callers clear the abort flag before each model's walk.
Imports ElbeVik.PKMExtension
Imports ElbeVik.TeamworksExtension
Imports ElbeVik.KMMessageLineExtension
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ElbeVik
Imports Microsoft.Office.Interop.Word
Imports C1.Win.C1FlexGrid
Imports Enlicense
Imports System.Management

Partial Public Class pnlGrid
    Inherits UserControl


#Region "Fields"
#End Region

#Region "Methods"

    ''' <summary>
    ''' Sets DirectSourceAttribute on every global reference of the model, leaving it Nothing when
    ''' the source file is neither opened nor closed-but-loadable.
    ''' </summary>
    Private Sub populateGlobalVariablesWithSourceAttributes(ByVal tPKM As PKM)
        For Each tRef As KMReference In tPKM.GlobalReferenceList
            Dim tGlobVar As New KMGlobalVar(tRef, tMainForm)
            Dim sourceFilePath As Object = tGlobVar.SourceFilePath
            ' A source path of "." means the source attribute lives in this same model, so it is
            ' looked up from this model's root entity.
            If sourceFilePath = "." Then
                tRef.DirectSourceAttribute = FindAttributeFromUID(tPKM.RootEntity, tGlobVar.SourceUID)
            Else
                Dim referencedModels As String = tPKM.referencedPKModels
                ' Membership is a plain substring test on the pipe-joined list, so a path already
                ' contained inside a longer recorded path is treated as present and is not
                ' appended.
                If referencedModels.IndexOf(sourceFilePath) < 0 Then
                    tPKM.referencedPKModels = referencedModels & "|" & sourceFilePath
                End If

                ' An opened model is preferred; findClosedPKM is only consulted when no opened
                ' model matches the path.
                Dim tPKMSlave As PKM = findOpenedPKM(sourceFilePath, tMainForm)
                If tPKMSlave Is Nothing Then
                    tPKMSlave = findClosedPKM(sourceFilePath)
                    If tPKMSlave Is Nothing Then
                        tRef.DirectSourceAttribute = Nothing
                    Else
                        tRef.DirectSourceAttribute = FindAttributeFromUID(tPKMSlave.RootEntity, tGlobVar.SourceUID)
                    End If
                Else
                    tRef.DirectSourceAttribute = FindAttributeFromUID(tPKMSlave.RootEntity, tGlobVar.SourceUID)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resolves local references the same way as the global version, starting with StartEnt's own
    ''' attributes and then descending through sub-entities recursively.
    ''' </summary>
    Private Sub populateLocalVariablesWithSourceAttributes(ByVal StartEnt As KMEntity, ByVal model As PKM)
        For Each tAtt As KMEntAttribute In StartEnt.AttributeList
            For Each tRef As KMReference In tAtt.LocalReferenceList
                Dim tLocVar As New KMLocalVar(tRef, tMainForm)
                Dim sourceFilePath As Object = tLocVar.SourceFilePath
                If sourceFilePath = "." Then
                    tRef.DirectSourceAttribute = FindAttributeFromUID(model.RootEntity, tLocVar.SourceUID)
                Else
                    ' Only this first loop records foreign paths in model.referencedPKModels; the
                    ' sub-entity loop below resolves sources without touching that list.
                    Dim referencedModels As String = model.referencedPKModels
                    If referencedModels.IndexOf(sourceFilePath) < 0 Then
                        model.referencedPKModels = referencedModels & "|" & sourceFilePath
                    End If

                    Dim tPKMSlave As PKM = findOpenedPKM(sourceFilePath, tMainForm)
                    If tPKMSlave Is Nothing Then
                        tPKMSlave = findClosedPKM(sourceFilePath)
                        If tPKMSlave Is Nothing Then
                            tRef.DirectSourceAttribute = Nothing
                        Else
                            tRef.DirectSourceAttribute = FindAttributeFromUID(tPKMSlave.RootEntity, tLocVar.SourceUID)
                        End If
                    Else
                        tRef.DirectSourceAttribute = FindAttributeFromUID(tPKMSlave.RootEntity, tLocVar.SourceUID)
                    End If
                End If
            Next
        Next

        ' Each direct sub-entity's attributes are resolved here, and the recursive call below
        ' resolves them again in its own first loop, this time also recording paths, before going
        ' deeper.
        For Each tEnt As KMEntity In StartEnt.SubEntityList
            For Each tAtt As KMEntAttribute In tEnt.AttributeList
                For Each tRef As KMReference In tAtt.LocalReferenceList
                    Dim tLocVar As New KMLocalVar(tRef, tMainForm)
                    Dim sourceFilePath As Object = tLocVar.SourceFilePath
                    If sourceFilePath = "." Then
                        tRef.DirectSourceAttribute = FindAttributeFromUID(model.RootEntity, tLocVar.SourceUID)
                    Else
                        Dim tPKMSlave As PKM = findOpenedPKM(sourceFilePath, tMainForm)
                        If tPKMSlave Is Nothing Then
                            tPKMSlave = findClosedPKM(sourceFilePath)
                            If tPKMSlave Is Nothing Then
                                tRef.DirectSourceAttribute = Nothing
                            Else
                                tRef.DirectSourceAttribute = FindAttributeFromUID(tPKMSlave.RootEntity, tLocVar.SourceUID)
                            End If
                        Else
                            tRef.DirectSourceAttribute = FindAttributeFromUID(tPKMSlave.RootEntity, tLocVar.SourceUID)
                        End If
                    End If
                Next
            Next
            populateLocalVariablesWithSourceAttributes(tEnt, model)
        Next

    End Sub
    ''' <summary>
    ''' Walks the entity tree depth-first and raises the shared maxDependencyOrder to the highest
    ''' dependency order found for any attribute; maxDependencyOrder is only raised here, so callers
    ''' set its starting value.
    ''' </summary>
    Private Sub findHighestOrder(ByVal modelPKM As PKM, ByVal ParentEntity As KMEntity)

        Dim tEntColl As KMEntityList = ParentEntity.SubEntityList
        Dim tAttColl As KMAttributeList = ParentEntity.AttributeList
        Dim depStack As Collection
        Dim depOrder As Integer

        ' Each attribute starts a fresh stack holding only its own GUID, which dependencyOrder
        ' extends on each recursive step to detect cycles.
        For Each tAttr As KMEntAttribute In tAttColl
            depStack = New Collection
            depStack.Add(tAttr.GUID)
            depOrder = dependencyOrder(modelPKM, ParentEntity, tAttr, depStack, True)
            ' Returns from this level only, but dependencyOrder returns 0 at once while the flag
            ' stays set, so the rest of the walk adds nothing.
            If isDependencyCheckingAborted Then Return
            If depOrder > maxDependencyOrder Then maxDependencyOrder = depOrder
        Next

        For Each tEnt As KMEntity In tEntColl
            findHighestOrder(modelPKM, tEnt)
        Next

    End Sub
    ''' <summary>
    ''' Walks the entity tree and runs dependencyCollectionNumber on every attribute except the
    ''' changed one (matched by UID); its lasting effect is filling PKMDepCollections.
    ''' </summary>
    Private Sub sortAttributes(ByVal model As PKM,
                               ByVal ParentEntity As KMEntity,
                               ByVal initialAttr As KMEntAttribute)
        Dim tEntColl As KMEntityList = ParentEntity.SubEntityList
        Dim tAttColl As KMAttributeList = ParentEntity.AttributeList
        Dim depStack As Collection
        Dim depOrder As Integer

        ' Stops the whole walk once a dependency check has been aborted;
        ' buildDependencyCollections clears the flag before each model.
        If isDependencyCheckingAborted Then Return

        For Each tAttr As KMEntAttribute In tAttColl
            If initialAttr.UID <> tAttr.UID Then
                depStack = New Collection
                depStack.Add(tAttr.GUID)
                depOrder = dependencyCollectionNumber(model, ParentEntity, tAttr, initialAttr, depStack, True)
                If isDependencyCheckingAborted Then Return
            End If
        Next

        For Each tEnt As KMEntity In tEntColl
            sortAttributes(model, tEnt, initialAttr)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the dependency levels for the changed attribute, recalculates every collected
    ''' attribute, then refreshes the attribute form if it is open.
    ''' </summary>
    Public Sub propagateAttributeChange(ByVal attr As KMEntAttribute)

        Dim row As Integer

        buildDependencyCollections(attr)

        updateAttributesInDependencyCollections()

        If Not frmAtt Is Nothing Then
            ' The grid row is saved before UpdateAttributeValues and selected again afterwards, in
            ' column 2, so the user's selection stays on the same row.
            row = frmAtt.flexGrid.row
            frmAtt.UpdateAttributeValues()
            frmAtt.flexgrid.select(row, 2)
            lblHeader.BackColor = tMainForm.gridSelectionColor
        End If

    End Sub

    ''' <summary>
    ''' Returns the dependency depth of attr: 0 when no derivation expression refers to another
    ''' attribute, otherwise one more than the deepest source; for example, if A uses {B}, B uses
    ''' {C} and C holds a plain value, C gives 0, B gives 1 and A gives 2. On the first call it also
    ''' stores attr in PKMDepCollections at that level.
    ''' </summary>
    Private Function dependencyOrder(ByVal model As PKM, ByVal ent As KMEntity,
                                     ByVal attr As KMEntAttribute, ByVal depStack As Collection,
                                     ByVal firstCall As Boolean) As Integer

        Dim depOrderTraverse As Integer
        Dim exprNum As Integer = attr.Derivation.ExpressionList.Length
        Dim expr As String
        Dim variableType As String
        Dim ExcludeNull As Boolean
        Dim depOrderOfVar As Integer
        Dim depOrderMax As Integer = 0

        ' depOrderTraverse is reset only here, not per expression, so a level reached in one
        ' expression carries into the later ones.
        depOrderTraverse = 0

        If isDependencyCheckingAborted Then Return 0

        For exprCount As Integer = 0 To exprNum - 1

            ' Expressions are read from index exprNum down to 1, the last one first.
            expr = attr.Derivation.ExpressionList((exprNum - exprCount)).DExpression.Trim

            Dim bracStartIndex As Integer
            Dim bracEndIndex As Integer
            Dim variableStr As String
            Dim exprRemainder As String

            ' Each pass handles one brace variable: text before the "{" becomes variableType, and
            ' expr is cut so it starts at the brace.
            Do
                bracStartIndex = expr.IndexOf("{")

                If bracStartIndex < 0 Then Exit Do

                ' expr is advanced only past the opening braces, so from the second pass on
                ' variableType holds the previous variable's tail too; for "IF {{Cost}} > 0 THEN
                ' {Total} = 5" the second pass sees "Cost}} > 0 THEN".
                variableType = expr.Substring(0, bracStartIndex).Trim

                expr = expr.Substring(bracStartIndex)
                bracEndIndex = expr.IndexOf("}")
                ' Double braces skip two characters on both sides and mark the variable as
                ' accepting null (ExcludeNull False); single braces exclude null.
                If expr.StartsWith("{{") Then
                    variableStr = expr.Substring(2, bracEndIndex - 2)
                    exprRemainder = expr.Substring(bracEndIndex + 2).Trim
                    ExcludeNull = False
                Else
                    variableStr = expr.Substring(1, bracEndIndex - 1)
                    exprRemainder = expr.Substring(bracEndIndex + 1).Trim
                    ExcludeNull = True
                End If

                ' A variable right after THEN or ELSE and followed by "=" is an assignment target,
                ' not a source, so it adds nothing to the depth; in the example above {Total} is
                ' skipped this way.
                If Not ((variableType.ToUpper.EndsWith("THEN") Or variableType.ToUpper.EndsWith("ELSE")) And exprRemainder.ToUpper.StartsWith("=")) Then

                    Dim theSourceAttr As AttributeSpec = findSourceAttribute(model, ent, attr, variableStr, ExcludeNull)

                    If Not theSourceAttr Is Nothing Then
                        If Not theSourceAttr.attr Is Nothing Then

                            Dim isRepeated As Boolean = False

                            ' Collection items are 1-based; the scan covers items 1 to Count-1 and
                            ' only runs once the stack holds more than two GUIDs.
                            If depStack.Count > 2 Then
                                For i As Integer = 1 To depStack.Count - 1
                                    If depStack.Item(i).Equals(theSourceAttr.attr.GUID) Then
                                        tMainForm.circularReferencesDetected = True
                                        tMainForm.attributeWithCircularReferences = theSourceAttr.attr
                                        ' A cycle counts as a direct reference when the last two
                                        ' stack entries both equal the repeated GUID.
                                        If depStack.Item(depStack.Count) = theSourceAttr.attr.GUID And _
                                                    depStack.Item(depStack.Count - 1) = theSourceAttr.attr.GUID Then
                                            tMainForm.directReferenceDetected = True
                                        Else
                                            tMainForm.directReferenceDetected = False
                                        End If

                                        isRepeated = True
                                        Exit For
                                    End If
                                Next
                            End If


                            ' Each recursion gets its own copy of the stack, so sibling branches
                            ' never see each other's path.
                            If isRepeated = False Then
                                Dim theDepStack As New Collection

                                For Each tStr As String In depStack
                                    theDepStack.Add(tStr)
                                Next
                                theDepStack.Add(theSourceAttr.attr.GUID)


                                depOrderOfVar = dependencyOrder(theSourceAttr.model, theSourceAttr.ent, theSourceAttr.attr, theDepStack, False)


                                ' A source of depth n puts this attribute at n+1, and the highest
                                ' value over all its variables is kept.
                                If depOrderOfVar + 1 > depOrderTraverse Then _
                                        depOrderTraverse = depOrderOfVar + 1


                            End If
                        Else
                            ' A variable that resolves to a spec without an attribute, or to no
                            ' spec at all, still counts as one level.
                            If 1 > depOrderTraverse Then depOrderTraverse = 1
                        End If
                    Else
                        If 1 > depOrderTraverse Then depOrderTraverse = 1

                    End If
                End If

                ' Steps past the opening brace(s) so the next IndexOf finds the following
                ' variable.
                If expr.StartsWith("{{") Then
                    expr = expr.Substring(2)
                Else
                    expr = expr.Substring(1)
                End If

            Loop


            ' Only the outermost call stores attr; the duplicate check scans just the target level
            ' and is skipped when that level does not exist yet.
            If depOrderTraverse > 0 And firstCall Then
                Dim currentSpec As New AttributeSpec(model, ent, attr)

                Dim isPresent As Boolean = False
                Dim UID As String = currentSpec.attr.UID

                If depOrderTraverse <= PKMDepCollections.depCollections.Count Then
                    For Each tspec As AttributeSpec In PKMDepCollections(depOrderTraverse)
                        If tspec.attr.uid = UID Then
                            isPresent = True
                            Exit For
                        End If
                    Next
                End If

                If Not isPresent Then
                    PKMDepCollections.includeInCollection(currentSpec, depOrderTraverse)
                End If


            ElseIf expr.Trim.StartsWith("=") Then
                ' After the loop expr starts with "=" only when the expression had no braces at
                ' all, so such an attribute goes to level 1; unlike the branch above, this adds
                ' without checking for an existing entry and runs on nested calls too.
                Dim currentSpec As New AttributeSpec(model, ent, attr)
                PKMDepCollections.includeInCollection(currentSpec, 1)

                depOrderTraverse = 1
            End If

            If depOrderTraverse > depOrderMax Then depOrderMax = depOrderTraverse

        Next
        Return depOrderMax

    End Function

    ''' <summary>
    ''' Recalculates attributes level by level as PKMDepCollections enumerates its levels, so an
    ''' attribute is recomputed after the lower-level attributes it reads.
    ''' </summary>
    Private Sub updateAttributesInDependencyCollections()
        For Each level As Collection In PKMDepCollections.depCollections
            For Each spec As AttributeSpec In level
                ' The shared userEntry is loaded with the attribute's current value before
                ' calculateAttribueValue runs for it.
                userEntry = spec.attr.Value
                calculateAttribueValue(spec.model, spec.ent, spec.attr, False)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Collects the current model plus every model that searchForReferencedFile links to it,
    ''' identified by the file path in PropertyList(2), then rebuilds PKMDepCollections from all of
    ''' them.
    ''' </summary>
    Private Sub buildDependencyCollections(ByVal attr As KMEntAttribute)

        Dim rootFilePath As Object = CurrentPKM.PropertyList(2).Value

        Dim dependentFileCollection As New KMPKMList()
        dependentFileCollection.Add(CurrentPKM)

        For Each tPKM As PKM In PKMList
            If tPKM.PropertyList(2).Value <> rootFilePath Then
                ' The isCheckedReference marks on every model are cleared before each search so
                ' marks left by the previous search do not cut this one short.
                For Each pkm2 As PKM In PKMList
                    pkm2.isCheckedReference = False
                Next

                If searchForReferencedFile(tPKM, rootFilePath) Then dependentFileCollection.Add(tPKM)
            End If
        Next

        ' The shared collections are replaced, so levels from an earlier change never carry over.
        PKMDepCollections = New dependencyCollections

        For Each pkm As PKM In dependentFileCollection
            ' The abort flag is cleared per model, so an abort in one model does not stop the walk
            ' of the next.
            isDependencyCheckingAborted = False
            sortAttributes(pkm, pkm.RootEntity, attr)
        Next

    End Sub
    ''' <summary>
    ''' Works like dependencyOrder but also tracks whether any variable resolves to initAttr, shows
    ''' a message for indirect cycles, and treats ALERT expressions specially; it has no abort check
    ''' at entry.
    ''' </summary>
    Private Function dependencyCollectionNumber(ByVal model As PKM, ByVal ent As KMEntity,
                                                ByVal attr As KMEntAttribute, ByVal initAttr As KMEntAttribute,
                                                ByVal depStack As Collection, ByVal firstCall As Boolean) As Integer
        Dim depNumberTraverse As Integer
        Dim exprNum As Integer = attr.Derivation.ExpressionList.Length
        Dim expr As String
        Dim variableType As String
        Dim ExcludeNull As Boolean
        Dim depNumberOfVar As Integer
        Dim depNumberMax As Integer = 0
        Dim msg1 As String
        Dim msg2 As String


        depNumberTraverse = 0

        For exprCount As Integer = 0 To exprNum - 1

            ' Expressions are read from index exprNum down to 1, the last one first.
            expr = attr.Derivation.ExpressionList((exprNum - exprCount)).DExpression.Trim

            Dim bracStartIndex As Integer
            Dim bracEndIndex As Integer
            Dim variableStr As String
            Dim exprRemainder As String

            bracStartIndex = expr.IndexOf("{")

            ' An expression without braces resets the running depth to 0, while depNumberMax keeps
            ' the highest depth from earlier expressions.
            If bracStartIndex < 0 Then
                depNumberTraverse = 0
            Else

                ' srcRefCode becomes True when any variable in this expression resolves to the
                ' changed attribute, matched by UID.
                Dim srcRefCode As Boolean = False

                Do While bracStartIndex > -1

                    variableType = expr.Substring(0, bracStartIndex).Trim

                    expr = expr.Substring(bracStartIndex)
                    bracEndIndex = expr.IndexOf("}")
                    If expr.StartsWith("{{") Then
                        variableStr = expr.Substring(2, bracEndIndex - 2)
                        exprRemainder = expr.Substring(bracEndIndex + 2).Trim
                        ExcludeNull = False
                    Else
                        variableStr = expr.Substring(1, bracEndIndex - 1)
                        exprRemainder = expr.Substring(bracEndIndex + 1).Trim
                        ExcludeNull = True
                    End If


                    Dim theSourceAttr As AttributeSpec = findSourceAttribute(model, ent, attr, variableStr, ExcludeNull)

                    If Not theSourceAttr Is Nothing Then
                        If Not theSourceAttr.attr Is Nothing Then
                            If theSourceAttr.attr.UID = initAttr.UID Then
                                srcRefCode = True
                            End If
                        End If
                    End If


                    If Not theSourceAttr Is Nothing Then
                        If Not (theSourceAttr.attr Is Nothing) Then

                            ' Unlike dependencyOrder, the assignment-target test runs after the
                            ' null checks, so a target that fails to resolve still counts as one
                            ' level.
                            If Not ((variableType.ToUpper.EndsWith("THEN") Or variableType.ToUpper.EndsWith("ELSE")) And exprRemainder.ToUpper.StartsWith("=")) Then

                                Dim isRepeated As Boolean = False
                                ' The direct-reference flag is cleared before each variable's
                                ' cycle scan.
                                tMainForm.directReferenceDetected = False

                                If depStack.Count > 2 Then
                                    ' Here the scan covers items 1 to Count-2, leaving out the
                                    ' last two stack entries.
                                    For i As Integer = 1 To depStack.Count - 2
                                        If depStack.Item(i).Equals(theSourceAttr.attr.GUID) Then
                                            tMainForm.circularReferencesDetected = True
                                            If depStack.Item(depStack.Count) = theSourceAttr.attr.GUID And
                                                        depStack.Item(depStack.Count - 1) = theSourceAttr.attr.GUID Then
                                                tMainForm.directReferenceDetected = True
                                            Else
                                                tMainForm.directReferenceDetected = False
                                            End If

                                            ' Only indirect cycles show a message naming the
                                            ' model's file path and the attribute; tMainForm's
                                            ' topmost setting is switched off around the message
                                            ' box and back on after.
                                            If Not tMainForm.directReferenceDetected Then
                                                tMainForm.frmTopOff()
                                                msg1 = TextCust.GetMessageText("pnlGrid.depColNum.1") 'translation - 12/11/12
                                                msg2 = TextCust.GetMessageText("pnlGrid.depColNum.2") 'translation - 12/11/12
                                                MsgBox(msg1 & model.PropertyList(2).Value & msg2 & attr.Name, MsgBoxStyle.Exclamation, "episTree")
                                                tMainForm.frmTopOn()
                                            End If

                                            isRepeated = True
                                            If depStack.Count > 2 Then Exit For
                                        End If
                                    Next
                                End If


                                If isRepeated = False Then
                                    Dim theDepStack As New Collection

                                    For Each tStr As String In depStack
                                        theDepStack.Add(tStr)
                                    Next
                                    theDepStack.Add(theSourceAttr.attr.GUID)

                                    depNumberOfVar = dependencyCollectionNumber(theSourceAttr.model, theSourceAttr.ent,
                                                                            theSourceAttr.attr, initAttr, theDepStack, False)

                                    ' A variable that resolves to attr itself does not raise its
                                    ' depth.
                                    If depNumberOfVar + 1 > depNumberTraverse And attr.UID <> theSourceAttr.attr.UID Then _
                                            depNumberTraverse = depNumberOfVar + 1

                                End If
                            End If

                        Else
                            ' A variable that resolves to a spec without an attribute, or to no
                            ' spec at all, still counts as one level.
                            If 1 > depNumberTraverse Then depNumberTraverse = 1
                        End If
                    Else
                        If 1 > depNumberTraverse Then depNumberTraverse = 1

                    End If

                    If expr.StartsWith("{{") Then
                        expr = expr.Substring(2)
                    Else
                        expr = expr.Substring(1)
                    End If

                    bracStartIndex = expr.IndexOf("{")
                Loop


                ' ALERT is searched only in the text after the last opening brace,
                ' case-insensitively; an ALERT expression that does not refer to the changed
                ' attribute drops to depth 0, so it is not stored by the branch below.
                If expr.ToUpper.IndexOf("ALERT") > -1 And Not srcRefCode Then
                    depNumberTraverse = 0
                End If

            End If


            ' Only the outermost call stores attr; the duplicate check scans just the target level
            ' and is skipped when that level does not exist yet.
            If depNumberTraverse > 0 And firstCall Then
                Dim currentSpec As New AttributeSpec(model, ent, attr)

                Dim isPresent As Boolean = False
                Dim UID As String = currentSpec.attr.UID

                If depNumberTraverse <= PKMDepCollections.depCollections.Count Then
                    For Each tspec As AttributeSpec In PKMDepCollections(depNumberTraverse)
                        If tspec.attr.uid = UID Then
                            isPresent = True
                            Exit For
                        End If
                    Next
                End If

                If Not isPresent Then
                    PKMDepCollections.includeInCollection(currentSpec, depNumberTraverse)
                End If

            ElseIf expr.Trim.StartsWith("=") And expr.ToUpper.IndexOf("ALERT") < 0 Then
                ' Brace-free expressions that start with "=" and hold no ALERT go to level 1
                ' without a duplicate check.
                Dim currentSpec As New AttributeSpec(model, ent, attr)
                PKMDepCollections.includeInCollection(currentSpec, 1)

                depNumberTraverse = 1
            End If

            If depNumberTraverse > depNumberMax Then depNumberMax = depNumberTraverse

        Next

        Return depNumberMax

    End Function

    ''' <summary>
    ''' Returns False for any text that CDbl can convert, and otherwise True when it contains any
    ''' entry of keywordsList other than a lone double quote.
    ''' </summary>
    Private Function isFormula(ByVal tStr As String) As Boolean
        Dim tNum As Double
        ' CDbl follows the current culture, so whether text such as "1,5" counts as a number
        ' depends on the locale; a failed conversion is ignored and the keyword scan runs.
        Try
            tNum = CDbl(tStr)
            Return False
        Catch ex As Exception

        End Try

        For Each formStr As String In keywordsList
            If formStr <> """" Then
                ' The text is upper-cased before matching, so only keywords stored in upper case
                ' can match, and a keyword inside a longer word also matches.
                If tStr.ToUpper.IndexOf(formStr) > -1 Then
                    Return True
                End If
            End If
        Next
        Return False

    End Function

#End Region

#Region "Controls"

#End Region

End Class
