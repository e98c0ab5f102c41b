Imports ElbeVik
Imports System.Text

Partial Public Class TreeViewWithControls
    Inherits System.Windows.Forms.TreeView

    Private Sub mybase_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim myPoint As Point
        myPoint.X = e.X
        myPoint.Y = e.Y
        Dim highlightedNd As TreeNode
        highlightedNd = Me.GetNodeAt(myPoint)

        If highlightedNd Is Nothing Then
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.None Then

            Exit Sub
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'making the item to highlight is same as the one that is being dragged. Limits the number 
            ' of times the dragged item will be highlighted.

            'This code section added for multiple node dragging, and ensure that multiple selected nodes may not be dropped on children.
            If Me.isRangeSelected = True Then
                ' Moving inside the selected range, from the top of the low node to the bottom of
                ' the high node, highlights nothing, so the range cannot be dropped on its own
                ' members.
                If e.Y >= lowRangeNode.Bounds.Y And e.Y <= highRangeNode.Bounds.Y + highRangeNode.Bounds.Height Then
                    checkTreeviewBoundaries(e.Y)
                    Exit Sub
                End If
            End If

            If Me.prevHighlightedNode Is Nothing Then 'this makes it so that when the first second highlighted node or more is being selected that it gets highlited. Prevents the error from happening in the other else statment when the prevHighlightedNode is highlighted
                If Me.draggedNode IsNot Nothing Then 'if a right click was pressed then the dragged node is set to nothing, so don't run any of this code
                    draggedNode.BackColor = SystemColors.Highlight
                    draggedNode.ForeColor = SystemColors.Window

                    If draggedNode.Tag IsNot Nothing And highlightedNd.Tag IsNot Nothing Then
                        Try
                            ' The tag is late-bound; the Try skips tags that have no kmObject.
                            If draggedNode.Tag.kmObject.uid <> highlightedNd.Tag.kmObject.uid Then
                                highlightedNd.BackColor = SystemColors.Highlight
                                highlightedNd.ForeColor = SystemColors.Window
                            End If
                        Catch ex As Exception

                        End Try
                    Else
                        highlightedNd.BackColor = SystemColors.Highlight
                        highlightedNd.ForeColor = SystemColors.Window
                    End If
                Else
                    Me.prevHighlightedNode = highlightedNd
                    'if first node to highlight. (i.e. nothing is being dragged
                End If
                ' Set in both branches so the next move goes through the compare-and-clear path
                ' below.
                Me.prevHighlightedNode = highlightedNd
                Exit Sub
            End If

            'return the old highlighted element to its color before it was highlighted if its not the object being dragged
            Try
                If IsSameNode(Me.prevHighlightedNode, highlightedNd) = False Then
                    If Me.draggedNode Is Nothing Then
                        ' means that the highlighted node is an IE window and draggedNode is not highlightable so code is returned.
                        clearNodeColor(Me.prevHighlightedNode)
                        Me.prevHighlightedNode = highlightedNd

                        checkTreeviewBoundaries(e.Y)
                        Exit Sub

                    Else

                        ' The dragged item never gets the drop color; uids are compared because
                        ' distinct nodes can show the same object.
                        If highlightedNd.Tag.kmObject.Uid <> draggedNode.Tag.kmObject.uid Then
                            ' The previous node is cleared only when it is not the dragged one, so
                            ' the dragged item stays highlighted.
                            If prevHighlightedNode.Tag.kmObject.uid <> draggedNode.Tag.kmObject.uid Then
                                clearNodeColor(Me.prevHighlightedNode)
                            End If
                            highlightedNd.ForeColor = SystemColors.Window
                            highlightedNd.BackColor = mainForm.dragIndicatorColor
                            Me.prevHighlightedNode = highlightedNd

                            checkTreeviewBoundaries(e.Y)
                        Else
                            clearNodeColor(Me.prevHighlightedNode)
                            'this part of the code makes sure that if the drop target element is the
                            'dragged object then it is highlighted.
                            Me.prevHighlightedNode = Me.draggedNode

                            checkTreeviewBoundaries(e.Y)
                        End If
                        Exit Sub
                    End If
                End If

                'for suses when a selected parent's child is collapsed and has subnodes, this makes sure that the children are unaffected by the sus's moving parent.
                checkTreeviewBoundaries(e.Y)

            Catch ex As Exception
                ' Any failure reading tags still ends with the boundary check, like every other
                ' exit.
                checkTreeviewBoundaries(e.Y)
            End Try
        End If

    End Sub

    'after doing a drag drop, restore back to the original colors
    Private Sub MyBase_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        tmrMouseDrag.Stop()

        Dim selPrev As Boolean = False
        ' Captured first because later steps change drag state; it gates the panel refresh at the
        ' end.
        If frmPKMMain.TreeViewDataView.draggedNode Is Nothing Then selPrev = True

        ' Consumed once, so only the release ending a range selection is skipped.
        If Me.isRangeJustSelected = True Then 'don't run mouse drag code when a range was being selected.
            Me.isRangeJustSelected = False
            Exit Sub
        End If

        ' A plain left click with no drag cancels range selection in both the data and globals
        ' trees.
        If Me.draggedNode Is Nothing And e.Button = Windows.Forms.MouseButtons.Left Then 'codes for mouse button drop
            If frmPKMMain.TreeViewDataView.isRangeSelected = True Then
                frmPKMMain.TreeViewDataView.isRangeSelected = False

                frmPKMMain.TreeViewDataView.clearRange()
            End If

            If frmPKMMain.TreeViewDataViewGlobals.isRangeSelected = True Then
                frmPKMMain.TreeViewDataViewGlobals.clearRange()

                frmPKMMain.TreeViewDataViewGlobals.isRangeSelected = False

            End If
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.selectNodeFlag = False
            clearNode()
            If Me.GetNodeAt(e.X, e.Y) IsNot Nothing Then
                Me.CurrentNode = Me.GetNodeAt(e.X, e.Y)
            End If
        End If

        If Me.prevHighlightedNode IsNot Nothing Then
            clearNodeColor(Me.prevHighlightedNode)
        End If
        If Me.draggedNode IsNot Nothing Then
            clearNodeColor(Me.draggedNode)
        End If


        'The following IF statement corrects for the problem that pops up when you click on a datagrid inside the treeview
        If frmPKMMain.frmGlobal IsNot Nothing Then
            frmPKMMain.frmGlobal.clearGlobalSelection()
        End If

        'The following logic prevents the code from being run twice when selecting a node.
        'There was a problem when when you selected the child node it ran twice.
        If Not GetNodeAt(e.X, e.Y) Is Nothing Then
            ' Releasing on the already-selected node that was also being dragged skips the
            ' redisplay.
            If GetNodeAt(e.X, e.Y) Is SelectedNode And _
            Me.IsSameNode(SelectedNode, draggedNode) Then

                Exit Sub

            Else

                If selPrev AndAlso Not frmPKMMain.frmGlobal Is Nothing Then
                    frmPKMMain.frmGlobal.DisplayPKMData()
                    frmPKMMain.CurrentTreeDV.Focus()
                End If
            End If
        End If
    End Sub

    Public Sub mybase_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles Me.ItemDrag
        ' Without a held button no drag can follow, so the toolbar buttons are left enabled.
        If Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.None Then
            Exit Sub
        End If

        'This code was placed here to aid in full collapse and expand when the user clicks the toolbar buttons
        'This needs to happen here because when you click on the toolbar button and then drag the object out of the treeview panel
        'the treeview_dragdrop event is not fired. So the namespace-wide boolean value canCollapseExpand stays True which
        'means if you click on a toolbar button it will begin it's full collapse or expand before its supposed to
        frmPKMMain.MainForm.CollapseToolStripButton.Enabled = False
        frmPKMMain.MainForm.ExpandToolStripButton.Enabled = False


        Me.draggedNode = CType(e.Item, TreeNode)

        Try
            ' Hides the row's embedded control while dragging; the Try covers tags without a child
            ' control.
            e.Item.tag.childcontrol.visible = False
        Catch ex As Exception
        End Try

        If Me.prevHighlightedNode IsNot Nothing Then
            Me.prevHighlightedNode.BackColor = SystemColors.Highlight
            Me.prevHighlightedNode.ForeColor = SystemColors.Window

        End If

        Me.FullRowSelect = False

        Dim kmObjList As KMList = Me.GetSelectedItems(CType(e.Item, TreeNode))


        ' An empty or missing list (globals tree, unknown item type) means no drag starts.
        If Not kmObjList Is Nothing AndAlso kmObjList.Length > 0 Then
            Dim dataObj As New DataObject
            dataObj.SetData("KMObjectList", kmObjList)
            dataObj.SetData(e.Item)
            ' DoDragDrop blocks until the drop completes, so everything after it runs once the
            ' drag is over.
            Me.DoDragDrop(dataObj, DragDropEffects.Move)


            mainForm.DisplayValues()
        End If

        ' Cleared so later mouse moves stop drawing drag highlights.
        Me.draggedNode = Nothing
        If isRangeSelected = True Then
            ' Redraws the range after the drag colors changed it.
            highlightRange()
        End If


        'Again, this code is here for the same reason above
        frmPKMMain.MainForm.CollapseToolStripButton.Enabled = True
        frmPKMMain.MainForm.ExpandToolStripButton.Enabled = True

    End Sub

    Private Function GetSelectedItems(ByVal KMObjectNode As TreeNode) As KMList
        Dim AddToList As Boolean
        Dim rtnList As KMList
        Dim KMObjList As KMList

        ' The globals tree never supplies draggable items.
        If Me.Name = "DVGlobals" Then Return New KMReferenceList


        Try
            ' Exact type match, so subclasses select no list and the function returns Nothing.
            If KMObjectNode.Tag.kmobject.GetType Is GetType(KMEntity) Then
                rtnList = New KMEntityList
                ' A top-level entity has no sibling list, so it is returned alone even when a
                ' range is selected.
                If KMObjectNode.Parent Is Nothing Then
                    rtnList.Add(KMObjectNode.Tag.kmobject)
                    Exit Try
                Else
                    KMObjList = CType(KMObjectNode.Tag.kmobject.ParentObject, KMEntity).SubEntityList
                End If


            ElseIf KMObjectNode.Tag.kmobject.GetType Is GetType(KMEntAttribute) Then
                rtnList = New KMAttributeList
                KMObjList = CType(KMObjectNode.Tag.kmobject.ParentObject, KMEntity).AttributeList


            ElseIf KMObjectNode.Tag.kmobject.GetType Is GetType(KMReference) Then
                rtnList = New KMReferenceList

                KMObjList = CType(KMObjectNode.Parent.Tag.kmobject, KMEntAttribute).LocalReferenceList


            End If

            ' Walks the sibling list in order, collecting from the low object through the high one
            ' inclusive; if the high object comes first, only it is returned.
            If Me.isRangeSelected = True Then
                For Each kmobj As Object In KMObjList
                    If kmobj Is lowRangeNode.Tag.kmobject Then
                        AddToList = True
                        rtnList.Add(kmobj)
                    ElseIf kmobj Is highRangeNode.Tag.kmobject Then
                        rtnList.Add(kmobj)
                        Exit For
                    ElseIf AddToList = True Then
                        rtnList.Add(kmobj)
                    End If
                Next

            Else
                rtnList.Add(KMObjectNode.Tag.kmobject)

            End If
        Catch ex As Exception
        End Try
        Return rtnList

    End Function

    Private Sub AddReferenceFile(ByVal TargetItem As Object, ByVal File As Object)

        ' Only string paths get drive-letter translation; other file objects pass through
        ' unchanged.
        If File.GetType Is GetType(String) Then
            File = frmPKMMain.translateDriveLetter(CType(File, String))
        End If

        ' TypeName matches the exact class name, so other types add nothing.
        Select Case TypeName(TargetItem)
            Case "KMEntity", "KMEntAttribute"
                DirectCast(TargetItem, KMBaseObject).AppendReferenceFile(File) 'append globally unique reference file
            Case "KMReference"
                DirectCast(curObject, KMReference).AppendReferenceFile(File) 'append globally unique reference file

        End Select

    End Sub


    Private Sub TreeViewWithControls_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop

        mainForm.IsOverItem = False


        Me.finishGridEditing()
        Dim myPoint As Point

        myPoint.X = e.X
        myPoint.Y = e.Y
        Dim dropNode As TreeNode

        ' DragEventArgs carries screen coordinates, so they are converted to client coordinates
        ' before the hit test.
        dropNode = Me.GetNodeAt(Me.PointToClient(myPoint))
        If dropNode Is Nothing Then
            Exit Sub
        End If
        dragData = e
        dropNd = dropNode
        e.Effect = DragDropEffects.Copy
        Dim url As String
        ' Only a web link dropped on Vista is handled inline; every other drop is left to
        ' tmrMouseDrop, which reads the event and target saved above after this handler returns.
        If My.Forms.frmPKMMain.osInfo.OsName.ToString.Contains("Vista") And e.Data.GetDataPresent("UniformResourceLocator") Then
            Dim fileTitle As String = ""

            If e.Data.GetDataPresent("System.String") Then
                Try
                    url = CType(e.Data.GetData("System.String"), String)
                    fileTitle = url.Split(vbLf)(1)
                Catch ex As Exception
                    Try
                        fileTitle = GetTitleFromIeWindow(e.Data.GetData("Text"))
                    Catch ex2 As Exception

                    End Try

                    ' Tried only when the open-window lookup found no matching URL, since that
                    ' lookup returns an empty string.
                    If fileTitle = "" Then
                        Try
                            ' Takes the shortcut's file name from the descriptor; the ".url"
                            ' extension and trailing null padding are stripped so it can serve as
                            ' the title.
                            fileTitle = System.Text.Encoding.ASCII.GetString(e.Data.GetData("FileGroupDescriptor").toarray, 76, 256)
                            fileTitle = fileTitle.Replace(".url", "").Trim(vbNullChar)
                        Catch ex1 As Exception

                        End Try
                    End If
                End Try

            End If

            Me.AddFiles(dropNd.Tag.kmobject, New String() {e.Data.GetData("Text")}, True)
            ' Sets the title on the entry at index Length, the one AddFiles just appended; the
            ' title stays empty if all three sources failed.
            dropNd.Tag.kmobject.ReferenceFileList(dropNd.Tag.kmobject.ReferenceFileList.Length).filealias = fileTitle

            ' Reloaded again because AddFiles refreshed the panel before the title was set.
            ReloadFilesPanel(dropNd.Tag.kmobject)
        Else
            tmrMouseDrop.Start()
        End If


    End Sub

    'This subroutine gets the title of the website from the ie window. This is needed for scrapbook drops to occur.
    Public Shared Function GetTitleFromIeWindow(ByVal Url As String) As String
        'Parameter is URL to be dropped into the scrapbook

        Static aa As IeApi = New IeApi


        ' The window list is created once and reused, so it is refreshed to see windows opened
        ' since the last call.
        aa.Refresh()


        For Each win As IE_WINDOW_INFO1 In aa.IeWindows
            If win.URL = Url Then
                Return win.Caption
            End If
        Next

        Return ""

    End Function

    Public Sub ReloadRulesPanel(ByVal TargetItem As Object)
        If frmPKMMain.frmDerivation IsNot Nothing Then
            frmPKMMain.frmDerivation.DisplayPKMData()
            ' Needs a selected node; the grid jumps to its last row, where the new entry appears,
            ' only when the target is the selected item.
            If TargetItem Is SelectedNode.Tag.kmobject Then
                frmPKMMain.frmDerivation.flexGrid.Row = frmPKMMain.frmDerivation.flexGrid.Rows.Count - 1
            End If
        End If
    End Sub


    Private Sub AddReferences(ByVal TargetItem As KMEntAttribute, ByVal References As KMReferenceList)

        ' One undo snapshot before the loop lets a single undo revert the whole batch.
        mainForm.saveInUndoStack()

        Dim ref As KMReference
        For Each ref In References
            TargetItem.AppendLocalReference(ref)
        Next

        ' Marked modified once, after all references are appended.
        mainForm.MarkModified()


    End Sub

    Private Sub AddFiles(ByVal TargetItem As Object, ByVal Files As IEnumerable, Optional ByVal SurpressLoad As Boolean = False)

        mainForm.saveInUndoStack()

        Dim File As Object

        For Each File In Files
            AddReferenceFile(TargetItem, File)
        Next

        ReloadFilesPanel(TargetItem)


        mainForm.MarkModified()

    End Sub

    Private Sub ReloadFilesPanel(ByVal TargetItem As Object)
        If frmPKMMain.frmRefFile IsNot Nothing Then
            frmPKMMain.frmRefFile.DisplayPKMData()
            If TargetItem Is SelectedNode.Tag.kmobject Then
                frmPKMMain.frmRefFile.flexGrid.Row = frmPKMMain.frmRefFile.flexGrid.Rows.Count - 1
            End If
        End If
    End Sub


    Private Sub ReloadNotesPanel(ByVal TargetItem As Object)
        If frmPKMMain.frmComments IsNot Nothing Then
            frmPKMMain.frmComments.DisplayPKMData()
            If TargetItem Is SelectedNode.Tag.kmobject Then
                frmPKMMain.frmComments.flexGrid.Row = frmPKMMain.frmComments.flexGrid.Rows.Count - 1
            End If
        End If
    End Sub


    Private Sub AddComments(ByVal TargetItem As Object, ByVal CommentList As KMCommentList)

        mainForm.saveInUndoStack()

        Dim comm As KMComment

        For Each comm In CommentList

            Select Case TypeName(TargetItem)
                Case "KMEntity", "KMEntAttribute"
                    DirectCast(TargetItem, KMBaseObject).AppendComment(comm) 'append locally unique comment
                Case "KMReference"
                    DirectCast(curObject, KMReference).AppendComment(False, comm.Text) 'append globally unique comment

            End Select
        Next


        mainForm.MarkModified()

    End Sub

    Private Sub AddDExpressions(ByVal TargetObject As Object, ByVal DExpressionList As KMAttDerivationExpressionList)

        mainForm.saveInUndoStack()

        Dim exp As KMDExp


        For Each exp In DExpressionList
            ' Exact type checks; targets of any other type are silently skipped.
            If TargetObject.GetType Is GetType(KMEntAttribute) Then
                TargetObject.Derivation.AppendExpression(exp)
            ElseIf TargetObject.GetType Is GetType(KMReference) Then
                ' A reference keeps its derivation on its embedded attribute.
                CType(TargetObject, KMReference).EmbAttribute.Derivation.AppendExpression(exp)
            End If
        Next

        mainForm.MarkModified()

    End Sub
End Class
