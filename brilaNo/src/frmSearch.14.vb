' Collects the hits for the text in cboFTFindWhat into MatchList. The search covers either one
' entity and its whole sub-entity tree or, when no entity is given, only the attribute currently
' selected in frmPKMMain. Names, values, derivation expressions and the fields of local and global
' variables are tested here. Comments and reference files are passed, unfiltered, to
' AddCommentToMatchList and AddRefFileToMatchList, which decide on their own hits. The form's
' flags decide which object kinds are searched and whether system-defined or read-only attributes
' are skipped. The walk runs in fixed passes, and each call that reaches its end calls
' SortMatchList.
Imports ElbeVik
Imports Microsoft.Office.Interop.Word
Imports ReportBuilder


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region " SEARCH ROUTINES "

#Region " MATCH LIST "

    ''' <summary>
    ''' When tEnt is Nothing, frmPKMMain.CurrentAttribute is the only attribute searched, and the
    ''' entity-level passes and the sub-entity walk do not run. doGlobal adds a pass over the global
    ''' references of CurrentPKM after everything local. Hits are appended to MatchList, and nothing
    ''' in this method empties it first.
    ''' </summary>
    Sub BuildMatchList(ByVal tEnt As KMEntity, ByVal doGlobal As Boolean)
        With Me
            Dim tAtt As KMEntAttribute
            Dim i As Integer
            Dim CntCmt As KMComment
            Dim RefFile As KMReferenceFile

            ' Holds the 1-based position returned by InStr, where 0 means no hit. It is reused for
            ' every field, so each test reassigns it just before reading it. A field that is
            ' Nothing or empty gives 0 and is never sliced. An empty find text makes InStr return
            ' 1 for any non-empty field, so every such field becomes a hit with an empty matched
            ' text.
            Dim location As Integer

            'entity
            If (Me.flgSrchEntities) Then

                If Not tEnt Is Nothing Then

                    ' A system-defined entity, while system items are excluded, ends the whole
                    ' call here. Its comments, attributes, reference files and sub-entities are
                    ' skipped, as are the global pass and SortMatchList, not just its name.
                    If tEnt.SysDef = True Then
                        If flgSrchSysDef = False Then
                            Exit Sub
                        End If
                    End If

                    ' CompareMethod.Text makes the test ignore case. For Name "Flow rate" and find
                    ' text "RATE", InStr returns 6 and Substring(6 - 1, 4) yields "rate", the hit
                    ' in the field's own casing. Only the first occurrence in a field is recorded.
                    location = InStr(tEnt.Name, Me.cboFTFindWhat.Text, CompareMethod.Text)

                    If location <> 0 Then
                        ' Two MatchPtr shapes appear in this method. This five-argument one,
                        ' ending in 0, is used for entity, attribute, expression and global items.
                        ' A six-argument one, used for local variable fields, carries the owning
                        ' attribute and entity instead.
                        Dim tMP As New MatchPtr(tEnt, tEnt.Name, KMTextType.EntityName, tEnt.Name.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                        MatchList.Add(tMP, Nothing, Nothing, Nothing)
                    End If

                End If

            End If

            'comment list
            If (Me.flgSrchEntities) Then

                If Not tEnt Is Nothing Then

                    ' Every comment is handed on whether it matches or not. This method makes no
                    ' term test on comments itself.
                    Dim tCmtList As KMCommentList = tEnt.CommentList
                    Dim idx As Integer = 0
                    idx = 0
                    For Each CntCmt In tCmtList
                        ' idx is the 1-based position of the comment within this list, so the
                        ' first comment is passed as 1. It identifies which of the owner's
                        ' comments is meant.
                        idx += 1
                        ' The two Nothing arguments mean that entity comments have no variable or
                        ' attribute parent.
                        AddCommentToMatchList(tEnt, CntCmt.ToString, idx, Nothing, Nothing)
                    Next
                End If

            End If

            If flgSrchAtt = True Then

                ' With no entity and no selected attribute, nothing is left to search, so the call
                ' returns before the global pass and before sorting. Because this guard sits under
                ' flgSrchAtt, it also covers the later comment and reference-file passes. Those
                ' passes read CurrentAttribute.SysDef under the same flag without a Nothing test
                ' of their own.
                If tEnt Is Nothing And frmPKMMain.CurrentAttribute Is Nothing Then
                    Exit Sub
                End If

                'Attribute
                If tEnt Is Nothing Then
                    ' With no entity, the selected attribute stands in as the only attribute
                    ' searched.
                    tAtt = frmPKMMain.CurrentAttribute

                    ' System-defined attributes are searched only when flgSrchSysDef is set.
                    ' Attributes whose ValueEdit is False are searched only when flgSrchReadOnly
                    ' is set. Either exclusion jumps past both the name test and the value test.
                    ' The same two filters are repeated before every later attribute pass.
                    If tAtt.SysDef = True Then
                        If flgSrchSysDef = False Then
                            GoTo SkipCurrentAtt1
                        End If
                    End If

                    If tAtt.ValueEdit = False Then
                        If flgSrchReadOnly = False Then
                            GoTo SkipCurrentAtt1
                        End If
                    End If

                    ' Name and value are tested separately. An attribute whose name and value both
                    ' contain the term adds two entries, one of each text type.
                    location = InStr(tAtt.Name, Me.cboFTFindWhat.Text, CompareMethod.Text)

                    If location <> 0 Then
                        Dim tMP As New MatchPtr(tAtt, tAtt.Name, KMTextType.AttributeName, tAtt.Name.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                        MatchList.Add(tMP, Nothing, Nothing, Nothing)
                    End If

                    location = InStr(tAtt.Value, Me.cboFTFindWhat.Text, CompareMethod.Text)

                    If location <> 0 Then
                        Dim tMP As MatchPtr = New MatchPtr(tAtt, tAtt.Value _
                                                              , KMTextType.AttributeValue, tAtt.Value.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                        MatchList.Add(tMP, Nothing, Nothing, Nothing)
                    End If

' Target of the filter jumps for the single-attribute branch; execution continues with the
' variables pass.
SkipCurrentAtt1:

                Else
                    ' Only this entity's own attributes are visited here. Attributes of
                    ' sub-entities are reached through the recursive calls near the end.
                    Dim tAttList As KMAttributeList = tEnt.AttributeList
                    For Each tAtt In tAttList


                        If tAtt.SysDef = True Then
                            If flgSrchSysDef = False Then
                                ' Jumping to the label just before Next skips the rest of this
                                ' attribute's body and moves to the next attribute.
                                GoTo NextInList
                            End If
                        End If

                        If tAtt.ValueEdit = False Then
                            If flgSrchReadOnly = False Then
                                GoTo NextInList
                            End If
                        End If

                        location = InStr(tAtt.Name, Me.cboFTFindWhat.Text, CompareMethod.Text)

                        If location <> 0 Then
                            Dim tMP As New MatchPtr(tAtt, tAtt.Name, KMTextType.AttributeName, tAtt.Name.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                            MatchList.Add(tMP, Nothing, Nothing, Nothing)
                        End If

                        location = InStr(tAtt.Value, Me.cboFTFindWhat.Text, CompareMethod.Text)

                        If location <> 0 Then
                            Dim tMP As MatchPtr = New MatchPtr(tAtt, tAtt.Value _
                                                                   , KMTextType.AttributeValue, tAtt.Value.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                            MatchList.Add(tMP, Nothing, Nothing, Nothing)
                        End If

NextInList:

                    Next
                End If
            End If

            'Variables

            If tEnt Is Nothing Then
                ' The variables pass runs whatever flgSrchAtt says. Unlike the attribute pass, it
                ' tests CurrentAttribute for Nothing itself, because the early guard only applies
                ' when flgSrchAtt is set.
                tAtt = frmPKMMain.CurrentAttribute

                If tAtt Is Nothing Then
                    GoTo SkipCurrentAtt2
                End If

                If tAtt.SysDef = True Then
                    If flgSrchSysDef = False Then
                        GoTo SkipCurrentAtt2
                    End If
                End If

                If tAtt.ValueEdit = False Then
                    If flgSrchReadOnly = False Then
                        GoTo SkipCurrentAtt2
                    End If
                End If

                'derivation
                If Not NotEpisTreeAndU = False Then

                    ' Not binds looser than =, so the condition above reads Not (NotEpisTreeAndU =
                    ' False), which is simply NotEpisTreeAndU being True. When it is False, no
                    ' derivation expressions of the attribute are searched.
                    Dim dExp As KMDExp
                    Dim dList As KMAttDerivationExpressionList = tAtt.Derivation.ExpressionList
                    For Each dExp In dList

                        ' In this branch the attribute flag is tested once per expression.
                        ' Expressions are matched only when both flgSrchAtt and NotEpisTreeAndU
                        ' are True.
                        If flgSrchAtt Then
                            location = InStr(dExp.DExpression.ToString, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                ' The hit points at the expression object dExp, not at tAtt, and
                                ' stores the expression's ToString text as the searched text.
                                Dim tMP As New MatchPtr(dExp, dExp.DExpression.ToString, KMTextType.AttributeDerivationExpression, dExp.DExpression.ToString.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If
                        End If
                    Next

                End If

                'references and derivation from references
                If flgSrchAtt Or flgSrchGV Then

                    ' Local references are searched when either attribute or global-variable
                    ' search is on. In this no-entity branch, the reference's embedded comments,
                    ' files and derivations are walked without the NotEpisTreeAndU test that the
                    ' entity branch applies to reference derivations.
                    Dim tRef As KMReference
                    Dim tRefList As KMReferenceList = tAtt.LocalReferenceList
                    For Each tRef In tRefList

                        Dim dExp As KMDExp

                        'comments
                        Dim rCmtList As KMCommentList = tRef.EmbAttribute.CommentList
                        ' Comments of the reference's embedded attribute are passed with the
                        ' reference as owner, and with the reference and attribute as parents.
                        Dim idx As Integer = 0
                        For Each CntCmt In rCmtList
                            idx += 1
                            AddCommentToMatchList(tRef, CntCmt.ToString, idx, tRef, tAtt)
                        Next

                        Dim rRefFileList As KMReferenceFileList = tRef.EmbAttribute.ReferenceFileList
                        ' The counter restarts, so file numbering is per list and independent of
                        ' the comment numbering above.
                        idx = 0
                        For Each RefFile In rRefFileList
                            idx += 1
                            AddRefFileToMatchList(tRef, RefFile, idx, tRef, tAtt)
                        Next

                        'derivation from reference
                        Dim rList As KMAttDerivationExpressionList = tRef.EmbAttribute.Derivation.ExpressionList
                        ' Each derivation expression of the embedded attribute can add a
                        ' LocalVarDerivationExpression hit. Its own comments and files then go to
                        ' the helpers, tagged with this reference and attribute.
                        For Each dExp In rList

                            location = InStr(dExp.DExpression.ToString, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(dExp, dExp.DExpression.ToString, KMTextType.LocalVarDerivationExpression, dExp.DExpression.ToString.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                                ' The parent tags are set after construction because the
                                ' five-argument form has no slots for them. The entity tag is
                                ' taken from tAtt.ParentObject.
                                tMP.parentAttributeTag = tAtt
                                tMP.parentEntityTag = tAtt.ParentObject
                                tMP.ParentVariableTag = tRef

                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If

                            'comments
                            Dim dCmtList As KMCommentList = dExp.CommentList
                            ' The counter restarts for each expression, so comment numbers are per
                            ' expression, not per reference.
                            idx = 0
                            For Each CntCmt In dCmtList
                                idx += 1
                                AddCommentToMatchList(dExp, CntCmt.ToString, idx, tRef, tAtt)
                            Next

                            Dim dRefFileList As KMReferenceFileList = dExp.ReferenceFileList
                            idx = 0
                            For Each RefFile In dRefFileList
                                idx += 1
                                AddRefFileToMatchList(dExp, RefFile, idx, tRef, tAtt)
                            Next
                        Next
                    Next
                End If

' Target of the three filter jumps for the current-attribute variables pass.
SkipCurrentAtt2:

            Else
                ' In the entity branch the variables pass visits every attribute of the entity,
                ' applying the same system-defined and read-only filters.
                Dim tAttList As KMAttributeList = tEnt.AttributeList
                For Each tAtt In tAttList


                    If tAtt.SysDef = True Then
                        If flgSrchSysDef = False Then
                            GoTo NextInList2
                        End If
                    End If

                    If tAtt.ValueEdit = False Then
                        If flgSrchReadOnly = False Then
                            GoTo NextInList2
                        End If
                    End If

                    'derivation
                    If flgSrchAtt And Not NotEpisTreeAndU = False Then

                        ' With VB precedence, the condition above reads flgSrchAtt And (Not
                        ' (NotEpisTreeAndU = False)), meaning both must be True. For example,
                        ' flgSrchAtt True with NotEpisTreeAndU False skips this block.
                        Dim dExp As KMDExp
                        Dim dList As KMAttDerivationExpressionList = tAtt.Derivation.ExpressionList
                        For Each dExp In dList

                            location = InStr(dExp.DExpression.ToString, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(dExp, dExp.DExpression.ToString, KMTextType.AttributeDerivationExpression, dExp.DExpression.ToString.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If

                        Next

                    End If

                    'references and derivation from references
                    Dim tRefList As KMReferenceList = tAtt.LocalReferenceList
                    ' In the entity branch, reference comments and files are searched whenever
                    ' either flag is set. Reference derivations, further down, also require
                    ' NotEpisTreeAndU.
                    If flgSrchAtt Or flgSrchGV Then

                        Dim tRef As KMReference
                        For Each tRef In tRefList

                            'comments
                            Dim rCmtList As KMCommentList = tRef.EmbAttribute.CommentList
                            Dim idx As Integer = 0
                            For Each CntCmt In rCmtList
                                idx += 1
                                AddCommentToMatchList(tRef, CntCmt.ToString, idx, tRef, tAtt)
                            Next

                            Dim rRefFileList As KMReferenceFileList = tRef.EmbAttribute.ReferenceFileList
                            idx = 0
                            For Each RefFile In rRefFileList
                                idx += 1
                                AddRefFileToMatchList(tRef, RefFile, idx, tRef, tAtt)
                            Next

                            'derivation from reference
                            If Not NotEpisTreeAndU = False Then

                                ' Same derivation walk as in the no-entity branch, but reached
                                ' only when NotEpisTreeAndU is True.
                                Dim dExp As KMDExp
                                Dim dList As KMAttDerivationExpressionList = tRef.EmbAttribute.Derivation.ExpressionList
                                For Each dExp In dList

                                    location = InStr(dExp.DExpression.ToString, Me.cboFTFindWhat.Text, CompareMethod.Text)
                                    If location <> 0 Then
                                        Dim tMP As New MatchPtr(dExp, dExp.DExpression.ToString, KMTextType.LocalVarDerivationExpression, dExp.DExpression.ToString.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                                        tMP.parentAttributeTag = tAtt
                                        tMP.parentEntityTag = tAtt.ParentObject
                                        tMP.ParentVariableTag = tRef
                                        MatchList.Add(tMP, Nothing, Nothing, Nothing)
                                    End If

                                    'comments
                                    Dim dCmtList As KMCommentList = dExp.CommentList
                                    ' Numbering restarts per expression, as in the other
                                    ' derivation walks.
                                    idx = 0
                                    For Each CntCmt In dCmtList
                                        idx += 1
                                        AddCommentToMatchList(dExp, CntCmt.ToString, idx, tRef, tAtt)
                                    Next

                                    Dim dRefFileList As KMReferenceFileList = dExp.ReferenceFileList
                                    idx = 0
                                    For Each RefFile In dRefFileList
                                        idx += 1
                                        AddRefFileToMatchList(dExp, RefFile, idx, tRef, tAtt)
                                    Next
                                Next
                            End If
                        Next

                    End If
' Target of the filter jumps in the entity variables pass; it acts as a skip to the next
' attribute.
NextInList2:

                Next
            End If

            ' The reference fields proper are searched only when NotEpisTreeAndU is True and
            ' either attribute or global-variable search is on. These fields are the name, source
            ' attribute name, path name, embedded value and description.
            If (flgSrchGV Or flgSrchAtt) And NotEpisTreeAndU Then
                If tEnt Is Nothing Then
                    tAtt = frmPKMMain.CurrentAttribute

                    ' The Nothing test is needed again, because this pass is not under the
                    ' flgSrchAtt guard alone.
                    If tAtt Is Nothing Then
                        GoTo SkipCurrentAtt3
                    End If

                    If tAtt.SysDef = True Then
                        If flgSrchSysDef = False Then
                            GoTo SkipCurrentAtt3
                        End If
                    End If

                    If tAtt.ValueEdit = False Then
                        If flgSrchReadOnly = False Then
                            GoTo SkipCurrentAtt3
                        End If
                    End If

                    Dim tRef As KMReference
                    Dim tRefList As KMReferenceList = tAtt.LocalReferenceList

                    ' Each reference can add up to four hits: name, path name, description, and
                    ' either the source attribute name or the embedded value.
                    For Each tRef In tRefList

                        'REFERENCE
                        'name
                        location = InStr(tRef.name, Me.cboFTFindWhat.Text, CompareMethod.Text)
                        If location <> 0 Then
                            ' The six-argument MatchPtr records the owning attribute and tEnt. In
                            ' this branch tEnt is Nothing, so the hit carries no entity.
                            Dim tMP As New MatchPtr(tRef, tRef.name, KMTextType.LocalName, tAtt, tEnt, tRef.name.Substring(location - 1, cboFTFindWhat.Text.Length))
                            MatchList.Add(tMP, Nothing, Nothing, Nothing)
                        End If

                        'source attribute name
                        If Not tRef.DirectSourceAttribute Is Nothing Then
                            ' A reference with a source attribute is matched on that attribute's
                            ' name. One without a source attribute is matched on its EmbeddedValue
                            ' instead, so only one of the two is ever tested per reference.
                            location = InStr(tRef.DirectSourceAttribute.Name, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(tRef, tRef.DirectSourceAttribute.Name, KMTextType.LocalSourceAttribute, tAtt, tEnt, tRef.DirectSourceAttribute.Name.Substring(location - 1, cboFTFindWhat.Text.Length))
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If
                        End If

                        ' The path name is tested whether or not a source attribute is set.
                        location = InStr(tRef.PathName, Me.cboFTFindWhat.Text, CompareMethod.Text)
                        If location <> 0 Then
                            Dim tMP As New MatchPtr(tRef, tRef.PathName, KMTextType.LocalSourcePathname, tAtt, tEnt, tRef.PathName.Substring(location - 1, cboFTFindWhat.Text.Length))
                            MatchList.Add(tMP, Nothing, Nothing, Nothing)
                        End If

                        'Embedded value
                        If tRef.DirectSourceAttribute Is Nothing Then
                            ' EmbeddedValue is only read when there is no source attribute, the
                            ' reverse of the test above.
                            location = InStr(tRef.EmbeddedValue, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(tRef, tRef.EmbeddedValue, KMTextType.LocalValue, tAtt, tEnt, tRef.EmbeddedValue.Substring(location - 1, cboFTFindWhat.Text.Length))
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If
                        End If

                        'Embedded Description
                        location = InStr(tRef.EmbeddedDescription, Me.cboFTFindWhat.Text, CompareMethod.Text)
                        If location <> 0 Then
                            Dim tMP As New MatchPtr(tRef, tRef.EmbeddedDescription, KMTextType.LocalDescription, tAtt, tEnt, tRef.EmbeddedDescription.Substring(location - 1, cboFTFindWhat.Text.Length))
                            MatchList.Add(tMP, Nothing, Nothing, Nothing)
                        End If
                    Next

' Target of the filter jumps for the current-attribute reference-field pass.
SkipCurrentAtt3:

                Else
                    ' In the entity branch the same reference fields are searched for every
                    ' attribute that passes the filters.
                    Dim tAttList As KMAttributeList = tEnt.AttributeList
                    For Each tAtt In tAttList

                        If tAtt.SysDef = True Then
                            If flgSrchSysDef = False Then
                                GoTo NextInList3
                            End If
                        End If

                        If tAtt.ValueEdit = False Then
                            If flgSrchReadOnly = False Then
                                GoTo NextInList3
                            End If
                        End If

                        'Variables
                        Dim tRef As KMReference

                        Dim tRefList As KMReferenceList = tAtt.LocalReferenceList
                        For Each tRef In tRefList

                            'REFERENCE
                            'name
                            location = InStr(tRef.name, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                ' Here tEnt is the entity being searched, so these hits do carry
                                ' their entity, unlike the no-entity branch.
                                Dim tMP As New MatchPtr(tRef, tRef.name, KMTextType.LocalName, tAtt, tEnt, tRef.name.Substring(location - 1, cboFTFindWhat.Text.Length))
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If

                            'source attribute
                            If Not tRef.DirectSourceAttribute Is Nothing Then
                                location = InStr(tRef.DirectSourceAttribute.Name, Me.cboFTFindWhat.Text, CompareMethod.Text)
                                If location <> 0 Then
                                    Dim tMP As New MatchPtr(tRef, tRef.DirectSourceAttribute.Name, KMTextType.LocalSourceAttribute, tAtt, tEnt, tRef.DirectSourceAttribute.Name.Substring(location - 1, cboFTFindWhat.Text.Length))
                                    MatchList.Add(tMP, Nothing, Nothing, Nothing)
                                End If
                            End If

                            'Direct Source Pathname
                            location = InStr(tRef.PathName, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(tRef, tRef.PathName, KMTextType.LocalSourcePathname, tAtt, tEnt, tRef.PathName.Substring(location - 1, cboFTFindWhat.Text.Length))
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If

                            'Embedded value
                            If tRef.DirectSourceAttribute Is Nothing Then
                                location = InStr(tRef.EmbeddedValue, Me.cboFTFindWhat.Text, CompareMethod.Text)
                                If location <> 0 Then
                                    Dim tMP As New MatchPtr(tRef, tRef.EmbeddedValue, KMTextType.LocalValue, tAtt, tEnt, tRef.EmbeddedValue.Substring(location - 1, cboFTFindWhat.Text.Length))
                                    MatchList.Add(tMP, Nothing, Nothing, Nothing)
                                End If
                            End If

                            'Embedded Description
                            location = InStr(tRef.EmbeddedDescription, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(tRef, tRef.EmbeddedDescription, KMTextType.LocalDescription, tAtt, tEnt, tRef.EmbeddedDescription.Substring(location - 1, cboFTFindWhat.Text.Length))
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If
                        Next


' Target of the filter jumps in the entity reference-field pass.
NextInList3:

                    Next
                End If
            End If

            'attributes
            If flgSrchAtt Then

                ' CurrentAttribute is read without a Nothing test. It cannot be Nothing here,
                ' because flgSrchAtt True with both tEnt and CurrentAttribute Nothing already left
                ' the call at the early guard.
                If tEnt Is Nothing Then
                    tAtt = frmPKMMain.CurrentAttribute

                    If tAtt.SysDef = True Then
                        If flgSrchSysDef = False Then
                            GoTo SkipCurrentAtt4
                        End If
                    End If

                    If tAtt.ValueEdit = False Then
                        If flgSrchReadOnly = False Then
                            GoTo SkipCurrentAtt4
                        End If
                    End If

                    Dim tCmtList As KMCommentList = tAtt.CommentList
                    ' Comment numbering for the attribute starts at 1.
                    i = 0
                    For Each CntCmt In tCmtList
                        i += 1
                        AddCommentToMatchList(tAtt, CntCmt.ToString, i, Nothing, Nothing)
                    Next

                    'DERIVATION
                    If Not NotEpisTreeAndU = False Then

                        ' Only the expressions' comments are handed on here. The expression text
                        ' itself was tested in the variables pass.
                        Dim dExp As KMDExp
                        Dim dList As KMAttDerivationExpressionList = tAtt.Derivation.ExpressionList
                        For Each dExp In dList

                            tCmtList = dExp.CommentList
                            Dim idx As Integer = 0
                            For Each CntCmt In tCmtList
                                idx += 1
                                AddCommentToMatchList(dExp, CntCmt.ToString, idx, Nothing, Nothing)
                            Next

                        Next
                    End If

' Target of the filter jumps for the current-attribute comment pass.
SkipCurrentAtt4:

                Else
                    ' For an entity, the comments of each filtered attribute and of its derivation
                    ' expressions are handed on.
                    Dim tAttList As KMAttributeList = tEnt.AttributeList
                    For Each tAtt In tAttList


                        If tAtt.SysDef = True Then
                            If flgSrchSysDef = False Then
                                GoTo nextinlist4
                            End If
                        End If

                        If tAtt.ValueEdit = False Then
                            If (flgSrchReadOnly = False) Then
                                GoTo nextinlist4
                            End If
                        End If

                        Dim tCmtList As KMCommentList = tAtt.CommentList
                        Dim idx As Integer = 0
                        For Each CntCmt In tCmtList
                            idx += 1
                            AddCommentToMatchList(tAtt, CntCmt.ToString, idx, Nothing, Nothing)
                        Next


                        'DERIVATION
                        If Not NotEpisTreeAndU = False Then

                            Dim dExp As KMDExp
                            Dim dList As KMAttDerivationExpressionList = tAtt.Derivation.ExpressionList
                            For Each dExp In dList

                                'comments
                                tCmtList = dExp.CommentList

                                ' The counter restarts for each expression's comment list.
                                idx = 0
                                For Each CntCmt In tCmtList
                                    idx += 1
                                    AddCommentToMatchList(dExp, CntCmt.ToString, idx, Nothing, Nothing)
                                Next

                            Next

                        End If
nextinlist4:

                    Next
                End If
            End If

            'REFERENCE FILES - ENTITY AND ATTRIBUTES IN LIST

            If tEnt Is Nothing Then
                ' In the no-entity branch, reference files are searched only under flgSrchAtt.
                ' CurrentAttribute is non-Nothing here for the same reason as in the comment pass.
                If flgSrchAtt Then
                    tAtt = frmPKMMain.CurrentAttribute

                    If tAtt.SysDef = True Then
                        If flgSrchSysDef = False Then
                            GoTo SkipCurrentAtt5
                        End If
                    End If

                    If tAtt.ValueEdit = False Then
                        If flgSrchReadOnly = False Then
                            GoTo SkipCurrentAtt5
                        End If
                    End If

                    Dim tRFileList As KMReferenceFileList = tAtt.ReferenceFileList
                    ' i restarts at 0, so the first file of the attribute is passed as index 1.
                    i = 0
                    For Each RefFile In tRFileList
                        i += 1
                        AddRefFileToMatchList(tAtt, RefFile, i, Nothing, Nothing)
                    Next

                    'DERIVATION
                    If Not NotEpisTreeAndU = False Then

                        Dim dExp As KMDExp
                        Dim dList As KMAttDerivationExpressionList = tAtt.Derivation.ExpressionList
                        ' Files attached to derivation expressions are searched only when
                        ' NotEpisTreeAndU is True.
                        For Each dExp In dList

                            tRFileList = dExp.ReferenceFileList
                            Dim idx As Integer = 0
                            For Each RefFile In tRFileList
                                idx += 1
                                AddRefFileToMatchList(dExp, RefFile, idx, Nothing, Nothing)
                            Next

                        Next

                    End If

' Target of the filter jumps for the current-attribute file pass.
SkipCurrentAtt5:

                End If
            Else

                ' The entity's own files are searched under the same flag that gates its name and
                ' comments.
                If Me.flgSrchEntities Then

                    Dim tRFileList As KMReferenceFileList = tEnt.ReferenceFileList
                    i = 0
                    For Each RefFile In tRFileList
                        i += 1
                        AddRefFileToMatchList(tEnt, RefFile, i, Nothing, Nothing)
                    Next
                End If


                If flgSrchAtt Then

                    Dim tAttList As KMAttributeList = tEnt.AttributeList
                    For Each tAtt In tAttList


                        If tAtt.SysDef = True Then
                            If flgSrchSysDef = False Then
                                GoTo nextinlist5
                            End If
                        End If

                        If tAtt.ValueEdit = False Then
                            If flgSrchReadOnly = False Then
                                GoTo nextinlist5
                            End If
                        End If

                        Dim tRFileList As KMReferenceFileList = tAtt.ReferenceFileList
                        ' i2 is declared inside the loop and restarts for each attribute, so file
                        ' numbers are per attribute.
                        Dim i2 As Integer = 0
                        For Each RefFile In tRFileList
                            i2 += 1
                            AddRefFileToMatchList(tAtt, RefFile, i2, Nothing, Nothing)
                        Next
                        'derivation
                        If Not NotEpisTreeAndU = False Then

                            Dim dExp As KMDExp
                            Dim dList As KMAttDerivationExpressionList = tAtt.Derivation.ExpressionList
                            For Each dExp In dList

                                ' tRFileList is reused for each expression's files. The
                                ' attribute's own list was already consumed above, so reassigning
                                ' it loses nothing.
                                tRFileList = dExp.ReferenceFileList
                                Dim idx As Integer = 0
                                For Each RefFile In tRFileList
                                    idx += 1
                                    AddRefFileToMatchList(dExp, RefFile, idx, Nothing, Nothing)
                                Next

                            Next

                        End If

' Target of the filter jumps in the entity file pass.
nextinlist5:

                    Next

                End If
            End If

            ' Sub-entities are walked whenever an entity is given. Recursion passes doGlobal
            ' False, so global variables are searched once, from the top-level call. Each
            ' sub-entity's hits are appended after its parent's.
            If Not tEnt Is Nothing Then

                Dim entx As KMEntity
                For Each entx In tEnt.SubEntityList
                    ' Each recursive call runs the full search on the sub-entity, including its
                    ' own system-defined check, which can end that call early. Each call also runs
                    ' its own SortMatchList before returning.
                    BuildMatchList(entx, False)
                Next

            End If

            ' A missing CurrentPKM returns here, so the final SortMatchList of that call does not
            ' run.
            If doGlobal Then

                If (Me.flgSrchGV) Then
                    If Me.CurrentPKM Is Nothing Then
                        Exit Sub
                    End If
                    ' LIPKM is set as a side effect and stays pointing at CurrentPKM after the
                    ' search. The loop below reads the global list through it.
                    Me.LIPKM = Me.CurrentPKM

                    Dim tGlobalRef As KMReference
                    For Each tGlobalRef In LIPKM.GlobalReferenceList

                        'REFERENCE
                        'name
                        location = InStr(tGlobalRef.name, Me.cboFTFindWhat.Text, CompareMethod.Text)
                        ' Global hits use the five-argument form with Global text types. They
                        ' record no attribute or entity parent.
                        If location <> 0 Then
                            Dim tMP As New MatchPtr(tGlobalRef, tGlobalRef.name, KMTextType.GlobalName, tGlobalRef.name.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                            MatchList.Add(tMP, Nothing, Nothing, Nothing)
                        End If

                        'source attribute name
                        If Not tGlobalRef.DirectSourceAttribute Is Nothing Then
                            ' The same rule as for local references applies: the source attribute
                            ' name is tested when one exists, and otherwise the embedded value is
                            ' tested.
                            location = InStr(tGlobalRef.DirectSourceAttribute.Name, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(tGlobalRef, tGlobalRef.DirectSourceAttribute.Name, KMTextType.GlobalSourceAttribute, tGlobalRef.DirectSourceAttribute.Name.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If
                        End If

                        location = InStr(tGlobalRef.PathName, Me.cboFTFindWhat.Text, CompareMethod.Text)
                        If location <> 0 Then
                            Dim tMP As New MatchPtr(tGlobalRef, tGlobalRef.PathName, KMTextType.GlobalSourcePathname, tGlobalRef.PathName.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                            MatchList.Add(tMP, Nothing, Nothing, Nothing)
                        End If

                        'Embedded value
                        If tGlobalRef.DirectSourceAttribute Is Nothing Then
                            location = InStr(tGlobalRef.EmbeddedValue, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(tGlobalRef, tGlobalRef.EmbeddedValue, KMTextType.GlobalValue, tGlobalRef.EmbeddedValue.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If
                        End If

                        'Embedded Description
                        location = InStr(tGlobalRef.EmbeddedDescription, Me.cboFTFindWhat.Text, CompareMethod.Text)
                        If location <> 0 Then
                            Dim tMP As New MatchPtr(tGlobalRef, tGlobalRef.EmbeddedDescription, KMTextType.GlobalDescription, tGlobalRef.EmbeddedDescription.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                            MatchList.Add(tMP, Nothing, Nothing, Nothing)
                        End If

                        'GLOBAL REFERENCES
                        'comments
                        Dim rCmtList As KMCommentList = tGlobalRef.EmbAttribute.CommentList
                        ' Global reference comments are passed with the reference as variable
                        ' parent and Nothing as attribute parent.
                        Dim idx As Integer = 0
                        For Each CntCmt In rCmtList
                            idx += 1
                            AddCommentToMatchList(tGlobalRef, CntCmt.ToString, idx, tGlobalRef, Nothing)
                        Next

                        'FILES
                        Dim rRefFileList As KMReferenceFileList = tGlobalRef.EmbAttribute.ReferenceFileList
                        idx = 0
                        For Each RefFile In rRefFileList
                            idx += 1
                            AddRefFileToMatchList(tGlobalRef, RefFile, idx, tGlobalRef, Nothing)
                        Next

                        'derivation
                        Dim dExp As KMDExp
                        ' Global derivation expressions are searched with no NotEpisTreeAndU test,
                        ' unlike local reference derivations in the entity branch.
                        Dim dList As KMAttDerivationExpressionList = tGlobalRef.EmbAttribute.Derivation.ExpressionList
                        For Each dExp In dList

                            'derivaiton
                            location = InStr(dExp.DExpression.ToString, Me.cboFTFindWhat.Text, CompareMethod.Text)
                            If location <> 0 Then
                                Dim tMP As New MatchPtr(dExp, dExp.DExpression.ToString, KMTextType.GlobalVarDerivationExpression, dExp.DExpression.ToString.Substring(location - 1, cboFTFindWhat.Text.Length), 0)
                                ' Only the variable parent is tagged, because a global reference
                                ' belongs to no attribute or entity.
                                tMP.ParentVariableTag = tGlobalRef
                                MatchList.Add(tMP, Nothing, Nothing, Nothing)
                            End If

                            'comments
                            Dim dCmtList As KMCommentList = dExp.CommentList
                            ' Numbering restarts per expression for comments, and again below for
                            ' files.
                            idx = 0
                            For Each CntCmt In dCmtList
                                idx += 1
                                AddCommentToMatchList(dExp, CntCmt.ToString, idx, tGlobalRef, Nothing)
                            Next

                            'files
                            Dim dRefFileList As KMReferenceFileList = dExp.ReferenceFileList
                            idx = 0
                            For Each RefFile In dRefFileList
                                idx += 1
                                AddRefFileToMatchList(dExp, RefFile, idx, tGlobalRef, Nothing)
                            Next

                        Next

                    Next
                End If
            End If

            ' Runs at the end of every call that gets this far, including each recursive one, so
            ' MatchList is sorted again as each sub-entity's hits are added. Calls that left
            ' through an Exit Sub skip it.
            SortMatchList()

        End With
    End Sub

#End Region
#End Region

End Class
