' Replaces the current search match in the model and then moves on, for the search form's Replace
' and Replace All buttons. Replace reads the match state that the form's find logic keeps in
' shared fields (MatchType, MatchParent, NextStart, MatchPosition, MatchText) and sends the edit
' down one of three paths. A match in a grid panel is edited through the cell editor and written
' back to the owning object. An attribute value is edited directly. Anything else renames the
' selected tree node and commits the new name, with rules for duplicate and empty names. After a
' replacement, Find Next is pressed to reach the next match, and Replace All relies on that by
' counting occurrences first and then pressing Replace that many times.
Imports C1.Win.C1FlexGrid
Imports ElbeVik
Imports episTree.viewtreemanager
Imports TXTextControl
Imports TXTextControl.DocumentServer
Imports TXTextControl.DocumentServer.PDF
Imports Microsoft.Office.Interop.Outlook
Imports System.IO
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one replacement at the current match. The later steps depend on MatchType, on
    ''' NextStart (a 0-based offset into the matched text) and on MatchPosition (a 1-based character
    ''' position), all set by the find logic before this runs.
    ''' </summary>
    Private Sub btnFTReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTReplace.Click
        Dim sATValue As String
        Dim CurrentFlexGrid As pnlGrid
        Dim bAdvance As Boolean = False
        ' MatchType picks the grid panel that holds the match. Types not listed here, such as
        ' attribute and entity names, leave both CurrentFlexGrid and sATValue as Nothing, so they
        ' skip the grid block and reach the tree-node rename further down.
        Select Case MatchType
            Case 0 ' no match yet (KMTextType starts at 1)
                Exit Sub
            Case KMTextType.Comment
                CurrentFlexGrid = Mainform.frmComments
            Case KMTextType.AttributeDerivationExpression, KMTextType.GlobalVarDerivationExpression, KMTextType.LocalVarDerivationExpression
                CurrentFlexGrid = Mainform.frmDerivation
            Case KMTextType.GlobalName, KMTextType.GlobalSourcePathname, KMTextType.GlobalValue, KMTextType.GlobalDescription
                CurrentFlexGrid = Mainform.frmGlobal
            Case KMTextType.LocalName, KMTextType.LocalSourcePathname, KMTextType.LocalValue, KMTextType.LocalDescription
                CurrentFlexGrid = Mainform.frmLocal
            Case KMTextType.RefFileAlias, KMTextType.RefFileNotes, KMTextType.RefFilePathname
                CurrentFlexGrid = Mainform.frmRefFile
            Case KMTextType.RefFileName
                MsgBox("The File Name is automatically generated from the File Path and cannot be edited.")
                Exit Sub
            Case KMTextType.AttributeValue
                ' sATValue only marks the value path as active, so the Try block below is entered
                ' with no grid. If the attribute's Value is Nothing, the match is handled by the
                ' tree-node path instead.
                sATValue = Mainform.CurrentAttribute.Value
        End Select

        ' SearchFlag is raised before any edit is made, and tmrSearchFlag is armed for 5000 ms on
        ' the normal exits below.
        Mainform.SearchFlag = True
        ' need to turn the program busy icon on
        Me.Cursor = Cursors.WaitCursor
        Dim iStart As Integer
        Dim aNameTxtBox As System.Windows.Forms.TextBox
        If CurrentFlexGrid Is Nothing And sATValue Is Nothing Then
            ' no replace text to act upon so return
        Else
            Try
                If Not CurrentFlexGrid Is Nothing Then
                    ' Opening the cell editor makes flexGrid.Editor hold the cell text. For every
                    ' type except comments, that editor is cast to a TextBox and edited in place.
                    CurrentFlexGrid.flexGrid.StartEditing()
                    Dim xCTL As Control
                    'The namebox is not the way to do this - but it is working
                    xCTL = CurrentFlexGrid.flexGrid.Editor
                    If MatchType = KMTextType.Comment Then
                        ' Comments are not edited through the cell editor. A throwaway TextBox
                        ' holds the comment's uText, found by the current grid row, only so the
                        ' match offset can be located. The actual change goes through
                        ' ReplaceInNoteText further down.
                        aNameTxtBox = New System.Windows.Forms.TextBox
                        aNameTxtBox.Text = Mainform.CurrentCommentList.Item(CurrentFlexGrid.flexGrid.Row).uText
                    Else
                        aNameTxtBox = CType(xCTL, System.Windows.Forms.TextBox)
                    End If
                    ' replace from the current position; a match only before it is not used
                    If InStr(NextStart + 1, aNameTxtBox.Text, cboFTFindWhat.Text, CompareMethod.Text) > 0 Then
                        ' Converts the 1-based InStr result into a 0-based index of the match. For
                        ' example, with text "abcabc", find "bc" and NextStart 2, the substring
                        ' "cabc" gives InStr 3, so iStart is 2+3-1 = 4.
                        iStart = NextStart + InStr(aNameTxtBox.Text.Substring(NextStart), cboFTFindWhat.Text, CompareMethod.Text) - 1
                    Else
                        ' There is no match at or after NextStart. The user is told, the timer is
                        ' armed and the cursor restored, and the handler leaves without changing
                        ' any text.
                        Mainform.frmTopOff()
                        Dim msg As String = TextCust.GetMessageText("frmSearch_FindWhat.1A")
                        Dim msg2 As String = TextCust.GetMessageText("frmSearch_FindWhat.1B")
                        Dim msg3 As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox(msg & cboFTFindWhat.Text & msg2, MsgBoxStyle.Information, msg3)
                        Mainform.frmTopOn()
                        tmrSearchFlag.Interval = 5000
                        tmrSearchFlag.Enabled = True
                        Me.Cursor = System.Windows.Forms.Cursors.Arrow
                        Exit Sub
                    End If
                    If MatchType = KMTextType.Comment Then
                        Dim commentlist As KMCommentList
                        Dim comobject As KMComment
                        Dim currentRow As Integer
                        ' A KMReference (a variable) keeps its comments on its EmbAttribute, while
                        ' other owners hold the comment list themselves. The reference-file cases
                        ' below use the same rule.
                        If MatchParent.GetType.FullName = "ElbeVik.KMReference" Then
                            commentlist = MatchParent.EmbAttribute.commentlist
                        Else
                            commentlist = MatchParent.commentlist
                        End If
                        ' The grid row is used directly as the index into the comment list, so
                        ' grid rows and list items must stay aligned.
                        currentRow = Mainform.frmComments.flexGrid.Row
                        comobject = commentlist.Item(currentRow)
                        CurrentFlexGrid.ReplaceInNoteText(comobject, cboFTReplaceWith.Text)
                        Mainform.frmComments.flexGrid.Row = currentRow
                        ' The row's UserData is cleared and the row invalidated so it is repainted
                        ' with the updated comment text.
                        Mainform.frmComments.flexGrid.Rows(currentRow).UserData = Nothing
                        Mainform.frmComments.flexGrid.Rows(currentRow).Invalidate()
                        MatchText = comobject.uText
                    Else
                        ' Selecting exactly Len(find) characters at iStart and assigning
                        ' SelectedText replaces only that occurrence. For example, "Rate x Rate"
                        ' with iStart 7, find "rate" and replacement "Fee" becomes "Rate x Fee".
                        aNameTxtBox.SelectionStart = iStart

                        aNameTxtBox.SelectionLength = Len(cboFTFindWhat.Text)

                        aNameTxtBox.SelectedText = cboFTReplaceWith.Text
                        MatchText = aNameTxtBox.Text
                    End If
                End If

                ' Reached for both grid and attribute-value replacements. It sends control through
                ' MarkModified and Find Next below instead of the tree-node path.
                bAdvance = True

                ' deals with name and value search and replace as well
                Select Case MatchType
                    Case KMTextType.AttributeName
                        If MatchParent.nameedit Then
                            MatchParent.name = aNameTxtBox.Text
                            MatchText = MatchParent.name
                        Else
                            MsgBox(Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.Name & " cannot be renamed.", MsgBoxStyle.Exclamation)
                        End If
                        Mainform.UpdateFormHeaders(KMGridType.NoGrid)
                    Case KMTextType.AttributeDescription
                        MatchParent.Description = aNameTxtBox.Text
                    Case KMTextType.AttributeDerivationExpression
                        MatchParent.DExpression = aNameTxtBox.Text
                        If CurrentFlexGrid.frmAtt IsNot Nothing Then
                            ' Recalculation runs only when the derivation panel has frmAtt set.
                            ' Afterwards the domain attribute values are refreshed from the first
                            ' property of the current model.
                            CurrentFlexGrid.calculateAttribueValue(Mainform.CurrentPKM, Mainform.CurrentEntity, Mainform.CurrentAttribute, True)
                            CurrentFlexGrid.updateDomainAttributeValues(Mainform.CurrentPKM.PropertyList.Item(2).Value, False, True)
                        End If
                    Case KMTextType.GlobalVarDerivationExpression, KMTextType.LocalVarDerivationExpression
                        MatchParent.DExpression = aNameTxtBox.Text
                        ' Variable derivations recalculate the attribute embedded in
                        ' MatchParentVariable, not the current attribute.
                        CurrentFlexGrid.calculateAttribueValue(Mainform.CurrentPKM, Mainform.CurrentEntity, MatchParentVariable.embAttribute, True)
                        CurrentFlexGrid.updateDomainAttributeValues(CurrentPKM.PropertyList(2).Value, True, True)
                    Case KMTextType.GlobalName
                        Dim grefGLOBAL As KMReference
                        grefGLOBAL = MatchParent
                        ' A global's UID is "G" followed by its name, so renaming only swaps the
                        ' part after the prefix.
                        If grefGLOBAL.UID.StartsWith("G") = True Then
                            grefGLOBAL.UID = "G" & aNameTxtBox.Text
                        End If
                        ' need to update the form heading in case the name of the variable we
                        ' are editing caused the heading to change
                        Mainform.UpdateFormHeaders(KMGridType.NoGrid)
                    Case KMTextType.GlobalSourcePathname
                        Dim grefGLOBAL As KMReference
                        grefGLOBAL = MatchParent
                        grefGLOBAL.PathName = aNameTxtBox.Text
                    Case KMTextType.GlobalValue
                        Dim grefGLOBAL As KMReference
                        grefGLOBAL = MatchParent
                        grefGLOBAL.EmbeddedValue = aNameTxtBox.Text
                        ' Derivations are pushed only when the derivation panel exists. The domain
                        ' values are refreshed in either case.
                        If Mainform.frmDerivation IsNot Nothing Then
                            Mainform.frmGlobal.updateDerivationFromVariable(grefGLOBAL.EmbAttribute, aNameTxtBox.Text)
                            Mainform.frmDerivation.updateDerivations()
                        End If
                        CurrentFlexGrid.updateDomainAttributeValues(Mainform.CurrentPKM.PropertyList.Item(2).Value, False, True)
                    Case KMTextType.GlobalDescription
                        Dim grefGLOBAL As KMReference
                        grefGLOBAL = MatchParent
                        grefGLOBAL.EmbeddedDescription = aNameTxtBox.Text
                    ' A local's UID is "L", then the name, then a 36-character Guid string.
                    ' Renaming keeps the trailing 36 characters. For example, "Lrate" plus a Guid,
                    ' renamed to "fee", becomes "Lfee" plus the same Guid.
                    Case KMTextType.LocalName
                        Dim grefLocal As KMReference
                        grefLocal = MatchParent
                        If grefLocal.UID.StartsWith("L") = True Then
                            'this splices between the beginning "L" and the ending Guid of local variables, so we can avoid adding an "L" if we look at their uid, unlike the global variables which's uid just switches the initial G for an L.
                            grefLocal.UID = "L" & aNameTxtBox.Text & grefLocal.UID.Substring(grefLocal.UID.Length - 36, 36)
                        End If
                        ' need to update the form heading in case the name of the variable we
                        ' are editing caused the heading to change
                        Mainform.UpdateFormHeaders(KMGridType.NoGrid)
                    Case KMTextType.LocalSourcePathname
                        Dim grefLocal As KMReference
                        grefLocal = MatchParent
                        grefLocal.PathName = aNameTxtBox.Text
                    Case KMTextType.LocalValue
                        Dim grefLocal As KMReference
                        grefLocal = MatchParent
                        grefLocal.EmbeddedValue = aNameTxtBox.Text
                        If Mainform.frmDerivation IsNot Nothing Then
                            ' As with globals, the new value is passed to derivations that use
                            ' this variable only when the derivation panel exists.
                            Mainform.frmLocal.updateDerivationFromVariable(grefLocal.EmbAttribute, aNameTxtBox.Text)
                            Mainform.frmDerivation.updateDerivations()
                        End If
                        CurrentFlexGrid.updateDomainAttributeValues(Mainform.CurrentPKM.PropertyList.Item(2).Value, False, True)
                    Case KMTextType.LocalDescription
                        Dim grefLocal As KMReference
                        grefLocal = MatchParent
                        grefLocal.EmbeddedDescription = aNameTxtBox.Text
                    Case KMTextType.Comment

                    Case KMTextType.RefFileAlias
                        Dim refList As KMReferenceFileList
                        If MatchParent.GetType.FullName = "ElbeVik.KMReference" Then
                            refList = MatchParent.EmbAttribute.ReferenceFileList
                        Else
                            refList = MatchParent.ReferenceFileList
                        End If
                        ' The reference-file grid row indexes the owner's ReferenceFileList, the
                        ' same way comment rows index the comment list.
                        refList.Item(Mainform.frmRefFile.flexGrid.Row).FileAlias = aNameTxtBox.Text
                    Case KMTextType.RefFileNotes
                        Dim refList As KMReferenceFileList
                        If MatchParent.GetType.FullName = "ElbeVik.KMReference" Then
                            refList = MatchParent.EmbAttribute.ReferenceFileList
                        Else
                            refList = MatchParent.ReferenceFileList
                        End If
                        refList.Item(Mainform.frmRefFile.flexGrid.Row).Notes = aNameTxtBox.Text
                    Case KMTextType.RefFilePathname
                        Dim refList As KMReferenceFileList
                        Dim intCurrentRow As Integer
                        If MatchParent.GetType.FullName = "ElbeVik.KMReference" Then
                            refList = MatchParent.EmbAttribute.ReferenceFileList
                        Else
                            refList = MatchParent.ReferenceFileList
                        End If
                        intCurrentRow = Mainform.frmRefFile.flexGrid.Row
                        refList.Item(intCurrentRow).Path = aNameTxtBox.Text
                        ' After the path changes, the grid's path column (4) and the derived
                        ' file-name column (2) are both rewritten. This is why the RefFileName
                        ' type above refuses direct edits.
                        Mainform.frmRefFile.flexGrid.SetData(intCurrentRow, 4, aNameTxtBox.Text)
                        Mainform.frmRefFile.flexGrid.SetData(intCurrentRow, 2, getFileName(aNameTxtBox.Text))
                    Case KMTextType.AttributeValue
                        Dim strStringPart1 As String = ""
                        Dim strStringPart2 As String
                        ' Requires valueedit on the selected node's object. When it is not set,
                        ' only the message is shown, but bAdvance stays True, so Find Next still
                        ' runs.
                        If Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.valueedit Then
                            ' MatchPosition is 1-based. The value is split there, and the first
                            ' occurrence at or after it is replaced. For example, "a-b-a" with
                            ' MatchPosition 5, find "a" and replacement "x" gives part1 "a-b-" and
                            ' part2 "a", producing "a-b-x".
                            If MatchPosition > 1 Then
                                strStringPart1 = Mainform.CurrentAttribute.Value.Substring(0, MatchPosition - 1)
                            End If
                            strStringPart2 = Mainform.CurrentAttribute.Value.Substring(MatchPosition - 1)
                            Mainform.CurrentAttribute.Value = Replace(strStringPart2, cboFTFindWhat.Text, cboFTReplaceWith.Text, 1, 1, CompareMethod.Text)
                            If strStringPart1.Length > 0 Then
                                Mainform.CurrentAttribute.Value = strStringPart1 & Mainform.CurrentAttribute.Value
                            End If
                            ' Refreshes the data view so the changed value is shown.
                            frmPKMMain.displayDataView()
                            MatchText = Mainform.CurrentAttribute.Value
                        Else
                            MsgBox(Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.Name & " cannot have it's value changed.", MsgBoxStyle.Exclamation)
                        End If

                    ' Types without a commit step leave bAdvance False, so they continue to the
                    ' tree-node rename instead of Find Next.
                    Case Else
                        bAdvance = False
                End Select

                ' Moves the search start forward by the replacement length minus one. For example,
                ' NextStart 4 with replacement "xyz" gives 6. An empty replacement at 0 would give
                ' -1, which is clamped to 0.
                NextStart += cboFTReplaceWith.Text.Length - 1
                If NextStart < 0 Then
                    NextStart = 0
                End If
                ' MatchPosition is kept equal to the new NextStart for the next Replace.
                MatchPosition = NextStart
                If MatchType <> KMTextType.AttributeValue Then
                    ' Highlights the inserted text in the grid cell, starting at iStart. Attribute
                    ' values have no grid, so they skip this step.
                    CurrentFlexGrid.highlightTextInRowCell(iStart, Len(cboFTReplaceWith.Text), TextHighlightStyle.SelectTextInCell)
                    CurrentFlexGrid.Focus()
                End If
                ' When the form is floating, the popup timer is started with a 1000 ms interval.
                If Not isDocked Then
                    tmrSearchPopup.Enabled = True
                    tmrSearchPopup.Interval = 1000
                End If
            Catch ex As Exception
            End Try
            ' Grid and value replacements leave here through Find Next, so the tree-node rename
            ' and the replace history below run only when the first block did nothing.
            If bAdvance = True Then
                Mainform.MarkModified()
                btnFTFindNext.PerformClick()
                tmrSearchFlag.Interval = 5000
                tmrSearchFlag.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
                Exit Sub
            End If

        End If
        ' Tree-node path. It handles entity and attribute names, variables and any type the grid
        ' block passed over.
        If Not Mainform.CurrentTreeDV.SelectedNode Is Nothing Then
            Dim intStart As Integer
            ' Checks case-insensitively, by upper-casing both strings, whether the node text
            ' contains the search text at all. The replacement itself starts from MatchPosition.
            intStart = Mainform.CurrentTreeDV.SelectedNode.Text.ToUpper.IndexOf(cboFTFindWhat.Text.ToUpper)
            If intStart > -1 Then
                Dim strStringPart1 As String = ""
                Dim strStringPart2 As String
                Dim iLevel As Integer

                'need to replace from from character = MatchPosition
                If MatchPosition > 1 Then
                    strStringPart1 = Mainform.CurrentTreeDV.SelectedNode.Text.Substring(0, MatchPosition - 1)
                End If
                ' part2 starts at the 1-based MatchPosition, and part1 is empty when MatchPosition
                ' is 1 or less. For example, "Tax Tax" with MatchPosition 5 gives part1 "Tax " and
                ' part2 "Tax". Replacing "tax" with "Fee" then yields "Tax Fee".
                strStringPart2 = Mainform.CurrentTreeDV.SelectedNode.Text.Substring(MatchPosition - 1)

                ' Entities and attributes get iLevel 0 and may be renamed only when NameEdit is
                ' set. The node text of other object types is always rewritten.
                If Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.GetType Is GetType(KMEntAttribute) OrElse _
                   Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.GetType Is GetType(KMEntity) Then
                    iLevel = 0
                Else
                    iLevel = 1
                End If

                If iLevel <> 0 OrElse Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.NameEdit Then
                    Mainform.CurrentTreeDV.SelectedNode.Text = _
                                Replace(strStringPart2, cboFTFindWhat.Text, cboFTReplaceWith.Text, _
                                          1, 1, CompareMethod.Text)
                    If strStringPart1.Length > 0 Then
                        Mainform.CurrentTreeDV.SelectedNode.Text = _
                                    strStringPart1 & Mainform.CurrentTreeDV.SelectedNode.Text
                    End If
                    'need to advance NextStart position for next time through cause we are replacing
                    MatchPosition += cboFTReplaceWith.Text.Length - 1
                    ' When the advanced MatchPosition passes the end of the new text, NextStart
                    ' follows it. For example, new text "Fee" (length 3) with MatchPosition 3 and
                    ' replacement "Fee" gives MatchPosition 5, so NextStart becomes 5.
                    If MatchPosition > Mainform.CurrentTreeDV.SelectedNode.Text.Length Then
                        NextStart = MatchPosition
                    End If
                    MatchText = Mainform.CurrentTreeDV.SelectedNode.Text
                End If

                Dim selNode As System.Windows.Forms.TreeNode
                Dim selTag As nTag
                Dim selType As System.Type
                Dim sSelection As String
                selNode = Mainform.CurrentTreeDV.SelectedNode
                selTag = selNode.Tag
                selType = selTag.kmObject.GetType
                sSelection = selType.Name

                ' Commits the node's new text to the model object, chosen by the type name of the
                ' node's kmObject.
                Select Case sSelection
                    Case "KMEntity"
                        ' An entity without NameEdit keeps its old name, and only the message is
                        ' shown.
                        If Mainform.CurrentEntity.NameEdit = True Then
                            Mainform.CurrentEntity.Name = Mainform.CurrentTreeDV.SelectedNode.Text
                        Else
                            MsgBox(Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.Name & " cannot be renamed.", MsgBoxStyle.Exclamation)
                        End If
                    Case "KMEntAttribute"
                        If Mainform.CurrentTreeDV.SelectedNode.Text.Length > 0 Then
                            If Mainform.CurrentAttribute.NameEdit = True Then
                                ' The duplicate test runs only for name matches. It compares names
                                ' case-insensitively against the other attributes of the current
                                ' entity and skips the attribute being renamed.
                                If MatchType = KMTextType.AttributeName Then
                                    For Each tattribute As KMEntAttribute In Mainform.CurrentEntity.AttributeList
                                        If String.Compare(tattribute.Name, Mainform.CurrentTreeDV.SelectedNode.Text, True) = 0 Then
                                            If tattribute IsNot Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject Then
                                                Mainform.frmTopOff()
                                                Dim msg As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1a")
                                                Dim msg2 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1b")
                                                Dim msg3 As String = TextCust.GetMessageText("MessageHeader")
                                                MsgBox("Duplicate name: " & Mainform.CurrentTreeDV.SelectedNode.Text, MsgBoxStyle.Information, msg3)
                                                ' On a duplicate, the node text is restored from the
                                                ' object's stored name. The handler then leaves
                                                ' without marking the model modified or moving to
                                                ' the next match.
                                                Mainform.CurrentTreeDV.SelectedNode.Text = Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.name
                                                Mainform.frmTopOn()
                                                Me.Cursor = Cursors.Default
                                                Exit Sub
                                            End If
                                        End If
                                    Next

                                End If
                                Mainform.CurrentAttribute.Name = Mainform.CurrentTreeDV.SelectedNode.Text
                            Else
                                MsgBox(Mainform.CurrentTreeDV.SelectedNode.Tag.kmobject.Name & " cannot be renamed.", MsgBoxStyle.Exclamation)
                            End If
                        Else
                            ' An empty name gets "ATT" plus one more than the largest numeric
                            ' suffix among existing "ATT" names. For example, ATT2 and ATT5 give
                            ' ATT6. A non-numeric suffix makes CInt throw, and that name is
                            ' skipped.
                            Dim AttID As Integer = 1
                            For Each AttObj As KMEntAttribute In Mainform.CurrentEntity.AttributeList
                                If AttObj.Name.StartsWith("ATT") Then
                                    Try
                                        If AttID <= CInt(AttObj.Name.Substring(3)) Then
                                            AttID = CInt(AttObj.Name.Substring(3)) + 1
                                        End If
                                    Catch ex As Exception

                                    End Try

                                End If
                            Next
                            Mainform.CurrentAttribute.Name = "ATT" & AttID.ToString
                        End If
                        ' The current attribute is saved so that the same attribute is made
                        ' current again after updateDerivations.
                        Dim selAttribute As KMEntAttribute = Mainform.CurrentAttribute
                        ' Run the derivations again since this could have
                        ' changed the names of some of them
                        If Not Mainform.frmDerivation Is Nothing Then
                            Mainform.frmDerivation.updateDerivations()
                        End If
                        Mainform.CurrentAttribute = selAttribute

                    Case "KMReference"
                        Dim grefGLOBAL As KMReference
                        grefGLOBAL = selTag.kmObject
                        ' isGlobalsTree decides whether the node is a local variable (UID "L" +
                        ' name + Guid) or a global one (UID "G" + name).
                        If Mainform.isGlobalsTree = False Then
                            ' UID length minus 37 (the prefix plus the 36-character Guid) is the
                            ' name length. For example, "Lrate" plus a Guid has length 41, giving
                            ' rlength 4 and name "rate".
                            Dim rlength As Integer = grefGLOBAL.UID.Length - 37
                            If rlength > 0 Then
                                ' The name is unchanged, so nothing is committed.
                                If grefGLOBAL.UID.Substring(1, rlength) = Mainform.CurrentTreeDV.SelectedNode.Text Then
                                    Exit Sub
                                End If
                            End If
                            Dim nameExists As Boolean = False
                            ' Duplicate names are checked case-sensitively among the current
                            ' attribute's local variables.
                            For Each LocalV As KMReference In Mainform.CurrentAttribute.LocalReferenceList
                                rlength = LocalV.UID.Length - 37
                                If rlength > 0 Then
                                    If LocalV.UID.Substring(1, rlength) = Mainform.CurrentTreeDV.SelectedNode.Text Then
                                        nameExists = True
                                    End If
                                End If
                            Next
                            If nameExists = False Then
                                If Mainform.CurrentTreeDV.SelectedNode.Text.Length > 0 Then
                                    grefGLOBAL.UID = "L" & Mainform.CurrentTreeDV.SelectedNode.Text & Guid.NewGuid.ToString
                                    grefGLOBAL.isSystemNamed = False
                                Else
                                    Dim LocalName As Integer = 1
                                    For Each LocalV As KMReference In Mainform.CurrentAttribute.LocalReferenceList
                                        rlength = LocalV.UID.Length - 37
                                        ' Only system-named "LLOCAL" UIDs are counted here. The
                                        ' name "LOCAL3" yields "3" through Substring(5), so the
                                        ' next name is LOCAL4. The result is one more than the
                                        ' largest suffix, or 1 when there is none.
                                        If LocalV.isSystemNamed And LocalV.UID.StartsWith("LLOCAL") Then
                                            Try
                                                If LocalName <= CInt(LocalV.UID.Substring(1, rlength).Substring(5)) Then
                                                    LocalName = CInt(LocalV.UID.Substring(1, rlength).Substring(5)) + 1
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    Next
                                    grefGLOBAL.UID = "LLOCAL" & LocalName.ToString & Guid.NewGuid.ToString
                                    grefGLOBAL.isSystemNamed = True
                                End If
                            Else
                                ' A duplicate name is reported, and the variable falls back to a
                                ' generated LLOCAL name. This count includes every "LLOCAL" UID,
                                ' whether or not it is system-named.
                                Mainform.frmTopOff()
                                Dim msg As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1a")
                                Dim msg2 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1b")
                                Dim msg3 As String = TextCust.GetMessageText("MessageHeader")
                                MsgBox(msg & Mainform.CurrentTreeDV.SelectedNode.Text & msg2, MsgBoxStyle.Information, msg3)
                                Mainform.frmTopOn()
                                Dim LocalName As Integer = 1
                                For Each LocalV As KMReference In Mainform.CurrentAttribute.LocalReferenceList
                                    rlength = LocalV.UID.Length - 37
                                    If LocalV.UID.StartsWith("LLOCAL") Then
                                        Try
                                            If LocalName <= CInt(LocalV.UID.Substring(1, rlength).Substring(5)) Then
                                                LocalName = CInt(LocalV.UID.Substring(1, rlength).Substring(5)) + 1
                                            End If
                                        Catch ex As Exception
                                        End Try

                                    End If
                                Next
                                grefGLOBAL.UID = "LLOCAL" & LocalName.ToString & Guid.NewGuid.ToString
                                grefGLOBAL.isSystemNamed = True
                            End If
                            ' The local panel's names are refreshed so they match the new UID.
                            If Not Mainform.frmLocal Is Nothing Then
                                Mainform.frmLocal.UpdateLocalVariablesNames()
                            End If
                        Else
                            ' The global's UID already matches the node text, so nothing changes.
                            If grefGLOBAL.UID = "G" & Mainform.CurrentTreeDV.SelectedNode.Text Then
                                Exit Sub
                            Else
                                Dim nameExists As Boolean = False
                                For Each GlobalV As KMReference In Mainform.CurrentPKM.GlobalReferenceList
                                    ' Length minus one strips only the "G" prefix, so the
                                    ' comparison is against the bare global name.
                                    Dim rlength As Integer = GlobalV.UID.Length - 1
                                    If rlength > 0 Then
                                        If GlobalV.UID.Substring(1, rlength) = Mainform.CurrentTreeDV.SelectedNode.Text Then
                                            nameExists = True
                                        End If
                                    End If
                                Next
                                If Mainform.CurrentTreeDV.SelectedNode.Text <> "" Then
                                    If nameExists = False Then
                                        grefGLOBAL.isSystemNamed = False
                                        grefGLOBAL.UID = "G" & Mainform.CurrentTreeDV.SelectedNode.Text
                                    Else
                                        Mainform.frmTopOff()
                                        Dim msg As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.1a")
                                        Dim msg2 As String = TextCust.GetMessageText("pnlGrid.flexGrid_AfterEdit.2b")
                                        Dim msg3 As String = TextCust.GetMessageText("MessageHeader")
                                        MsgBox(msg & Mainform.CurrentTreeDV.SelectedNode.Text & msg2, MsgBoxStyle.Information, msg3)
                                        Mainform.frmTopOn()
                                        ' A duplicate global gets "GGLOBAL" plus the next number
                                        ' across all "GGLOBAL" UIDs. For example, "GGLOBAL12"
                                        ' yields "12" through Substring(7), so the next name is
                                        ' GGLOBAL13.
                                        Dim GlobalName As Integer = 1
                                        For Each LocalV As KMReference In Mainform.CurrentPKM.GlobalReferenceList
                                            If LocalV.UID.StartsWith("GGLOBAL") Then
                                                Try
                                                    If (GlobalName <= CInt(LocalV.UID.Substring(7))) Then
                                                        GlobalName = CInt(LocalV.UID.Substring(7)) + 1
                                                    End If
                                                Catch ex As Exception
                                                End Try

                                            End If
                                        Next
                                        grefGLOBAL.UID = "GGLOBAL" & GlobalName.ToString
                                        grefGLOBAL.isSystemNamed = True
                                    End If
                                Else
                                    ' An empty name is numbered from system-named globals only.
                                    Dim GlobalName As Integer = 1
                                    For Each LocalV As KMReference In Mainform.CurrentPKM.GlobalReferenceList
                                        If LocalV.isSystemNamed And LocalV.UID.StartsWith("GGLOBAL") Then
                                            Try
                                                If GlobalName <= CInt(LocalV.UID.Substring(7)) Then
                                                    GlobalName = CInt(LocalV.UID.Substring(7)) + 1
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    Next
                                    grefGLOBAL.UID = "GGLOBAL" & GlobalName.ToString
                                    grefGLOBAL.isSystemNamed = True
                                End If
                                ' CurrentVariable is saved and restored around the panel refresh,
                                ' so the same variable stays current.
                                Dim selVariable As KMReference = Mainform.CurrentVariable
                                If Not Mainform.frmGlobal Is Nothing Then
                                    Mainform.frmGlobal.UpdateGlobalVariablesNames()
                                End If
                                Mainform.CurrentVariable = selVariable
                            End If
                        End If
                End Select ' select the kmobject
                ' After a tree rename, the model is marked modified and the search moves on to the
                ' next match.
                Mainform.MarkModified()
                btnFTFindNext.PerformClick()
            End If
        End If

        ' The timer and the replace-with history are handled here only when the grid and value
        ' block did not already leave through Find Next.
        tmrSearchFlag.Interval = 5000
        tmrSearchFlag.Enabled = True
        AddToReplaceWithList()
        ' need to turn the program busy icon off
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Goes to the first match and runs Replace once per occurrence counted in the match list;
    ''' Replace moves on with Find Next. The count is taken first, so replacement text that holds
    ''' the search text does not loop, and Scanning keeps Find Next from asking to wrap.
    ''' </summary>
    Private Sub btnFTReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTReplaceAll.Click
        ' Nothing is done without a loaded model or with an empty search text.
        If CurrentPKM Is Nothing OrElse cboFTFindWhat.Text = "" Then Exit Sub
        ' The match list is rebuilt, and Find Next then places the current match on the first
        ' item.
        InitMatchList()
        btnFTFindNext.PerformClick()
        Dim occurrences As Integer = 0
        ' For example, two matched items whose CountReplacements results are 2 and 1 give 3
        ' presses of Replace. A count of 0 skips the loop.
        For Each md As MatchPtr In MatchList
            occurrences += CountReplacements(CStr(md.TextItem), cboFTFindWhat.Text)
        Next
        ' Scanning is set only for the duration of the loop and cleared afterwards.
        Scanning = True
        For i As Integer = 1 To occurrences
            btnFTReplace.PerformClick()
        Next
        Scanning = False
    End Sub
End Class
