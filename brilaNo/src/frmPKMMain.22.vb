' Inserts and edits knowledge-model items from the main form and forwards the edit and move
' toolbar buttons to the matching menu items. An attribute or entity insert runs InsertItem, then
' ItemEditor.CreateItem, then AddItemToCurrentEntity; every new attribute then gets a global
' reference through CreateGlobalFromSource. Derivation, comment and reference-file inserts open
' the matching floating pnlGrid when it is hidden and add a row there. The inInsert flag is raised
' for the length of each insert, and most paths end by rebuilding the selected tree node and
' calling DisplayValues so the tree and grids show the new state.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Net.Mail
Imports ElbeVik

Imports brilaNo.brilaNoCommonCode
Imports brilaNo.CustomizeDocManagement
Imports System.Drawing.Printing
Imports brilaNo.GridColumns
Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region "Insert Item"

    Friend Sub InsertEntity()


        MainForm.frmTopOff()
        Dim sName As String = InputBox("Enter entity name", TextCust.GetMessageText("MessageHeader"), "New Entity")
        MainForm.frmTopOn()
        ' InputBox returns an empty string when the user cancels or clears the text, so either
        ' case leaves without creating anything.
        If sName = "" Then
            Exit Sub
        End If
        Dim editor As ItemEditor = New ItemEditor("")
        Dim newEntity As Object
        newEntity = editor.InsertEntity(CurrentEntity, sName)
        ' The selected node is rebuilt so the entity created under CurrentEntity shows up as a
        ' child in the tree.
        TreeViewDataView.RebuildSelectedNode()
        DisplayValues()
        TreeViewDataView.Focus()
    End Sub
    Friend Sub InsertItem(ByVal ItemType As System.Type, Optional ByVal Strict As Boolean = False)
        ' Static, so it keeps its value between calls: it holds the editor's last
        ' entity-or-attribute choice and decides the type when the caller passes Nothing. It
        ' starts as True, so the first default is KMEntity.
        Static willEntity As Boolean = True
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentTree.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ' Raised here and lowered at the end of the method, so it is True while the editor is open
        ' and while the item is added.
        inInsert = True

        Dim editor As ItemEditor = New ItemEditor(TextCust.GetControlText("ItemEditor.AddItem.Text"))
        Dim newItem As Object
        If ItemType Is Nothing Then
            If willEntity = True Then
                ItemType = GetType(ElbeVik.KMEntity)
            Else
                ItemType = GetType(ElbeVik.KMEntAttribute)
            End If
        End If

        newItem = editor.CreateItem(CurrentEntity, ItemType, Strict)
        ' Read after the editor closes, so the next call with no type defaults to whatever the
        ' user picked this time.
        willEntity = editor.rbEntity.Checked


        ' Only formula values are calculated here: "=A+B" is calculated, while "=A|B" and "12" are
        ' not. When the editor returns Nothing, reading att.Value throws and the empty Catch skips
        ' the calculation.
        If ItemType Is GetType(ElbeVik.KMEntAttribute) Then
            Try
                Dim att As ElbeVik.KMEntAttribute = CType(newItem, KMEntAttribute)
                If att.Value.StartsWith("=") And Not att.Value.Contains("|") Then
                    MainForm.calculateAttribueValue(CurrentPKM, CurrentEntity, att, True)
                End If
            Catch ex As Exception

            End Try
        End If

        ' AddItemToCurrentEntity returns at once for Nothing, so a cancelled editor adds nothing.
        AddItemToCurrentEntity(newItem)

        inInsert = False
    End Sub

    Private Sub AddItemToCurrentEntity(ByVal IItem As Object)
        If IItem Is Nothing Then Exit Sub
        ' Read late-bound through the node's Tag (Option Strict Off). The type of the selected
        ' tree object decides where a new attribute is placed.
        Dim currentEnt As Type = TreeViewDataView.SelectedNode.Tag.kmObject.GetType
        If IItem.GetType Is GetType(ElbeVik.KMEntAttribute) Then
            Dim NewAttr As ElbeVik.KMEntAttribute = CType(IItem, ElbeVik.KMEntAttribute)

            'derivation
            If Not frmDerivation Is Nothing Then
                frmDerivation.DisplayPKMData()
            End If

            Dim isEntAtt As Boolean
            Dim isGlobalRef As Boolean
            Dim isLocalRef As Boolean
            Dim lidx As Integer
            ' A selected entity appends at the end. A selected attribute places the new one after
            ' it. A reference whose UID starts with "L" places it after CurrentAttribute. Any
            ' other reference falls through to appending at the end.
            isEntAtt = currentEnt.Name = "KMEntity"
            isLocalRef = currentEnt.Name = "KMEntAttribute"
            isGlobalRef = False
            If currentEnt.Name = "KMReference" Then
                Dim tempRef As KMReference = CType(TreeViewDataView.SelectedNode.Tag.kmObject, ElbeVik.KMReference)
                If tempRef.UID.StartsWith("L") Then
                    isGlobalRef = True
                End If
            End If

            If isLocalRef Or isGlobalRef Then 'insert as local or global
                Dim attr, BeforeAttr As KMEntAttribute
                ' lidx starts at 1 and counts each attribute up to and including the match, so it
                ' ends one past the 1-based position of BeforeAttr. For [A,B,C] with B, lidx
                ' becomes 3 and aftAttr is C. With C, or with no match, lidx is 4 and the
                ' attribute is passed Nothing as the anchor.
                lidx = 1
                If isLocalRef Then
                    BeforeAttr = CType(TreeViewDataView.SelectedNode.Tag.kmObject, ElbeVik.KMEntAttribute)
                Else
                    BeforeAttr = CurrentAttribute
                End If
                For Each attr In CurrentEntity.AttributeList
                    lidx += 1
                    If attr.UID = BeforeAttr.UID Then
                        Exit For
                    End If
                Next
                If lidx < CurrentEntity.AttributeList.Length + 1 Then
                    Dim aftAttr As ElbeVik.KMEntAttribute = CurrentEntity.AttributeList.Item(lidx)
                    'insert as a new attribute and also insert a local and global
                    NewAttr = CurrentEntity.AppendAttribute(NewAttr, aftAttr)
                Else
                    NewAttr = CurrentEntity.AppendAttribute(NewAttr, Nothing)
                End If
            Else 'entity attributes
                'insert as a new attribute and also insert a local and global
                lidx = CurrentEntity.AttributeList.Length()
                ' NewAttr is replaced by what AppendAttribute returns, so the global reference
                ' below is linked to the attribute object it gives back.
                NewAttr = CurrentEntity.AppendAttribute(NewAttr, Nothing)
            End If

            'tree data view
            TreeViewDataView.SelectedNode.Expand()
            TreeViewDataView.treeExpanded = True
            ' Every new attribute, wherever it was placed, gets its own global reference.
            CreateGlobalFromSource(NewAttr)
            ViewAttributesToolStripMenuItem.Checked = True

            'notes and files
            If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
                tmrGetNotesAndFilesSetup()
                tmrGetNotesAndFiles.Start()
            End If
        ElseIf IItem.GetType Is GetType(ElbeVik.KMEntity) Then
            Dim NewEnt As ElbeVik.KMEntity = CType(IItem, ElbeVik.KMEntity)
            CurrentEntity.AppendSubEntity(NewEnt, Nothing)

        End If
        ' Runs for both item types, and also when IItem is neither type, so the view is refreshed
        ' in every non-Nothing case.
        TreeViewDataView.RebuildSelectedNode()
        DisplayValues()
        TreeViewDataView.Focus()

    End Sub

    ''' <summary>
    ''' Builds a unique global name from the attribute name. The scan is case-insensitive: an exact
    ''' match sets the count to 1 once, and each name of the form "Name(...)" adds 1. For "Width"
    ''' with globals "Width" and "Width(1)" in that order, baseName becomes "Width(2)" and the new
    ''' name "GWidth(2)".
    ''' </summary>
    Private Sub CreateGlobalFromSource(ByVal SourceAttr As KMEntAttribute)
        'create a global
        Dim gname, grefuid, gpath, stemp As String
        Dim rkm As ElbeVik.KMReference
        Dim gcount As Integer = 0
        Dim baseName As String = ""

        For Each rkm In CurrentPKM.GlobalReferenceList
            If rkm.name.ToUpper.Equals(SourceAttr.Name.ToUpper) Then
                If baseName = "" Then
                    gcount += 1
                    baseName = SourceAttr.Name & "(" & gcount & ")"
                End If
            Else
                Dim idx As Integer = rkm.name.IndexOf("(")
                ' idx > 0 skips names that start with "(". The number inside the brackets is never
                ' parsed; only matching names are counted.
                If idx > 0 Then
                    stemp = rkm.name.Substring(0, idx)
                    If stemp.ToUpper.Equals(SourceAttr.Name.ToUpper) Then
                        gcount += 1
                        baseName = SourceAttr.Name & "(" & gcount & ")"
                    End If
                End If
            End If

        Next
        If baseName = "" Then
            baseName = SourceAttr.Name
        End If
        ' The "G" prefix is used for both the name and the value passed as the new reference's
        ' UID.
        gname = "G" & baseName
        grefuid = gname
        CurrentPKM.AppendGlobalReference(grefuid, "", True, Nothing)
        ' The new reference is taken as the last item in the list, which is indexed from 1 here
        ' (Item(Length)).
        Dim gidx2 As Integer = CurrentPKM.GlobalReferenceList.Length
        Dim rkm2 As ElbeVik.KMReference = CurrentPKM.GlobalReferenceList.Item(gidx2)
        gpath = BuildEntityPath(SourceAttr.ParentObject)
        ' PathName is "." followed by the entity path of the attribute's parent.
        rkm2.PathName = "." & gpath
        rkm2.SourceUID = grefuid
        ' The final SourceUID is the attribute's UID, and DirectSourceAttribute holds the object
        ' itself, so the global points back to its source both ways.
        rkm2.SourceUID = SourceAttr.UID
        rkm2.DirectSourceAttribute = SourceAttr
        ' The globals tree is reloaded only when it exists.
        If Not TreeViewDataViewGlobals Is Nothing Then
            TreeViewDataViewGlobals.loadGlobals(CurrentPKM)
        End If
    End Sub

    Private Sub CutToolStripButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles CutToolStripButton.Click
        If EditItemIsSelected() Then
            MMCut.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a tree node is selected and, if the active grid is the attribute,
    ''' derivation, reference-file, global or local grid, that grid's Row is at least 1. The empty
    ''' branches fall through to the end, and the function then returns the Boolean default False.
    ''' The comment grid is not checked.
    ''' </summary>
    Private Function EditItemIsSelected() As Boolean
        If CurrentTree Is Nothing Then

        ElseIf CurrentTree.SelectedNode Is Nothing Then

        ElseIf CurrentGridType = KMGridType.KMAttGrid AndAlso frmAtt.flexGrid.Row < 1 Then

        ElseIf CurrentGridType = KMGridType.KMDerivationGrid AndAlso frmDerivation.flexGrid.Row < 1 Then

        ElseIf CurrentGridType = KMGridType.KMRefFileGrid AndAlso frmRefFile.flexGrid.Row < 1 Then

        ElseIf CurrentGridType = KMGridType.KMGlobalGrid AndAlso frmGlobal.flexGrid.Row < 1 Then

        ElseIf CurrentGridType = KMGridType.KMLocalGrid AndAlso frmLocal.flexGrid.Row < 1 Then

        Else
            Return True
        End If
    End Function

    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        If EditItemIsSelected() Then
            MMCopy.PerformClick()
        End If
    End Sub

    Private Sub PasteToolStripButton_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles PasteToolStripButton.Click
        If EditItemIsSelected() Then
            MMPaste.PerformClick()
        End If
    End Sub

    Private Sub UndoToolStripButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles UndoToolStripButton.Click
        ' Undo is the one edit button not gated by EditItemIsSelected.
        MMUndo.PerformClick()
    End Sub

    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        If EditItemIsSelected() Then
            MMDelete.PerformClick()
        End If

    End Sub

