' Finds the next or previous occurrence of the search text in a model's entities, attributes,
' derivation expressions, global and local variables, comments and reference files, then moves the
' main form's tree and grids to show it. FindWhat builds a list of candidates once, through
' SetSearchFlags and BuildMatchList, and reuses it on later calls until the model changes or the
' list is emptied again. Inside the current candidate, MatchText and MatchPosition record where
' the last hit was. When that text has no further hit, RetrieveNextMatch is called. The closing
' Select Case on MatchType chooses the tree node, grid row and grid column that hold the hit, then
' calls HighlightSelectedText on the form that shows it.
#Region " Imports "

Imports System
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms


#End Region


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

#Region " Instance Data "

#End Region

#Region " Subs and Functions "

#Region " Control Utilities "

#Region " open and close  "


    ''' <summary>
    ''' Runs one Find step. Its state lives in form fields that persist between calls, such as
    ''' MatchList, MatchText, MatchPosition, MatchType and MatchParent, so each call continues from
    ''' where the previous one stopped. Nothing at all happens when CurrentPKM is Nothing.
    ''' </summary>
    Private Sub FindWhat()
        ' In the forward branch this holds InStr's 1-based result, which is 0 when there is no
        ' hit. In the backward branch it holds the 0-based start of the hit.
        Dim FoundPosition As Integer

        ' The previous comment selection is cleared first, so an old highlight does not stay on
        ' screen even when this call ends early with the not-found message.
        Me.ClearLastCommentSelection()
        If Not CurrentPKM Is Nothing Then

            ' Comparing the source XML of the last searched model with the current one detects a
            ' switch to another or changed model. The old MatchList refers to objects of that
            ' other model, so an empty collection forces the rebuild below. While LIPKM is still
            ' Nothing, the existing list is kept.
            If Not LIPKM Is Nothing _
            AndAlso Not LIPKM.pr_SourceNode.InnerXml = CurrentPKM.pr_SourceNode.InnerXml Then
                MatchList = New Microsoft.VisualBasic.Collection
            End If
            ' Remembered so that the next call can make the comparison above.
            LIPKM = CurrentPKM

            Me.UpdateBackcolor()

            Dim bGlobalType As Boolean = False

            ' An empty list means a fresh search. That happens on the first call, after a model
            ' change, or after InitMatchList has reset the list. A non-empty list is reused, so
            ' repeated Find clicks walk through it instead of rebuilding it.
            If MatchList.Count = 0 Then
                CurrentTree = frmPKMMain.TreeViewDataView
                ' The scope checkboxes choose where BuildMatchList starts. Either the whole model
                ' is searched from its root entity, or only the current entity. When neither box
                ' is checked, the tree root is Nothing and the current attribute is also cleared.
                If cbxFTAllEntsAtts.CheckState = CheckState.Checked Then
                    SearchTreeRoot = frmPKMMain.CurrentPKM.RootEntity
                ElseIf cbxFTCurrentEntity.CheckState = CheckState.Checked Then
                    SearchTreeRoot = frmPKMMain.CurrentEntity
                Else
                    SearchTreeRoot = Nothing
                    frmPKMMain.CurrentAttribute = Nothing
                End If

                Me.SetSearchFlags()
                BuildMatchList(SearchTreeRoot, True)

                ' Nothing in the chosen scope matched. The list state is reset and a message shows
                ' the search text placed between two localized message parts. The method then
                ' returns without moving any selection. The main form's frmTopOff and frmTopOn
                ' calls bracket the message box.
                If MatchList.Count = 0 Then
                    Me.InitMatchList()
                    Mainform.frmTopOff()
                    MsgBox(TextCust.GetMessageText("frmSearch_FindWhat.1A") & cboFTFindWhat.Text & TextCust.GetMessageText("frmSearch_FindWhat.1B"), MsgBoxStyle.Information, TextCust.GetMessageText("MessageHeader"))
                    Mainform.frmTopOn()
                    Exit Sub
                End If
                ' Replace is enabled only when Direction is exactly 1, and Replace All only when
                ' MatchIndex is 1. NextStart starts at 0 for the new list.
                If Direction = 1 Then
                    btnFTReplace.Enabled = True
                End If
                Me.NextStart = 0
                If MatchIndex = 1 Then
                    btnFTReplaceAll.Enabled = True
                End If

                ' Keeps the Substring and Length calls below from failing on a Nothing text.
                If MatchText Is Nothing Then
                    MatchText = ""
                End If
            End If

            ' When the search flags include fixed items or fixed values, the matching view options
            ' are switched on so the hit can be shown. The same step is repeated after the search
            ' position moves.
            If flgSrchSysDef Then
                Mainform.ViewFixedItemsToolStripMenuItem.Checked = True
            End If
            If flgSrchReadOnly Then
                Mainform.ViewFixedValuesToolStripMenuItem.Checked = True
            End If


            ' If the user has selected a different tree node since the last hit, the search
            ' continues from that selection rather than inside the old text. The node's Tag and
            ' its kmobject member are read late-bound.
            If Not frmPKMMain.CurrentTreeDV.SelectedNode Is Nothing _
             AndAlso MatchParent IsNot frmPKMMain.CurrentTreeDV.SelectedNode.Tag.kmobject Then
                MatchNextNodeFromSelection()
            ElseIf Direction > 0 Then
                ' Substring throws for a start index greater than Length, so that case counts as
                ' no hit. A start equal to Length gives an empty string, for which InStr returns
                ' 0.
                If Me.MatchPosition > MatchText.Length Then
                    FoundPosition = 0
                Else
                    MatchSubString = MatchText.Substring(Me.MatchPosition)
                    FoundPosition = InStr(MatchSubString, cboFTFindWhat.Text, CompareMethod.Text)
                End If
                ' There is no further hit in this text, so RetrieveNextMatch is called and
                ' NextStart goes back to 0.
                If FoundPosition = 0 Then
                    RetrieveNextMatch()
                    NextStart = 0
                Else
                    ' Advance position of last search to the match
                    Me.MatchPosition = Me.MatchPosition + FoundPosition
                    ' NextStart follows the new position so that both fields agree.
                    Me.NextStart = Me.MatchPosition
                End If
            Else
                ' Backward search. A window that ends just before index MatchPosition-1, the
                ' 0-based start of the current hit, grows leftward by one character per pass. The
                ' first window that contains the search text must have gained it through its new
                ' leftmost character, so that character is where the previous hit starts. Example:
                ' MatchText "abcabc", find "bc", MatchPosition 5. The windows are "a" (index 3),
                ' then "ca" (index 2), then "bca" (index 1), which matches at ctr 4. FoundPosition
                ' is 5-4=1, and MatchPosition becomes 2, the 1-based start of the first "bc".
                Dim ctr As Integer = 0
                Dim bFound As Boolean = False
                Dim SearchText As String
                ' With MatchPosition below 2 the loop does not run, bFound stays False, and
                ' RetrieveNextMatch is called. Each window ends at index MatchPosition-2, so a hit
                ' that would reach the current hit's first character is never found.
                For ctr = 2 To Me.MatchPosition
                    SearchText = MatchText.Substring(Me.MatchPosition - ctr, ctr - 1)
                    FoundPosition = InStr(SearchText, cboFTFindWhat.Text, CompareMethod.Text)
                    If FoundPosition > 0 Then
                        FoundPosition = Me.MatchPosition - ctr
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    RetrieveNextMatch()
                Else
                    ' Stored in the same 1-based form the forward branch uses, so the direction
                    ' can change between calls.
                    Me.MatchPosition = FoundPosition + 1
                End If
            End If

            ' Repeated because the step above may have moved to another entry of the list.
            If flgSrchSysDef Then
                Mainform.ViewFixedItemsToolStripMenuItem.Checked = True
            End If

            If flgSrchReadOnly Then
                Mainform.ViewFixedValuesToolStripMenuItem.Checked = True
            End If


            ' Highlight the located text
            Select Case MatchType
                ' Each MatchType first selects the owner of the hit in the main form. Grid-based
                ' types then set the grid column that holds that kind of text before calling
                ' HighlightSelectedText on the form that shows it. For an entity, the tree gets
                ' focus, and any open local or global grid has its selection cleared.
                Case KMTextType.EntityName
                    Me.UpdateBackcolor()
                    Me.SelectKMEntity(MatchParent)
                    CurrentTree.select()
                    If Not frmPKMMain.frmLocal Is Nothing Then
                        frmPKMMain.frmLocal.clearLocalSelection()
                    End If
                    If Not frmPKMMain.frmGlobal Is Nothing Then
                        frmPKMMain.frmGlobal.clearGlobalSelection()
                    End If
                Case KMTextType.AttributeName
                    Me.UpdateBackcolor()
                    ' The attributes view is switched on here except when the application type is
                    ' evmeTra. After selection, includeInGroup adds the attribute to the model's
                    ' current group.
                    If (frmPKMMain.AppType <> ApplicationType.evmeTra) Then
                        frmPKMMain.ViewAttributesToolStripMenuItem.Checked = True
                    End If
                    Me.SelectKMEntAttribute(MatchParent.ParentObject, MatchParent)
                    CurrentTree.select()
                    MatchParent.includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                Case KMTextType.AttributeValue
                    ' For a value hit, the attributes view is switched on regardless of
                    ' application type.
                    frmPKMMain.ViewAttributesToolStripMenuItem.Checked = True
                    Me.UpdateBackcolor()
                    Me.SelectKMEntAttribute(MatchParent.ParentObject, MatchParent)
                    ' Only one attribute value is tinted at a time. The control of the previously
                    ' light-highlighted node goes back to the window color before the selected
                    ' node's control gets InactiveBorder.
                    If Not CurrentTree.previousLightHighlightedNode Is Nothing _
                     AndAlso Not CurrentTree.previousLightHighlightedNode.tag.childControl Is Nothing Then
                        CurrentTree.previousLightHighlightedNode.tag.childControl.backcolor = SystemColors.Window
                    End If
                    CurrentTree.selectedNode.tag.childControl.backcolor = SystemColors.InactiveBorder
                    MatchParent.includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                ' A description hit only adds the attribute to the current group. No node or grid
                ' row is selected.
                Case KMTextType.AttributeDescription
                    MatchParent.includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                Case KMTextType.AttributeDerivationExpression
                    ' The derivation-expression, global and local cases act only when
                    ' NotEpisTreeAndU is True. Otherwise the hit stays current but no selection
                    ' changes.
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        ' MatchParent.ParentObject owns the ExpressionList. Two levels up from the
                        ' expression is the attribute, and three levels up is the entity. The
                        ' attribute is selected first, then the expression inside that list, and
                        ' the derivation form is highlighted.
                        Me.SelectKMEntAttribute(MatchParent.ParentObject.ParentObject.ParentObject, MatchParent.ParentObject.ParentObject)
                        Me.UpdateBackcolor()
                        Me.SelectKMDExp(MatchParent.ParentObject.ExpressionList, MatchParent)
                        Me.HighlightSelectedText(frmPKMMain.frmDerivation)
                    End If
                Case KMTextType.globalvarderivationexpression
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        bGlobalType = True
                        ' MatchParentVariable is the global variable that owns the expression. It
                        ' is selected in the global grid, then the expression row in the
                        ' derivation grid, and column 1 of each grid is selected.
                        Me.SelectGlobal(MatchParentVariable, True)
                        frmPKMMain.frmGlobal.flexGrid.Col = 1
                        frmPKMMain.frmGlobal.flexGrid.Select(frmPKMMain.frmGlobal.flexGrid.Row, frmPKMMain.frmGlobal.flexGrid.Col)
                        Me.SelectKMDExp(MatchParent.ParentObject.ExpressionList, MatchParent)
                        frmPKMMain.frmDerivation.flexGrid.Col = 1
                        frmPKMMain.frmDerivation.flexGrid.Select(frmPKMMain.frmDerivation.flexGrid.Row, frmPKMMain.frmDerivation.flexGrid.Col)
                        Me.HighlightSelectedText(frmPKMMain.frmDerivation)
                    End If
                Case KMTextType.localvarderivationexpression
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        Me.SelectLocal(MatchParentAttribute, MatchParentVariable, False)
                        ' Unlike the global case, every grid step here depends on the local form
                        ' being open.
                        If Not frmPKMMain.frmLocal Is Nothing Then
                            frmPKMMain.frmLocal.flexGrid.Col = 1
                            frmPKMMain.frmLocal.flexGrid.Select(frmPKMMain.frmLocal.flexGrid.Row, frmPKMMain.frmLocal.flexGrid.Col)
                            Me.SelectKMDExp(MatchParent.ParentObject.ExpressionList, MatchParent)
                            frmPKMMain.frmDerivation.flexGrid.Col = 1
                            frmPKMMain.frmDerivation.flexGrid.Select(frmPKMMain.frmDerivation.flexGrid.Row, frmPKMMain.frmDerivation.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmDerivation)
                        End If
                    End If
                ' For global variable hits, the grid column depends on which field matched: 1
                ' name, 2 source attribute, 3 source pathname, 4 value, 5 description. Each case
                ' checks that the global form exists before it uses the grid. The second
                ' SelectGlobal argument differs between these cases.
                Case KMTextType.GlobalName
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        bGlobalType = True
                        Me.SelectGlobal(MatchParent, False)
                        If Not frmPKMMain.frmGlobal Is Nothing Then
                            frmPKMMain.frmGlobal.flexGrid.Col = 1
                            frmPKMMain.frmGlobal.flexGrid.Select(frmPKMMain.frmGlobal.flexGrid.Row, frmPKMMain.frmGlobal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmGlobal)
                        End If
                    End If
                Case KMTextType.globalsourceattribute
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        bGlobalType = True
                        Me.SelectGlobal(MatchParent, True)
                        If Not frmPKMMain.frmGlobal Is Nothing Then
                            frmPKMMain.frmGlobal.flexGrid.Col = 2
                            frmPKMMain.frmGlobal.flexGrid.Select(frmPKMMain.frmGlobal.flexGrid.Row, frmPKMMain.frmGlobal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmGlobal)
                        End If
                    End If
                Case KMTextType.GlobalSourcePathname
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        bGlobalType = True
                        Me.SelectGlobal(MatchParent, True)
                        If Not frmPKMMain.frmGlobal Is Nothing Then
                            frmPKMMain.frmGlobal.flexGrid.Col = 3
                            frmPKMMain.frmGlobal.flexGrid.Select(frmPKMMain.frmGlobal.flexGrid.Row, frmPKMMain.frmGlobal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmGlobal)
                        End If
                    End If
                Case KMTextType.GlobalValue
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        bGlobalType = True
                        Me.SelectGlobal(MatchParent, False)
                        If Not frmPKMMain.frmGlobal Is Nothing Then
                            frmPKMMain.frmGlobal.flexGrid.Col = 4
                            frmPKMMain.frmGlobal.flexGrid.Select(frmPKMMain.frmGlobal.flexGrid.Row, frmPKMMain.frmGlobal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmGlobal)
                        End If
                    End If
                Case KMTextType.GlobalDescription
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        bGlobalType = True
                        Me.SelectGlobal(MatchParent, True)
                        If Not frmPKMMain.frmGlobal Is Nothing Then
                            frmPKMMain.frmGlobal.flexGrid.Col = 5
                            frmPKMMain.frmGlobal.flexGrid.Select(frmPKMMain.frmGlobal.flexGrid.Row, frmPKMMain.frmGlobal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmGlobal)
                        End If
                    End If
                ' Local variable hits use the same column layout as the global grid, from 1 for
                ' the name to 5 for the description. MatchParentAttribute is passed as the
                ' attribute the local variable is selected under.
                Case KMTextType.LocalName
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        Me.UpdateBackcolor()
                        Me.SelectLocal(MatchParentAttribute, MatchParent, False)
                        If Not frmPKMMain.frmLocal Is Nothing Then

                            frmPKMMain.frmLocal.flexGrid.Col = 1
                            frmPKMMain.frmLocal.flexGrid.Select(frmPKMMain.frmLocal.flexGrid.Row, frmPKMMain.frmLocal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmLocal)
                        End If
                    End If
                Case KMTextType.LocalSourceAttribute
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        ' For a source-attribute hit, the owning attribute under MatchParentEntity
                        ' is selected in the tree first, then the local row.
                        Me.SelectKMEntAttribute(MatchParentEntity, MatchParentAttribute)
                        Me.UpdateBackcolor()
                        Me.SelectLocal(MatchParentAttribute, MatchParent, True)
                        If Not frmPKMMain.frmLocal Is Nothing Then
                            frmPKMMain.frmLocal.flexGrid.Col = 2
                            frmPKMMain.frmLocal.flexGrid.Select(frmPKMMain.frmLocal.flexGrid.Row, frmPKMMain.frmLocal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmLocal)
                        End If
                    End If
                Case KMTextType.localsourcepathname
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        Me.UpdateBackcolor()
                        Me.SelectLocal(MatchParentAttribute, MatchParent, True)
                        If Not frmPKMMain.frmLocal Is Nothing Then
                            frmPKMMain.frmLocal.flexGrid.Col = 3
                            frmPKMMain.frmLocal.flexGrid.Select(frmPKMMain.frmLocal.flexGrid.Row, frmPKMMain.frmLocal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmLocal)
                        End If
                    End If
                Case KMTextType.LocalValue
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        Me.UpdateBackcolor()
                        Me.SelectLocal(MatchParentAttribute, MatchParent, False)
                        If Not frmPKMMain.frmLocal Is Nothing Then
                            frmPKMMain.frmLocal.flexGrid.Col = 4
                            frmPKMMain.frmLocal.flexGrid.Select(frmPKMMain.frmLocal.flexGrid.Row, frmPKMMain.frmLocal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmLocal)
                        End If
                    End If
                Case KMTextType.LocalDescription
                    If NotEpisTreeAndU Then
                        Me.UpdateBackcolor()
                        Me.UpdateBackcolor()
                        Me.SelectLocal(MatchParentAttribute, MatchParent, True)
                        If Not frmPKMMain.frmLocal Is Nothing Then
                            frmPKMMain.frmLocal.flexGrid.Col = 5
                            frmPKMMain.frmLocal.flexGrid.Select(frmPKMMain.frmLocal.flexGrid.Row, frmPKMMain.frmLocal.flexGrid.Col)
                            Me.HighlightSelectedText(frmPKMMain.frmLocal)
                        End If
                    End If
                Case KMTextType.comment

                    Me.UpdateBackcolor()
                    ' A comment can belong to an entity, an attribute, a derivation expression or
                    ' a reference, and the runtime type name decides how that owner is selected.
                    ' For an expression, the owner is its attribute when MatchParentVariable is
                    ' Nothing. Otherwise it is a global variable when the uid starts with "G", and
                    ' a local variable when it does not.
                    Select Case MatchParent.GetType.FullName
                        Case "ElbeVik.KMEntity"
                            Me.SelectKMEntity(MatchParent)
                        Case "ElbeVik.KMEntAttribute"
                            Me.SelectKMEntAttribute(MatchParent.ParentObject, MatchParent)
                        Case "ElbeVik.KMDExp"
                            If NotEpisTreeAndU Then
                                If MatchParentVariable Is Nothing Then
                                    Me.SelectKMEntAttribute(MatchParent.ParentObject.ParentObject.ParentObject, MatchParent.ParentObject.ParentObject)
                                Else
                                    If MatchParentVariable.uid.StartsWith("G") Then
                                        bGlobalType = True
                                        Me.SelectGlobal(MatchParentVariable, True)
                                    Else
                                        Me.SelectLocal(MatchParentAttribute, MatchParentVariable, True)
                                    End If
                                End If
                                Me.SelectKMDExp(MatchParent.ParentObject.ExpressionList, MatchParent)
                            End If
                        ' References follow the same routing, but use their own uid.
                        Case "ElbeVik.KMReference"
                            If MatchParent.uid.StartsWith("G") Then
                                bGlobalType = True
                                Me.SelectGlobal(MatchParent, False)
                            Else
                                Me.SelectLocal(MatchParentAttribute, MatchParent, False)
                            End If
                    End Select

                    Me.UpdateBackcolor()
                    ' Once the owner is shown, the comment row at MatchGridIndex is selected. That
                    ' comment and its index are kept in lComment and lCommentIndex before the
                    ' comments form is highlighted.
                    Me.SelectKMComment(MatchGridIndex)
                    lComment = frmPKMMain.CurrentCommentList(MatchGridIndex)
                    lCommentIndex = MatchGridIndex
                    Me.HighlightSelectedText(frmPKMMain.frmComments)

                ' Reference-file hits choose the owner with the same type-name routing as
                ' comments, written as separate If tests. Unlike the comment case, no
                ' NotEpisTreeAndU test guards the expression branch here. The reference-file row
                ' at MatchGridIndex is then selected, and column 1 holds the alias.
                Case KMTextType.RefFileAlias
                    Me.UpdateBackcolor()
                    If MatchParent.GetType.FullName = "ElbeVik.KMEntity" Then
                        Me.SelectKMEntity(MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMEntAttribute" Then
                        Me.SelectKMEntAttribute(MatchParent.ParentObject, MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMDExp" Then
                        If MatchParentVariable Is Nothing Then
                            Me.SelectKMEntAttribute(MatchParent.ParentObject.ParentObject.ParentObject, MatchParent.ParentObject.ParentObject)
                        Else
                            If MatchParentVariable.uid.StartsWith("G") Then
                                bGlobalType = True
                                Me.SelectGlobal(MatchParentVariable, False)
                            Else
                                Me.SelectLocal(MatchParentAttribute, MatchParentVariable, False)
                            End If
                        End If
                        Me.SelectKMDExp(MatchParent.ParentObject.ExpressionList, MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMReference" Then
                        If MatchParent.uid.StartsWith("G") Then
                            bGlobalType = True
                            Me.SelectGlobal(MatchParent, False)
                        Else
                            Me.SelectLocal(MatchParentAttribute, MatchParent, False)
                        End If
                    End If
                    Me.UpdateBackcolor()
                    Me.SelectKMReferenceFileByIndex(MatchGridIndex)
                    frmPKMMain.frmRefFile.flexGrid.Col = 1
                    frmPKMMain.frmRefFile.flexGrid.Select(frmPKMMain.frmRefFile.flexGrid.Row, frmPKMMain.frmRefFile.flexGrid.Col)
                    Me.HighlightSelectedText(frmPKMMain.frmRefFile)
                ' Same owner routing as the alias case. Column 2 of the reference-file grid holds
                ' the file name.
                Case KMTextType.RefFileName
                    Me.UpdateBackcolor()
                    If MatchParent.GetType.FullName = "ElbeVik.KMEntity" Then
                        Me.SelectKMEntity(MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMEntAttribute" Then
                        Me.SelectKMEntAttribute(MatchParent.ParentObject, MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMDExp" Then
                        If MatchParentVariable Is Nothing Then
                            Me.SelectKMEntAttribute(MatchParent.ParentObject.ParentObject.ParentObject, MatchParent.ParentObject.ParentObject)
                        Else
                            If MatchParentVariable.uid.StartsWith("G") Then
                                bGlobalType = True
                                Me.SelectGlobal(MatchParentVariable, False)
                            Else
                                Me.SelectLocal(MatchParentAttribute, MatchParentVariable, False)
                            End If
                        End If
                        Me.SelectKMDExp(MatchParent.ParentObject.ExpressionList, MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMReference" Then
                        If MatchParent.uid.StartsWith("G") Then
                            bGlobalType = True
                            Me.SelectGlobal(MatchParent, False)
                        Else
                            Me.SelectLocal(MatchParentAttribute, MatchParent, False)
                        End If
                    End If
                    Me.UpdateBackcolor()
                    Me.SelectKMReferenceFileByIndex(MatchGridIndex)
                    frmPKMMain.frmRefFile.flexGrid.Col = 2
                    frmPKMMain.frmRefFile.flexGrid.Select(frmPKMMain.frmRefFile.flexGrid.Row, frmPKMMain.frmRefFile.flexGrid.Col)
                    Me.HighlightSelectedText(frmPKMMain.frmRefFile)
                ' Same owner routing as the alias case. Column 3 holds the notes.
                Case KMTextType.RefFileNotes
                    Me.UpdateBackcolor()
                    If MatchParent.GetType.FullName = "ElbeVik.KMEntity" Then
                        Me.SelectKMEntity(MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMEntAttribute" Then
                        Me.SelectKMEntAttribute(MatchParent.ParentObject, MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMDExp" Then
                        If MatchParentVariable Is Nothing Then
                            Me.SelectKMEntAttribute(MatchParent.ParentObject.ParentObject.ParentObject, MatchParent.ParentObject.ParentObject)
                        Else
                            If MatchParentVariable.uid.StartsWith("G") Then
                                bGlobalType = True
                                Me.SelectGlobal(MatchParentVariable, False)
                            Else
                                Me.SelectLocal(MatchParentAttribute, MatchParentVariable, False)
                            End If
                        End If
                        Me.SelectKMDExp(MatchParent.ParentObject.ExpressionList, MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMReference" Then
                        If MatchParent.uid.StartsWith("G") Then
                            bGlobalType = True
                            Me.SelectGlobal(MatchParent, False)
                        Else
                            Me.SelectLocal(MatchParentAttribute, MatchParent, False)
                        End If
                    End If
                    Me.UpdateBackcolor()
                    Me.SelectKMReferenceFileByIndex(MatchGridIndex)
                    frmPKMMain.frmRefFile.flexGrid.Col = 3
                    frmPKMMain.frmRefFile.flexGrid.Select(frmPKMMain.frmRefFile.flexGrid.Row, frmPKMMain.frmRefFile.flexGrid.Col)
                    Me.HighlightSelectedText(frmPKMMain.frmRefFile)
                ' Same owner routing as the alias case. Column 4 holds the pathname.
                Case KMTextType.RefFilePathname
                    Me.UpdateBackcolor()
                    If MatchParent.GetType.FullName = "ElbeVik.KMEntity" Then
                        Me.SelectKMEntity(MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMEntAttribute" Then
                        Me.SelectKMEntAttribute(MatchParent.ParentObject, MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMDExp" Then
                        If MatchParentVariable Is Nothing Then
                            Me.SelectKMEntAttribute(MatchParent.ParentObject.ParentObject.ParentObject, MatchParent.ParentObject.ParentObject)
                        Else
                            If MatchParentVariable.uid.StartsWith("G") Then
                                bGlobalType = True
                                Me.SelectGlobal(MatchParentVariable, False)
                            Else
                                Me.SelectLocal(MatchParentAttribute, MatchParentVariable, False)
                            End If
                        End If
                        Me.SelectKMDExp(MatchParent.ParentObject.ExpressionList, MatchParent)
                    End If
                    If MatchParent.GetType.FullName = "ElbeVik.KMReference" Then
                        If MatchParent.uid.StartsWith("G") Then
                            bGlobalType = True
                            Me.SelectGlobal(MatchParent, False)
                        Else
                            Me.SelectLocal(MatchParentAttribute, MatchParent, False)
                        End If
                    End If
                    Me.UpdateBackcolor()
                    Me.SelectKMReferenceFileByIndex(MatchGridIndex)
                    frmPKMMain.frmRefFile.flexGrid.Col = 4
                    frmPKMMain.frmRefFile.flexGrid.Select(frmPKMMain.frmRefFile.flexGrid.Row, frmPKMMain.frmRefFile.flexGrid.Col)
                    Me.HighlightSelectedText(frmPKMMain.frmRefFile)
            End Select

        End If

    End Sub


#End Region

#End Region

#End Region

End Class
