' Moves a grid or tool control out of a floating frmFloat window into one of the main form's dock
' panels, records which of six slots now holds it in user layout properties 119 to 124, and
' toggles each grid from the View menu. AddToDock takes the hosted control from
' frm.Controls(0).Controls(0) and branches on its runtime type name to reparent it. It then saves
' properties, resizes the dock sides and restores tree focus. The menu handlers create a frmFloat
' when their item is unchecked; when it is checked they detach the grid, let CloseGrid dispose the
' float or shrink the sides, and clear the slot name. The shared flags loadingPanels and
' AddingToDockFlag change which steps run.
Imports System.Environment
Imports System.Data.OleDb

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

    Public Sub AddToDock(ByVal frm As Form, ByVal dockPanel As Panel)

        If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
            If DxfViewer IsNot Nothing Then
                DxfViewer.isDocking = True
            End If
        End If
        ' frm must be a frmFloat or this cast throws; its dock timer is stopped so it does not
        ' fire again while the control is being moved.
        Dim frmF As frmFloat = frm
        frmF.tmrDock.Stop()
        AddingToDockFlag = True
        If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
            If DxfViewer IsNot Nothing Then
                DxfViewer.isDocking = True
            End If
        End If

        Dim ctl As Object
        Dim sType As String

        Try
            ' The hosted control sits two levels down, as the first child of the float's first
            ' control; if either level is missing, the outline display is hidden and nothing is
            ' docked.
            ctl = CType(frm.Controls(0), Object).Controls(0)
        Catch ex As Exception
            frmRectDisplay.Hide()
            Exit Sub
        End Try

        sType = ctl.GetType.ToString

        frmRectDisplay.Hide()

        ' Without a loaded PKM and tree the dock is refused, and the timer is restarted so the
        ' float keeps running as before.
        If CurrentPKM Is Nothing OrElse CurrentTree Is Nothing Then
            AddingToDockFlag = False
            frmF.tmrDock.Start()
            Exit Sub
        End If

        ' Every type except DxfView stops being top level; a DxfView does so only when formView
        ' exists without a tbcConsole.
        If sType <> "KmDxfLib.DxfView" Then
            frm.TopLevel = False
        ElseIf formView IsNot Nothing Then
            If formView.tbcConsole Is Nothing Then
                frm.TopLevel = False
            End If
        End If

        ' The search form drops its cancel buttons and shifts each button to their right by its
        ' own width, e.g. Left 100 and Width 75 gives Left 175.
        If sType = "brilaNo.frmSearch" Then
            Dim sForm As frmSearch = ctl
            sForm.isDocked = True
            sForm.btnFTCancel.Visible = False
            sForm.btnFTFindNext.Left = sForm.btnFTFindNext.Left + sForm.btnFTFindNext.Width
            sForm.btnFTFindPrevious.Left = sForm.btnFTFindPrevious.Left + sForm.btnFTFindPrevious.Width
            sForm.btnFTReplace.Left = sForm.btnFTReplace.Left + sForm.btnFTReplace.Width
            sForm.btnFTReplaceAll.Left = sForm.btnFTReplaceAll.Left + sForm.btnFTReplaceAll.Width
            sForm.btnLTCancel.Visible = False
            sForm.btnLTListText.Left = sForm.btnLTListText.Left + sForm.btnLTListText.Width
            sForm.btnLTGoTo.Left = sForm.btnLTGoTo.Left + sForm.btnLTGoTo.Width

            sForm.btnLICancel.Visible = False
            sForm.btnLIListItems.Left = sForm.btnLIListItems.Left + sForm.btnLIListItems.Width
            sForm.btnLIGoTo.Left = sForm.btnLIGoTo.Left + sForm.btnLIGoTo.Width

            ' The control is moved into the dock panel first, so closing the float afterwards does
            ' not take the control with it.
            AddNonGridFormToDock(frm, sForm, sForm.tctrlSearch, dockPanel)
            frm.Close()

        ElseIf sType = "brilaNo.frmViewer" Then
            Dim vForm As frmViewer = ctl
            vForm.isDocked = True
            ' The viewer is added hidden; it is shown or its side is sized further down, after
            ' ResizePanels has run.
            AddFileViewerFormToDock(frm, vForm, vForm.dummyPanel, dockPanel)

            frm.TopLevel = False
            frm.Close()

        ElseIf sType = "brilaNo.frmReportOptions" Then
            Dim rForm As frmReportOptions = ctl
            rForm.isDocked = True
            AddNonGridFormToDock(frm, rForm, rForm.tctlReportOptions, dockPanel)
            frm.Close()

        ElseIf sType = "brilaNo.frmAlertMgr" Then
            Dim aForm As frmAlertMgr = ctl
            aForm.isDocked = True
            AddNonGridFormToDock(frm, aForm, aForm.C1FlexGrid1, dockPanel)
            frm.Close()

        ElseIf sType.ToUpper = "KMDXFLIB.DXFVIEW" Then
            If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
                ' Outside the design and drawing application types a DxfView is not moved, but its
                ' slot is still recorded below.
                Call Me.handleDxfAddTodock(ctl, frm, dockPanel)
            End If
        Else
            ' Any type not matched above is treated as a pnlGrid; the cast throws for anything
            ' else.
            Dim cForm As pnlGrid = ctl
            cForm.isDocked = True
            cForm.flexGrid.Dock = DockStyle.Fill
            Dim iRow As Integer = cForm.flexGrid.Row()
            frm.Controls.Remove(cForm)
            cForm.pnlHeader.Visible = True
            ' While panels are loading, the grid is added hidden and the side resizing below is
            ' skipped.
            If loadingPanels Then
                cForm.Visible = False
            End If
            dockPanel.Controls.Add(cForm)
            frm.Close()
            ' The docked grid becomes the main form's reference for its grid type, then its header
            ' is refreshed, its data redisplayed and its last column adjusted; the global grid
            ' gets no header update and other grid types get none of these steps.
            Select Case cForm.tKMGT
                Case Is = KMGridType.KMCommentGrid
                    frmComments = cForm
                    Call GUIModules.UpdateCommentsHeader(frmComments.lblHeader)
                    frmComments.DisplayPKMData()
                    Call updateLastColumn(frmComments)
                Case Is = KMGridType.KMDerivationGrid
                    frmDerivation = cForm
                    Call GUIModules.UpdateDerivationHeader(frmDerivation.lblHeader)
                    frmDerivation.DisplayPKMData()
                    Call updateLastColumn(frmDerivation)
                Case Is = KMGridType.KMRefFileGrid
                    frmRefFile = cForm
                    Call GUIModules.UpdateRefFileHeader(frmRefFile.lblHeader)
                    frmRefFile.DisplayPKMData()
                    Call updateLastColumn(frmRefFile)
                Case Is = KMGridType.KMGlobalGrid
                    frmGlobal = cForm
                    frmGlobal.DisplayPKMData()
                    Call updateLastColumn(frmGlobal)
                Case Is = KMGridType.KMLocalGrid
                    frmLocal = cForm
                    Call GUIModules.UpdateLocalHeader(frmLocal.lblHeader)
                    frmLocal.DisplayPKMData()
                    Call updateLastColumn(frmLocal)
            End Select
        End If

        ' The slot is recorded before saveUserProperties, so the saved layout already includes
        ' this panel.
        Call SetPanelContentsProp(dockPanel, ctl)
        Call saveUserProperties()
        If loadingPanels = False Then ResizePanels(pnlRight, True)
        If loadingPanels = False Then ResizePanels(pnlBottom, True)

        If sType = "brilaNo.frmViewer" Then
            ' Docked while the panels load into a side an earlier close left hidden and collapsed, the
            ' side is sized first and LoadPanels shows the console after its panel: under Mono a new
            ' console shown in the collapsed side throws in its layout (the first opening found the
            ' side open).
            If loadingPanels AndAlso Not dockPanel.Parent.Visible Then
                ' The hidden side is sized instead of showing the viewer here.
                ResizePanels(dockPanel.Parent, True)
            Else
                formView.Visible = True
            End If
            ' Shown again, Mono stacks the console's tab panel over its header and buttons.
            formView.pnlButtons.BringToFront()
            formView.pnlHeader.BringToFront()
            ' restoreappWindow runs only for a docked viewer whose console exists and has at least
            ' one tab.
            If formView.isDocked = True Then
                If formView.tbcConsole IsNot Nothing Then
                    If formView.tbcConsole.TabCount > 0 Then 'test Is required, otherwise a System.NullReferenceException is thrown.
                        formView.restoreappWindow()
                    End If
                End If
            End If
        End If

        ' Focus goes back to the tree after every successful dock.
        Call restoreTreeFocus()

    End Sub

    ''' <summary>
    ''' Only in data view: when the globals box is checked, the splitter is set to the tab control
    ''' height times the stored fraction, e.g. 600 × 0.4 = 240, before adjustGlobalsSplitter;
    ''' inResize is raised only around that adjustment.
    ''' </summary>
    Public Sub restoreTreeFocus()
        If isDataView Then
            If isGlobalBoxChecked = True Then
                inResize = True
                SplitterGlobals.SplitPosition = (TabControl1.Size.Height * CType(userProp.splitterGlobalsPos, Double))
                adjustGlobalsSplitter()
                inResize = False

                TreeViewDataView.Refresh()
                TreeViewDataViewGlobals.Refresh()
            Else
                inResize = True
                adjustGlobalsSplitter()
                inResize = False

                TreeViewDataView.Refresh()
            End If
            ' isGlobalsTree decides which of the two trees receives focus.
            If isGlobalsTree Then
                TreeViewDataViewGlobals.Focus()
            Else
                TreeViewDataView.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps each of the six dock panel names to property numbers 119 to 124; any other panel name
    ''' records nothing.
    ''' </summary>
    Private Sub SetPanelContentsProp(ByVal dockPanel As Panel, ByVal source As Object)

        Select Case dockPanel.Name
            Case "pnlTopRightUpper"
                Call SetPanelContentsPropValue(source, 119)
            Case "pnlTopRightMid"
                Call SetPanelContentsPropValue(source, 120)
            Case "pnlTopRightLower"
                Call SetPanelContentsPropValue(source, 121)
            Case "pnlBottomLeft"
                Call SetPanelContentsPropValue(source, 122)
            Case "pnlBottomMid"
                Call SetPanelContentsPropValue(source, 123)
            Case "pnlBottomRight"
                Call SetPanelContentsPropValue(source, 124)
        End Select

    End Sub

    ''' <summary>
    ''' Stores the name of the content held in slot PropNum; grids are named by their tKMGT value,
    ''' other forms by type, and nothing is stored when no PKM is loaded.
    ''' </summary>
    Private Sub SetPanelContentsPropValue(ByVal source As Object, ByVal PropNum As Integer)

        If CurrentPKM Is Nothing Then Exit Sub

        Dim sType As String = source.GetType().ToString
        Try
            ' This match is case sensitive, unlike the upper-cased DxfView test in AddToDock, so a
            ' type name differing only in case stores nothing.
            Select Case sType
                Case "brilaNo.pnlGrid"
                    ' source is late bound, so tKMGT is read at run time from the pnlGrid.
                    Select Case source.tKMGT
                        Case Is = KMGridType.KMAttGrid
                            Call setUserLayoutProperties(PropNum, "frmAtt")
                        Case Is = KMGridType.KMDerivationGrid
                            Call setUserLayoutProperties(PropNum, "frmDerivation")
                        Case Is = KMGridType.KMCommentGrid
                            Call setUserLayoutProperties(PropNum, "frmComments")
                        Case Is = KMGridType.KMRefFileGrid
                            Call setUserLayoutProperties(PropNum, "frmRefFile")
                        Case Is = KMGridType.KMGlobalGrid
                            Call setUserLayoutProperties(PropNum, "frmGlobal")
                        Case Is = KMGridType.KMLocalGrid
                            Call setUserLayoutProperties(PropNum, "frmLocal")
                    End Select
                Case "brilaNo.frmSearch"
                    Call setUserLayoutProperties(PropNum, "frmSearch")
                Case "brilaNo.frmViewer"
                    Call setUserLayoutProperties(PropNum, "frmViewer")
                Case "brilaNo.frmReportOptions"
                    Call setUserLayoutProperties(PropNum, "frmReportOptions")
                Case "brilaNo.frmAlertMgr"
                    Call setUserLayoutProperties(PropNum, "frmAlertMgr")
                Case "KmDxfLib.DxfView"
                    Call setUserLayoutProperties(PropNum, "frmDxfView")

            End Select
        Catch ex As Exception
            ' frmTopOff and frmTopOn bracket the message box, which reports the property number,
            ' the type name and the exception text.
            Call frmTopOff()
            Dim sCap As String
            Dim sMsg0 As String = TextCust.GetMessageText("frmPKMMain.SetPanelContentsPropValue.1a")
            Dim sMsg1 As String = TextCust.GetMessageText("frmPKMMain.SetPanelContentsPropValue.1b")
            Dim sMsg2 As String = TextCust.GetMessageText("frmPKMMain.SetPanelContentsPropValue.1c")
            sCap = TextCust.GetMessageText("MessageHeader")
            MsgBox(sMsg0 & PropNum & sMsg1 & sType & sMsg2 & ex.Message, MsgBoxStyle.OkOnly, sCap)
            Call frmTopOn()
        End Try
    End Sub

    ''' <summary>
    ''' Removes panelName from each slot property 119 to 124 by text replacement, e.g. a slot
    ''' holding "frmComments" becomes empty, then saves once after all six.
    ''' </summary>
    Public Sub clearPanelProp(ByVal panelName As String)

        Dim iIndex As Integer = 119
        Dim sLayoutProps As String
        Do While iIndex < 125
            sLayoutProps = getUserLayoutProperties(iIndex)
            ' Replace removes every occurrence in the stored text, and slots without the name are
            ' written back unchanged.
            Call setUserLayoutProperties(iIndex, sLayoutProps.Replace(panelName, ""))
            iIndex += 1
        Loop
        Call saveUserProperties()
    End Sub


    ''' <summary>
    ''' Moves a non-grid control from the float into the dock panel, shows its header and forces a
    ''' layout so it fits the panel at once.
    ''' </summary>
    Private Sub AddNonGridFormToDock(ByVal frm As Form, ByVal SourceControl As Object, ByVal SourceChildControl As Object, ByVal dockPanel As Panel)

        frm.Controls.Remove(SourceControl)
        SourceControl.pnlHeader.visible = True
        Dim sType As String = SourceControl.GetType().ToString
        If sType.ToUpper = "KMDXFLIB.DXFVIEW" Then
            SourceControl.isDocking = True
        End If
        dockPanel.Controls.Add(SourceControl)
        SourceControl.performlayout()
        ' For the alert manager the message group is cut to a height of 60 when the splitter sits
        ' beyond 60; it is reached through the float's formAlert field rather than SourceControl.
        If sType = "brilaNo.frmAlertMgr" Then
            Dim frmf As frmFloat = frm
            If frmf.formAlert.Splitter1.SplitPosition() > 60 Then
                frmf.formAlert.grpMessage.Size = New Size(frmf.formAlert.grpMessage.Size.width, 60)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Moves the file viewer into the dock panel but leaves it hidden, so AddToDock decides when it
    ''' appears.
    ''' </summary>
    Private Sub AddFileViewerFormToDock(ByVal frm As Form, ByVal SourceControl As Object, ByVal SourceChildControl As Object, ByVal dockPanel As Panel)

        frm.Controls.Remove(SourceControl)
        SourceControl.pnlHeader.visible = True
        ' Under Mono a form in a panel loops on showing itself when the panel is shown (docked into
        ' an empty side, still hidden and collapsed) or grows back from no size. So the console
        ' stays hidden until AddToDock has sized the panels, and the middle slots, where a lone
        ' panel goes, keep room for it inside their borders.
        SourceControl.Visible = False
        pnlTopRightMid.MinimumSize = New Size(3, 3)
        pnlBottomMid.MinimumSize = New Size(3, 3)
        dockPanel.Controls.Add(SourceControl)

    End Sub

    ''' <summary>
    ''' The menu check mark tracks whether the derivation grid is open: unchecked opens a new float
    ''' and takes its grid, checked detaches the grid from its parent panel and closes that.
    ''' </summary>
    Private Sub MMViewDerivation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewDerivation.Click

        If CurrentPKM Is Nothing Then Exit Sub

        If MMViewDerivation.Checked = False Then
            Dim frm As Object = New frmFloat(Me, KMGridType.KMDerivationGrid)
            ' The grid is the float's first control's first child, the same path AddToDock reads.
            frmDerivation = frm.Controls(0).Controls(0)
            frmDerivation.isDocked = False
            MMViewDerivation.Checked = True
        Else
            Dim pnl As Panel = CType(frmDerivation.Parent, Panel)
            pnl.Controls.Remove(frmDerivation)
            CloseGrid(pnl)
            MMViewDerivation.Checked = False
            ' The slot name is cleared so the saved layout no longer places this grid.
            Call clearPanelProp("frmDerivation")
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as the derivation grid, but the comments grid also sizes its text column and
    ''' loads its data on opening.
    ''' </summary>
    Private Sub MMViewComments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewComments.Click

        If CurrentPKM Is Nothing Then Exit Sub

        If MMViewComments.Checked = False Then
            Dim frm As Object = New frmFloat(Me, KMGridType.KMCommentGrid)
            frmComments = frm.Controls(0).Controls(0)
            ' Column 1 takes the float panel's width minus 68, e.g. 400 gives 332.
            frmComments.flexGrid.Cols(1).Width = frm.Controls(0).width - 68
            frmComments.DisplayPKMData()
            frmComments.isDocked = False
            MMViewComments.Checked = True
        Else
            Dim pnl As Panel = CType(frmComments.Parent, Panel)
            pnl.Controls.Remove(frmComments)
            CloseGrid(pnl)
            MMViewComments.Checked = False
            Call clearPanelProp("frmComments")
        End If

    End Sub

    ''' <summary>
    ''' Same open and close toggle for the reference file grid.
    ''' </summary>
    Private Sub MMViewReferenceFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewReferenceFile.Click

        If CurrentPKM Is Nothing Then Exit Sub

        If MMViewReferenceFile.Checked = False Then
            Dim frm As Object = New frmFloat(Me, KMGridType.KMRefFileGrid)
            frmRefFile = frm.Controls(0).Controls(0)
            frmRefFile.isDocked = False
            MMViewReferenceFile.Checked = True
        Else
            Dim pnl As Panel = CType(frmRefFile.Parent, Panel)
            pnl.Controls.Remove(frmRefFile)
            CloseGrid(pnl)
            MMViewReferenceFile.Checked = False
            Call clearPanelProp("frmRefFile")
        End If

    End Sub

    ''' <summary>
    ''' Same open and close toggle for the global variables grid.
    ''' </summary>
    Private Sub MMMViewGlobalVars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewGlobalVars.Click

        If CurrentPKM Is Nothing Then Exit Sub

        If MMViewGlobalVars.Checked = False Then
            Dim frm As Object = New frmFloat(Me, KMGridType.KMGlobalGrid)
            frmGlobal = frm.Controls(0).Controls(0)
            frmGlobal.isDocked = False
            MMViewGlobalVars.Checked = True
        Else
            Dim pnl As Panel = CType(frmGlobal.Parent, Panel)
            pnl.Controls.Remove(frmGlobal)
            CloseGrid(pnl)
            MMViewGlobalVars.Checked = False
            Call clearPanelProp("frmGlobal")
        End If

    End Sub

    ''' <summary>
    ''' Same open and close toggle for the local variables grid.
    ''' </summary>
    Private Sub MMMViewLocalVars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewLocalVars.Click

        If CurrentPKM Is Nothing Then Exit Sub

        If MMViewLocalVars.Checked = False Then
            Dim frm As Object = New frmFloat(Me, KMGridType.KMLocalGrid)
            frmLocal = frm.Controls(0).Controls(0)
            frmLocal.isDocked = False
            MMViewLocalVars.Checked = True
        Else
            Dim pnl As Panel = CType(frmLocal.Parent, Panel)
            pnl.Controls.Remove(frmLocal)
            CloseGrid(pnl)
            MMViewLocalVars.Checked = False
            Call clearPanelProp("frmLocal")
        End If

    End Sub

    ''' <summary>
    ''' A grid still inside a float is closed by disposing that form; a docked grid's side is shrunk
    ''' instead.
    ''' </summary>
    Private Sub CloseGrid(ByVal ParentPanel As Panel)
        Dim result As Boolean

        If ParentPanel.Name = "pnlFloat" Then
            Dim frm As Form = ParentPanel.Parent
            frm.Dispose()
        Else
            ' When the last of the three right slots empties, both sides are resized; otherwise
            ' only the right side is.
            If ParentPanel.Parent.Name = "pnlRight" Then       'Panel is in upper right
                If pnlTopRightUpper.Controls.Count = 0 And pnlTopRightMid.Controls.Count = 0 And pnlTopRightLower.Controls.Count = 0 Then
                    result = ResizePanels(pnlRight, False)
                    result = ResizePanels(pnlBottom, False)
                Else
                    result = ResizePanels(pnlRight, False)
                End If
            Else                                        'Panel is in lower left
                ' The same rule for the bottom slots: the last one emptied resizes both sides, any
                ' other only the bottom.
                If pnlBottomLeft.Controls.Count = 0 And pnlBottomMid.Controls.Count = 0 And pnlBottomRight.Controls.Count = 0 Then
                    result = ResizePanels(pnlRight, False)
                    result = ResizePanels(pnlBottom, False)
                Else
                    result = ResizePanels(pnlBottom, False)
                End If
            End If
            ' The item texts include a leading space; any close outside the browser layout marks
            ' the layout as custom.
            If Not cboLayout.SelectedItem = " Browser View" Then
                cboLayout.SelectedItem = " Custom View"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every mouse press saves the node position first; only a right press selects the tab under
    ''' the pointer, found by testing each tab rectangle against the event coordinates.
    ''' </summary>
    Private Sub TabControl1_Clicked(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseDown
        'Only change the selected tab if the right mouse button is clicked.
        saveNodePosition()
        If System.Windows.Forms.Control.MouseButtons = System.Windows.Forms.MouseButtons.Right Then

            For i As Integer = 0 To TabControl1.TabCount - 1
                If TabControl1.GetTabRect(i).Contains(e.X, e.Y) Then
                    TabControl1.SelectedIndex = i
                    Exit Sub
                End If
            Next
        End If
    End Sub
End Class
