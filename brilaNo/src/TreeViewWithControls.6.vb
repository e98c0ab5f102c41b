Imports System.Windows.Forms.DataFormats
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Configuration.Install
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary
Imports brilaNo.GUIModules
Imports episResolve
Imports PKMEncryption
Imports ElbeVik
Imports ReportBuilder
Imports System.Text
Imports System.Web.HttpUtility


Partial Public Class TreeViewWithControls
    Inherits System.Windows.Forms.TreeView


    'Purpose: Handles the special case when pressing the insert key
    '         while in the dataview. Different behavior must be
    '         applied depending on the type of kmObject the had focus
    Private Sub insertDataView()
        'Correct the CurrentNode problem
        If CurrentNode Is Nothing Then CurrentNode = SelectedNode
        ' With neither a current nor a selected node there is nothing to cast, so the insert is
        ' skipped.
        If CurrentNode Is Nothing Then Exit Sub

        'Need to check the type held by the node prior to insertion
        Dim ntg As nTag = CType(CurrentNode.Tag, nTag)
        Dim kmObjType As Type
        kmObjType = ntg.kmObject.GetType
        Dim temp As TreeNode
        Dim tempEntAtt As KMEntAttribute
        Dim tempNode As TreeNode
        ' Dispatch uses the simple type name. Types not listed here do nothing.
        Select Case kmObjType.Name
            Case "KMEntity"
                'In all cases except an attribute, the default insert command is fine
                frmPKMMain.InsertItem(GetType(KMEntity), False)

            Case "KMEntAttribute"
                'For attributes, we need to remember that we are doing insert of an
                'entity, not an attribute
                temp = SelectedNode
                frmPKMMain.InsertItem(GetType(KMEntity), False)
                SelectedNode = temp

            Case "String"
                'This is a special case - this case only happens if the user
                'selects a parent node in the data view (e.g. a parent entity name,
                '"Source Data", or "Derivations")
                If ntg.kmObject.ToString = "Global Variables" Then
                    frmPKMMain.MainForm.MMInsertGlobalReference.PerformClick()
                End If

            Case "KMReference"
                'Considers only KMGlobalRefs (case when Insert button was pressed while
                'in the data view tree. Sets a flag, inInsertLocals, that
                'overrides the behavior when a standard insert of reference is done
                'in the data Grid
                If frmPKMMain.MainForm.isGlobalsTree Then
                    frmPKMMain.MainForm.MMInsertGlobalReference.PerformClick()
                Else
                    ' inInsertLocals stays True only for this click. Selection and
                    ' CurrentAttribute are restored before the flag is cleared.
                    frmPKMMain.MainForm.inInsertLocals = True
                    tempNode = SelectedNode
                    tempEntAtt = frmPKMMain.CurrentAttribute
                    frmPKMMain.MainForm.MMInsertEntity.PerformClick()
                    SelectedNode = tempNode
                    frmPKMMain.CurrentAttribute = tempEntAtt
                    frmPKMMain.MainForm.inInsertLocals = False
                End If

        End Select

    End Sub

    'Purpose: Handles the special case when pressing the insert key
    '         while in the dataview. Different behavior must be
    '         applied depending on the type of kmObject the had focus
    Private Sub insertAttributeDataView()
        'Correct the CurrentNode problem
        If CurrentNode Is Nothing Then CurrentNode = SelectedNode
        If CurrentNode Is Nothing Then Exit Sub
        'Need to check the type held by the node prior to insertion
        Dim ntg As nTag = CType(CurrentNode.Tag, nTag)
        Dim kmObjType As Type
        kmObjType = ntg.kmObject.GetType
        Dim temp As TreeNode
        Dim tempEntAtt As KMEntAttribute
        Dim tempNode As TreeNode
        Select Case kmObjType.Name
            Case "KMEntity"
                frmPKMMain.MainForm.MMInsertAttribute.PerformClick()

            Case "KMEntAttribute"
                'For attributes, we need to remember the selected node
                temp = SelectedNode
                frmPKMMain.MainForm.MMInsertAttribute.PerformClick()

                SelectedNode = temp

            Case "KMReference"
                'Considers only KMGlobalRefs (case when Insert button was pressed while
                'in the data view tree. Sets a flag, inInsertLocals, that
                'overrides the behavior when a standard insert of reference is done
                'in the data Grid
                If frmPKMMain.MainForm.isGlobalsTree Then
                    frmPKMMain.MainForm.MMInsertGlobalReference.PerformClick()
                Else
                    ' The same flag bracket as in insertDataView, but it runs the attribute
                    ' insert.
                    frmPKMMain.MainForm.inInsertLocals = True
                    tempNode = SelectedNode
                    tempEntAtt = frmPKMMain.CurrentAttribute
                    frmPKMMain.MainForm.MMInsertAttribute.PerformClick()
                    SelectedNode = tempNode
                    frmPKMMain.CurrentAttribute = tempEntAtt
                    frmPKMMain.MainForm.inInsertLocals = False
                End If

        End Select

    End Sub

    'Purpose: Handles the special case when pressing the insert key
    '         while in the dataview. Different behavior must be
    '         applied depending on the type of kmObject the had focus
    Private Sub insertLocalDataView()
        'Never gets here except in the globals tree:
        frmPKMMain.MainForm.MMInsertLocalRefernce.PerformClick()
    End Sub

    'Purpose: 
    '   End of drag and drop event produces normal highlighting (block)
    Public Sub cancelDragDrop()

        'Enable the additional buttons:
        frmPKMMain.MainForm.CollapseToolStripButton.Enabled = True
        frmPKMMain.MainForm.ExpandToolStripButton.Enabled = True


        If draggedNode IsNot Nothing Then
            draggedNode.BackColor = System.Drawing.SystemColors.Window
            draggedNode.ForeColor = System.Drawing.SystemColors.WindowText
        End If
        If prevHighlightedNode IsNot Nothing Then
            prevHighlightedNode.BackColor = System.Drawing.SystemColors.Window
            prevHighlightedNode.ForeColor = System.Drawing.SystemColors.WindowText

        End If

        ' Clearing draggedNode ends the drag state that tmrMouseDrag checks. prevHighlightedNode
        ' keeps its reference; only its colors are reset.
        draggedNode = Nothing
    End Sub

    'PURPOSE:   Compares the current Y position of the mouse  to the bottom and top treeview boundary
    '           Sets the isAtBottom/isAtTop and starts timer when boundaries are hit
    Private Sub checkTreeviewBoundaries(ByVal Y As Integer)
        ' This requires at least one root node. With a node height of 16 and a Height of 200, Y
        ' above 178 flags the bottom, and Y below 16 flags the top.
        If Y > (Me.Height - Me.Nodes(0).Bounds.Height) - 6 Then
            isAtBottom = True
            tmrMouseScroll.Start()
        ElseIf Y < Me.Nodes(0).Bounds.Height Then
            isAtTop = True
            tmrMouseScroll.Start()
        Else
            isAtBottom = False
            isAtTop = False

        End If
        'Ensure that only one active highlight takes place upon a backtab

        'Sets any node of the other tree to its normal color style
        If Me.Name = "DVEntities" Then
            If frmPKMMain.TreeViewDataViewGlobals.prevHighlightedNode IsNot Nothing Then
                frmPKMMain.TreeViewDataViewGlobals.clearNodeColor(frmPKMMain.TreeViewDataViewGlobals.prevHighlightedNode)
                frmPKMMain.TreeViewDataViewGlobals.prevHighlightedNode = Nothing
            End If
        ElseIf Me.Name = "DVGlobals" Then
            If frmPKMMain.TreeViewDataView.prevHighlightedNode IsNot Nothing Then
                frmPKMMain.TreeViewDataView.clearNodeColor(frmPKMMain.TreeViewDataView.prevHighlightedNode)
                frmPKMMain.TreeViewDataView.prevHighlightedNode = Nothing
            End If
        End If

    End Sub

    'Purpose: Checks if two nodes are identically the same (i.e.
    '         have the same id or name; null nodes must return false
    Private Function IsSameNode(ByVal n1 As TreeNode, ByVal n2 As TreeNode) As Boolean
        If n1 Is Nothing Or n2 Is Nothing Then
            Return False
        End If
        If n1.Tag Is Nothing And n2.Tag Is Nothing Then
            'Only for nodes sans tags:
            Return n1.Text = n2.Text
        ElseIf n1.Tag Is Nothing Or n2.Tag Is Nothing Then
            'If one is Nothing but not both, return false right away
            Return False
        End If

        'Check if comparing node names (strings)
        If TypeName(n1.Tag) = "String" And TypeName(n1.Tag) = "String" Then
            Try
                ' The comparison is late-bound, so a failed comparison counts as different nodes.
                Return n1.Tag = n2.Tag
            Catch evbEx As Exception
                Return False
            End Try
        Else
            Try
                ' A tag without kmObject or uid throws and is treated as a different node.
                Return n1.Tag.kmObject.uid = n2.Tag.kmObject.uid
            Catch ex As Exception
                Return False
            End Try
        End If

    End Function

    Private Sub tmrControlBox_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrControlBox.Tick

        ' This is a one-shot timer. Both flags are cleared only when isEnterKey was set.
        tmrControlBox.Stop()
        If isEnterKey Then
            isEnterKey = False
            selectNodeFlag = False
        End If

    End Sub

    Private Sub tmrMouseDrag_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMouseDrag.Tick
        tmrMouseDrag.Stop()

        ' This polls until every mouse button is released while either data view tree holds a
        ' dragged node, then finishes the drag through MouseUp with the last stored mouse
        ' arguments.
        If (Control.MouseButtons = MouseButtons.None AndAlso ((frmPKMMain.TreeViewDataView.draggedNode IsNot Nothing) Or (frmPKMMain.TreeViewDataViewGlobals.draggedNode IsNot Nothing))) Then
            Me.MyBase_MouseUp(sender, myMousearg)
        Else
            tmrMouseDrag.Start()
        End If

    End Sub

    Private Sub tmrMouseDrop_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMouseDrop.Tick
        Dim doesGridNeedRefresh As Boolean
        Dim s, url As String
        ' The timer is stopped first, so each start processes the pending drop once.
        tmrMouseDrop.Stop()

        ' This stays True unless a branch refreshes its own panel. The grid-row and node-move
        ' branches clear it because they already call RestoreAndRemoveDragSelection or
        ' DisplayValues.
        doesGridNeedRefresh = True

        Me.clearNodeColor(dropNd)
        Try
            'Using a combination of case and if blocks to handle all possible drop combinations
            If (BrilaNoMailManager.OutlookDataPresent(dragData.Data)) OrElse (BrilaNoMailManager.OutlookExpressDataPresent(dragData.Data)) OrElse (BrilaNoMailManager.WebmailDataPresent(dragData.Data)) Then
                Try
                    'Try submitting it to Add Mail Item:
                    AddMailItems(dropNd.Tag.kmobject, dragData.Data)
                Catch ex As Exception
                    'Display Error Message 
                    BrilaNoMailManager.DisplayOutlookAccessMessage()
                End Try
            ElseIf dragData.Data.GetDataPresent("FileDrop") Then

                AddFiles(dropNd.Tag.kmobject, CType(dragData.Data.GetData("FileDrop"), IEnumerable), False)

            ElseIf dragData.Data.GetDataPresent("UniformResourceLocator") Then
                url = ""
                If dragData.Data.GetDataPresent("System.String") Then
                    Try
                        ' Without a line feed, index 1 is out of range and the code falls through
                        ' to the Text and FileGroupDescriptor fallbacks.
                        s = CStr(dragData.Data.GetData("System.String"))
                        ' a line feed separates the url from the title
                        ' the 2nd entry of the array is just the url
                        url = s.Split(vbLf)(1)
                    Catch excp As Exception
                        ' fire and forget
                        Try
                            'Depending on the browser, the url is stored in different
                            'formats. If this fails, then try a differen format:
                            url = GetTitleFromIeWindow(CStr(dragData.Data.GetData("Text")))

                        Catch ex4 As Exception
                            'fail silently
                        End Try
                        If url = "" Then
                            Try

                                ' This reads a fixed 256-byte ASCII slice. Trim(Chr(0)) strips NUL
                                ' padding from both ends, and Replace removes ".url" wherever it
                                ' occurs.
                                url = System.Text.Encoding.ASCII.GetString( _
                                      dragData.Data.GetData("FileGroupDescriptor").toarray, 76, 256)
                                url = url.Replace(".url", "").Trim(Chr(0))

                            Catch ex3 As Exception
                                'fail silently
                            End Try
                        End If
                    End Try
                End If
                ' The stored file always comes from the Text format; url only becomes its alias.
                ' The alias goes to index ReferenceFileList.Length, which assumes AddFiles
                ' appended the new file as the last entry.
                AddFiles(dropNd.Tag.kmobject, New String() {CType(dragData.Data.GetData("Text"), String)}, True)
                'Adds alias for the web page 
                dropNd.Tag.kmobject.ReferenceFileList(dropNd.Tag.kmobject.ReferenceFileList.Length).filealias = url
                ReloadFilesPanel(dropNd.Tag.kmobject)

            ElseIf dragData.Data.GetDataPresent("url") Then
                'for some firefox browsers instead of Uniform.., they carry "url" embedded in bytestream
                url = ""

                Try
                    ' The title is UTF-16 text whose last character is dropped, e.g. "abc" plus
                    ' one trailing char gives "abc". An empty title makes Substring throw, which
                    ' is caught here and leaves url empty.
                    url = System.Text.Encoding.Unicode.GetString _
                          (dragData.Data.GetData("title").ToArray)

                    'deletes the last junk character from title
                    url = url.Substring(0, url.Length - 1)

                Catch Ex2 As Exception
                    'fail silently
                End Try

                ' Unlike the title, an empty url payload makes Substring(0, -1) throw into the
                ' outer handler, which shows the drop error.
                s = System.Text.Encoding.Unicode.GetString(dragData.Data.GetData("url").ToArray)

                'deletes the last some junk character from url
                s = s.Substring(0, s.Length - 1)
                AddFiles(dropNd.Tag.kmobject, New String() {s}, True)

                'Adds alias for the web page 
                dropNd.Tag.kmobject.ReferenceFileList(dropNd.Tag.kmobject.ReferenceFileList.Length).filealias = url
                ReloadFilesPanel(dropNd.Tag.kmobject)
            ElseIf dragData.Data.GetDataPresent("GridReferenceFileList") Then
                AddFiles(dropNd.Tag.kmobject, CType(dragData.Data.GetData("GridReferenceFileList"), IEnumerable), False)


                SetNodeImage(dropNd)
                SetChildIcons(dropNd)

                mainForm.CurrentGridType = KMGridType.KMRefFileGrid

                RestoreAndRemoveDragSelection(mainForm.frmRefFile)
                doesGridNeedRefresh = False
            ElseIf dragData.Data.GetDataPresent("GridCommentList") Then
                AddComments(dropNd.Tag.kmobject, CType(dragData.Data.GetData("GridCommentList"), KMCommentList))

                mainForm.CurrentGridType = KMGridType.KMCommentGrid

                RestoreAndRemoveDragSelection(mainForm.frmComments)
                doesGridNeedRefresh = False
            ElseIf dragData.Data.GetDataPresent("GridDExpressionList") Then
                AddDExpressions(dropNd.Tag.kmobject, CType(dragData.Data.GetData("GridDExpressionList"), KMAttDerivationExpressionList))
                mainForm.CurrentGridType = KMGridType.KMDerivationGrid

                RestoreAndRemoveDragSelection(mainForm.frmDerivation)
                doesGridNeedRefresh = False
            ElseIf dragData.Data.GetDataPresent("GridReferenceList") Then
                AddReferences(dropNd.Tag.kmobject, CType(dragData.Data.GetData("GridReferenceList"), KMReferenceList))
                mainForm.CurrentGridType = KMGridType.KMLocalGrid

                RestoreAndRemoveDragSelection(mainForm.frmLocal)
                doesGridNeedRefresh = False
            ElseIf dragData.Data.GetDataPresent("KMDocViewerData") Then
                ' The console tab drag is over, as the grids' drops record; floats dock again.
                mainForm.DCtabDragFlag = False
                AddFiles(dropNd.Tag.kmobject, New String() {CType(dragData.Data.GetData("KMDocViewerData"), String)}, False)

            ElseIf dragData.Data.GetDataPresent("KMObjectList") Then
                MoveTreeNodes(dropNd, dragData.Data)
                mainForm.DisplayValues()

                'Special handling for entity/attribute reordering for drawings in brilaNo
                Dim s2 As String
                ' This reads the selection of TreeViewDataView, not of this tree. With no
                ' selection it throws into the outer handler. EndsWith matches the full type name
                ' regardless of namespace.
                s2 = frmPKMMain.TreeViewDataView.SelectedNode.Tag.kmObject.GetType.ToString
                If mainForm.AppType = ApplicationType.brilaNoDrawing And s2.EndsWith("KMEntity") Then
                    mainForm.handleDxfChangeOrder(frmPKMMain.TreeViewDataView.SelectedNode)
                End If
                doesGridNeedRefresh = False
            ElseIf dragData.Data.GetDataPresent("Text") Then
                ' The undo snapshot must be taken before appendComment so that undo returns to the
                ' state before the drop.
                mainForm.saveInUndoStack()
                dropNd.Tag.kmobject.appendComment(dragData.Data.GetData("Text"))
                'Bring this comment to the grid:
                pnlGrid.ConvertComment(dropNd.Tag.kmobject.commentlist(dropNd.Tag.kmobject.commentlist.length))

                mainForm.MarkModified()
                ReloadNotesPanel(dropNd.Tag.kmobject)

            Else
                WarnOf("TreeViewDataView.DragTarget_DragDrop Error:" & vbCrLf & _
                "Invalid type in drag & drop operation.")
            End If

            'Restore previous colors on nodes
            ResetNodes(dropNd, doesGridNeedRefresh)

        Catch excp As Exception
            ' An exception skips ResetNodes, but Finally still refocuses the tree and the main
            ' form.
            MsgBox("brilaNo is unable to drop the selected item." & vbCrLf & vbCrLf & excp.ToString, , "brilaNo")
        Finally
            Me.Focus()
            frmPKMMain.Activate()
        End Try


        ' This runs after Finally even when a branch failed. The Is GetType tests match exact
        ' types only, so a subclass sets nothing.
        If doesGridNeedRefresh Then
            If dropNd.Tag.kmobject.GetType Is GetType(KMEntAttribute) Then
                frmPKMMain.CurrentAttribute = dropNd.Tag.kmobject
            ElseIf dropNd.Tag.kmobject.GetType Is GetType(KMEntity) Then
                frmPKMMain.CurrentEntity = dropNd.Tag.kmobject
            ElseIf dropNd.Tag.kmobject.GetType Is GetType(KMReference) Then
                frmPKMMain.CurrentVariable = dropNd.Tag.kmobject
            End If
        End If

    End Sub


End Class
