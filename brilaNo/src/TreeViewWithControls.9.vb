' Copies the selected variables out of the tree and sets each node's icon and font from the object
' in its Tag. CopySelectedVariables copies either one selected node or a range bounded by
' lowRangeNode and highRangeNode. It needs isRangeSelected and both range nodes to be set before
' it is called. SetSelectedNodeImage runs SetNodeImage on the selected node and then SetChildIcons
' on it. Failures are reported through WarnOf or swallowed, so callers get Nothing or an unchanged
' node instead of an exception.
Option Explicit On
Imports ElbeVik
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Partial Public Class TreeViewWithControls
    Inherits System.Windows.Forms.TreeView


#Region "Copy Methods"

    ''' <summary>
    ''' Fills the list with Copy results. A range is accepted only when both end objects have the
    ''' same type and, outside the DVGlobals tree, their parents share a UID. Otherwise it warns,
    ''' sets DropErrorFlag and returns Nothing, so callers must treat Nothing as "nothing to paste".
    ''' </summary>
    Public Function CopySelectedVariables() As KMReferenceList
        Dim retList As New KMReferenceList
        Try
            Dim attObj As KMEntAttribute
            'check for multiple selection of variables
            If Me.isRangeSelected Then
                'validate range
                If Me.lowRangeNode.Tag.kmObject.GetType Is Me.highRangeNode.Tag.kmobject.GetType Then
                    'match parents if selecting attributes
                    If Me.Name = "DVGlobals" OrElse Me.lowRangeNode.Parent.Tag.kmObject.UID = Me.highRangeNode.Parent.Tag.kmobject.UID Then
                        'vaild 
                        Dim lowNode As String = Me.lowRangeNode.Tag.KmObject.UID
                        Dim highNode As String = Me.highRangeNode.Tag.kmobject.UID
                        ' move turns True once lowNode is found, and items are added from lowNode
                        ' through highNode in list order. Example: for list A,B,C,D with low B and
                        ' high C the result is B,C; A is skipped because move is still False.
                        Dim move As Boolean = False

                        'the range can be either in the globals dictionary, or an attribute's properties/methods
                        If Me.Name = "DVGlobals" Then
                            'iterate globals list
                            For Each thisRef As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
                                If thisRef.UID = lowNode Then
                                    move = True
                                    retList.Add(thisRef.Copy)
                                ElseIf thisRef.UID = highNode Then
                                    retList.Add(thisRef.Copy)
                                    Exit For
                                ElseIf move Then
                                    retList.Add(thisRef.Copy)
                                End If
                            Next
                        Else
                            'iterate through attribute's properties/methods
                            attObj = CType(Me.lowRangeNode.Parent.Tag.kmObject, KMEntAttribute)
                            ' Same walk as for globals, but over the parent attribute's
                            ' LocalReferenceList, so list order rather than tree order bounds the
                            ' range.
                            For Each thisRef As KMReference In attObj.LocalReferenceList
                                If thisRef.UID = lowNode Then
                                    move = True
                                    retList.Add(thisRef.Copy)
                                ElseIf thisRef.UID = highNode Then
                                    retList.Add(thisRef.Copy)
                                    Exit For
                                ElseIf move Then
                                    retList.Add(thisRef.Copy)
                                End If
                            Next
                        End If
                    Else
                        WarnOf("Invalid Attribute range selected: Different parents.")
                        ' DropErrorFlag is set only on the two rejection paths; the success path
                        ' leaves it unchanged.
                        DropErrorFlag = True
                        Return Nothing
                    End If
                Else
                    WarnOf("Invalid variable range selected: Unlike node types.")
                    DropErrorFlag = True
                    Return Nothing
                End If
            Else
                'a single variable
                retList.Add(SelectedNode.Tag.kmObject.Copy)
            End If
            ' In the single-variable case the list holds a Copy of SelectedNode's kmObject, as in
            ' the range paths. With no selected node that step throws and the Catch
            ' returns Nothing.
            Return retList
        Catch ex As Exception
            ' Any exception lands here, for example an end node with no Tag or no Parent, and the
            ' method returns Nothing.
            WarnOf("TreeViewWithControls.CopySelectedVariables() Error:" & vbNewLine & ex.ToString)
            Return Nothing
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Applies the appropriate ImageIndex and Italics as necessary
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSelectedNodeImage()
        Dim startNode As System.Windows.Forms.TreeNode = Me.SelectedNode
        ' With no selected node, nothing is changed.
        If Not startNode Is Nothing Then
            'set images as necessary
            Me.SetNodeImage(startNode)
            'set children nodes
            Me.SetChildIcons(startNode)
        End If
    End Sub


    Public Sub SetNodeImage(ByVal eNode As System.Windows.Forms.TreeNode)
        Try
            ' kmObject is late-bound, so sysdef, CommentList and ReferenceFileList are resolved at
            ' run time. A Tag that is not an nTag makes the CType throw into the outer empty
            ' Catch.
            Dim thisPKE As Object = CType(eNode.Tag, nTag).kmObject
            ' A Nothing object is sent to the outer Catch, which leaves the node's font and icon
            ' untouched.
            If thisPKE Is Nothing Then Throw New ApplicationException

            ' This inner Try lets an object without sysdef still get its icon below. Italic is
            ' applied only when sysdef is True.
            Try
                If thisPKE.sysdef Then
                    eNode.NodeFont = New Font(Me.Font, Drawing.FontStyle.Italic)
                End If
            Catch ex As Exception
            End Try

            ' Index 3 means both lists are non-empty, 1 means comments only, 2 means reference
            ' files only, and 0 means neither. The selected index is set to the same value, so the
            ' icon does not change on selection.
            If thisPKE.CommentList.Length > 0 AndAlso thisPKE.ReferenceFileList.Length > 0 Then
                eNode.ImageIndex = 3
                eNode.SelectedImageIndex = 3
            ElseIf thisPKE.CommentList.Length > 0 Then
                eNode.ImageIndex = 1
                eNode.SelectedImageIndex = 1
            ElseIf thisPKE.ReferenceFileList.Length > 0 Then
                eNode.ImageIndex = 2
                eNode.SelectedImageIndex = 2
            Else
                eNode.ImageIndex = 0
                eNode.SelectedImageIndex = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TreeViewWithControls_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Try
            ' When this tree is the current one, the toolstrip label is kept 4 pixels narrower
            ' than the tree. Any failure here is ignored.
            If Me Is frmPKMMain.CurrentTreeDV Then
                frmPKMMain.TreeToolStripLabel.Width = Me.Width - 4
            End If
        Catch ex As Exception
        End Try

        Static l As Integer
        Static w As Integer

        ' Only the two data-view trees refresh the displayed values when resized.
        If Me Is frmPKMMain.TreeViewDataView OrElse Me Is frmPKMMain.TreeViewDataViewGlobals Then
            mainForm.DisplayValues()
        End If
    End Sub

End Class
