' Handles the main form's View, Model, Help and layout commands. Collapse commands clear the
' Expanded flags on the KMEntity hierarchy and then rebuild or collapse the current tree. Resizing
' is deferred: frmPKMMain_Resize starts tmrResize, and the timer runs resizeMainForm once no mouse
' button is held. The splitter handlers share ratio1, ratio2, internalSplitterMoved and
' bigHorisontalSplitterMoved, so the right-hand splitters keep their proportions when the main
' horizontal splitter moves. Tool windows (search, alert manager, variable definition, floating
' grids) are either created as frmFloat windows or restored and focused if they already exist.
#Region " Imports "
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports ElbeVik
#End Region

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region " Structures, Enumerations and Declarations "
#End Region

#Region " Menu Handlers "
#Region " View "
    ''' <summary>
    ''' Clears the highlight on the selected node, resets Expanded flags in the model and rebuilds
    ''' whichever tree is current. isMovingEntities stays True from before the first tree change
    ''' until after the rebuild, and MarkModified runs last because the entities' Expanded flags
    ''' have changed.
    ''' </summary>
    Private Sub MMCollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMCollapseAll.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentPKM Is Nothing Then Exit Sub
        isMovingEntities = True
        If Not CurrentTree.SelectedNode Is Nothing Then
            CurrentTree.SelectedNode.BackColor = SystemColors.Window
            CurrentTree.SelectedNode.ForeColor = SystemColors.WindowText
        End If

        ' The data view has two trees: the attribute tree is rebuilt from the model after its
        ' flags are reset, while the globals tree is only reloaded with treeExpanded off.
        If isDataView Then
            If Not isGlobalsTree Then
                TreeViewDataView.treeExpanded = False
                CurrentPKM.RootEntity.Expanded = False
                ' The recursion starts at the root's sub entities, so the root's own flag is
                ' cleared on the line above.
                CollapseEntitiesAndAttributes(CurrentPKM.RootEntity)
                TreeViewDataView.LoadAttributes(CurrentPKM)
                TreeViewDataView.Refresh()
                DisplayValues()
                ' Nodes(0) requires the reloaded tree to hold at least one node; the first node
                ' becomes the selection after the rebuild.
                TreeViewDataView.SelectedNode = TreeViewDataView.Nodes(0)
                TreeViewDataView.Focus()
            Else
                TreeViewDataViewGlobals.treeExpanded = False
                TreeViewDataViewGlobals.loadGlobals(CurrentPKM)
                TreeViewDataViewGlobals.Refresh()
                TreeViewDataViewGlobals.SelectedNode = TreeViewDataViewGlobals.Nodes(0)
                TreeViewDataViewGlobals.Focus()
            End If
        Else
            ' Outside the data view only the entity flags are reset (attributes are left alone),
            ' and the control's CollapseAll then hides the nodes.
            Dim tKMEntity As KMEntity
            tKMEntity = CurrentPKM.RootEntity
            CollapseEntities(tKMEntity)
            CurrentTree.CollapseAll()
        End If
        isMovingEntities = False
        MarkModified()
    End Sub

    ''' <summary>
    ''' Depth-first recursion over SubEntityList that sets Expanded to False on every descendant but
    ''' not on tKMEntity itself; an entity with an empty list ends the recursion.
    ''' </summary>
    Private Sub CollapseEntities(ByVal tKMEntity As KMEntity)
        Dim myKMEntity As KMEntity
        For Each myKMEntity In tKMEntity.SubEntityList
            myKMEntity.Expanded = False
            CollapseEntities(myKMEntity)
        Next
    End Sub

    ''' <summary>
    ''' Same depth-first walk as CollapseEntities, but it also collapses each descendant's
    ''' attributes. The attributes of tKMEntity itself are not touched.
    ''' </summary>
    Private Sub CollapseEntitiesAndAttributes(ByVal tKMEntity As KMEntity)
        Dim myKMEntity As KMEntity
        Dim myKMAttribute As KMEntAttribute
        For Each myKMEntity In tKMEntity.SubEntityList
            For Each myKMAttribute In myKMEntity.AttributeList
                myKMAttribute.Expanded = False
            Next
            myKMEntity.Expanded = False
            CollapseEntitiesAndAttributes(myKMEntity)
        Next
    End Sub

    ''' <summary>
    ''' Writes the current model's XML to a file in localAppDir and opens it in the document view.
    ''' The document view is switched on first via PerformClick if it is not already checked.
    ''' </summary>
    Private Sub MMViewXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewXML.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentPKM Is Nothing Then Exit Sub
        If Not MMViewDocument.Checked Then MMViewDocument.PerformClick()
        Dim xmlstr As String = CurrentPKM.xmlString

        ' The file name comes from the second property's value; for example, localAppDir "C:\Data"
        ' and value "Pump" give "C:\Data\Pump.xml".
        Dim pathFileName As String = localAppDir & "\" & CurrentPKM.PropertyList(1).Value & ".xml"
        ' File.Delete does nothing when the file is absent, and the delete is needed because
        ' FileMode.CreateNew throws an IOException if the file already exists.
        File.Delete(pathFileName)
        Dim fs As New System.IO.FileStream(pathFileName, FileMode.CreateNew, FileAccess.Write, FileShare.ReadWrite)
        Dim sr As New System.IO.StreamWriter(fs)
        sr.Write(xmlstr.ToString)
        sr.Flush()
        ' Closing the writer also closes the underlying FileStream, so the file is complete before
        ' the viewer opens it.
        sr.Close()

        Dim myEpisPath As Object
        myEpisPath = localAppDir
        formView.displayNewDocument(pathFileName, True)
        ' A minimized viewer window is restored before it gets focus.
        If formView.ParentForm.WindowState = FormWindowState.Minimized Then
            formView.ParentForm.WindowState = FormWindowState.Normal
        End If
        formView.Focus()

    End Sub

    ''' <summary>
    ''' Counts how many visible nodes follow the selected node in the data view tree and stores the
    ''' count in CurrentPKM.numVisible. For example, a selected node with three visible nodes below
    ''' it gives 3. With no selection the previous count is kept.
    ''' </summary>
    Public Sub saveNodePosition()
        If CurrentTreeDV Is Nothing Then Exit Sub
        If CurrentPKM Is Nothing Then Exit Sub

        Dim nd As TreeNode

        nd = CurrentTreeDV.SelectedNode
        If Not nd Is Nothing Then
            ' The counter is reset only when a selection exists, because that is the only case in
            ' which it is recounted.
            CurrentPKM.numVisible = 0
            Do While True
                Try
                    If nd.NextVisibleNode.IsVisible Then
                        nd = nd.NextVisibleNode
                        CurrentPKM.numVisible += 1
                    Else
                        Exit Do
                    End If
                Catch ex As Exception
                    Exit Do
                End Try
            Loop
        End If
    End Sub

    ''' <summary>
    ''' inRefresh is True for the whole refresh. The node position is saved before displayDataView
    ''' rebuilds the tree, because the rebuild changes the selection.
    ''' </summary>
    Private Sub MMRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMRefresh.Click, RefreshToolStripButton.Click
        ' Does not refresh DERIVATION, COMMENTS or REFFILE
        If CurrentPKM Is Nothing Then Exit Sub
        inRefresh = True
        saveNodePosition()

        displayDataView()
        ' Display the attributes in the DV attr
        TreeViewDataView.Visible = True
        If MainForm.isGlobalBoxChecked Then
            SplitterGlobals.Visible = True
            TreeViewDataViewGlobals.Visible = True
            ' The globals pane takes a stored fraction of the tab height; for example, a height of
            ' 600 and a splitterGlobalsPos of 0.7 give a SplitPosition of 420.
            SplitterGlobals.SplitPosition = CType(TabControl1.Size.Height * userProp.splitterGlobalsPos, Integer)
            TreeViewDataViewGlobals.loadGlobals(CurrentPKM)
        End If


        inRefresh = False
    End Sub

    Private Sub TabControl1_resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.Resize
    End Sub

    ''' <summary>
    ''' A minimize only sets isMinimizedState. The first resize after leaving the minimized state
    ''' clears the flag and returns, so a restore does not trigger a relayout. Other resizes start
    ''' tmrResize so the heavy relayout is deferred.
    ''' </summary>
    Private Sub frmPKMMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            isMinimizedState = True
            Exit Sub
        End If
        If isMinimizedState Then
            isMinimizedState = False
            Exit Sub
        End If

        If Not CurrentTreeDV Is Nothing Then
            ' The guard means repeated resize events while the timer already runs do not touch it.
            If Not tmrResize.Enabled Then tmrResize.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Polls the mouse: while any button is held, for example during a drag of the form border, the
    ''' timer keeps running. Once all buttons are released it stops itself and calls resizeMainForm
    ''' exactly once.
    ''' </summary>
    Private Sub tmrResize_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrResize.Tick
        Dim tButtons As MouseButtons
        tButtons = Control.MouseButtons
        If tButtons = MouseButtons.None Then
            tmrResize.Enabled = False
            resizeMainForm()
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the form headers, lays out the bottom panel and then the right panel unless the
    ''' form is minimized, sets the right-hand widths and finally adjusts the globals pane.
    ''' </summary>
    Public Sub resizeMainForm()
        UpdateFormHeaders(KMGridType.NoGrid)
        Dim oldtop2, oldtop4, newHeight, rightLowerHeight As Integer
        Dim rightMidHeight, rightUpperHeight, bhPct As Integer
        oldtop2 = Me.Splitter2.Top
        oldtop4 = Me.Splitter4.Top

        'best UI capture of all panels data
        newHeight = Me.pnlRight.Height
        rightLowerHeight = Me.pnlTopRightLower.Height
        rightMidHeight = Me.pnlTopRightMid.Height
        rightUpperHeight = Me.pnlTopRightUpper.Height
        ' forget minimized windows
        'resize is too slow need tp save the current state for both left and right.... routine is executing twice
        If Me.WindowState <> FormWindowState.Minimized Then
            If rightLowerHeight > 0 And rightUpperHeight > 0 Then
                bhPct = 90
            ElseIf rightLowerHeight = 0 And rightUpperHeight = 0 Then
                bhPct = 30
            Else
                bhPct = 60
            End If
            'first resize routine get stuck? Also right side flexgrids are not loaded
            ResizePanels(Me.pnlBottom, False)
            ResizePanels(Me.pnlRight, False) 'public only default
        End If
        SetPanelWidthsRight()
        ' CurrentTreeDV must be set here; the timer path only starts when it was. An empty data
        ' view tree ends the method before the globals tree is scrolled.
        If isGlobalBoxChecked Then
            If CurrentTreeDV.Nodes.Count <> 0 Then
                inResize = True
                TreeViewDataViewGlobals.Nodes(0).EnsureVisible()
                inResize = False
            Else
                Return
            End If
        Else
            ' With the globals box unchecked, the splitter is pushed to the full tab height, which
            ' hides the globals pane, unless fromExistingInstance is set.
            inResize = True
            If Not SplitterGlobals Is Nothing Then
                If Not fromExistingInstance Then SplitterGlobals.SplitPosition = TabControl1.Size.Height
            End If
            inResize = False
        End If
    End Sub

    Private Sub SplitterGlobalsMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitterGlobals.SplitterMoved
        ' Persists the user properties each time the globals splitter is dropped.
        saveUserProperties()
    End Sub

    ''' <summary>
    ''' Records both right-hand splitters as fractions of pnlRight's height; for example, a
    ''' SplitPosition of 150 in a 600-pixel panel gives 0.25. The handler is skipped while
    ''' bigHorisontalSplitterMoved is True, so moves made inside splHorizontal_SplitterMoved leave
    ''' the ratios unchanged.
    ''' </summary>
    Private Sub Splitter2Moved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter2.SplitterMoved
        If bigHorisontalSplitterMoved Then Return
        internalSplitterMoved = True
        ratio1 = Splitter2.SplitPosition / pnlRight.Height
        ratio2 = Splitter4.SplitPosition / pnlRight.Height
    End Sub

    ''' <summary>
    ''' Same as Splitter2Moved: moving either splitter recomputes both ratios.
    ''' </summary>
    Private Sub Splitter4Moved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter4.SplitterMoved
        If bigHorisontalSplitterMoved Then Return
        internalSplitterMoved = True
        ratio1 = Splitter2.SplitPosition / pnlRight.Height
        ratio2 = Splitter4.SplitPosition / pnlRight.Height

    End Sub

    Private Sub splTopVertical_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splTopVertical.SplitterMoved
    End Sub

    ''' <summary>
    ''' In the design and drawing application types, this tells the DXF viewer that the main
    ''' splitter is moving once its position passes half of pnlMain. For example, with pnlMain at
    ''' 800, position 401 sets the flag and 400 does not. CObj(Me) resolves DxfViewer by late
    ''' binding.
    ''' </summary>
    Private Sub splHorizontal_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splHorizontal.SplitterMoving
        If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
            If CObj(Me).DxfViewer Is Nothing Then Exit Sub
            If Me.splHorizontal.SplitPosition > (Me.pnlMain.Height * 0.5) Then
                CObj(Me).DxfViewer.isMainSplitterMoving = True
            End If
        End If
    End Sub

    Private Sub splHorizontal_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splHorizontal.SplitterMoved
        Dim newHeight, rightLowerHeight, rightMidHeight, rightUpperHeight, bhPct As Integer
        Dim oldtop2, oldtop4 As Integer
        ' Set first so that Splitter2Moved and Splitter4Moved ignore the SplitPosition changes
        ' made below; it is cleared on the last line.
        bigHorisontalSplitterMoved = True
        If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
            If Not CObj(Me).DxfViewer Is Nothing Then
                ' Ends the viewer's moving state set during SplitterMoving and forces a repaint.
                CObj(Me).DxfViewer.isMainSplitterMoving = False
                CObj(Me).DxfViewer.invalidate()
            End If
        End If
        If isDataView Then

            ' In the data view the globals splitter goes to the stored fraction when the globals
            ' box is checked, or to the full tab height, which hides the pane.
            If isGlobalBoxChecked Then
                Me.SplitterGlobals.SplitPosition = CType(Me.TabControl1.Size.Height * userProp.splitterGlobalsPos, Integer)
            Else
                Me.SplitterGlobals.SplitPosition = Me.TabControl1.Size.Height
            End If
        End If
        'fix right nside panels
        ' save bigHoriz splitter mand modPct when UI loaded
        oldtop2 = Me.Splitter2.Top
        oldtop4 = Me.Splitter4.Top

        'best UI capture of all panels data
        newHeight = Me.pnlRight.Height
        rightLowerHeight = Me.pnlTopRightLower.Height
        rightMidHeight = Me.pnlTopRightMid.Height
        rightUpperHeight = Me.pnlTopRightUpper.Height

        'resize too slow and my code was working, order or sequence was out.
        'if bottom panel gets too small and holds any content
        'expand to 20% of panel height
        If Me.pnlBottom.Height < (Me.pnlMain.Height) * 0.2 AndAlso
        ((Me.pnlBottomLeft.Controls.Count > 0) Or
        (Me.pnlBottomMid.Controls.Count > 0) Or
        (Me.pnlBottomRight.Controls.Count > 0)) Then
            ' Example: with pnlMain at 1000 and pnlBottom at 150, and any bottom sub-panel holding
            ' a control, the height becomes 200. An empty bottom panel may stay small.
            Me.pnlBottom.Height = Me.pnlMain.Height * 0.2
        End If

        'resize is too slow need tp save the current state for both left and right.... routine is executing twice
        If rightLowerHeight > 0 And rightUpperHeight > 0 Then
            ' bhPct scales with the number of visible right panels and serves only as the height
            ' threshold checked below.
            bhPct = 90
        ElseIf rightLowerHeight = 0 And rightUpperHeight = 0 Then
            bhPct = 30
        Else
            bhPct = 60
        End If

        ' Its not clear which splitter was moved. So we use the ratio setting - convert back to pixels
        If Me.pnlRight.Height < (bhPct * 3) Then '2 verticals & 3 splitters
            ' Below three times bhPct the saved ratios are dropped; for example, with all three
            ' panels shown (bhPct 90), a pnlRight height of 250 is under 270, so the default split
            ' is used.
            internalSplitterMoved = False
        End If

        ' With all three panels shown, both splitters use the saved ratios or fall back to a
        ' third; for example, a height of 900 with ratio1 0.25 gives 225, or 300 without saved
        ' ratios.
        If rightLowerHeight > 0 And rightUpperHeight > 0 Then
            'try last splitter positions
            If internalSplitterMoved Then
                Me.Splitter2.SplitPosition = Me.pnlRight.Height * ratio1
                Me.Splitter4.SplitPosition = Me.pnlRight.Height * ratio2
            Else
                Me.Splitter2.SplitPosition = Me.pnlRight.Height / 3
                Me.Splitter4.SplitPosition = Me.pnlRight.Height / 3
            End If
        ElseIf rightLowerHeight = 0 And rightUpperHeight = 0 Then
        Else
            ' With exactly one of upper or lower hidden, only the splitter next to the visible
            ' pair is moved, using its ratio or half the height (600 gives 300). With both hidden,
            ' nothing is changed.
            If internalSplitterMoved Then
                If rightLowerHeight = 0 And rightUpperHeight > 0 Then
                    'just 2 panels visible
                    Me.Splitter2.SplitPosition = Me.pnlRight.Height * ratio1
                ElseIf rightUpperHeight = 0 And rightLowerHeight > 0 Then
                    'upper 2 panels not visible
                    Me.Splitter4.SplitPosition = Me.pnlRight.Height * ratio2
                End If
            Else
                If rightLowerHeight = 0 And rightUpperHeight > 0 Then
                    'just 2 panels visible
                    Me.Splitter2.SplitPosition = Me.pnlRight.Height / 2
                ElseIf rightUpperHeight = 0 And rightLowerHeight > 0 Then
                    'upper 2 panels not visible
                    Me.Splitter4.SplitPosition = Me.pnlRight.Height / 2
                End If
            End If
        End If
        If CurrentPKM Is Nothing Then
        Else
            ' The bottom height is saved only when a model is loaded and the stored value is not
            ' "0"; a stored "0" is never overwritten here.
            If userProp.bottomPanelHeight <> "0" Then
                userProp.bottomPanelHeight = Me.pnlBottom.Height.ToString
                saveUserProperties()
            End If
        End If
        ' From here on, Splitter2Moved and Splitter4Moved update the ratios again.
        bigHorisontalSplitterMoved = False
    End Sub

    Private Sub splitter1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        ' Only the grid headers are refreshed after these splitters move.
        UpdateFormHeaders(KMGridType.NoGrid)
    End Sub

    Private Sub splitter3_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter3.SplitterMoved
        UpdateFormHeaders(KMGridType.NoGrid)
    End Sub

