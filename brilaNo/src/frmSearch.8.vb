' Fills a two-column check grid with the comments and derivation-expression ("Rules ...") text of
' a model, either the model currently open or one named by a browsed file path, optionally keeping
' only entries that contain a search string. The click handler chooses the model into LTPKM,
' creates fresh commentText and dervexpText collections, and has the builder methods append
' pointer objects to them; it then filters those collections and writes them out as grid sections.
' The builders only append and read LTPKM, so LTPKM must be assigned and the collections created
' before any of them runs.
Imports ElbeVik
Imports C1.Win.C1FlexGrid

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'The following block of code claims various variables.

#Region "Go To Text sub GoToLT"

    ''' <summary>
    ''' Handles the list-text button: picks the text source, clears the grid, collects and filters
    ''' entries, then writes one grid section for each checked box.
    ''' </summary>
    Private Sub btnLTListText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLTListText.Click
        ' There are three cases. With no open model, nothing is set. If property 2 lacks the "KMM"
        ' prefix and property 48 names no existing file, the user is told, and the text box and
        ' property 48 both fall back to property 2, so the open model itself is listed. Otherwise
        ' the text box shows property 48.
        If Me.CurrentPKM Is Nothing Then
            ' No model is open, so the name and the browsed flag keep their values.
        ElseIf Not Me.CurrentPKM.PropertyList(2).Value.startswith("KMM") And Not IO.File.Exists(Me.CurrentPKM.PropertyList(48).Value) Then
            Mainform.frmTopOff()
            Dim msgString1 As String = TextCust.GetMessageText("frmSearch.1")
            Dim msgString2 As String = TextCust.GetMessageText("frmSearch_InitializeCheckBoxes.2")
            Dim msgHeader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(msgString1 & Me.CurrentPKM.PropertyList(48).Value & msgString2, MsgBoxStyle.Information, msgHeader)
            Mainform.frmTopOn()
            Me.txtLTKMName.Text = Me.CurrentPKM.PropertyList(2).Value

            Me.CurrentPKM.PropertyList(48).Value = Me.CurrentPKM.PropertyList(2).Value
            Me.flgBrowsedText = False
        Else

            ' The list counts as browsed only when property 2 lacks the prefix and property 48
            ' differs from it. For example, "A.x" with "B.x" gives browsed, while equal values
            ' list the open model.
            Me.txtLTKMName.Text = Me.CurrentPKM.PropertyList(48).Value
            If Not Me.CurrentPKM.PropertyList(2).Value.startswith("KMM") And Not Me.CurrentPKM.PropertyList(48).Value.Equals(Me.CurrentPKM.PropertyList(2).Value) Then
                Me.flgBrowsedText = True
            Else
                Me.flgBrowsedText = False
            End If
        End If

        ' With no open model the flag keeps its value from the previous click, so the method
        ' carries on only if that earlier value was True.
        If Not Me.flgBrowsedText And Me.CurrentPKM Is Nothing Then Exit Sub

        ' The grid is emptied before the browsed path is checked, so a failed check below leaves
        ' it blank.
        Me.fgLTListDisplay.ScrollBars = ScrollBars.None
        GUIModules.RemoveAllRows(Me.fgLTListDisplay)
        Me.fgLTListDisplay.ScrollBars = ScrollBars.Both

        ' A browsed path that does not exist ends the method here with a message.
        If Me.flgBrowsedText AndAlso Not IO.File.Exists(Me.txtLTKMName.Text) Then
            Me.Mainform.frmTopOff()
            Dim msgString1 As String = TextCust.GetMessageText("frmSearch.1")
            Dim msgString2 As String = TextCust.GetMessageText("frmSearch_btnLIListItems_Click.1")
            Dim msgHeader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(msgString1 & Me.txtLTKMName.Text & msgString2, MsgBoxStyle.Information, msgHeader)
            Me.Mainform.frmTopOn()
            Exit Sub
        End If

        ' Column 0 holds the check boxes and column 1 the text. Only the check column is editable,
        ' and that is switched off again below for a browsed model.
        Me.fgLTListDisplay.Cols(0).AllowSorting = False
        Me.fgLTListDisplay.Cols(1).AllowSorting = False
        Me.fgLTListDisplay.Cols(0).AllowEditing = True
        Me.fgLTListDisplay.Cols(1).AllowEditing = False

        ' A browsed model is taken from the main form's opened models when found there; otherwise
        ' it is loaded from the path as a new PKM. Either way, every builder below reads LTPKM.
        If Me.flgBrowsedText = False Then
            Me.LTPKM = Me.CurrentPKM
        Else
            Me.LTPKM = Me.Mainform.findOpenedPKM(Me.txtLTKMName.Text)
            If Me.LTPKM Is Nothing Then
                Me.LTPKM = New ElbeVik.PKM(Me.txtLTKMName.Text, False)
            End If
            Me.fgLTListDisplay.Cols(0).AllowEditing = False
        End If

        ' A new collection is made on each click, so entries from an earlier click are not
        ' repeated. Entity-tree comments come first and global-reference comments after them.
        If Me.cbxLTComments.CheckState = CheckState.Checked Then
            Me.commentText = New Collection
            Me.BuildCommentList(Me.LTPKM.RootEntity)
            Me.BuildCommentListForGlobalVariables()

        End If

        If Me.cbxLTDervExps.CheckState = CheckState.Checked Then
            Me.dervexpText = New Collection
            Me.BuildDervexpList(Me.LTPKM.RootEntity)
            Me.BuildDervexpListForGlobals()
        End If
        ' Declared here because it is the For Each variable of the derivation filter further down.
        Dim i As DExpPtr
        ' With search text, entries whose text lacks it are removed. InStr with CompareMethod.Text
        ' ignores case and returns 0 when the text is absent, and an empty search box keeps every
        ' entry.
        If Me.cbxLTComments.CheckState = CheckState.Checked And Me.txtLTListText.Text <> "" Then
            Dim j As Integer = 0
            Dim posComm As Integer
            For Each c As CommentPtr In Me.commentText
                ' j tracks the 1-based position of the current item. After Remove(j) the next item
                ' shifts into position j, so j steps back one: removing item 2 of 4 leaves j at 1,
                ' and the next item is counted as 2.
                j += 1
                posComm = InStr(c.CommentText, Me.txtLTListText.Text, CompareMethod.Text)
                If posComm = 0 Then
                    'Don't add to listing.
                    Me.commentText.Remove(j)
                    j -= 1
                End If
            Next
        End If

        If Me.cbxLTDervExps.CheckState = CheckState.Checked And Me.txtLTListText.Text <> "" Then
            Dim j As Integer = 0
            Dim posDerv As Integer
            For Each i In Me.dervexpText
                j += 1
                posDerv = InStr(i.DerivationExpressionText, Me.txtLTListText.Text, CompareMethod.Text)
                If posDerv = 0 Then
                    'Don't add to listing.
                    Me.dervexpText.Remove(j)
                    j -= 1
                End If
            Next
        End If

        ' k is the grid row being written, starting at 1. A row count above 1 means an earlier
        ' section already wrote rows, so a dashed separator row goes in first.
        Dim k As Integer = 1
        If Me.cbxLTComments.CheckState = CheckState.Checked Then
            If Me.fgLTListDisplay.Rows.Count > 1 Then
                k += 1
                Me.fgLTListDisplay.Rows.Add()
                Me.fgLTListDisplay.SetData(k, 1, dashes, True)
                k += 1
            End If

            ' Section heading row, left unchecked unless every entry below turns out to be marked.
            Me.fgLTListDisplay.Rows.Add()
            Me.fgLTListDisplay.SetData(k, 1, "Comments ...", True)
            Me.fgLTListDisplay.SetCellCheck(k, 0, CheckEnum.Unchecked)
            Dim allChecked As Boolean = True

            ' Each entry gets an indented row whose check mirrors its Mark flag, and any unmarked
            ' entry keeps the heading unchecked.
            For commentNum As Integer = 1 To Me.commentText.Count
                k += 1
                Me.fgLTListDisplay.Rows.Add()
                Me.fgLTListDisplay.SetData(k, 1, "   " & Me.commentText(commentNum).CommentText)
                If Me.commentText(commentNum).Mark Then
                    Me.fgLTListDisplay.SetCellCheck(k, 0, CheckEnum.Checked)
                Else
                    Me.fgLTListDisplay.SetCellCheck(k, 0, CheckEnum.Unchecked)
                    allChecked = False
                End If
            Next
            ' k minus the entry count is the heading row: with the heading at row 1 and three
            ' comments at rows 2 to 4, k is 4 and 4 - 3 = 1. An empty section leaves the heading
            ' unchecked.
            If allChecked = True And Me.commentText.Count > 0 Then
                Me.fgLTListDisplay.SetCellCheck(k - (Me.commentText.Count), 0, CheckEnum.Checked)
            End If
        End If

        ' Uses the same layout as the comment section. After three comments the row count exceeds
        ' 1, so k moves to 5 for the separator and 6 for the "Rules ..." heading.
        If Me.cbxLTDervExps.CheckState = CheckState.Checked Then
            If Me.fgLTListDisplay.Rows.Count > 1 Then
                k += 1
                Me.fgLTListDisplay.Rows.Add()
                Me.fgLTListDisplay.SetData(k, 1, dashes, True)
                k += 1
            End If
            Me.fgLTListDisplay.Rows.Add()
            Me.fgLTListDisplay.SetData(k, 1, "Rules ...", True)
            Me.fgLTListDisplay.SetCellCheck(k, 0, CheckEnum.Unchecked)
            Dim allChecked As Boolean = True

            For derivNum As Integer = 1 To Me.dervexpText.Count
                k += 1
                Me.fgLTListDisplay.Rows.Add()
                Me.fgLTListDisplay.SetData(k, 1, "   " & Me.dervexpText(derivNum).DerivationExpressionText)
                If Me.dervexpText(derivNum).Mark Then
                    Me.fgLTListDisplay.SetCellCheck(k, 0, CheckEnum.Checked)
                Else
                    Me.fgLTListDisplay.SetCellCheck(k, 0, CheckEnum.Unchecked)
                    allChecked = False
                End If
            Next
            If allChecked = True And Me.dervexpText.Count > 0 Then
                Me.fgLTListDisplay.SetCellCheck(k - (Me.dervexpText.Count), 0, CheckEnum.Checked)
            End If
        End If

        ' Focus moves to the grid once all rows are written.
        Me.fgLTListDisplay.Select()
    End Sub


    ''' <summary>
    ''' Appends an ItemPtr for each comment on each global reference's embedded attribute, and for
    ''' each comment on that attribute's derivation expressions. Every pointer records its
    ''' reference, and derivation comments also record their expression. The index restarts at 1 for
    ''' each attribute and each expression.
    ''' </summary>
    Private Sub BuildCommentListForGlobalVariablesForGoToLT()


        Dim globalVariable As KMReference
        Dim KMR As KMReferenceList = Me.LTPKM.GlobalReferenceList

        For Each globalVariable In KMR
            Dim comments As KMCommentList = globalVariable.EmbAttribute.CommentList

            Dim i As Integer = 0
            Dim comment As KMComment
            Dim itemPointer As ItemPtr
            For Each comment In comments
                i += 1
                itemPointer = New ItemPtr(comment, globalVariable.EmbAttribute, i)
                itemPointer.ParentVariableTag = globalVariable
                Me.commentText.Add(itemPointer)
            Next

            ' if not derived, show inheritance?
            Dim dervExpList As KMAttDerivationExpressionList = globalVariable.EmbAttribute.Derivation.ExpressionList

            Dim dervExp As KMDExp
            For Each dervExp In dervExpList
                Dim h As Integer = 0
                For Each comment In dervExp.CommentList
                    h += 1
                    Dim itemPtr2 As New ItemPtr(comment, globalVariable.EmbAttribute, h)
                    itemPtr2.ParentVariableTag = globalVariable
                    itemPtr2.ParentDerivationTag = dervExp
                    Me.commentText.Add(itemPtr2)
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Makes the same walk as the GoToLT variant but appends CommentPtr objects. Derivation
    ''' comments get the reference tag but no expression tag. The click handler sets LTPKM and
    ''' creates commentText before calling this.
    ''' </summary>
    Private Sub BuildCommentListForGlobalVariables()


        Dim globalVariable As KMReference
        Dim KMR As KMReferenceList = Me.LTPKM.GlobalReferenceList

        For Each globalVariable In KMR
            Dim comments As KMCommentList = globalVariable.EmbAttribute.CommentList

            Dim i As Integer = 0
            Dim comment As KMComment
            Dim cmtItemPtr As CommentPtr
            For Each comment In comments
                i += 1
                cmtItemPtr = New CommentPtr(comment, i)
                cmtItemPtr.ParentVariableTag = globalVariable
                Me.commentText.Add(cmtItemPtr)
            Next

            ' if not derived, show inheritance?
            Dim dervExpList As KMAttDerivationExpressionList = globalVariable.EmbAttribute.Derivation.ExpressionList

            Dim dervExp As KMDExp
            For Each dervExp In dervExpList
                Dim h As Integer = 0
                For Each comment In dervExp.CommentList
                    h += 1
                    Dim cmtItemPtr2 As New CommentPtr(comment, h)
                    cmtItemPtr2.ParentVariableTag = globalVariable
                    Me.commentText.Add(cmtItemPtr2)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Walks depth-first. It takes the entity's own comments, then for each attribute its comments,
    ''' derivation-expression comments and local-reference comments, and only after all attributes,
    ''' each sub-entity in turn.
    ''' </summary>
    Private Sub BuildCommentList(ByVal ParentEntity As KMEntity)
        ' parse entity narrative, attribute narrative strings. 
        ' Attribute defining text?

        Dim subEntList As KMEntityList = ParentEntity.SubEntityList
        Dim attList As KMAttributeList = ParentEntity.AttributeList
        Dim commentlist As KMCommentList
        Dim comment As KMComment
        ' i numbers the entity's own comments from 1.
        Dim i As Integer
        ' entity comment layer
        commentlist = ParentEntity.CommentList
        For Each comment In commentlist
            i += 1
            Dim cmtItemPtr As New CommentPtr(comment, i)
            Me.commentText.Add(cmtItemPtr)
        Next


        ' Attribute Comment layer
        Dim j 'count of attribute comments for comment ptr
        Dim attribute As KMEntAttribute
        Dim dervExp As KMDExp
        Dim k As Integer
        Dim dervExpList As KMAttDerivationExpressionList
        Dim reference As KMReference
        Dim locRefList As KMReferenceList
        ' j and k are not reset between attributes, so their numbering runs on across all
        ' attributes of one entity. j has no declared type, so it is an Object that starts as
        ' Nothing and becomes 1 on the first increment. All counters are locals, so each recursive
        ' call starts again at 1.
        For Each attribute In attList
            commentlist = attribute.CommentList
            For Each comment In commentlist
                j += 1
                Dim cmtItemPtr As New CommentPtr(comment, j)
                Me.commentText.Add(cmtItemPtr)
            Next
            dervExpList = attribute.Derivation.ExpressionList

            For Each dervExp In dervExpList
                commentlist = dervExp.CommentList
                For Each comment In commentlist
                    k = k + 1
                    Dim cmtItemPtr As New CommentPtr(comment, k)
                    Me.commentText.Add(cmtItemPtr)
                Next
            Next

            ' Only local-reference comments are tagged with their reference. h restarts for each
            ' reference and m for each of its derivation expressions.
            locRefList = attribute.LocalReferenceList
            For Each reference In locRefList
                Dim h As Integer = 0
                commentlist = reference.EmbAttribute.CommentList
                For Each comment In commentlist
                    h += 1
                    Dim cmtItemPtr As New CommentPtr(comment, h)
                    cmtItemPtr.ParentVariableTag = reference
                    Me.commentText.Add(cmtItemPtr)
                Next

                ' NO Lookups in Comments would have to create ptr with entity...

                ' if not derived, show inheritance?
                Dim refDervExpList As KMAttDerivationExpressionList = reference.EmbAttribute.Derivation.ExpressionList
                For Each dervExp In refDervExpList
                    Dim m As Integer = 0
                    For Each comment In dervExp.CommentList
                        m += 1
                        Dim cmtItemPtr As New CommentPtr(comment, m)
                        Me.commentText.Add(cmtItemPtr)
                    Next
                Next
            Next
        Next

        Dim subEntity As KMEntity
        ' Because recursion comes last, a parent's comments always precede those of its
        ' sub-entities in the list.
        For Each subEntity In subEntList
            BuildCommentList(subEntity)
        Next

    End Sub


    ''' <summary>
    ''' Appends one DExpPtr for each derivation expression of each global reference, tagged with
    ''' that reference. Without an LTPKM nothing is added.
    ''' </summary>
    Private Sub BuildDervexpListForGlobals()
        ' parse entity narrative, attribute narrative strings. 
        ' Attribute defining text?
        Dim k As Integer
        ' Nothing is added when there is no model to list.
        If Me.LTPKM Is Nothing Then

        Else

            ' k runs across all global references without resetting, so two references with two
            ' expressions each give indexes 1 to 4.
            k = 0
            Dim var As KMReference
            Dim varList As KMReferenceList = Me.LTPKM.GlobalReferenceList

            Dim dervExp As KMDExp
            Dim dervExpList As KMAttDerivationExpressionList

            For Each var In varList
                ' if not derived, show inheritance?
                dervExpList = var.EmbAttribute.Derivation.ExpressionList
                For Each dervExp In dervExpList
                    k += 1
                    Dim dervExpPtr As New DExpPtr(dervExp, k)
                    dervExpPtr.parentVariableTag = var
                    Me.dervexpText.Add(dervExpPtr)
                Next
            Next
        End If

    End Sub


#End Region
End Class
