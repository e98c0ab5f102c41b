' Supports the main form's edit commands and pastes copied variable references into the data view
' tree. It switches on the edit menus and toolbar buttons, and sends each context-menu insert
' click on to its main-menu item. The Add_Variable procedures add a copied reference either to an
' attribute's local list or to the current model's global list. When the name is already taken,
' they rename the copy as "Copy N of name". Each one then builds a tree node whose tag wraps the
' new reference, refreshes the open local or global form, and clears PasteErrorFlag, which happens
' only when no exception is thrown. The last procedure moves a single entity, or a range of
' sibling entities, one level left in the tree.
Imports System.Threading.Thread
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports ObjectLibrary = ElbeVik
Imports RichTextBoxLinks

Partial Public Class frmPKMMain

    Inherits System.Windows.Forms.Form

#Region "Toolbar Buttons"
#End Region

#Region "Main Menu Edit"
#End Region

#Region "Context Menu Edit"


#End Region
#Region "Main Menu Insert"
#End Region

#Region "Undo"

#End Region


    'subroutine enable undo and cut/copy/paste
    Friend Sub EnableEditMenus()
        'main menu edit undo, cut, copy, paste, delete
        Me.MMUndo.ShortcutKeys = CType((Keys.Control Or Keys.Z), System.Windows.Forms.Keys)
        ' Each edit action gets the same Ctrl shortcut on both its main-menu item and its
        ' context-menu item, and every item and toolbar button is switched on without any check of
        ' the current selection.
        Me.MMUndo.Enabled = True
        Me.UndoToolStripButton.Enabled = True
        Me.MMCut.ShortcutKeys = CType((Keys.Control Or Keys.X), System.Windows.Forms.Keys)
        Me.MMCut.Enabled = True
        Me.CutToolStripButton.Enabled = True
        Me.MMCopy.ShortcutKeys = CType((Keys.Control Or Keys.C), System.Windows.Forms.Keys)
        Me.MMCopy.Enabled = True
        Me.CopyToolStripButton.Enabled = True
        Me.MMPaste.ShortcutKeys = CType((Keys.Control Or Keys.V), System.Windows.Forms.Keys)
        Me.MMPaste.Enabled = True
        Me.PasteToolStripButton.Enabled = True
        Me.MMDelete.Enabled = True
        Me.MMDelete.ShortcutKeys = CType(Keys.Delete, System.Windows.Forms.Keys)

        'context menu
        Me.CMDelete.Enabled = True
        ' The Delete key is also assigned to MMDelete above, so both menus carry the same
        ' shortcut.
        Me.CMDelete.ShortcutKeys = CType(Keys.Delete, System.Windows.Forms.Keys)
        Me.DeleteToolStripButton.Enabled = True

        'context menu undo, cut, copy, paste, delete
        Me.CMUndo.ShortcutKeys = CType((Keys.Control Or Keys.Z), System.Windows.Forms.Keys)
        Me.CMUndo.Enabled = True
        Me.CMCut.ShortcutKeys = CType((Keys.Control Or Keys.X), System.Windows.Forms.Keys)
        Me.CMCut.Enabled = True
        Me.CMCopy.ShortcutKeys = CType((Keys.Control Or Keys.C), System.Windows.Forms.Keys)
        Me.CMCopy.Enabled = True
        Me.CMPaste.ShortcutKeys = CType((Keys.Control Or Keys.V), System.Windows.Forms.Keys)
        Me.CMPaste.Enabled = True

    End Sub

    'subroutine insert a comment
    Private Sub CMInsertComments_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMInsertComments.Click
        ' Forwards the click to the main-menu handler so both menus share one code path. Once that
        ' handler has run, the comments form, if it exists, highlights its tree node.
        MMInsertComments.PerformClick()

        If Not frmComments Is Nothing Then frmComments.lightHighlightTreeNode()

    End Sub

    'subroutine insert a reference file
    Private Sub CMInsertReferenceFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMInsertReferenceFiles.Click
        ' Same pattern as the comments item: the main-menu handler does the work, and afterwards
        ' the reference file form, if it exists, highlights its tree node.
        MMInsertReferenceFiles.PerformClick()

        If Not frmRefFile Is Nothing Then frmRefFile.lightHighlightTreeNode()

    End Sub

    'subroutine insert a derivative expression
    Private Sub CMInsertDExpression_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMInsertDExpression.Click
        ' Same pattern again: the main-menu handler runs first, and then the derivation form
        ' highlights its tree node if that form exists.
        MMInsertDExpression.PerformClick()

        If Not frmDerivation Is Nothing Then frmDerivation.lightHighlightTreeNode()

    End Sub

    ''' <summary>
    ''' Pastes a copy of an existing reference object into the attribute's local list. The new copy
    ''' gets a fresh local UID, and its tree node goes under the selected node, or beside it when
    ''' RaiseLevel is set.
    ''' </summary>
    Public Sub Add_Variable_To_Attribute(ByVal pAtt As ObjectLibrary.KMEntAttribute, ByVal cVar As ObjectLibrary.KMReference, Optional ByVal RaiseLevel As Boolean = False)
        'tacks a Var onto an attribute
        'parent = a kmAttribute pobject
        Dim Val As Integer = 1
        Dim Num As String = "1"
        Dim Name As String
        Name = cVar.name
        Dim LocalOrGlobal As Boolean
        ' A UID beginning with "G" marks the source as global. The name is kept so the global form
        ' can also be refreshed after the paste.
        LocalOrGlobal = cVar.UID.StartsWith("G")
        Dim cvar1 As ObjectLibrary.KMReference

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''  This is from a copy operation in the Equations/Derivation
        ''  window
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim strXml As String = ""


        Try
            For Each cvar1 In pAtt.LocalReferenceList

                ' The copy is renamed only when the name is already present in the attribute's
                ' local list. Otherwise it keeps the original name unchanged.
                If cvar1.name = cVar.name Then
                    'figure out next number
                    Dim tVal As Integer = 1
                    For Each pa As ObjectLibrary.KMReference In pAtt.LocalReferenceList
                        ' IndexOf must be greater than 0, so the name has to appear after a
                        ' prefix. The original entry itself, where the name starts at 0, never
                        ' counts as a numbered copy.
                        Dim u As Integer = pa.name.IndexOf(cVar.name)
                        If u > 0 Then
                            If pa.Name.Substring(0, u).StartsWith("Copy") Then
                                Try
                                    ' Reads the three-character number field that starts right
                                    ' after "Copy " and adds one. For example, "Copy 1   of x"
                                    ' gives 2. The empty Catch ignores names that are too short or
                                    ' not numeric.
                                    Val = pa.Name.Substring(5, 3) + 1
                                    If Val > tVal Then
                                        tVal = Val
                                    End If
                                Catch ex As Exception

                                End Try
                            End If

                        End If

                    Next
                    Num = CStr(tVal)
                    ' Pads the number to three characters so the Substring(5, 3) read above can
                    ' find it again. For example, 1 becomes "1  ", which yields "Copy 1   of x",
                    ' and 12 becomes "12 ".
                    If Num.Length = 1 Then
                        Num = Num & "  "
                    ElseIf Num.Length = 2 Then
                        Num = Num & " "
                    End If
                    Name = "Copy " & Num & " of " & cVar.name
                    Exit For
                End If

            Next
            Dim bTn As New TreeNode
            bTn.Text = Name

            If RaiseLevel Then
                'the copied expression enetry is from a sibling of the original
                'expression entry 
                'we want to paste the copied entry next to the original entry
                CurrentTreeDV.SelectedNode.Parent.Nodes.Insert(0, bTn)
            Else
                ' Inserting at index 0 puts the new node first among the selected node's children.
                CurrentTreeDV.SelectedNode.Nodes.Insert(0, bTn)
            End If


            ' nTag is held as Object, so the kmObject assignment below is resolved at run time.
            Dim nT As Object = New nTag

            'if cVar is local
            Dim newCVar As ObjectLibrary.KMReference
            newCVar = cVar.Copy()

            ' Adds a new GUID after the "L" prefix and the name. This keeps the local UID unique
            ' even when the same name is pasted more than once.
            Dim strRefUID As String = "L" & Name & System.Guid.NewGuid.ToString
            newCVar.UID = strRefUID
            'be sure that the local variable was actually added to the attribute
            'specified and written to xml 
            pAtt.AppendLocalReference(newCVar, Nothing)
            nT.kmObject = newCVar
            bTn.Tag = nT
            bTn.ForeColor = MainForm.localVarColor
            CurrentTreeDV.SelectedNode.Expand()
            ' Only the forms that are currently open are refreshed. Global pastes refresh the
            ' global form as well.
            If Not frmLocal Is Nothing Then frmLocal.DisplayPKMData()
            'If it's global we also need to update the global form
            If LocalOrGlobal = True Then
                If Not frmGlobal Is Nothing Then frmGlobal.DisplayPKMData()
            End If

            ' This line is reached only when no exception occurred, so a failed paste leaves
            ' PasteErrorFlag as it was.
            PasteErrorFlag = False
        Catch ex As Exception
            MsgBox("Add_Variable_To_Attribute:" & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the local reference from serialized XML rather than from an object. It can insert the
    ''' reference at a given position, and it works even when the tree currently has no selected
    ''' node.
    ''' </summary>
    Public Sub Add_Variable_To_Attribute(ByVal pAtt As ObjectLibrary.KMEntAttribute, ByVal IncomingName As String, ByVal StrXml As String, Optional ByVal RaiseLevel As Boolean = False, Optional ByVal InsertAt As Integer = 0)
        'tacks a Var onto an attribute
        'parent = a kmAttribute pobject
        Dim Val As Integer = 1
        Dim Num As String = "1"
        Dim Name As String
        Name = IncomingName
        Dim cvar1 As ObjectLibrary.KMReference

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''  This is from a copy operation in the Equations/Derivation
        ''  window
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Try
            For Each cvar1 In pAtt.LocalReferenceList

                If cvar1.name = IncomingName Then
                    'figure out next number
                    Dim tVal As Integer = 1
                    For Each pOldAttLRef As ObjectLibrary.KMReference In pAtt.LocalReferenceList
                        Dim u As Integer = pOldAttLRef.name.IndexOf(IncomingName)
                        If u > 0 Then
                            If pOldAttLRef.name.Substring(0, u).StartsWith("Copy") Then
                                Try
                                    Val = pOldAttLRef.name.Substring(5, 3) + 1
                                    If Val > tVal Then
                                        tVal = Val
                                    End If
                                Catch ex As Exception

                                End Try
                            End If

                        End If

                    Next
                    Num = CStr(tVal)
                    If Num.Length = 1 Then
                        Num = Num & "  "
                    ElseIf Num.Length = 2 Then
                        Num = Num & " "
                    End If
                    Name = "Copy " & Num & " of " & IncomingName
                    Exit For
                End If

            Next

            Dim bTn As New TreeNode
            bTn.Text = Name

            Dim tN As TreeNode
            ' When the tree has no selection, the paste falls back to the node that was last
            ' light-highlighted.
            If CurrentTreeDV.SelectedNode Is Nothing Then
                tN = CurrentTreeDV.previousLightHighlightedNode
            Else
                tN = CurrentTreeDV.SelectedNode
            End If
            If RaiseLevel Then
                'the copied expression enetry is from a sibling of the original
                'expression entry 
                'we want to paste the copied entry next to the original entry
                tN.Parent.Nodes.Insert(InsertAt, bTn)
            Else
                ' The child index is the number of local references counted before the new one is
                ' appended. This places the node after the reference nodes that already exist.
                tN.Nodes.Insert(pAtt.LocalReferenceList.Length, bTn)
            End If


            Dim nT As Object = New nTag

            'if cVar is local
            Dim strRefUID As String = "L" & Name & System.Guid.NewGuid.ToString

            'be sure that the local variable was actually added to the attribute
            'specified and written to xml 
            If InsertAt > 0 And InsertAt < pAtt.LocalReferenceList.Length Then
                cvar1 = pAtt.LocalReferenceList(InsertAt + 1)
                pAtt.AppendLocalReference(True, StrXml, strRefUID, False, cvar1)
            Else
                ' Setting InsertAt to the old length makes InsertAt + 1 point at the new last
                ' item. For example, with 3 references the new one is read from position 4.
                InsertAt = pAtt.LocalReferenceList.Length
                pAtt.AppendLocalReference(True, StrXml, strRefUID, False, Nothing)
            End If

            nT.kmObject = pAtt.LocalReferenceList(InsertAt + 1)
            bTn.Tag = nT
            bTn.ForeColor = MainForm.localVarColor
            tN.Expand()
            If Not frmLocal Is Nothing Then frmLocal.DisplayPKMData()

            PasteErrorFlag = False
        Catch ex As Exception
            MsgBox("Add_Variable_To_Attribute:" & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This is the global counterpart of the XML overload. The name-collision logic is the same,
    ''' but the result is appended to the current model's GlobalReferenceList.
    ''' </summary>
    Public Sub Add_Variable_To_Global(ByVal NodeConfirmation As String, ByVal IncomingName As String, ByVal StrXml As String, Optional ByVal RaiseLevel As Boolean = False, Optional ByVal InsertAt As Integer = 0)

        Dim tN As TreeNode
        Dim Val As Integer = 1
        Dim Num As String = "1"
        Dim Name As String
        Name = IncomingName
        Dim j As ObjectLibrary.KMReference
        Dim tR As ObjectLibrary.KMReference
        Dim sXml As String = ""
        ' The target node is chosen before the Try, using the same fallback to the last
        ' light-highlighted node when nothing is selected.
        If CurrentTreeDV.SelectedNode Is Nothing Then
            tN = CurrentTreeDV.previousLightHighlightedNode
        Else
            tN = CurrentTreeDV.SelectedNode
        End If

        Try

            For Each j In CurrentPKM.GlobalReferenceList

                If j.name = IncomingName Then
                    'figure out next number
                    Dim tVal As Integer = 1
                    For Each tR In CurrentPKM.GlobalReferenceList
                        Dim u As Integer = tR.name.IndexOf(IncomingName)
                        If u > 0 Then
                            If tR.name.Substring(0, u).StartsWith("Copy") Then
                                Try
                                    Val = tR.name.Substring(5, 3) + 1
                                    If Val > tVal Then
                                        tVal = Val
                                    End If
                                Catch ex As Exception

                                End Try
                            End If

                        End If

                    Next
                    Num = CStr(tVal)
                    If Num.Length = 1 Then
                        Num = Num & "  "
                    ElseIf Num.Length = 2 Then
                        Num = Num & " "
                    End If
                    Name = "Copy " & Num & " of " & IncomingName
                    Exit For
                End If

            Next


            Dim bTn As New TreeNode
            bTn.Text = Name

            If RaiseLevel Then
                'the copied expression entry is from a sibling of the original
                'expression entry we want to paste copied entry next to the original entry
                If tN.Parent Is Nothing Then
                    tN.Nodes.Insert(InsertAt, bTn)
                Else
                    tN.Parent.Nodes.Insert(InsertAt, bTn)
                End If
            Else
                tN.Nodes.Add(bTn)
            End If


            Dim nT As Object = New nTag

            'if cVar is global

            Dim strRefUID As String = "G" & Name

            If InsertAt > 0 And InsertAt < CurrentPKM.GlobalReferenceList.Length Then
                j = CurrentPKM.GlobalReferenceList(InsertAt + 1)
                CurrentPKM.AppendGlobalReference(True, StrXml, strRefUID, False, j)
            Else
                CurrentPKM.AppendGlobalReference(True, StrXml, strRefUID, False, Nothing)
            End If
            ' With InsertAt 0 the reference was appended, so it is read from the last position.
            ' Otherwise it is read from the slot it was inserted before.
            If InsertAt = 0 Then
                nT.kmObject = CurrentPKM.GlobalReferenceList(CurrentPKM.GlobalReferenceList.Length)
            Else
                nT.kmObject = CurrentPKM.GlobalReferenceList(InsertAt + 1)
            End If


            bTn.Tag = nT
            bTn.ForeColor = MainForm.globalVarColor
            tN.Expand()
            If Not frmGlobal Is Nothing Then frmGlobal.DisplayPKMData()

            PasteErrorFlag = False
        Catch ex As Exception
            MsgBox("Add_Variable_To_Attribute:" & vbCrLf & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Pastes each reference in the list through the object overload of Add_Variable_To_Global.
    ''' That overload is chosen because each element is a KMReference.
    ''' </summary>
    Public Sub Add_Variables_To_Global(ByVal NodeConfirmation As String, ByVal cVarList As ObjectLibrary.KMReferenceList, Optional ByVal RaiseLevel As Boolean = False)

        For Each j As ObjectLibrary.KMReference In cVarList
            Add_Variable_To_Global(NodeConfirmation, j, RaiseLevel)

        Next

        ' Cleared once after the loop. Each inner call also clears the flag when it succeeds.
        PasteErrorFlag = False

    End Sub


    ''' <summary>
    ''' Pastes a copy of a reference object into the global list. The new tree node goes under the
    ''' selected node, or at the top of its parent's children when RaiseLevel is set.
    ''' </summary>
    Public Sub Add_Variable_To_Global(ByVal NodeConfirmation As String, ByVal cVar As ObjectLibrary.KMReference, Optional ByVal RaiseLevel As Boolean = False)
        Dim tN As TreeNode
        Dim Val As Integer = 1
        Dim Num As String = "1"
        Dim Name As String
        Name = cVar.name
        Dim j As ObjectLibrary.KMReference
        Dim tR As ObjectLibrary.KMReference
        Try

            For Each j In CurrentPKM.GlobalReferenceList

                If j.name = cVar.name Then
                    'figure out next number
                    Dim tVal As Integer = 1
                    For Each tR In CurrentPKM.GlobalReferenceList
                        Dim u As Integer = tR.name.IndexOf(cVar.name)
                        If u > 0 Then
                            If tR.name.Substring(0, u).StartsWith("Copy") Then
                                Try
                                    Val = tR.name.Substring(5, 3) + 1
                                    If Val > tVal Then
                                        tVal = Val
                                    End If
                                Catch ex As Exception

                                End Try
                            End If


                        End If

                    Next
                    Num = CStr(tVal)
                    If Num.Length = 1 Then
                        Num = Num & "  "
                    ElseIf Num.Length = 2 Then
                        Num = Num & " "
                    End If
                    Name = "Copy " & Num & " of " & cVar.name
                    Exit For
                End If

            Next


            If RaiseLevel Then
                'the copied expression entry is from a sibling of the original
                'expression entry we want to paste copied entry next to the original entry
                Dim bTn As New TreeNode
                bTn.Text = Name
                CurrentTreeDV.SelectedNode.Parent.Nodes.Insert(0, bTn)
                tN = bTn
            Else
                ' Nodes.Add(String) returns the node it creates, so tN ends up as the new node in
                ' both branches.
                tN = CurrentTreeDV.SelectedNode.Nodes.Add(Name)
            End If


            Dim nT As Object = New nTag

            ' The copy is renamed through its XML source node. The new UID is "G" plus the final
            ' name, so a renamed copy gets a UID such as "GCopy 1   of x".
            Dim newRef As ObjectLibrary.KMReference = cVar.Copy()
            ' Set on the node: the UID property would also rename the original's uses in its model.
            newRef.pr_SourceNode.SetAttribute("UID", "G" & Name)
            CurrentPKM.AppendGlobalReference(newRef, Nothing)


            nT.kmObject = newRef
            tN.Tag = nT
            tN.ForeColor = MainForm.globalVarColor
            ' Expands the selected node, which also happens in the RaiseLevel case even though the
            ' new node went under its parent.
            CurrentTreeDV.SelectedNode.Expand()
            If Not frmGlobal Is Nothing Then frmGlobal.DisplayPKMData()

            PasteErrorFlag = False
        Catch ex As Exception
            MsgBox("Add_Variable_To_Global:" & vbCrLf & ex.ToString)
        End Try
    End Sub

#Region "Move Entities Left"
    'moves the cursor node up one position in the treeview if possible
    Private Sub MoveEntityLeft(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMLeft.Click, CMLeft.Click

        ' The undo snapshot is saved before any of the checks below, so it is recorded even when
        ' the move is refused.
        saveInUndoStack()
        If isGlobalsTree = True Then
            Beep()
        ElseIf Not TreeViewDataView Is Nothing Then

            Dim stn As TreeNode


            If TreeViewDataView.isRangeSelected Then

                'if the range endpoints do not share the same immediate parent node don't allow the move
                If TreeViewDataView.lowRangeNode.Parent.Tag.kmobject.uid <> TreeViewDataView.highRangeNode.Parent.Tag.kmobject.uid Then
                    Beep()
                    Exit Sub
                End If

                'if the range endpoints are not of the same type don't allow the move
                If Not TreeViewDataView.lowRangeNode.Parent.Tag.kmobject.GetType.ToString = TreeViewDataView.highRangeNode.Parent.Tag.kmobject.GetType.ToString Then
                    Beep()
                    Exit Sub
                End If

                stn = TreeViewDataView.lowRangeNode
            Else
                If TreeViewDataView.SelectedNode Is Nothing Then
                    Exit Sub
                End If
                stn = TreeViewDataView.SelectedNode

            End If

            Dim selEntity As ObjectLibrary.KMEntity
            Try
                ' If a node's tag does not hold a KMEntity, the cast fails and the move is refused
                ' with a beep.
                selEntity = CType(stn.Tag.kmObject, ObjectLibrary.KMEntity)
            Catch ex As Exception
                Beep()
                Exit Sub
            End Try

            If TreeViewDataView.isRangeSelected Then

                Dim i As ObjectLibrary.KMEntity
                Dim j As Integer = 0
                Dim k As Integer = 0
                Dim l As Boolean = False
                Dim stopMove As Boolean = False
                Dim parentEntity As ObjectLibrary.KMEntity = selEntity.parentObject

                ' Counts the entities from the low endpoint through the high endpoint inclusive.
                ' For example, with children A, B, C, D, a low of B and a high of C: B sets l and
                ' gives j = 1, C gives j = 2 and records k, and the loop exits at D.
                For Each i In parentEntity.SubEntityList

                    If i.UID = TreeViewDataView.lowRangeNode.Tag.kmObject.uid Then l = True
                    If stopMove Then Exit For
                    If l Then j += 1
                    If i.UID = TreeViewDataView.highRangeNode.Tag.kmObject.uid Then
                        stopMove = True
                        k = parentEntity.SubEntityList.Index(i)
                    End If

                Next

                ' k also stays 0 when the high endpoint's UID was never matched, so the move is
                ' refused in that case as well.
                If k = 0 Then 'top of the list
                    Beep()
                    Exit Sub
                End If

                Dim tPn As TreeNode = stn.Parent
                Dim tnIndex As Integer = TreeViewDataView.lowRangeNode.Index

                ' Moves the node at the low endpoint's index j times. After each node leaves, the
                ' next one in the range takes its place at tnIndex.
                For n As Integer = 0 To j - 1
                    If TreeViewDataView.MoveEntityNode(tPn.Nodes.Item(tnIndex), xDirection.Left) = False Then
                        Beep()
                        Exit Sub
                    End If
                Next


                ' After the move, the range sits in the grandparent's list right after the former
                ' parent. For example, with the parent at position 4 and j = 2, the moved items
                ' are at positions 5 and 6, and those become the new low and high endpoints.
                Dim tKmEnt As ObjectLibrary.KMEntity = parentEntity.parentObject
                Dim u As Integer = tKmEnt.SubEntityList.Index(parentEntity)
                i = tKmEnt.SubEntityList(u + 1) 'first item after the bounding nodes
                TreeViewDataView.lowRangeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), i)
                i = tKmEnt.SubEntityList(u + j)
                TreeViewDataView.highRangeNode = TreeViewDataView.findTreeNode(TreeViewDataView.Nodes(0), i)
                TreeViewDataView.highlightRange()
                TreeViewDataView.SelectedNode = TreeViewDataView.highRangeNode
                ' The last entity in the moved range becomes both the selected node and
                ' CurrentEntity.
                CurrentEntity = i


            Else

                If Not selEntity Is Nothing Then
                    If TreeViewDataView.MoveEntityNode(stn, xDirection.Left) = False Then
                        Beep()
                        Exit Sub
                    End If
                End If

            End If
            ' Reached only when no beep-and-exit path was taken, so refused moves do not mark the
            ' document as modified.
            MarkModified()
        End If

    End Sub

#End Region

End Class