#Region "UpDown Toolbar"
    Private Sub DownToolStripButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles DownToolStripButton.Click
        ' inMovingUpDown is True only while the tree takes focus. The focus then goes back to the
        ' grid that was active.
        MMDown.PerformClick()
        If isDataView Then
            inMovingUpDown = True
            CurrentTreeDV.Focus()
            inMovingUpDown = False
            FocusCurrentGrid()
        End If
    End Sub
    ''' <summary>
    ''' Does nothing for grid types not listed, such as NoGrid.
    ''' </summary>
    Private Sub FocusCurrentGrid()
        If CurrentGridType = KMGridType.KMAttGrid Then
            frmAtt.flexGrid.Focus()
        ElseIf CurrentGridType = KMGridType.KMDerivationGrid Then
            frmDerivation.flexGrid.Focus()
        ElseIf CurrentGridType = KMGridType.KMCommentGrid Then
            frmComments.flexGrid.Focus()
        ElseIf CurrentGridType = KMGridType.KMRefFileGrid Then
            frmRefFile.flexGrid.Focus()
        ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
            frmGlobal.flexGrid.Focus()
        ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
            frmLocal.flexGrid.Focus()
        End If
    End Sub
    Private Sub UpToolStripButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles UpToolStripButton.Click
        MMUp.PerformClick()
        If isDataView Then
            inMovingUpDown = True
            CurrentTreeDV.Focus()
            inMovingUpDown = False
        End If
        ' Unlike the Down button, the grid is refocused even outside the data view.
        FocusCurrentGrid()
    End Sub

    Private Sub LeftToolStripButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles LeftToolStripButton.Click
        MMLeft.PerformClick()
        If isDataView Then
            TreeViewDataView.Focus()
        End If
    End Sub

    Private Sub RightToolStripButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles RightToolStripButton.Click
        MMRight.PerformClick()
        If isDataView Then
            TreeViewDataView.Focus()
        End If
    End Sub
#End Region

    Private Sub CMEditAttribute_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles CMEditItem.Click, MMEditItem.Click
        ' EditItem returns True only when the dialog closed with OK and the result was accepted,
        ' so the node text is refreshed only then.
        If EditItem(TreeViewDataView.SelectedNode.Tag.kmobject) Then
            TreeViewDataView.SelectedNode.Text = TreeViewDataView.SelectedNode.Tag.kmobject.name
            ' A system-defined item is dropped from the tree when fixed items are hidden.
            ' Otherwise the node font is updated to match the edited item.
            If TreeViewDataView.SelectedNode.Tag.kmobject.sysdef AndAlso Not ViewFixedItemsToolStripMenuItem.Checked Then
                TreeViewDataView.SelectedNode.Remove()
                DisplayValues()
            Else
                SetSelectedNodeFont()
                If Not frmDerivation Is Nothing Then
                    frmDerivation.DisplayPKMData()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False for Nothing and for any type other than KMEntity or KMEntAttribute, because
    ''' Exit Function leaves the default result.
    ''' </summary>
    Public Function EditItem(ByVal tItem As Object) As Boolean
        If tItem Is Nothing Then Exit Function
        If tItem.GetType Is GetType(ElbeVik.KMEntity) Then
            Dim editor As ItemEditor = New ItemEditor(TextCust.GetControlText("ItemEditor.EditEntity.Text"))

            Dim Rslt As DialogResult = editor.EditItem(tItem)
            If Rslt = DialogResult.OK Then
                DisplayValues()
                Return True
            Else
                Return False
            End If
        ElseIf tItem.GetType Is GetType(ElbeVik.KMEntAttribute) Then
            Dim editor As ItemEditor = New ItemEditor(TextCust.GetControlText("ItemEditor.EditAttribute.Text"))

            Dim Rslt As DialogResult = editor.EditItem(tItem)
            If Rslt = DialogResult.OK Then
                Dim att As ElbeVik.KMEntAttribute = CType(tItem, ElbeVik.KMEntAttribute)
                'prevent numeric names in attributes
                If IsNumeric(att.Name) Then
                    Dim msg As String = TextCust.GetMessageText("pnlGrid.NumAtt")
                    If msg = "" Then
                        msg = "Attributes may not have purely numeric names."
                    End If
                    MsgBox(msg, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                    Return False
                End If
                MainForm.UpdateFormHeaders(KMGridType.NoGrid)
                DisplayValues()
                If Not frmDerivation Is Nothing Then
                    frmDerivation.DisplayPKMData()
                End If
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Sub ContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenu1.Opening
        EnableSysdefMenus()
    End Sub

    ''' <summary>
    ''' The edit item is always enabled. Rename follows the late-bound nameedit flag of the selected
    ''' object, and if reading it throws, rename stays enabled. The main-menu items copy the
    ''' context-menu states.
    ''' </summary>
    Private Sub EnableSysdefMenus()
        CMRename.Enabled = True
        CMEditItem.Enabled = True
        If Not CurrentTreeDV.SelectedNode Is Nothing Then
            Try
                CMRename.Enabled = TreeViewDataView.SelectedNode.Tag.kmobject.nameedit
            Catch ex As Exception
            End Try
        End If
        MMRename.Enabled = CMRename.Enabled
        MMEditItem.Enabled = CMEditItem.Enabled
    End Sub

    Private Sub MMEdit_DropDownOpening(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles MMEdit.DropDownOpening
        EnableSysdefMenus()
    End Sub

    Private Sub InsertDeriv(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMInsertDExpression.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentTree.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ' The undo snapshot is taken before any change, including opening the floating grid.
        saveInUndoStack()
        If MMViewDerivation.Checked = False Then
            Dim oObj As Object
            ' The grid panel is taken from the first child of the first control of the new
            ' floating window. It is set up only when the derivation view is unchecked.
            oObj = New frmFloat(Me, KMGridType.KMDerivationGrid)
            frmDerivation = _
                CType(oObj.Controls.Item(0).Controls.Item(0), pnlGrid)
            frmDerivation.isDocked = False
            MMViewDerivation.Checked = True
        End If
        inInsert = True
        CurrentTree.SelectedNode.BackColor = SystemColors.Highlight
        CurrentTree.SelectedNode.ForeColor = SystemColors.Window
        If Not frmDerivation Is Nothing Then
            CurrentGridType = KMGridType.KMDerivationGrid
            ' The row is added only when the derivation grid exists, and only in that case is the
            ' model marked modified.
            frmDerivation.AddPKMDataAfter()
            frmDerivation.Focus()
            frmDerivation.lblHeader.BackColor = gridSelectionColor
            MarkModified()
        End If
        inInsert = False
    End Sub


    Private Sub InsertComments(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMInsertComments.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentTree.SelectedNode Is Nothing Then
            Exit Sub
        End If
        saveInUndoStack()
        If MMViewComments.Checked = False Then
            Dim oObj As Object = New frmFloat(Me, KMGridType.KMCommentGrid)
            frmComments = _
                CType(oObj.Controls.Item(0).Controls.Item(0), pnlGrid)
            MMViewComments.Checked = True
        End If
        inInsert = True
        CurrentTree.SelectedNode.BackColor = SystemColors.Highlight
        CurrentTree.SelectedNode.ForeColor = SystemColors.Window

        CurrentGridType = KMGridType.KMCommentGrid

        ' Unlike InsertDeriv, frmComments is used without a Nothing check after the view setup.
        frmComments.AddPKMDataAfter()
        frmComments.Focus()
        frmComments.lblHeader.BackColor = gridSelectionColor
        MarkModified()

        'notes and files
        If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
            ' The notes-and-files refresh also needs non-empty drawing data on the current model.
            If CurrentPKM.dxfEntity.Data <> "" Then
                tmrGetNotesAndFilesSetup()
                tmrGetNotesAndFiles.Start()
            End If
        End If
        inInsert = False

    End Sub

    Private Sub InsertRefFiles(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMInsertReferenceFiles.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentTree.SelectedNode Is Nothing Then
            Exit Sub
        End If
        saveInUndoStack()
        If MMViewReferenceFile.Checked = False Then
            Dim oObj As Object = New frmFloat(Me, KMGridType.KMRefFileGrid)
            frmRefFile = _
                CType(oObj.Controls.Item(0).Controls.Item(0), pnlGrid)
            MMViewReferenceFile.Checked = True
        End If
        inInsert = True
        CurrentTree.SelectedNode.BackColor = SystemColors.Highlight
        CurrentTree.SelectedNode.ForeColor = SystemColors.Window
        CurrentGridType = KMGridType.KMRefFileGrid
        ' The insert is delegated to the grid's browse button, so the file dialog runs while
        ' inInsert is True.
        frmRefFile.btnBrowseFile.PerformClick()
        inInsert = False

        'notes and files
        If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
            If CurrentPKM.dxfEntity.Data <> "" Then
                tmrGetNotesAndFilesSetup()
                tmrGetNotesAndFiles.Start()
            End If
        End If
    End Sub
#End Region

End Class
