' Runs the list-text search panel of the search form. It collects comments and derivation
' expressions from a model and keeps those containing the search text. It then either moves the
' main window to the selected hit or adds it to, or removes it from, the current group. The
' checkbox handlers copy the panel options into the current model's PropertyList and clear the
' result grid whenever an option changes. Form-level fields carry state between these methods:
' allNames, commentText, dervexpText and SelIndex, plus the flags fromAllItems and
' individualUncheck.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports ElbeVik
Imports C1.Win.C1FlexGrid
Imports EnlicenseLib

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "ListText Data"

    ''' <summary>
    ''' Rebuilds the hit collections on every call and reads the entry at SelIndex from allNames. In
    ''' mark mode it changes that entry's group membership. Otherwise it selects the entry's owner
    ''' chain in the main window (entity, attribute, global or local, expression, comment) and
    ''' returns focus to this form.
    ''' </summary>
    Private Sub GoToOrMarkSelectedListedTextitems(ByVal bMarkOnly As Boolean, ByVal bMarkVal As Boolean)
        'this finds and displays the result
        'only one entity can be gone to at a time. (due to to 
        Dim obj As Object
        ' In go-to mode the grid's selected row becomes SelIndex and the model is located first;
        ' if that throws, a message names the model file, SearchGoToFlag is cleared and nothing
        ' else runs.
        If bMarkOnly = False Then
            'enable this by differentiating between goto and mark only
            SelIndex = Me.fgLTListDisplay.RowSel
            Try
                FindPKMforLT()
            Catch ex As Exception
                Mainform.frmTopOff()
                MsgBox(TextCust.GetMessageText("frmSearch.1") & txtLTKMName.Text & TextCust.GetMessageText("frmSearch_btnLIListItems_Click.1"), MsgBoxStyle.Information, TextCust.GetMessageText("MessageHeader"))
                Mainform.frmTopOn()
                Mainform.SearchGoToFlag = False
                Exit Sub
            End Try
        End If

        ' allNames starts empty on each call, so SelIndex always refers to the list that
        ' MakeAllNamesForLT builds from the filtered collections below.
        allNames = New Collection

        ' Comments are gathered only when their checkbox is ticked: first by walking from the
        ' model's root entity, then from the global variables.
        If Me.cbxLTComments.CheckState = System.Windows.Forms.CheckState.Checked Then
            commentText = New Collection
            BuildCommentsListForGoToLT(LTPKM.RootEntity)
            BuildCommentListForGlobalVariablesForGoToLT()
        End If

        If Me.cbxLTDervExps.CheckState = System.Windows.Forms.CheckState.Checked Then
            dervexpText = New Collection
            BuildDervexpList(LTPKM.RootEntity)
            BuildDervexpListForGlobals()
        End If

        'now: for each entry in commentText and derivationText,  find if it contains the required string

        If Me.cbxLTComments.CheckState = System.Windows.Forms.CheckState.Checked And Not (Me.txtLTListText.Text = "") Then
            ' Collection indexes start at 1, and i is stepped back after each removal so it keeps
            ' pointing at the current item. Example with A, B, C where only B lacks the text: i=1
            ' keeps A; i=2 removes B and drops to 1; C is now item 2 and i becomes 2. With empty
            ' search text this filter is skipped and every entry is kept.
            Dim i As Integer = 0
            For Each cmtPtr As ItemPtr In commentText
                i = i + 1
                ' CompareMethod.Text makes the match case-insensitive, and InStr returns 0 only
                ' when the text is absent.
                Dim p As Integer = InStr(cmtPtr.tag.text, txtLTListText.Text, CompareMethod.Text)
                If p = 0 Then
                    commentText.Remove(i)
                    i = i - 1
                End If
            Next
        End If

        ' The same index-tracking removal runs on the derivation expressions, matched against each
        ' expression's text.
        If Me.cbxLTDervExps.CheckState = System.Windows.Forms.CheckState.Checked And Not (Me.txtLTListText.Text = "") Then
            Dim i As Integer = 0
            For Each dexpPtr As DExpPtr In dervexpText
                i = i + 1
                Dim p As Integer = InStr(dexpPtr.DerivationExpressionText, txtLTListText.Text, CompareMethod.Text)
                If p = 0 Then
                    dervexpText.Remove(i)
                    i = i - 1
                End If
            Next
        End If

        'now add them to allNames collection
        MakeAllNamesForLT()

        'if any grid is being changed, then finish that first and then call this again. 
        If frmPKMMain.CurrentGridType = KMGridType.KMDerivationGrid AndAlso frmPKMMain.frmDerivation IsNot Nothing Then
            ' Whichever grid editor is current has its Leave handler run, so edits in progress are
            ' finished before the selection moves elsewhere.
            frmPKMMain.frmDerivation.flexGrid_Leave(Me, Nothing)
        End If
        If frmPKMMain.CurrentGridType = KMGridType.KMCommentGrid AndAlso Not frmPKMMain.frmComments Is Nothing Then
            frmPKMMain.frmComments.flexGrid_Leave(Me, Nothing)
        End If
        If frmPKMMain.CurrentGridType = KMGridType.KMRefFileGrid AndAlso Not frmPKMMain.frmRefFile Is Nothing Then
            frmPKMMain.frmRefFile.flexGrid_Leave(Me, Nothing)
        End If
        If frmPKMMain.CurrentGridType = KMGridType.KMGlobalGrid AndAlso Not frmPKMMain.frmGlobal Is Nothing Then
            frmPKMMain.frmGlobal.flexGrid_Leave(Me, Nothing)
        End If
        If frmPKMMain.CurrentGridType = KMGridType.KMLocalGrid AndAlso Not frmPKMMain.frmLocal Is Nothing Then
            frmPKMMain.frmLocal.flexGrid_Leave(Me, Nothing)
        End If

        ' Only entries whose type is ItemPtr, AttDescPtr or DExpPtr are acted on, and their tag is
        ' the model object that was hit. If the index fails the range test or the type test, obj
        ' becomes Nothing and nothing is selected.
        If SelIndex < allNames.Count Then
            If allNames.Item(SelIndex).GetType.Name = "ItemPtr" Or allNames.Item(SelIndex).GetType.Name = "AttDescPtr" Or allNames.Item(SelIndex).GetType.Name = "DExpPtr" Then


                obj = allNames.Item(SelIndex).tag
                'get the Entity and Attribute or Entity and Global name associated with any derivation expression which is 
                Dim varRef As KMReference = Nothing
                Dim attRef As KMEntAttribute = Nothing
                Dim dervRef As KMDExp = Nothing

                ' Option Strict Off makes these reads late-bound. A pointer type without the
                ' member throws, so each read has its own Try, and a missing parent just leaves
                ' that reference as Nothing.
                Try
                    varRef = allNames.Item(SelIndex).parentVariableTag
                Catch ex As Exception
                End Try
                Try
                    attRef = allNames.Item(SelIndex).parentAttributeTag
                Catch ex As Exception
                End Try
                Try
                    dervRef = allNames.Item(SelIndex).parentDerivationTag
                Catch ex As Exception
                End Try


                ' Mark mode only adds the object to the current group (bMarkVal True) or deletes
                ' it from that group; the navigation branch below is skipped.
                If bMarkOnly Then
                    If bMarkVal Then
                        obj.includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                    Else
                        obj.deleteFromGroup(frmPKMMain.CurrentPKM.currentGroup)
                    End If
                End If
                'Object can be unnecessary entity, attributes, comments, or derivations, or global variables.  
                'for unnecessary  name, the parent is a KMEntity 
                'for unnecessary attribute, the parent is a KMEntity m 
                'for comment, the parent can be an entity, attribute or derivationexpressionlist, 
                'for derivation, the parent is a derivationexpressionlist.

                'Global variable names will be changed accordingly, but their comments, refid, and derivationvariabelsor expression lists
                '  will not be anymore.
                If bMarkOnly = False Then
                    ' For an attribute, its parent entity must be selected first, so that the
                    ' attribute can then be found under it.
                    If obj.GetType.FullName = "ElbeVik.KMEntAttribute" Then
                        Dim ent As KMEntity = obj.ParentObject
                        SelectKMEntity(ent)
                        SelectKMEntAttribute(ent, obj)
                        Me.fgLTListDisplay.Select()
                        Me.Focus()
                        Exit Sub

                    ElseIf obj.GetType.FullName = "ElbeVik.KMDExp" Then
                        ' A derivation with a variable reference sits on a variable's embedded
                        ' attribute. A UID starting with "G" is treated as a global; any other UID
                        ' means a local under attRef, whose entity and attribute are selected
                        ' before the local.
                        If Not varRef Is Nothing Then
                            If varRef.UID.StartsWith("G") Then
                                SelectGlobal(varRef, False)
                            Else
                                SelectKMEntity(attRef.ParentObject)
                                SelectKMEntAttribute(attRef.ParentObject, attRef)
                                SelectLocal(attRef, varRef, False)
                            End If
                            Dim dervexp2 As KMDExp = obj
                            SelectKMDExp(varRef.EmbAttribute.Derivation.ExpressionList, dervexp2)
                        Else
                            ' Without a variable reference, the expression's owning attribute sits
                            ' two ParentObject levels above it.
                            Dim att As KMEntAttribute = obj.ParentObject.ParentObject
                            SelectKMEntity(att.ParentObject)
                            SelectKMEntAttribute(att.ParentObject, att)
                            Dim dervexp As KMDExp = obj
                            SelectKMDExp(att.Derivation.ExpressionList, dervexp)
                        End If
                        Me.fgLTListDisplay.Select()
                        Me.Focus()
                        Exit Sub
                    ElseIf obj.GetType.FullName = "ElbeVik.KMComment" Then
                        ' gridIndex is the comment's row in the comments grid. It is applied last,
                        ' after the owner of the comment has been selected.
                        Dim p As Object = allNames.Item(SelIndex).ParentTag
                        Dim gridIndex As Integer = allNames.Item(SelIndex).gridIndex
                        'now there are two more types of comment parents: global and KMEntity
                        If p.GetType.FullName = "ElbeVik.KMEntity" Then
                            SelectKMEntity(p)
                        End If

                        If varRef Is Nothing Then
                            'entitycase
                            If p.GetType.FullName = "ElbeVik.KMEntAttribute" Then
                                'attcase
                                SelectKMEntity(p.ParentObject)
                                SelectKMEntAttribute(p.ParentObject, p)
                            End If
                            ' For a comment on an expression, p.ParentObject owns the
                            ' ExpressionList; two levels above that is the attribute and three
                            ' levels above is the entity.
                            If p.GetType.FullName = "ElbeVik.KMDExp" Then
                                'comment on Derivation expression
                                SelectKMEntity(p.ParentObject.ParentObject.ParentObject)
                                SelectKMEntAttribute(p.ParentObject.ParentObject.ParentObject, p.ParentObject.ParentObject)
                                SelectKMDExp(p.ParentObject.ExpressionList, p)
                            End If
                        Else
                            ' For a comment under a variable, the global or local is selected the
                            ' same way as for derivations, followed by the parent expression when
                            ' one was recorded.
                            If varRef.UID().StartsWith("G") Then
                                SelectGlobal(varRef, False)
                                If Not dervRef Is Nothing Then
                                    SelectKMDExp(varRef.EmbAttribute.Derivation.ExpressionList, dervRef)
                                End If
                            Else
                                SelectKMEntity(attRef.ParentObject)
                                SelectKMEntAttribute(attRef.ParentObject, attRef)
                                SelectLocal(attRef, varRef, False)
                                If Not dervRef Is Nothing Then
                                    SelectKMDExp(varRef.EmbAttribute.Derivation.ExpressionList, dervRef)
                                End If
                            End If
                        End If
                        SelectKMComment(gridIndex)
                        Me.Focus()
                        Exit Sub
                    End If
                End If
            Else
                obj = Nothing
            End If
        Else
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A docked form closes through cmdClose; otherwise both the hosting parent form and this form
    ''' are closed.
    ''' </summary>
    Private Sub btnLTCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLTCancel.Click
        If isDocked Then
            cmdClose.PerformClick()
        Else
            ParentForm.Close()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' fromAllItems makes the child checkbox handlers skip MarkModified, so one select-all change
    ''' marks the model only once, at the end. individualUncheck is set when a single child box is
    ''' unticked while Select All is on; this handler then resets both flags and exits, so the other
    ''' boxes stay as they are.
    ''' </summary>
    Private Sub cbxLTSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLTSelectAll.CheckedChanged
        fromAllItems = True
        If individualUncheck Then
            individualUncheck = False
            fromAllItems = False
            Exit Sub
        End If
        If flgNew Then Exit Sub
        If flgInitializing Then Exit Sub
        LTListTextClear()
        If Me.cbxLTSelectAll.CheckState = System.Windows.Forms.CheckState.Checked Then
            cbxLTComments.Checked = True
            ' For the brilaNo and evmeTra application types, ticking Select All leaves the
            ' derivation checkbox and property 13 untouched. Unticking it still clears every box
            ' and every property.
            Select Case frmPKMMain.AppType
                Case ApplicationType.brilaNo, ApplicationType.evmeTra
                Case Else
                    cbxLTDervExps.Checked = True
                    CurrentPKM.PropertyList(13).Value = "True"
            End Select
            ' Properties 12 and 13 track the comment and derivation boxes; 10 and 11 are set only
            ' from Select All in this code.
            CurrentPKM.PropertyList(10).Value = "True"
            CurrentPKM.PropertyList(11).Value = "True"
            CurrentPKM.PropertyList(12).Value = "True"
        Else
            cbxLTComments.Checked = False
            cbxLTDervExps.Checked = False
            CurrentPKM.PropertyList(10).Value = "False"
            CurrentPKM.PropertyList(11).Value = "False"
            CurrentPKM.PropertyList(12).Value = "False"
            CurrentPKM.PropertyList(13).Value = "False"
        End If
        Mainform.MarkModified()
        fromAllItems = False
    End Sub
    ''' <summary>
    ''' A changed option clears the result grid and the collections, so the grid never shows hits
    ''' from earlier options.
    ''' </summary>
    Private Sub cbxLTComments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLTComments.CheckedChanged
        If flgNew Then Exit Sub
        LTListTextClear()
        If Me.cbxLTComments.CheckState = System.Windows.Forms.CheckState.Checked Then
            CurrentPKM.PropertyList(12).Value = "True"
        Else
            CurrentPKM.PropertyList(12).Value = "False"
            If Me.cbxLTSelectAll.Checked = True Then
                individualUncheck = True
                Me.cbxLTSelectAll.Checked = False
            End If
        End If
        If fromAllItems Then Exit Sub
        Mainform.MarkModified()
    End Sub
    ''' <summary>
    ''' Same pattern as the comment checkbox, stored in property 13.
    ''' </summary>
    Private Sub cbxLTDervExps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLTDervExps.CheckedChanged
        If flgNew Then Exit Sub
        LTListTextClear()
        If Me.cbxLTDervExps.CheckState = System.Windows.Forms.CheckState.Checked Then
            CurrentPKM.PropertyList(13).Value = "True"
        Else
            CurrentPKM.PropertyList(13).Value = "False"
            If Me.cbxLTSelectAll.Checked = True Then
                individualUncheck = True
                Me.cbxLTSelectAll.Checked = False
            End If
        End If
        If fromAllItems Then Exit Sub
        Mainform.MarkModified()
    End Sub
    Private Sub txtLTKMName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLTKMName.TextChanged
        If CurrentPKM Is Nothing Then Exit Sub
        ' Property 48 stores the model file name, whether typed or set by Browse.
        CurrentPKM.PropertyList(48).Value = txtLTKMName.Text
    End Sub
    ''' <summary>
    ''' A cancelled dialog leaves the name and the results unchanged. Otherwise setting the text
    ''' also raises TextChanged, which stores the path in property 48.
    ''' </summary>
    Private Sub btnLTBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLTBrowse.Click
        OpenFileDialog1.Filter = "episTree files (*.kmm)|*.kmm"
        Dim rVal As System.Windows.Forms.DialogResult = OpenFileDialog1.ShowDialog
        If rVal = Windows.Forms.DialogResult.Cancel Then Exit Sub
        txtLTKMName.Text = OpenFileDialog1.FileName
        flgBrowsedText = True
        LTListTextClear()
    End Sub
    ''' <summary>
    ''' The grid is hidden while its rows are removed and then shown again. Both hit collections are
    ''' replaced with empty ones, ready for the next search.
    ''' </summary>
    Public Sub LTListTextClear()
        Me.fgLTListDisplay.Visible = False
        RemoveAllRows(Me.fgLTListDisplay)
        Me.fgLTListDisplay.Visible = True
        commentText = New Collection
        dervexpText = New Collection
    End Sub

#End Region

End Class
