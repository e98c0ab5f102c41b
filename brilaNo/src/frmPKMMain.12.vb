' Handles part of the main form's interface: menu items that open a bundled example file for the
' current AppType, and panel and splitter handlers that keep the task, tree and right panes at
' minimum widths and save the tree width. It also covers toolbar and menu items that forward to
' main-menu items through PerformClick, view-filter check items mirrored between the main menu and
' the context menu, and rename and delete commands for tree nodes. Panel sizing runs
' SetPanelWidthsRight first, which then calls SetPanelWidthsLeft. Rename and Delete push an undo
' snapshot before they change the tree, and both mark the document modified.
Imports System.ComponentModel
Imports System.IO
Imports System.ComponentModel.TypeDescriptor
Imports System.Diagnostics
Imports ElbeVik
Imports episTree.TextCust
Imports System.Threading.Thread
Imports episTree.CustomDataViewGUI
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Deployment.Application
Imports ReportBuilder
Imports System.Security.Permissions
Imports TXTextControl
Imports System.Reflection.Assembly
Imports Keyoti.RapidSpell

Partial Public Class frmPKMMain

    Inherits System.Windows.Forms.Form

#Region "	MENU SELECTION CODE - Increasing Level of specificity"

#End Region

#Region "	  System Generated Code "

#End Region