#End Region
#Region " Model "
    Private Sub CMDefineGlobalVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDefineGlobalVariable.Click
        ' Routes the context menu item through the main menu handler so both take the same path.
        MMDefineGlobalVariable.PerformClick()
    End Sub
#End Region
#Region "tips"
    Private Sub tmrTips_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTips.Tick
        ' While the splash screen exists, or while isRegistered is False, the timer keeps ticking
        ' and nothing is shown. After that it disables itself, so the tip form opens at most once
        ' per timer run, and not at all when skipTip is set.
        If My.Application.SplashScreen IsNot Nothing Then Exit Sub
        'bug 131 prevents user getting the closed form if clicked on help/tips before timer finished
        If Not isRegistered Then : Return : End If
        tmrTips.Enabled = False
        If userProp.skipTip Then Exit Sub
        formTips.Show()
    End Sub

#End Region
#Region " Menu Handlers"
#Region " Help"
    Private Sub MMHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMHelpIndex.Click
        ' The help file is expected next to the executable; any failure to start it is ignored.
        Try
            Process.Start(AppDomain.CurrentDomain.BaseDirectory & "episTree.chm")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MMHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMHelpAbout.Click
        Dim dlg As About
        dlg = New About
        formAbout = dlg
        ' The menu item stays disabled after this handler, which prevents a second About window
        ' from being opened from the menu.
        MMHelpAbout.Enabled = False
        dlg.Show()
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' The last grid column is editable and captioned only when CurrentTree shows checkboxes. A
    ''' blank localized caption leaves the current caption unchanged.
    ''' </summary>
    Public Sub updateLastColumn(ByVal frm As pnlGrid)
        'ensure last column label matches treeview state
        Dim ncol As Integer
        Dim captionText As String
        'doesn't depend on node type
        ncol = frm.flexGrid.Cols.Count - 1 'last col
        If CurrentTree.CheckBoxes = False Then
            frm.flexGrid.Cols(ncol).Caption = ""
            frm.flexGrid.Cols(ncol).AllowEditing = False
        Else
            captionText = TextCust.GetControlText("pnlGrid.fgColGroupCap.Text")
            If captionText.Length > 0 Then frm.flexGrid.Cols(ncol).Caption = captionText
            frm.flexGrid.Cols(ncol).AllowEditing = True
        End If

    End Sub
    ''' <summary>
    ''' Pre-order depth-first search that compares the GUID of each node's Tag with tag.GUID through
    ''' late binding, and returns the first match or Nothing. Every visited node needs a Tag
    ''' exposing GUID; otherwise the comparison fails at run time.
    ''' </summary>
    Public Function findNodeByTag(ByVal node As TreeNode, ByVal tag As Object) As TreeNode
        'used to keep current tree node in sych with tree view window
        Dim n As TreeNode
        If node.Tag.GUID = tag.GUID Then
            Return node
        End If
        For Each n In node.Nodes

            Dim res As TreeNode = findNodeByTag(n, tag)
            If Not res Is Nothing Then Return res
        Next

        Return Nothing 'not found
    End Function

    Private Sub MMMLargeIcons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMMLargeIcons.Click
        ' Toggles the icon size and keeps the menu check mark in step with it.
        largeIcons = Not largeIcons
        MMMLargeIcons.Checked = largeIcons
        SetToolbarIcons(largeIcons)
    End Sub

    Private Sub MMEditAltText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMEditAltText.Click
        ' Single instance: the form is created once and kept in formEditModuleText; later clicks
        ' restore it if minimized and focus it.
        If formEditModuleText Is Nothing Then
            formEditModuleText = New frmEditModuleText
        Else
            If formEditModuleText.WindowState = FormWindowState.Minimized Then
                formEditModuleText.WindowState = FormWindowState.Normal
            End If
            formEditModuleText.Focus()
        End If
    End Sub

    Private Sub MMSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMSearch.Click
        If CurrentPKM Is Nothing Then Exit Sub
        If CurrentTree Is Nothing Then Exit Sub
        ' The check mark decides between opening and closing the search window. The opened
        ' window's size depends on AppType: 540x150 for brilaNo, evmeTra and brilaNoDrawing, and
        ' 605x430 otherwise.
        If Not MMSearch.Checked Then
            Dim frm As Object = New frmFloat(Me, KMGridType.NoGrid_Search)
            With frm
                .TopMost = True
                Select Case AppType
                    Case ApplicationType.brilaNo, ApplicationType.evmeTra, ApplicationType.brilaNoDrawing
                        .Width = 540
                        .Height = 150
                    Case Else
                        .Width = 605
                        .Height = 430
                End Select
            End With
            formSearch.isDocked = False
            MMSearch.Checked = True
            ' While the search window is open, the menu item and the toolbar button stay disabled.
            MMSearch.Enabled = False

            SearchToolStripButton.Enabled = False
        Else
            ' Closing also clears the stored panel entry for frmSearch and re-enables both
            ' controls.
            Me.CloseFormFromViewMenu(formSearch)
            MMSearch.Checked = False
            clearPanelProp("frmSearch")
            MMSearch.Enabled = True
            SearchToolStripButton.Enabled = True
        End If

    End Sub

    Private Sub MMAlertManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMAlertManager.Click
        If CurrentPKM Is Nothing Then Exit Sub
        ' The first click creates a floating alert manager and enables alert insertion. Later
        ' clicks restore and focus it if it floats, or do nothing if it is docked.
        If formAlertManager Is Nothing Then
            Dim ff As Object = New frmFloat(Me, KMGridType.NoGrid_AlertManager)
            formAlertManager.isDocked = False
            With ff
                .Width = 480
                .Height = 280
            End With
            MMAlertManager.Checked = True
            CMInsertAlerts.Enabled = True
            MMinsertAlert.Enabled = True
        Else
            If formAlertManager.isDocked Then
                Exit Sub
            Else

                If formAlertManager.ParentForm.WindowState = FormWindowState.Minimized Then
                    formAlertManager.Visible = True
                    formAlertManager.ParentForm.WindowState = FormWindowState.Normal
                End If
                formAlertManager.Focus()
            End If
        End If
    End Sub

    Private Sub MMKSSWebSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMKSSWebSite.Click
        Try
            Process.Start("www.vendor-site.example")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MMDefineGlobalVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMDefineGlobalVariable.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentPKM Is Nothing Then Exit Sub
        ' The third constructor argument is False for globals and True otherwise. Without a
        ' current variable it follows the tree name "DVGlobals". With one, it follows the UID
        ' prefix: a UID starting with "G" gives False, any other gives True.
        If formVarDefinition Is Nothing Then
            If CurrentVariable Is Nothing Then
                If CurrentTreeDV.Name = "DVGlobals" Then
                    formVarDefinition = New frmVarDefinition(Me, Nothing, False)
                Else
                    formVarDefinition = New frmVarDefinition(Me, Nothing, True)
                End If
            Else
                If CurrentVariable.UID.StartsWith("G") Then
                    formVarDefinition = New frmVarDefinition(Me, CurrentVariable, False)
                Else
                    formVarDefinition = New frmVarDefinition(Me, CurrentVariable, True)
                End If
            End If
        Else
            ' An existing definition window is only restored and focused, so just one exists.
            If formVarDefinition.WindowState = FormWindowState.Minimized Then
                formVarDefinition.WindowState = FormWindowState.Normal
            End If
            formVarDefinition.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Places frm in the first empty slot of six layout panels. With StartOnBottom the order is
    ''' bottom-left, bottom-mid, bottom-right, then the three right panels top to bottom; otherwise
    ''' the right panels come first. For example, with the upper-right slot filled and the mid-right
    ''' slot empty, frm goes to mid-right.
    ''' </summary>
    Public Sub AddToCurrentLayout(ByVal frm As String, ByVal StartOnBottom As Boolean)
        Dim ContentTopRightUpper As String = userProp.pnlTopRightUpperContents
        Dim ContentTopRightMid As String = userProp.pnlTopRightMidContents
        Dim ContentTopRightLower As String = userProp.pnlTopRightLowerContents
        Dim ContentBottomLeft As String = userProp.pnlBottomLeftContents
        Dim ContentBottomMid As String = userProp.pnlBottomMidContents
        Dim ContentBottomRight As String = userProp.pnlBottomRightContents
        'start from bottom
        If StartOnBottom Then
            If ContentBottomLeft = "" Then
                ContentBottomLeft = frm
            ElseIf ContentBottomMid = "" Then
                ContentBottomMid = frm
            ElseIf ContentBottomRight = "" Then
                ContentBottomRight = frm
            ElseIf ContentTopRightUpper = "" Then
                ContentTopRightUpper = frm
            ElseIf ContentTopRightMid = "" Then
                ContentTopRightMid = frm
            ElseIf ContentTopRightLower = "" Then
                ContentTopRightLower = frm
            Else
                ' When every slot is filled, both branches end at jmpfull.
                GoTo jmpfull
            End If
        Else
            If ContentTopRightUpper = "" Then
                ContentTopRightUpper = frm
            ElseIf ContentTopRightMid = "" Then
                ContentTopRightMid = frm
            ElseIf ContentTopRightLower = "" Then
                ContentTopRightLower = frm
            ElseIf ContentBottomLeft = "" Then
                ContentBottomLeft = frm
            ElseIf ContentBottomMid = "" Then
                ContentBottomMid = frm
            ElseIf ContentBottomRight = "" Then
                ContentBottomRight = frm
            Else
jmpfull:
                ' With no free slot, the grid opens in a floating window, its menu item is checked
                ' and the layout is left unchanged; an unlisted frm name does nothing.
                Select Case frm
                    Case "frmDerivation"
                        Dim fd As Object = New frmFloat(Me, KMGridType.KMDerivationGrid)
                        ' The grid panel is the first child of the floating form's first control,
                        ' and it is stored in the matching form variable.
                        frmDerivation = fd.Controls.Item(0).Controls.Item(0)
                        MMViewDerivation.Checked = True
                    Case "frmComments"
                        Dim fc As Object = New frmFloat(Me, KMGridType.KMCommentGrid)
                        frmComments = fc.Controls.Item(0).Controls.Item(0)
                        MMViewComments.Checked = True

                    Case "frmRefFile"
                        Dim fr As Object = New frmFloat(Me, KMGridType.KMRefFileGrid)
                        frmRefFile = fr.Controls.Item(0).Controls.Item(0)
                        MMViewReferenceFile.Checked = True

                    Case "frmGlobal"
                        Dim fg As Object = New frmFloat(Me, KMGridType.KMGlobalGrid)
                        frmGlobal = fg.Controls.Item(0).Controls.Item(0)
                        MMViewGlobalVars.Checked = True
                    Case "frmLocal"
                        Dim fl As Object = New frmFloat(Me, KMGridType.KMLocalGrid)
                        frmLocal = fl.Controls.Item(0).Controls.Item(0)
                        MMViewLocalVars.Checked = True
                End Select
                Exit Sub
            End If
        End If

        ' Only the local copies change above; setLayoutView receives them under the name "
        ' CustomView", leading space included.
        setLayoutView(" CustomView", ContentTopRightUpper, ContentTopRightMid, ContentTopRightLower, _
                      ContentBottomLeft, ContentBottomMid, ContentBottomRight)
    End Sub

#Region " Toolbar Handlers "
#End Region
#End Region


End Class