#Region " 3rd Level Menu Selection for Getting Started - Loads first time only - get Getting Started "

    ''' <summary>
    ''' Builds the example path from the application base directory according to AppType, opens it
    ''' with OpenPKM, then calls MarkSaved so the newly loaded sample starts out unmodified. Any
    ''' exception raised on the way is reported as a file-not-found message, with MainForm.frmTopOff
    ''' and frmTopOn called around the message box.
    ''' </summary>
    Private Sub MMExample2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMExample2.Click
        Dim fileToOpen As String
        Try
            ' Only the brilaNo and evmeTra branches assign a path; the other three application
            ' types match a Case with an empty body.
            Select Case AppType
                Case ApplicationType.brilaNo
                    fileToOpen = System.AppDomain.CurrentDomain.BaseDirectory & "Examples\Manage a Project\Sample Project.kmm"
                Case ApplicationType.evmeTra
                    fileToOpen = System.AppDomain.CurrentDomain.BaseDirectory & "Examples\Business Core Class\BusinessClass.kmm"
                Case ApplicationType.brilaNoPro
                Case ApplicationType.brilaNoDesign
                Case ApplicationType.brilaNoDrawing
            End Select
            OpenPKM(fileToOpen)

            MarkSaved()
        Catch ex As Exception
            MainForm.frmTopOff()
            Dim DialogTitle As String = TextCust.GetMessageText("MessageHeader")
            MsgBox("File " & fileToOpen & " not found.", MsgBoxStyle.Exclamation, DialogTitle)
            MainForm.frmTopOn()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as MMExample2_Click: only the evmeTra branch names a file, while brilaNo is
    ''' given the base directory itself.
    ''' </summary>
    Private Sub MMExample3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMExample3.Click
        Dim fileToOpen As String
        Try
            Select Case AppType
                Case ApplicationType.brilaNo
                    fileToOpen = System.AppDomain.CurrentDomain.BaseDirectory & ""
                Case ApplicationType.evmeTra
                    fileToOpen = System.AppDomain.CurrentDomain.BaseDirectory & "Examples\JFK Assignment\JFK Assignment.kmm"
                Case ApplicationType.brilaNoPro
                Case ApplicationType.brilaNoDesign
                Case ApplicationType.brilaNoDrawing
            End Select
            OpenPKM(fileToOpen)

            MarkSaved()
        Catch ex As Exception
            MainForm.frmTopOff()
            Dim DialogTitle As String = TextCust.GetMessageText("MessageHeader")
            MsgBox("File " & fileToOpen & " not found.", MsgBoxStyle.Exclamation, DialogTitle)
            MainForm.frmTopOn()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the other example handlers, except the evmeTra branch assigns an empty
    ''' string instead of a path.
    ''' </summary>
    Private Sub MMExample4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMExample4.Click
        Dim fileToOpen As String
        Try
            Select Case AppType
                Case ApplicationType.brilaNo
                    fileToOpen = System.AppDomain.CurrentDomain.BaseDirectory & ""
                Case ApplicationType.evmeTra
                    fileToOpen = ""
                Case ApplicationType.brilaNoPro
                Case ApplicationType.brilaNoDesign
                Case ApplicationType.brilaNoDrawing
            End Select
            OpenPKM(fileToOpen)

            MarkSaved()
        Catch ex As Exception
            MainForm.frmTopOff()
            Dim DialogTitle As String = TextCust.GetMessageText("MessageHeader")
            MsgBox("File " & fileToOpen & " not found.", MsgBoxStyle.Exclamation, DialogTitle)
            MainForm.frmTopOn()
        End Try
    End Sub

    Private Sub splTaskPane_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splTaskPane.SplitterMoved
        SetPanelWidthsLeft()
    End Sub

    ''' <summary>
    ''' Applies the first matching rule only. First it raises a visible task pane to MIN_WIDTH_GS.
    ''' Otherwise it shrinks the task pane so the visible right pane can reach MIN_WIDTH_RT_PNL.
    ''' Otherwise, when the right pane is hidden, it stretches the tree pane. After that it
    ''' refreshes headers, saves the tree width and updates the tooltips.
    ''' </summary>
    Private Sub SetPanelWidthsLeft()
        Dim taskWidth As Integer
        If pnlTaskPane.Visible AndAlso pnlTaskPane.Width < MIN_WIDTH_GS Then
            taskWidth = MIN_WIDTH_GS
            pnlTaskPane.Width = taskWidth
        ElseIf pnlRight.Width < MIN_WIDTH_RT_PNL AndAlso pnlRight.Visible Then
            ' With hypothetical widths of pnlBase 1000, pnlPKM 400, MIN_WIDTH_RT_PNL 200 and two
            ' 4-pixel splitters, the task pane becomes 1000 - 400 - 200 - 4 - 4 = 392.
            taskWidth = (pnlBase.Width - pnlPKM.Width - MIN_WIDTH_RT_PNL - splTopVertical.Width - splTaskPane.Width)
            pnlTaskPane.Width = taskWidth
        ElseIf Not pnlRight.Visible Then
            ' With no right pane, the splitter is moved to the tree pane's right edge and the tree
            ' pane fills pnlMain except for the splitter's width.
            splTopVertical.Location = New Point(pnlPKM.Right, 0)
            pnlPKM.Width = (pnlMain.Width - splTopVertical.Width)
        End If

        UpdateFormHeaders(KMGridType.NoGrid)

        'Set user properties

        If Not (CurrentPKM Is Nothing) AndAlso Not (userProp.frmPKMainVerticalSplitterPos = "0") Then
            'Save Grid Size
            userProp.frmPKMainVerticalSplitterPos = pnlPKM.Width.ToString
            ' The width is saved only while a document is open and the stored position is not the
            ' string "0", so a stored "0" is never overwritten here.
            saveUserProperties()
        End If

        ' When the task pane is no wider than a label, that label gets its tooltip text loaded;
        ' once the pane is wider, the tooltip is removed by setting it to Nothing.
        If GSPanel.Visible Then
            If pnlTaskPane.Width <= GSPanel.Label11.Width Then
                LoadToolTipText("WizardPanel.Label11.Tooltip", GSPanel.Label11, True, GSPanel.ToolTip1)
            Else
                GSPanel.ToolTip1.SetToolTip(GSPanel.Label11, Nothing)
            End If
            If pnlTaskPane.Width <= GSPanel.Label5.Width Then
                LoadToolTipText("WizardPanel.Label5.Tooltip", GSPanel.Label5, True, GSPanel.ToolTip1)
            Else
                GSPanel.ToolTip1.SetToolTip(GSPanel.Label5, Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enforces the tree-pane minimum first and then the right-pane minimum, which takes its width
    ''' from the tree pane, then calls SetPanelWidthsLeft for the task pane and the saving step. For
    ''' example, pnlMain 1000, MIN_WIDTH_RT_PNL 200 and a 4-pixel splitter leave the tree pane 796
    ''' wide.
    ''' </summary>
    Friend Sub SetPanelWidthsRight()
        If pnlPKM.Width < MIN_WIDTH_TREE Then
            ' The tree pane is set to MIN_WIDTH_TREE minus the splitter width, not to
            ' MIN_WIDTH_TREE itself.
            pnlPKM.Width = MIN_WIDTH_TREE - splTopVertical.Width
        End If
        If pnlRight.Width < MIN_WIDTH_RT_PNL AndAlso pnlRight.Visible Then
            pnlRight.Width = MIN_WIDTH_RT_PNL
            pnlPKM.Width = (pnlMain.Width - MIN_WIDTH_RT_PNL - splTopVertical.Width)
        End If
        SetPanelWidthsLeft()
    End Sub
    Private Sub GettingStarted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMHelpGettingStarted.Click
        ShowGettingStarted()
    End Sub

    Private Sub ExpandToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExpandToolStripButton.Click
        ' Expanding needs both an active tree and an open document; without either the button does
        ' nothing.
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentPKM Is Nothing Then Exit Sub
        MMExpandAll.PerformClick()
    End Sub

    Private Sub SearchToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchToolStripButton.Click
        If CurrentTree Is Nothing Then Exit Sub
        ' Unlike expand and collapse, search checks only for a tree, not for an open document.
        MMSearch.PerformClick()
    End Sub

    Private Sub HelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        MMHelpIndex.PerformClick()
    End Sub

    Private Sub CollapseToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseToolStripButton.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentPKM Is Nothing Then Exit Sub
        MMCollapseAll.PerformClick()
    End Sub

    ''' <summary>
    ''' The first call creates the options form and shows it modally. Later calls, while formOptions
    ''' is still set, restore the form if it is minimized and focus it.
    ''' </summary>
    Private Sub MMOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMOptions.Click
        If formOptions Is Nothing Then
            formOptions = New frmOptions()
            formOptions.ShowDialog()
        Else
            If formOptions.WindowState = FormWindowState.Minimized Then
                formOptions.WindowState = FormWindowState.Normal
            End If
            formOptions.Focus()
        End If

    End Sub

    Private Sub MMTip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMTip.Click
        ' The tips form is created once and reused, so later clicks show the same instance.
        If formTips Is Nothing Then
            formTips = New frmTip()
        End If
        formTips.Show()
    End Sub

#End Region

#Region "	Keyboard Shortcut Handling"

    Private Sub GettingStartedToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GettingStartedToolStripMenuItem1.Click
        ShowGettingStarted()
    End Sub
    Private Sub ReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportsToolStripMenuItem.Click
        ShowReportBuilder()
    End Sub
    Private Sub pnlTaskPane_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTaskPane.SizeChanged
        ' The label width is the pane width minus 30. CShort throws an OverflowException if that
        ' value falls outside the Short range.
        pnlGrid.ResizeLabel(TaskPaneStripSplitButton, CShort(pnlTaskPane.Width - 30))
    End Sub

    Private Sub cmdCloseWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseTaskPane.Click
        pnlTaskPane.Visible = False
        ' The tree pane is made one pixel narrower after the task pane is hidden, and
        ' SetPanelWidthsRight then applies its minimum-width rules.
        pnlPKM.Width -= 1
        SetPanelWidthsRight()
    End Sub

#Region "      End Button Event Handler Subroutines   "

    Private Sub MMReportDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMReportDraft.Click
        ShowReportBuilder()
    End Sub

#End Region

    ''' <summary>
    ''' controls context menu - based on whether a user clicks on a tree or a data view  
    ''' NOTE: this must be managed on a "Cancel" basis, rather than an "OK" basis.
    ''' The menu is cancelled:
    ''' 1. If TreeValueView is not visible  (USER properties set to collapsed)
    ''' 2. If x mouse position is in the left pane   
    ''' </summary>
    ''' <remarks>6.22.06</remarks>
    Private Sub ContextMenu2_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenu2.Opening
        ' Both positions are in screen coordinates: the top-left of SplitterValueView is converted
        ' to the screen, and a right-click anywhere to its left cancels the menu.
        e.Cancel = (TreeValueView.Visible = False _
                     OrElse Control.MousePosition.X < Me.SplitterValueView.PointToScreen(Point.Empty).X)
    End Sub

    Private Sub cbxSysdef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewFixedItemsToolStripMenuItem.CheckedChanged
        ' sender is late-bound here. Setting MMTreeViewFixedItems.Checked in code raises no Click,
        ' so this mirror does not loop back through ToolStripMenuItem2_Click.
        ShowSysDef = sender.checked
        MMTreeViewFixedItems.Checked = sender.checked

        ' Changes made in code while isManualSelection is False update the flag and the mirror
        ' item but skip the reload.
        If Not isManualSelection Then Exit Sub

        reloadDataView()

    End Sub

    Private Sub cbxShowReadOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewFixedValuesToolStripMenuItem.CheckedChanged
        ' Same as the fixed-items handler, except that it drives ShowReadOnly and mirrors into
        ' MMTreeViewFixedValues.
        ShowReadOnly = sender.checked
        MMTreeViewFixedValues.Checked = sender.checked
        If Not isManualSelection Then Exit Sub

        reloadDataView()

    End Sub

    ''' <summary>
    ''' Checks every item in the owning menu except the View All and Hide All commands, which are
    ''' both unchecked. Each change of Checked raises that item's CheckedChanged handler, such as
    ''' the fixed-items and fixed-values handlers above.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewAllToolStripMenuItem.Click
        Dim m As ToolStripMenuItem
        For Each m In ViewAllToolStripMenuItem.Owner.Items
            If m IsNot HideAllToolStripMenuItem AndAlso m IsNot ViewAllToolStripMenuItem Then
                m.Checked = True
            Else
                m.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unchecks every item in the owning menu, including both command items.
    ''' </summary>
    Private Sub HideAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HideAllToolStripMenuItem.Click
        Dim m As ToolStripMenuItem
        For Each m In ViewAllToolStripMenuItem.Owner.Items
            If m IsNot HideAllToolStripMenuItem AndAlso m IsNot ViewAllToolStripMenuItem Then

                m.Checked = False
            Else

                m.Checked = False
            End If
        Next
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMTreeViewAttributes.Click
        ' Copies the main-menu item's state into the context-menu item, so the two menus show the
        ' same setting.
        ViewAttributesToolStripMenuItem.Checked = sender.checked
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMTreeViewFixedItems.Click
        ' Setting this context-menu item raises cbxSysdef_CheckedChanged, which updates ShowSysDef
        ' and may reload the data view.
        ViewFixedItemsToolStripMenuItem.Checked = sender.checked
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMTreeViewLocals.Click
        ViewLocalsToolStripMenuItem.Checked = sender.checked
    End Sub

    Private Sub MMViewGlobals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMTreeViewGlobals.Click
        ViewGlobalsToolStripMenuItem.Checked = sender.checked
    End Sub

    Private Sub MMViewFixedValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMTreeViewFixedValues.Click
        ' Setting this item raises cbxShowReadOnly_CheckedChanged, which updates ShowReadOnly and
        ' may reload the data view.
        ViewFixedValuesToolStripMenuItem.Checked = sender.checked
    End Sub

    Private Sub MMShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMShowAll.Click
        ' Forwards to the context-menu View All item so both menus share one implementation.
        ViewAllToolStripMenuItem.PerformClick()
    End Sub

    Private Sub MMHideAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMHideAll.Click
        HideAllToolStripMenuItem.PerformClick()
    End Sub


    ''' <summary>
    ''' The value label follows the value-column splitter. Its width is the reported x location
    ''' minus one, so an x of 150 gives a label 149 wide.
    ''' </summary>
    Private Sub TreeValueView_ValueSplitterMoved(ByVal xLoc As Integer) Handles TreeValueView.ValueSplitterMoved
        UpdateValueViewLabels(xLoc)
    End Sub

    Private Sub UpdateValueViewLabels(ByVal ValueSize As Integer)
        ValueToolStripLabel.Width = ValueSize - 1
    End Sub

    Private Sub SplitterValueView_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitterValueView.SplitterMoved
        ' Moving the outer splitter resizes the value panel, so the label is resized to that
        ' panel's new width.
        UpdateValueViewLabels(TreeValueView.ValuePanel.Width)
    End Sub

    Private Sub ViewUOMToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewUOMToolStripMenuItem.Click
        ' ShowUom is set before DisplayValues is called, so the redraw uses the new
        ' unit-of-measure setting.
        ShowUom = sender.checked
        DisplayValues()
    End Sub

#End Region

#Region "	Context Menus"
    ''' <summary>
    ''' Takes an undo snapshot before editing, then turns on label editing and starts an edit on the
    ''' selected node of whichever tree is active. The document is marked modified even when no node
    ''' is selected, and before the edit is committed.
    ''' </summary>
    Private Sub Rename(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMRename.Click, CMRename.Click
        'save previous name of object in case the names cannot be autosynched, so the attribute value can be changed. 
        MainForm.saveInUndoStack()

        If MainForm.isGlobalsTree Then
            'edit label for the PKM
            If TreeViewDataViewGlobals.SelectedNode IsNot Nothing Then
                TreeViewDataViewGlobals.LabelEdit = True
                TreeViewDataViewGlobals.SelectedNode.BeginEdit()
            End If
        Else
            'edit label for the PKM
            If TreeViewDataView.SelectedNode IsNot Nothing Then
                TreeViewDataView.LabelEdit = True
                TreeViewDataView.SelectedNode.BeginEdit()
            End If
        End If
        MarkModified()
    End Sub

    Private Sub Delete(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMDelete.Click, CMDelete.Click

        ' The undo snapshot and the modified mark are both skipped when the current data-view tree
        ' has undo saving disabled; the deletion itself still goes ahead.
        If Not (CurrentTreeDV.isSaveUndoDisabled) Then
            saveInUndoStack()
            MarkModified()
        End If
        deleteDataviewObject()
        If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
            ' Called late-bound through CObj(Me), so these timer members are looked up at run
            ' time. This runs only for the Design and Drawing application types.
            Call CObj(Me).tmrGetNotesAndFilesSetup()
            Call CObj(Me).tmrGetNotesAndFiles.Start()
        End If

        ' Any exception from reloading the report panel is ignored, so a failed reload does not
        ' undo or interrupt the deletion.
        Try
            pr_RBPanel.Reload()
        Catch ex As Exception

        Finally
            ' Outside Vista, the process minimum working set is set to 1 after every delete, and
            ' any exception from that is ignored.
            If Not (osInfo.OsName.ToString.Contains("Vista")) Then
                Try
                    System.Diagnostics.Process.GetCurrentProcess.MinWorkingSet = CType(1, System.IntPtr)
                Catch ex As Exception

                End Try
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Refuses system-defined attributes with a message and returns False. Otherwise it deletes the
    ''' model attribute and then removes its node from the parent's collection, which needs myNode
    ''' to have a parent.
    ''' </summary>
    Private Function DeleteAttributeAndNode(ByVal tAtt As KMEntAttribute, ByVal myNode As TreeNode) As Boolean
        If Not tAtt.SysDef Then
            tAtt.Delete()
            myNode.Parent.Nodes.Remove(myNode)
            Return True
        Else
            MsgBox(tAtt.Name & " is a system defined attribute and cannot be deleted.", MsgBoxStyle.Exclamation, Nothing)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same contract as DeleteAttributeAndNode, except that the refusal applies to entities that
    ''' are components of a composite primitive.
    ''' </summary>
    Private Function DeleteEntityAndNode(ByVal tEnt As ElbeVik.KMEntity, _
                ByVal myNode As TreeNode) As Boolean

        If Not tEnt.IsCompositePrimitiveComponent Then
            tEnt.Delete()
            myNode.Parent.Nodes.Remove(myNode)
            Return True
        Else
            MsgBox(tEnt.Name & " is a component in system defined entity and cannot be deleted.", MsgBoxStyle.Exclamation, Nothing)
            Return False
        End If
    End Function

#End Region

End Class
