' Hosts one tool panel, chosen by KMGridType, in a floating window and lets the user drag it onto
' the main form's dock panels. The constructors copy the main form's six dock panels and add
' FloatingPanel. They then either call loadform, while the main form restores panels, or Show the
' window so the Load handler runs. Both paths build the hosted control, publish it on frmPKMMain
' and start two timers. The dock timer polls the cursor every 50 ms, picks a target slot and a
' sliding plan, and on release hands the float to the main form's AddToDock.
Imports C1.Win.C1FlexGrid
Public Class frmFloat : Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Owner window: it supplies the dock panels, the boundary coordinates, the layout combo and
    ''' the flags this form reads and resets.
    ''' </summary>
    Private tMainForm As brilaNo.frmPKMMain
    ''' <summary>
    ''' Selects what the float hosts. Every Select Case in the load, focus and closing paths
    ''' branches on it, and it is assigned only in the constructor.
    ''' </summary>
    Private tKMGT As KMGridType
    ''' <summary>
    ''' References to the main form's three right-column panels (upper, mid, lower) and three
    ''' bottom-row panels (left, mid, right). The docking logic treats a panel with zero child
    ''' controls as free, and sliding moves child 0 between them.
    ''' </summary>
    Private pnlTopRightUpper As System.Windows.Forms.Panel
    Private pnlTopRightMid As System.Windows.Forms.Panel
    Private pnlTopRightLower As System.Windows.Forms.Panel
    Private pnlBottomLeft As System.Windows.Forms.Panel
    Private pnlBottomMid As System.Windows.Forms.Panel
    Private pnlBottomRight As System.Windows.Forms.Panel
    ''' <summary>
    ''' Side whose boundary the cursor is near on the current dock tick. It is recomputed from None
    ''' on every evaluation, and later tests override earlier ones.
    ''' </summary>
    Private dockSide As Side
    Private dockSideLast As Side
    ''' <summary>
    ''' Panel the float will be added to on release. It is assigned only when a free slot is found
    ''' and is not reset otherwise, so it keeps the last candidate between ticks.
    ''' </summary>
    Private dockPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' How occupied panels must shift to free dockPanel before docking. It is reset to none on each
    ''' evaluation and consumed by SlidePanels on release.
    ''' </summary>
    Private slidingType As SlidePanelsType
    ''' <summary>
    ''' Fill-docked container for the hosted grid or form. The dock timer closes the window as soon
    ''' as it has no children.
    ''' </summary>
    Private FloatingPanel As New System.Windows.Forms.Panel
    ''' <summary>
    ''' True while the main form's dock preview rectangle is showing for this float. It gates the
    ''' drawing, so the rectangle is drawn once rather than on every tick, and it gates the
    ''' dock-on-release branch.
    ''' </summary>
    Private DrawingRectangleDisplayed As Boolean
    ''' <summary>
    ''' Cursor position, in main-form client coordinates, recorded when the preview rectangle was
    ''' first shown. The release branch docks only when the float's current position differs from
    ''' these values.
    ''' </summary>
    Private LastlocationX As Integer
    Private LastlocationY As Integer
    ''' <summary>
    ''' Window size recorded on ticks where the cursor is over the caption and no button is down. A
    ''' drag counts as a move only while the size still matches these values.
    ''' </summary>
    Private LastSizeX As Integer
    Private LastSizeY As Integer
    Public tFormView As frmViewer
    ''' <summary>
    ''' Declared WithEvents, so tmrFocus_Tick stays attached when the load paths assign a fresh
    ''' Timer to this field.
    ''' </summary>
    Friend WithEvents tmrFocus As System.Windows.Forms.Timer
    ''' <summary>
    ''' Tab of frmSearch.tctrlSearch chosen by the three-argument constructor.
    ''' </summary>
    Private SearchTabIndex As Integer
    ''' <summary>
    ''' Created by the field initialiser, which runs right after MyBase.New and before
    ''' InitializeComponent. It is released in the Disposed handler.
    ''' </summary>
    Private g As System.Drawing.Graphics = Me.CreateGraphics()
    Private DockingRectangle As New System.Drawing.Rectangle

    ''' <summary>
    ''' Opens the search float on tab TabIndex of frmSearch.tctrlSearch.
    ''' </summary>
    Public Sub New(ByVal MainForm As frmPKMMain, ByVal KMGT As KMGridType, ByVal TabIndex As Integer)
        ' The full constructor runs first. When KMGT is NoGrid_Search, the search form therefore
        ' already sits on frmPKMMain.formSearch by the next line: loadform built it directly, or
        ' Show raised Load, which builds it before returning.
        Me.New(MainForm, KMGT)
        SearchTabIndex = TabIndex
        frmPKMMain.formSearch.tctrlSearch.SelectedIndex = SearchTabIndex
    End Sub

    ''' <summary>
    ''' Without Loc and sz the float keeps the designer's place and size.
    ''' </summary>
    Public Sub New(ByVal MainForm As frmPKMMain, ByVal KMGT As KMGridType, Optional ByVal Loc As Point = Nothing, Optional ByVal sz As Size = Nothing)
        MyBase.New()

        Me.InitializeComponent()
        GUIModules.SetFormIcon(Me)
        tMainForm = MainForm
        ' The size alone decides whether a saved placement is applied. Point and Size default to
        ' zero, so a call without sz keeps the designer's place even if Loc is passed. By
        ' contrast, sz = 300x200 with Loc = (0,0) moves the window to the origin.
        If Not sz.IsEmpty Then
            Me.Location = Loc
            Me.Size = sz
        End If


        ' While the main form restores panels, the float starts hidden, and loadform below builds
        ' its content without showing it.
        If tMainForm.loadingPanels = True Then
            Me.Visible = False
        End If

        tKMGT = KMGT
        LoadIcon()

        ' The float keeps its own references to the main form's dock panels. The dock timer and
        ' SlidePanels use them to inspect occupancy and move occupants between panels.
        pnlTopRightUpper = MainForm.pnlTopRightUpper
        pnlTopRightMid = MainForm.pnlTopRightMid
        pnlTopRightLower = MainForm.pnlTopRightLower
        pnlBottomLeft = MainForm.pnlBottomLeft
        pnlBottomMid = MainForm.pnlBottomMid
        pnlBottomRight = MainForm.pnlBottomRight

        ' FloatingPanel fills the client area and holds the hosted control; the dock timer reads
        ' it as Me.Controls(0). If a load path adds nothing, such as the drawing case under
        ' another application type, the first dock tick closes the window.
        FloatingPanel.Dock = DockStyle.Fill
        Me.Controls.Add(FloatingPanel)

        Me.Name = "pnlFloat"
        Me.Controls(0).Name = "pnlFloat"
        ' With loadingPanels set, loadform builds the content synchronously and the window is not
        ' shown here. Otherwise Show, with the main form as owner, raises Load, which builds the
        ' same content.
        If tMainForm.loadingPanels = True Then
            Me.loadform()
        Else
            Me.Show(MainForm)
        End If

    End Sub

    ''' <summary>
    ''' Picks the window icon from the grid type. Types without a case, such as the derivation,
    ''' global and local grids, keep the form's current icon because tIcon starts as Me.Icon.
    ''' </summary>
    Private Sub LoadIcon()
        Dim tIcon As System.Drawing.Icon
        tIcon = Me.Icon
        Select Case tKMGT
            Case KMGridType.KMCommentGrid
                tIcon = My.Resources.note
            Case KMGridType.KMRefFileGrid
                tIcon = My.Resources.file
            Case KMGridType.NoGrid_ReportOpts
                tIcon = My.Resources.reportOptions
            Case KMGridType.NoGrid_AlertManager
                tIcon = My.Resources.AlertManager

            Case KMGridType.NoGrid_Search
                tIcon = My.Resources.find
            Case KMGridType.NoGrid_View
                tIcon = My.Resources.docViewer
        End Select

        Me.Icon = tIcon
    End Sub

    ''' <summary>
    ''' Builds the hosted content when the float is shown normally. Each grid case creates a fresh
    ''' pnlGrid, stores it on frmPKMMain through this class's pass-through properties, adjusts its
    ''' last column and docks it into FloatingPanel. Unless panels are being restored, it also fills
    ''' the grid with data. Tool-form cases create the form, publish it on frmPKMMain and embed it
    ''' with LoadNonGridPanel. Both timers are enabled only after the content has been attached.
    ''' </summary>
    Private Sub frmFloat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared so that a later Closing is treated as a real close, unless the flag is raised
        ' again before the close.
        tMainForm.AddingToDockFlag = False
        ' A new Timer is created on every load. Because tmrFocus is WithEvents, assigning it wires
        ' tmrFocus_Tick to the new instance.
        Me.tmrFocus = New System.Windows.Forms.Timer(Me.components)
        Select Case tKMGT
            Case KMGridType.KMDerivationGrid
                GUIModules.UpdateDerivationHeader(Me)
                ' frmDerivation here is this class's property, so the new grid is actually stored
                ' on frmPKMMain.frmDerivation. DisplayPKMData is skipped while the main form is
                ' restoring panels.
                frmDerivation = New pnlGrid(KMGridType.KMDerivationGrid)
                tMainForm.updateLastColumn(frmDerivation)
                LoadPanel(frmDerivation, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmDerivation.DisplayPKMData()
                End If
            Case KMGridType.KMCommentGrid
                GUIModules.UpdateCommentsHeader(Me)
                frmComments = New pnlGrid(KMGridType.KMCommentGrid)
                tMainForm.updateLastColumn(frmComments)
                LoadPanel(frmComments, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmComments.DisplayPKMData()
                End If
            Case KMGridType.KMRefFileGrid
                GUIModules.UpdateRefFileHeader(Me)
                frmRefFile = New pnlGrid(KMGridType.KMRefFileGrid)
                tMainForm.updateLastColumn(frmRefFile)
                LoadPanel(frmRefFile, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmRefFile.DisplayPKMData()
                End If
            Case KMGridType.KMGlobalGrid
                ' The global grid gets a fixed caption instead of a GUIModules header update. In
                ' data view, the globals tree re-selects its node once the grid exists.
                Me.Text = "Global Variables"
                frmGlobalReference = New pnlGrid(KMGridType.KMGlobalGrid)
                tMainForm.updateLastColumn(frmGlobalReference)
                LoadPanel(frmGlobalReference, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmGlobalReference.DisplayPKMData()
                End If
                If tMainForm.isDataView Then
                    frmPKMMain.TreeViewDataViewGlobals.selectDataviewGlobal()
                End If
            Case KMGridType.KMLocalGrid
                GUIModules.UpdateLocalHeader(Me)
                frmLocalReference = New pnlGrid(KMGridType.KMLocalGrid)
                tMainForm.updateLastColumn(frmLocalReference)
                LoadPanel(frmLocalReference, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmLocalReference.DisplayPKMData()
                End If
                If tMainForm.isDataView Then
                    frmPKMMain.TreeViewDataView.selectDataviewlocal()
                End If
            Case KMGridType.NoGrid_Search
                ' A customised caption from TextCust wins, and an empty string falls back to the
                ' built-in title. The same pattern repeats for each of the other tool forms.
                Dim formText As String = TextCust.GetControlText("frmSearch.Text")
                If formText.Length > 0 Then
                    Me.Text = formText
                Else
                    Me.Text = "Search"
                End If
                ' The search form is published on frmPKMMain before embedding, so the
                ' three-argument constructor can reach its tab control. That tab control is docked
                ' to fill the embedded form.
                Dim searchForm As New frmSearch(tMainForm)
                frmPKMMain.formSearch = searchForm
                LoadNonGridPanel(searchForm, searchForm.tctrlSearch)
            Case KMGridType.NoGrid_View
                Dim formText As String = TextCust.GetControlText("frmViewer.Text")
                If formText.Length > 0 Then
                    Me.Text = formText
                Else
                    Me.Text = "Document Console"
                End If
                ' An existing viewer is reused rather than replaced, unlike in loadform, which
                ' always creates a new one. Its main panel is made visible and fill-docked before
                ' embedding.
                If frmPKMMain.formView Is Nothing Then
                    frmPKMMain.formView = New frmViewer(tMainForm)
                End If

                tFormView = frmPKMMain.formView
                tFormView.pnlMain.Dock = DockStyle.Fill
                tFormView.pnlMain.Visible = True


                ' Because tFormView is set, LoadNonGridPanel adds dummyPanel into the viewer's
                ' pnlMain. After a 500 ms pause on the UI thread, the main form is brought to the
                ' top and the console is moved. disableKeepDocumentConsoleWindowsTogether is
                ' raised only for those two calls.
                LoadNonGridPanel(tFormView, tFormView.dummyPanel)
                System.Threading.Thread.Sleep(500)
                tMainForm.disableKeepDocumentConsoleWindowsTogether = True
                tMainForm.frmTopOn()
                tFormView.moveConsole()
                tMainForm.disableKeepDocumentConsoleWindowsTogether = False
            Case KMGridType.NoGrid_ReportOpts
                Dim formText As String = TextCust.GetControlText("frmReportOptions.Text")
                If formText.Length > 0 Then
                    Me.Text = formText
                Else
                    Me.Text = "Report Options"
                End If
                Dim reportOptionsForm As New frmReportOptions(tMainForm)
                frmPKMMain.formReportOpts = reportOptionsForm
                LoadNonGridPanel(reportOptionsForm, reportOptionsForm.tctlReportOptions)

            Case KMGridType.NoGrid_DXFView
                Me.Text = "episTree Viewer"
                ' Only the two drawing application types host the drawing viewer; for any other
                ' type, nothing is added to FloatingPanel. CObj makes the DxfViewer member
                ' accesses late-bound, so they are resolved at run time.
                If frmPKMMain.AppType = ApplicationType.brilaNoDesign OrElse frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then
                    CObj(tMainForm).DxfViewer.ControlBox = False
                    LoadNonGridPanel(CObj(tMainForm).DxfViewer, CObj(tMainForm).DxfViewer.pnlHeader)
                End If
            Case KMGridType.NoGrid_AlertManager
                Dim formText As String = TextCust.GetControlText("frmAlertManager.Text")
                If formText.Length > 0 Then
                    Me.Text = formText
                Else
                    Me.Text = "Alert Manager"
                End If
                Dim alertForm As New frmAlertMgr(tMainForm)
                frmPKMMain.formAlertManager = alertForm
                LoadNonGridPanel(alertForm, alertForm.pnlAlert)
        End Select

        ' Each load starts with no preview rectangle. The dock timer polls every 50 ms, and the
        ' focus timer fires once after 500 ms.
        DrawingRectangleDisplayed = False

        tmrDock.Interval = 50
        tmrDock.Enabled = True

        tmrFocus.Interval = 500
        tmrFocus.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds the hosted content without showing the window; the constructor calls it while the
    ''' main form restores saved panels. It mirrors the Load handler with three differences. The
    ''' comment and reference-file grids are emptied down to their first row. A new viewer is always
    ''' created, with no console repositioning. The drawing case first calls handleDxfLoadForm,
    ''' takes its title from the selected drawing tab and embeds Panel2.
    ''' </summary>
    Private Sub loadform()
        tMainForm.AddingToDockFlag = False
        Me.tmrFocus = New System.Windows.Forms.Timer(Me.components)
        Select Case tKMGT
            Case KMGridType.KMDerivationGrid

                GUIModules.UpdateDerivationHeader(Me)
                frmDerivation = New pnlGrid(KMGridType.KMDerivationGrid)

                tMainForm.updateLastColumn(frmDerivation)
                LoadPanel(frmDerivation, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmDerivation.DisplayPKMData()
                End If
            Case KMGridType.KMCommentGrid
                GUIModules.UpdateCommentsHeader(Me)


                'remove any dummy rows
                Dim rowcnt As Integer
                ' Keeps row 0 and deletes the rest by removing row 1 repeatedly, rowcnt - 1 times.
                ' With 4 rows, row 1 is removed three times, leaving 1. A failure on one removal
                ' is caught and the loop carries on, so a partly cleared grid does not stop the
                ' load.
                frmComments = New pnlGrid(KMGridType.KMCommentGrid)

                rowcnt = frmComments.flexGrid.Rows.Count
                Dim i As Integer
                If rowcnt > 1 Then
                    For i = 1 To rowcnt - 1
                        Try
                            frmComments.flexGrid.Select(1, 1)
                            frmComments.flexGrid.RemoveItem(1)
                        Catch ex As Exception
                            Dim estr As String = ex.Message
                        End Try
                    Next
                End If

                tMainForm.updateLastColumn(frmComments)
                LoadPanel(frmComments, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmComments.DisplayPKMData()
                End If

            Case KMGridType.KMRefFileGrid
                GUIModules.UpdateRefFileHeader(Me)

                'remove any dummy rows
                Dim rowcnt As Integer
                ' Same row clearing as for the comment grid, applied to the reference-file grid.
                ' Here frmRefFile is Object-typed, so flexgrid is resolved at run time.
                frmRefFile = New pnlGrid(KMGridType.KMRefFileGrid)

                rowcnt = frmRefFile.flexgrid.Rows.Count
                Dim i As Integer
                If rowcnt > 1 Then
                    For i = 1 To rowcnt - 1
                        Try
                            frmRefFile.flexgrid.Select(1, 1)
                            frmRefFile.flexgrid.RemoveItem(1)
                        Catch ex As Exception
                            Dim estr As String = ex.Message
                        End Try
                    Next
                End If

                tMainForm.updateLastColumn(frmRefFile)
                LoadPanel(frmRefFile, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmRefFile.DisplayPKMData()
                End If

            Case KMGridType.KMGlobalGrid
                Me.Text = "Global Variables"
                frmGlobalReference = New pnlGrid(KMGridType.KMGlobalGrid)

                tMainForm.updateLastColumn(frmGlobalReference)
                LoadPanel(frmGlobalReference, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmGlobalReference.DisplayPKMData()
                End If
                If tMainForm.isDataView Then
                    frmPKMMain.TreeViewDataViewGlobals.selectDataviewGlobal()
                End If
            Case KMGridType.KMLocalGrid
                GUIModules.UpdateLocalHeader(Me)
                frmLocalReference = New pnlGrid(KMGridType.KMLocalGrid)

                tMainForm.updateLastColumn(frmLocalReference)
                LoadPanel(frmLocalReference, FloatingPanel)
                If tMainForm.loadingPanels = False Then
                    frmLocalReference.DisplayPKMData()
                End If
                If tMainForm.isDataView Then
                    frmPKMMain.TreeViewDataView.selectDataviewlocal()
                End If
            Case KMGridType.NoGrid_Search
                Dim formText As String = TextCust.GetControlText("frmSearch.Text")
                If formText.Length > 0 Then
                    Me.Text = formText
                Else
                    Me.Text = "Search"
                End If
                Dim searchForm As New frmSearch(tMainForm)
                frmPKMMain.formSearch = searchForm
                LoadNonGridPanel(searchForm, searchForm.tctrlSearch)
            Case KMGridType.NoGrid_View
                Dim formText As String = TextCust.GetControlText("frmViewer.Text")
                If formText.Length > 0 Then
                    Me.Text = formText
                Else
                    Me.Text = "Document Console"
                End If
                ' Unlike the Load handler, this path always replaces frmPKMMain.formView with a
                ' new viewer.
                Dim viewerForm As New frmViewer(tMainForm)
                frmPKMMain.formView = viewerForm
                tFormView = viewerForm
                LoadNonGridPanel(tFormView, tFormView.dummyPanel)
            Case KMGridType.NoGrid_ReportOpts
                Dim formText As String = TextCust.GetControlText("frmReportOptions.Text")
                If formText.Length > 0 Then
                    Me.Text = formText
                Else
                    Me.Text = "Report Options"
                End If
                Dim reportOptionsForm As New frmReportOptions(tMainForm)
                frmPKMMain.formReportOpts = reportOptionsForm
                LoadNonGridPanel(reportOptionsForm, reportOptionsForm.tctlReportOptions)

            Case KMGridType.NoGrid_DXFView
                Me.Text = "episTree Design"

                If frmPKMMain.AppType = ApplicationType.brilaNoDesign OrElse frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then

                    ' handleDxfLoadForm runs before DxfViewer is touched. The viewer's caption
                    ' takes the selected tab's Name when a tab is selected. LoadNonGridPanel then
                    ' moves that caption onto the float if the viewer's type is KmDxfLib.DxfView,
                    ' replacing the caption set above.
                    CObj(tMainForm).handleDxfLoadForm()

                    CObj(tMainForm).DxfViewer.ControlBox = False

                    If frmPKMMain.MainForm.TabControl1.SelectedTab IsNot Nothing Then
                        CObj(tMainForm).DxfViewer.text = "Drawing Viewer - " & frmPKMMain.MainForm.TabControl1.SelectedTab.Name
                    End If

                    LoadNonGridPanel(CObj(tMainForm).DxfViewer, CObj(tMainForm).DxfViewer.Panel2)
                End If
            Case KMGridType.NoGrid_AlertManager
                Dim formText As String = TextCust.GetControlText("frmAlertManager.Text")
                If formText.Length > 0 Then
                    Me.Text = formText
                Else
                    Me.Text = "Alert Manager"
                End If
                Dim alertForm As New frmAlertMgr(tMainForm)
                frmPKMMain.formAlertManager = alertForm
                LoadNonGridPanel(alertForm, alertForm.pnlAlert)

        End Select

        DrawingRectangleDisplayed = False

        tmrDock.Interval = 50
        tmrDock.Enabled = True

        tmrFocus.Interval = 500
        tmrFocus.Enabled = True
    End Sub

    ''' <summary>
    ''' Embeds a tool form inside FloatingPanel as a child control. The parameters are Object, so
    ''' every member access is resolved at run time. Each passed form must therefore expose
    ''' pnlHeader, Dock, AutoScroll, TopLevel and Visible, and the viewer must also expose pnlMain.
    ''' MainControl is the control that fills the form, and the form's own header strip is hidden.
    ''' </summary>
    Private Sub LoadNonGridPanel(ByVal NonGridForm As Object, ByVal MainControl As Object)
        If tFormView IsNot Nothing Then

            ' Only the viewer gets its MainControl moved into its pnlMain. The match is by Name
            ' against tFormView, which is set only in the viewer cases.
            If NonGridForm.name = tFormView.Name Then

                NonGridForm.pnlMain.Controls.Add(MainControl)

            End If
        End If

        ' For the drawing viewer, the caption moves onto the float: the viewer's text is kept in
        ' myTitleText and replaced with a single space.
        If NonGridForm.GetType().ToString() = "KmDxfLib.DxfView" Then
            Me.Text = NonGridForm.text
            NonGridForm.myTitleText = NonGridForm.text
            NonGridForm.text = " "
        End If

        MainControl.Dock = DockStyle.Fill
        NonGridForm.pnlHeader.Dock = DockStyle.Top
        NonGridForm.pnlHeader.Visible = False
        NonGridForm.Dock = DockStyle.Fill
        NonGridForm.AutoScroll = True
        ' A Form must stop being top-level before it can be added to another control's Controls
        ' collection; WinForms throws an exception otherwise.
        NonGridForm.TopLevel = False
        FloatingPanel.Controls.Add(NonGridForm)
        NonGridForm.Visible = True
    End Sub
    ''' <summary>
    ''' Fills Location with a grid panel and hides the grid's own header. Location is the target
    ''' container, not a screen position.
    ''' </summary>
    Private Sub LoadPanel(ByVal frm As pnlGrid, ByVal Location As System.Windows.Forms.Panel)
        frm.Dock = DockStyle.Fill
        frm.AutoScroll = True
        frm.pnlHeader.Visible = False
        Location.Controls.Add(frm)
    End Sub

    ''' <summary>
    ''' One-shot: the timer stops on its first tick, 500 ms after load, and gives the float focus
    ''' unless it hosts the viewer.
    ''' </summary>
    Private Sub tmrFocus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrFocus.Tick
        tmrFocus.Stop()
        If tKMGT <> KMGridType.NoGrid_View Then
            Me.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Polls every 50 ms while the float exists. It closes the window once the hosted control is
    ''' gone and does nothing while that control reports itself docked. It then works in main-form
    ''' client coordinates. On release with a preview showing, it docks or rejects the drop. While
    ''' the caption is being dragged, it picks a target slot and shows or hides the preview
    ''' rectangle.
    ''' </summary>
    Private Sub tmrDock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDock.Tick
        If tMainForm Is Nothing Then
            tmrDock.Enabled = False
        End If

        ' Once FloatingPanel has no child, the float has nothing left to show, so it stops polling
        ' and closes itself.
        If Me.Controls.Item(0).Controls.Count = 0 Then
            tmrDock.Enabled = False
            Me.Close()
            Exit Sub
        End If
        ' The hosted control is identified by its Name. For these five names, a control already
        ' marked docked makes the tick do nothing; any other name, such as a drawing viewer, skips
        ' this check.
        If Me.Controls(0).Controls(0).name = "pnlGrid" Then
            Dim pnl As pnlGrid = Me.Controls(0).Controls(0)
            If pnl.isDocked = True Then
                Exit Sub
            End If
        ElseIf Me.Controls(0).Controls(0).name = "frmSearch" Then
            Dim frm As frmSearch = Me.Controls(0).Controls(0)
            If frm.isDocked = True Then
                Exit Sub
            End If
        ElseIf Me.Controls(0).Controls(0).name = "frmViewer" Then
            Dim frm As frmViewer = Me.Controls(0).Controls(0)
            If frm.isDocked = True Then
                Exit Sub
            End If
        ElseIf Me.Controls(0).Controls(0).name = "frmReportOptions" Then
            Dim frm As frmReportOptions = Me.Controls(0).Controls(0)
            If frm.isDocked = True Then
                Exit Sub
            End If
        ElseIf Me.Controls(0).Controls(0).name = "frmAlertMgr" Then
            Dim frm As frmAlertMgr = Me.Controls(0).Controls(0)
            If frm.isDocked = True Then
                Exit Sub
            End If
        End If

        Dim FloatingPoint As Point
        Dim DragPoint As Point

        Try
            ' FloatingPoint is the cursor and DragPoint is the float's top-left corner, both
            ' converted to main-form client coordinates. Their difference is the cursor's offset
            ' inside the float.
            FloatingPoint = tMainForm.PointToClient(Windows.Forms.Cursor.Position)
            DragPoint = tMainForm.PointToClient(Me.Location)
        Catch
            Exit Sub
            'this handles a very rare condition. when selecting a form from a group of 'sibling' forms in the windows menu, the focus 
            'is temporarily removed, at which time pointToClient can return an error. Since the form will come into focus very shortly after,
            'there is no need to report the error. just ignore it.
        End Try

        'If the mouse button went up
        'AND
        'The form has been resized
        'AND
        'The form has been moved.

        ' Logic : If the Floating Form is moved - release -  the rectangle disappears and form is docked.
        ' This else condition handles hiding of the drawing rectangle when the form moves over il and then back to a non - docking area.
        If MouseButtons = Windows.Forms.MouseButtons.None AndAlso Me.DrawingRectangleDisplayed = True Then
            ' Drop handling: reaching here means the button is up while a preview rectangle is
            ' showing. The drop proceeds only when DragPoint differs from the coordinates stored
            ' when the rectangle appeared.
            If Not (LastlocationX = DragPoint.X And LastlocationY = DragPoint.Y) Then

                DrawingRectangleDisplayed = False
                If Not dockPanel Is Nothing Then

                    ' The dock timer is stopped while the drop is handled, so no tick runs during
                    ' the message boxes or the move. The two rejection branches restart it.
                    Me.tmrDock.Stop()
                    Dim FloatingFormType As String
                    Dim DxfTargetPanelAlreadyDocked As Boolean
                    Dim DxfTargetControl As Object
                    Dim DxfTargetControlTypeStr As String

                    ' Type name of the hosted control without its namespace, compared below
                    ' against DxfView.
                    FloatingFormType = Me.Controls.Item(0).Controls.Item(0).GetType().Name

                    DxfTargetPanelAlreadyDocked = False

                    ' The siblings at positions 0, 2 and 4 of the target panel's parent are each
                    ' checked for a DxfView as their first child. Any hit marks the target area as
                    ' already taken by the drawing viewer. These index lookups need the parent to
                    ' have at least five children.
                    If dockPanel.Parent.Controls(0).Controls.Count > 0 Then

                        DxfTargetControl = dockPanel.Parent.Controls(0).Controls(0)
                        If Not (DxfTargetControl Is Nothing) Then
                            DxfTargetControlTypeStr = DxfTargetControl.GetType().Name
                            If DxfTargetControlTypeStr.Equals("DxfView") Then
                                DxfTargetPanelAlreadyDocked = True
                            End If
                        End If
                    End If

                    If dockPanel.Parent.Controls(2).Controls.Count > 0 Then

                        DxfTargetControl = dockPanel.Parent.Controls(2).Controls(0)
                        If Not (DxfTargetControl Is Nothing) Then
                            DxfTargetControlTypeStr = DxfTargetControl.GetType().Name
                            If DxfTargetControlTypeStr.Equals("DxfView") Then
                                DxfTargetPanelAlreadyDocked = True
                            End If
                        End If
                    End If

                    If dockPanel.Parent.Controls(4).Controls.Count > 0 Then

                        DxfTargetControl = dockPanel.Parent.Controls(4).Controls(0)
                        If Not (DxfTargetControl Is Nothing) Then
                            DxfTargetControlTypeStr = DxfTargetControl.GetType().Name
                            If DxfTargetControlTypeStr.Equals("DxfView") Then
                                DxfTargetPanelAlreadyDocked = True
                            End If
                        End If
                    End If

                    ' A drawing viewer cannot be dropped by dragging. The user gets a message, the
                    ' preview is removed and polling resumes, so the float stays floating.
                    ' frmTopOff and frmTopOn bracket the message box.
                    If FloatingFormType.Equals("DxfView") Then
                        tMainForm.frmTopOff()
                        Dim tTextStr As String = "Please select Drawing View to dock the Drawing Viewer form."
                        Dim tCaptionStr As String = TextCust.GetMessageText("MessageHeader")

                        Dim ans As MsgBoxResult = MsgBox(tTextStr, MsgBoxStyle.OkOnly, tCaptionStr)
                        tMainForm.frmTopOn()

                        CleanUpDockRectangles()
                        DrawingRectangleDisplayed = False
                        tmrDock.Start()

                    ElseIf DxfTargetPanelAlreadyDocked = True Then
                        tMainForm.frmTopOff()
                        Dim tTextStr As String = "Please dock your form at the bottom. The Drawing Viewer cannot share its panel with other forms."

                        Dim tCaptionStr As String = TextCust.GetMessageText("MessageHeader")

                        Dim ans As MsgBoxResult = MsgBox(tTextStr, MsgBoxStyle.OkOnly, tCaptionStr)
                        tMainForm.frmTopOn()

                        CleanUpDockRectangles()
                        DrawingRectangleDisplayed = False
                        tmrDock.Start()

                    Else
                        ' Accepted drop: the main form resizes its panels for the target, then
                        ' SlidePanels shifts occupants according to the plan chosen during the
                        ' drag. Only then does AddToDock insert this float. Each sliding plan
                        ' moves dockPanel's own occupant out, so the slide must come first for
                        ' dockPanel to be empty when the float arrives.
                        Dim Docked As Boolean = tMainForm.ResizePanels(dockPanel, False)
                        SlidePanels(slidingType)
                        tMainForm.AddToDock(Me, dockPanel)

                        ' Any layout other than the browser view becomes the custom view.
                        ' isManualSelection is false only during the assignment, so anything
                        ' reading it while SelectedItem changes sees a non-manual change. The
                        ' resulting selection is saved in lastLayoutSelection.
                        If Not (tMainForm.cboLayout.SelectedItem = " Browser View") Then
                            tMainForm.isManualSelection = False
                            tMainForm.cboLayout.SelectedItem = " Custom View"
                            tMainForm.isManualSelection = True
                        End If
                        tMainForm.lastLayoutSelection = tMainForm.cboLayout.SelectedItem
                    End If
                End If
            End If
        End If

        ' If user drags the Floating Form over MainForm, coordinates of Floating Form will be exactly slightly more than
        ' those of MainForm and less than MainForm + FloatingForm.

        ' If the Floating Form is moved over the main form
        If FloatingPoint.Y - DragPoint.Y > 5 And FloatingPoint.Y - DragPoint.Y < 30 And FloatingPoint.X - DragPoint.X > 5 Then
            ' Drag detection: the cursor must be 6 to 29 pixels below the float's top edge, more
            ' than 5 pixels right of its left edge and within the main form's width of it. That
            ' region is the float's caption strip. For example, a float at (100,200) with the
            ' cursor at (160,215) gives offsets 60 and 15, so the drag qualifies.
            If FloatingPoint.X - DragPoint.X < tMainForm.Right - tMainForm.Left Then
                ' If mouse button is down
                If MouseButtons <> Windows.Forms.MouseButtons.None Then

                    ' If the size hasn't changed since the last time we got into the timer
                    ' This assumes we always get into the timer while the form is moving.
                    If LastSizeX = Size.Width And LastSizeY = Size.Height Then
                        ' A drag counts as a move only if the size still matches the size recorded
                        ' while the button was up; a drag that changes the size is ignored. The
                        ' side tests then run in order, and a later match overrides an earlier
                        ' one. With the cursor near both the bottom boundary and the left edge,
                        ' Left wins, and the bottom-left top-boundary test overrides all of them.
                        dockSide = Side.None
                        ' Top: the cursor must be within 10 pixels of the point 24 pixels above
                        ' the upper right panel's top. With that top at 100, the window is Y 67 to
                        ' 85.
                        If Math.Abs(FloatingPoint.Y - (tMainForm.pnlTopRightUpper_TopBoundary - 24)) < 10 Then
                            dockSide = Side.Top
                        End If

                        ' Right: the cursor must be within 20 pixels of the main form's right
                        ' boundary, or within 10 of the lower right panel's left boundary.
                        If Math.Abs(tMainForm.RightBoundary - FloatingPoint.X) < 20 Or Math.Abs(tMainForm.pnlTopRightLower_LeftBoundary - FloatingPoint.X) < 10 Then
                            dockSide = Side.Right
                        End If

                        If Math.Abs(tMainForm.BottomBoundary - FloatingPoint.Y) < 10 Or Math.Abs(tMainForm.pnlBottomRight_TopBoundary - FloatingPoint.Y) < 10 Then
                            dockSide = Side.Bottom
                        End If

                        If Math.Abs(FloatingPoint.X - tMainForm.LeftBoundary) < 10 Then
                            dockSide = Side.Left
                        End If
                        ' This handles a small case of getting both corners at once. Without this condition the top-right will always
                        ' override the bottom-left.
                        If Math.Abs(tMainForm.pnlBottomLeft_TopBoundary - FloatingPoint.Y) < 10 Then
                            dockSide = Side.Right_Bottom
                        End If

                        dockSideLast = dockSide

                        Dim tempDockSide As Side = Side.None
                        ' The plan is reset on each evaluation, so a slide chosen on an earlier
                        ' tick is never applied by mistake. tempDockSide only records whether a
                        ' slot was found, since only its comparison with None is used below.
                        slidingType = SlidePanelsType.none

                        ' Check for the proper area to dock into
                        Select Case dockSide
                            Case Side.None
                                tempDockSide = Side.None
                            Case Side.Top
                                ' If right panel in use, exit as we do not wish to dock
                                If Not (0 < pnlTopRightUpper.Controls.Count And
                                    0 < pnlTopRightMid.Controls.Count And
                                                0 < pnlTopRightLower.Controls.Count) Then

                                    ' Top docks into the upper right slot once the cursor is right
                                    ' of that slot's left boundary. Fill order: use the upper
                                    ' panel if it is free. Otherwise, slide upper to mid when mid
                                    ' is free. Otherwise, slide mid to lower and upper to mid. The
                                    ' enclosing test excludes the case where all three right
                                    ' panels are occupied.
                                    If FloatingPoint.X > tMainForm.pnlTopRightUpper_LeftBoundary Then
                                        If pnlTopRightUpper.Controls.Count = 0 Then
                                            dockPanel = pnlTopRightUpper
                                            tempDockSide = Side.Top
                                        ElseIf pnlTopRightMid.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.RightPanelTopToMiddle
                                            dockPanel = pnlTopRightUpper
                                            tempDockSide = Side.Top
                                        ElseIf pnlTopRightLower.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.RightPanelMiddleToBottomAndTopToMiddle
                                            dockPanel = pnlTopRightUpper
                                            tempDockSide = Side.Top
                                        End If
                                    End If
                                End If
                            Case Side.Right
                                ' Right splits on height. Below the bottom row's top boundary, the
                                ' float goes to the bottom-right slot and pushes occupants
                                ' leftwards: right to mid, or mid to left and then right to mid.
                                ' Nothing is chosen if all three bottom panels are occupied.
                                If FloatingPoint.Y > tMainForm.pnlBottomRight_TopBoundary Then
                                    ' If right panel in use, exit as we do not wish to dock to bottom right control
                                    If Not (0 < pnlBottomRight.Controls.Count And
                                        0 < pnlBottomMid.Controls.Count And
                                        0 < pnlBottomLeft.Controls.Count) Then
                                        If pnlBottomRight.Controls.Count = 0 Then
                                            dockPanel = pnlBottomRight
                                            tempDockSide = Side.Right
                                        ElseIf pnlBottomMid.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.BottomPanelRightToMiddle
                                            dockPanel = pnlBottomRight
                                            tempDockSide = Side.Right
                                        ElseIf pnlBottomLeft.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.BottomPanelMiddleToLeftAndRightToMiddle
                                            dockPanel = pnlBottomRight
                                            tempDockSide = Side.Right
                                        End If
                                    End If
                                Else
                                    ' If bottom panels in use in any way, exit as we do not wish to dock to right top control
                                    If Not (0 < pnlTopRightUpper.Controls.Count And
                                        0 < pnlTopRightMid.Controls.Count And
                                        0 < pnlTopRightLower.Controls.Count) Then
                                        ' In the right column, the count of occupied panels
                                        ' decides the slot. With exactly two occupied, the float
                                        ' takes the middle, moving the middle occupant into
                                        ' whichever end is free. With zero or one occupied, the
                                        ' cursor's height picks the lower or upper slot.
                                        Dim usedControlsCount As Integer = 0
                                        If pnlTopRightUpper.Controls.Count > 0 Then usedControlsCount += 1
                                        If pnlTopRightMid.Controls.Count > 0 Then usedControlsCount += 1
                                        If pnlTopRightLower.Controls.Count > 0 Then usedControlsCount += 1

                                        If usedControlsCount = 2 Then
                                            If pnlTopRightMid.Controls.Count = 0 Then
                                                dockPanel = pnlTopRightMid
                                                tempDockSide = Side.Right
                                            ElseIf pnlTopRightUpper.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.RightPanelMiddleToTop
                                                dockPanel = pnlTopRightMid
                                                tempDockSide = Side.Right
                                            ElseIf pnlTopRightLower.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.RightPanelMiddleToBottom
                                                dockPanel = pnlTopRightMid
                                                tempDockSide = Side.Right
                                            End If
                                        ElseIf FloatingPoint.Y > tMainForm.pnlBottomRight_TopBoundary - ((tMainForm.pnlBottomRight_TopBoundary - tMainForm.pnlTopRightUpper_TopBoundary) / 2) Then
                                            If pnlTopRightLower.Controls.Count = 0 Then
                                                dockPanel = pnlTopRightLower
                                                tempDockSide = Side.Bottom
                                            ElseIf pnlTopRightMid.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.RightPanelLowerToMiddle
                                                dockPanel = pnlTopRightLower
                                                tempDockSide = Side.Bottom
                                            ElseIf pnlTopRightUpper.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.RightPanelMiddleToTopAndLowerToMiddle
                                                dockPanel = pnlTopRightLower
                                                tempDockSide = Side.Bottom
                                            End If
                                        Else
                                            If pnlTopRightUpper.Controls.Count = 0 Then
                                                dockPanel = pnlTopRightUpper
                                                tempDockSide = Side.Top
                                            ElseIf pnlTopRightMid.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.RightPanelTopToMiddle
                                                dockPanel = pnlTopRightUpper
                                                tempDockSide = Side.Top
                                            ElseIf pnlTopRightLower.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.RightPanelMiddleToBottomAndTopToMiddle
                                                dockPanel = pnlTopRightUpper
                                                tempDockSide = Side.Top
                                            End If
                                        End If
                                    End If
                                End If
                            Case Side.Bottom
                                ' If left or right panel in use, exit as we do not wish to dock
                                If Not (0 < pnlBottomRight.Controls.Count And
                                    0 < pnlBottomMid.Controls.Count And
                                    0 < pnlBottomLeft.Controls.Count) Then
                                    ' Determine how much space is within use
                                    Dim usedControlsCount As Integer = 0
                                    If pnlBottomLeft.Controls.Count > 0 Then usedControlsCount += 1
                                    If pnlBottomMid.Controls.Count > 0 Then usedControlsCount += 1
                                    If pnlBottomRight.Controls.Count > 0 Then usedControlsCount += 1

                                    ' Bottom: with two bottom panels occupied, the float takes the
                                    ' middle and pushes the middle occupant to whichever end is
                                    ' free. Otherwise, the cursor's X compared with half the
                                    ' parent's width picks the right or left slot. For example, a
                                    ' width of 1000 and X of 600 selects the right slot.
                                    If usedControlsCount = 2 Then
                                        If pnlBottomMid.Controls.Count = 0 Then
                                            dockPanel = pnlBottomMid
                                            tempDockSide = Side.Bottom
                                        ElseIf pnlBottomRight.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.BottomPanelMiddleToRight
                                            dockPanel = pnlBottomMid
                                            tempDockSide = Side.Bottom
                                        ElseIf pnlBottomLeft.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.BottomPanelMiddleToLeft
                                            dockPanel = pnlBottomMid
                                            tempDockSide = Side.Bottom
                                        End If
                                    Else
                                        If FloatingPoint.X > pnlBottomLeft.Parent.Width / 2 Then
                                            If pnlBottomRight.Controls.Count = 0 Then
                                                dockPanel = pnlBottomRight
                                                tempDockSide = Side.Right
                                            ElseIf pnlBottomMid.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.BottomPanelRightToMiddle
                                                dockPanel = pnlBottomRight
                                                tempDockSide = Side.Right
                                            ElseIf pnlBottomLeft.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.BottomPanelMiddleToLeftAndRightToMiddle
                                                dockPanel = pnlBottomRight
                                                tempDockSide = Side.Right
                                            End If
                                        Else
                                            If pnlBottomLeft.Controls.Count = 0 Then
                                                dockPanel = pnlBottomLeft
                                                tempDockSide = Side.Left
                                            ElseIf pnlBottomMid.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.BottomPanelLeftToMiddle
                                                dockPanel = pnlBottomLeft
                                                tempDockSide = Side.Left
                                            ElseIf pnlBottomRight.Controls.Count = 0 Then
                                                slidingType = SlidePanelsType.BottomPanelMiddleToRightAndLeftToMiddle
                                                dockPanel = pnlBottomLeft
                                                tempDockSide = Side.Left
                                            End If
                                        End If
                                    End If
                                End If
                            Case Side.Left
                                ' If right panel in use, exit as we do not wish to dock
                                If Not (0 < pnlBottomRight.Controls.Count And
                                    0 < pnlBottomMid.Controls.Count And
                                        0 < pnlBottomLeft.Controls.Count) Then
                                    ' Left docks into the bottom-left slot only while the cursor's
                                    ' Y lies strictly between that panel's top and bottom
                                    ' boundaries. Occupants slide rightwards to free the slot.
                                    If FloatingPoint.Y > tMainForm.pnlBottomLeft_TopBoundary AndAlso
                                       FloatingPoint.Y < tMainForm.pnlBottomLeft_BottomBoundary Then
                                        If pnlBottomLeft.Controls.Count = 0 Then
                                            dockPanel = pnlBottomLeft
                                            tempDockSide = Side.Left
                                        ElseIf pnlBottomMid.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.BottomPanelLeftToMiddle
                                            dockPanel = pnlBottomLeft
                                            tempDockSide = Side.Left
                                        ElseIf pnlBottomRight.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.BottomPanelMiddleToRightAndLeftToMiddle
                                            dockPanel = pnlBottomLeft
                                            tempDockSide = Side.Left
                                        End If
                                    End If
                                End If
                            Case Side.Right_Bottom
                                ' If right panel in use, exit as we do not wish to dock
                                If Not (0 < pnlTopRightUpper.Controls.Count And
                                    0 < pnlTopRightMid.Controls.Count And
                                                0 < pnlTopRightLower.Controls.Count) Then
                                    ' Right_Bottom targets the lower right slot. Occupants slide
                                    ' upwards, either lower to mid, or mid to top and then lower
                                    ' to mid, to free it.
                                    If FloatingPoint.X > tMainForm.pnlTopRightUpper_LeftBoundary Then
                                        If pnlTopRightLower.Controls.Count = 0 Then
                                            dockPanel = pnlTopRightLower
                                            tempDockSide = Side.Bottom
                                        ElseIf pnlTopRightMid.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.RightPanelLowerToMiddle
                                            dockPanel = pnlTopRightLower
                                            tempDockSide = Side.Bottom
                                        ElseIf pnlTopRightUpper.Controls.Count = 0 Then
                                            slidingType = SlidePanelsType.RightPanelMiddleToTopAndLowerToMiddle
                                            dockPanel = pnlTopRightLower
                                            tempDockSide = Side.Bottom
                                        End If
                                    End If
                                End If
                        End Select

                        ' Handling the drawing of the drawing rectangle
                        ' This rectangle, when present is an indication that the form can be docked to the main form.
                        If tempDockSide <> Side.None And Not tMainForm.DCtabDragFlag Then
                            ' The rectangle is drawn once per entry into a dockable area, not on
                            ' every tick, and DCtabDragFlag on the main form suppresses it
                            ' entirely. Leaving the area, or having that flag set, hides an
                            ' existing rectangle.
                            If Not DrawingRectangleDisplayed Then

                                Me.Focus()

                                tMainForm.DrawDockRectangle(dockPanel)
                                ' These stored values are what the release branch compares with
                                ' DragPoint.
                                LastlocationX = FloatingPoint.X
                                LastlocationY = FloatingPoint.Y
                                DrawingRectangleDisplayed = True
                            End If
                        Else
                            If Me.DrawingRectangleDisplayed Then
                                CleanUpDockRectangles()
                                DrawingRectangleDisplayed = False
                            End If
                        End If
                    End If
                Else
                    ' Recorded while the cursor is on the caption with no button pressed. This
                    ' gives the baseline size that the move check compares against.
                    LastSizeX = Me.Size.Width
                    LastSizeY = Me.Size.Height
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Performs the occupant moves planned during the drag. Each step takes child 0 of the source
    ''' panel and adds it to the destination. In two-step plans, the first move empties the
    ''' destination of the second. For example, RightPanelMiddleToBottomAndTopToMiddle moves mid to
    ''' lower first, so upper can then move into mid, leaving upper free. The selection logic picks
    ''' a plan only when its source panels are occupied. The none plan matches no case and moves
    ''' nothing.
    ''' </summary>
    Private Sub SlidePanels(ByVal type As SlidePanelsType)
        ' This sub will slide the panels over one space from the point of view of the floater
        ' dockSide means where we think we want to drop the floater, but windows are in the way
        ' dockSlidePanel means that windows need to slide and make room for the floater
        Dim ctrl As Object

        ' Since we are sliding in different directions, preserve the user set positions by drag/dropping form dockpanel to dockpanel
        ' take the top out and put it into the mid and take the lower out and put it in the top
        ' We need to do these one at a time.

        Select Case type
            ' Horizontal Sliding for docking on the RIGHT PANELS
            Case SlidePanelsType.RightPanelTopToMiddle
                ctrl = pnlTopRightUpper.Controls(0)
                pnlTopRightUpper.Controls.Remove(ctrl)
                pnlTopRightMid.Controls.Add(ctrl)
            Case SlidePanelsType.RightPanelMiddleToBottomAndTopToMiddle
                ctrl = pnlTopRightMid.Controls(0)
                pnlTopRightMid.Controls.Remove(ctrl)
                pnlTopRightLower.Controls.Add(ctrl)
                ctrl = pnlTopRightUpper.Controls(0)
                pnlTopRightUpper.Controls.Remove(ctrl)
                pnlTopRightMid.Controls.Add(ctrl)
            Case SlidePanelsType.RightPanelLowerToMiddle
                ctrl = pnlTopRightLower.Controls(0)
                pnlTopRightLower.Controls.Remove(ctrl)
                pnlTopRightMid.Controls.Add(ctrl)
            Case SlidePanelsType.RightPanelMiddleToTopAndLowerToMiddle
                ctrl = pnlTopRightMid.Controls(0)
                pnlTopRightMid.Controls.Remove(ctrl)
                pnlTopRightUpper.Controls.Add(ctrl)
                ctrl = pnlTopRightLower.Controls(0)
                pnlTopRightLower.Controls.Remove(ctrl)
                pnlTopRightMid.Controls.Add(ctrl)
                ' Handle the 2 panel case
            Case SlidePanelsType.RightPanelMiddleToTop
                ctrl = pnlTopRightMid.Controls(0)
                pnlTopRightMid.Controls.Remove(ctrl)
                pnlTopRightUpper.Controls.Add(ctrl)
            Case SlidePanelsType.RightPanelMiddleToBottom
                ctrl = pnlTopRightMid.Controls(0)
                pnlTopRightMid.Controls.Remove(ctrl)
                pnlTopRightLower.Controls.Add(ctrl)

                ' Vertical Sliding for docking on the BOTTOM PANELS
            Case SlidePanelsType.BottomPanelRightToMiddle
                ctrl = pnlBottomRight.Controls(0)
                pnlBottomRight.Controls.Remove(ctrl)
                pnlBottomMid.Controls.Add(ctrl)
            Case SlidePanelsType.BottomPanelMiddleToLeftAndRightToMiddle
                ctrl = pnlBottomMid.Controls(0)
                pnlBottomMid.Controls.Remove(ctrl)
                pnlBottomLeft.Controls.Add(ctrl)
                ctrl = pnlBottomRight.Controls(0)
                pnlBottomRight.Controls.Remove(ctrl)
                pnlBottomMid.Controls.Add(ctrl)
            Case SlidePanelsType.BottomPanelLeftToMiddle
                ctrl = pnlBottomLeft.Controls(0)
                pnlBottomLeft.Controls.Remove(ctrl)
                pnlBottomMid.Controls.Add(ctrl)
            Case SlidePanelsType.BottomPanelMiddleToRightAndLeftToMiddle
                ctrl = pnlBottomMid.Controls(0)
                pnlBottomMid.Controls.Remove(ctrl)
                pnlBottomRight.Controls.Add(ctrl)
                ctrl = pnlBottomLeft.Controls(0)
                pnlBottomLeft.Controls.Remove(ctrl)
                pnlBottomMid.Controls.Add(ctrl)

                ' Handle the 2 panel case
            Case SlidePanelsType.BottomPanelMiddleToRight
                ctrl = pnlBottomMid.Controls(0)
                pnlBottomMid.Controls.Remove(ctrl)
                pnlBottomRight.Controls.Add(ctrl)
            Case SlidePanelsType.BottomPanelMiddleToLeft
                ctrl = pnlBottomMid.Controls(0)
                pnlBottomMid.Controls.Remove(ctrl)
                pnlBottomLeft.Controls.Add(ctrl)

        End Select
    End Sub

    ''' <summary>
    ''' Hides the main form's preview rectangle window. Any exception from the hide is swallowed, so
    ''' this can be called even when no rectangle is showing.
    ''' </summary>
    Public Sub CleanUpDockRectangles()
        Try

            tMainForm.frmRectDisplay.Hide()

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Pass-through properties: each reads and writes the matching member on frmPKMMain.
    ''' Assignments in the load paths, such as frmComments = New pnlGrid(...), therefore store the
    ''' grid where the main form and the Closing handler find it. frmGlobalReference and
    ''' frmLocalReference map to frmGlobal and frmLocal.
    ''' </summary>
    Public Property frmAtt() As Object
        Get
            Return frmPKMMain.frmAtt
        End Get
        Set(ByVal vNewValue As Object)
            frmPKMMain.frmAtt = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Typed as pnlGrid, unlike its Object-typed siblings, so frmComments.flexGrid in loadform is
    ''' bound at compile time.
    ''' </summary>
    Public Property frmComments() As pnlGrid
        Get
            Return frmPKMMain.frmComments
        End Get
        Set(ByVal vNewValue As pnlGrid)
            frmPKMMain.frmComments = vNewValue
        End Set
    End Property

    Public Property frmDerivation() As Object
        Get
            Return frmPKMMain.frmDerivation
        End Get
        Set(ByVal vNewValue As Object)
            frmPKMMain.frmDerivation = vNewValue
        End Set
    End Property
    Public Property frmRefFile() As Object
        Get
            Return frmPKMMain.frmRefFile
        End Get
        Set(ByVal vNewValue As Object)
            frmPKMMain.frmRefFile = vNewValue
        End Set
    End Property
    Public Property frmGlobalReference() As Object
        Get
            Return frmPKMMain.frmGlobal
        End Get
        Set(ByVal vNewValue As Object)
            frmPKMMain.frmGlobal = vNewValue
        End Set
    End Property
    Public Property frmLocalReference() As Object
        Get
            Return frmPKMMain.frmLocal
        End Get
        Set(ByVal vNewValue As Object)
            frmPKMMain.frmLocal = vNewValue
        End Set
    End Property
    Public Property formSearch() As Object
        Get
            Return frmPKMMain.formSearch
        End Get
        Set(ByVal vNewValue As Object)
            frmPKMMain.formSearch = vNewValue
        End Set
    End Property
    Public Property formAlert() As Object
        Get
            Return frmPKMMain.formAlertManager
        End Get
        Set(ByVal vNewValue As Object)
            frmPKMMain.formAlertManager = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Undoes the main form's bookkeeping for this float's type. When AddingToDockFlag is set, the
    ''' close is treated as part of docking: the flag is simply reset, and the published reference
    ''' and menu check stay. Otherwise, the menu item is unchecked and the frmPKMMain reference is
    ''' set to Nothing. Afterwards, tree highlighting is cleared and the active tree gets focus.
    ''' </summary>
    Private Sub frmFloat_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Select Case tKMGT
            Case KMGridType.KMAttGrid
                If Not tMainForm.AddingToDockFlag Then
                    frmPKMMain.frmAtt = Nothing
                    GUIModules.UpdateAfterTreeNodeSelect(tMainForm.CurrentTree, tMainForm.CurrentTree.SelectedNode)
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.KMDerivationGrid
                If Not tMainForm.AddingToDockFlag Then
                    tMainForm.MMViewDerivation.Checked = False
                    frmPKMMain.frmDerivation = Nothing
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.KMCommentGrid
                If Not tMainForm.AddingToDockFlag Then
                    tMainForm.MMViewComments.Checked = False
                    frmPKMMain.frmComments = Nothing
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.KMRefFileGrid
                If Not tMainForm.AddingToDockFlag Then
                    tMainForm.MMViewReferenceFile.Checked = False
                    frmPKMMain.frmRefFile = Nothing
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.KMGlobalGrid
                If Not tMainForm.AddingToDockFlag Then
                    tMainForm.MMViewGlobalVars.Checked = False
                    frmPKMMain.frmGlobal = Nothing
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.KMLocalGrid
                If Not tMainForm.AddingToDockFlag Then
                    tMainForm.MMViewLocalVars.Checked = False
                    frmPKMMain.frmLocal = Nothing
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.NoGrid_Search
                If Not tMainForm.AddingToDockFlag Then
                    ' Search highlighting on the panel grids is cleared while the search form is
                    ' still reachable. Only then are its menu item and toolbar button re-enabled
                    ' and its reference dropped.
                    If frmPKMMain.formSearch IsNot Nothing Then
                        frmPKMMain.formSearch.unhighlightPanelGrids()
                    End If
                    tMainForm.MMSearch.Checked = False
                    tMainForm.MMSearch.Enabled = True
                    tMainForm.SearchToolStripButton.Enabled = True
                    If frmPKMMain.formSearch IsNot Nothing Then
                        frmPKMMain.formSearch = Nothing
                    End If
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            ' The viewer is not closed directly. Unless ReleaseConsoleDocuments is set, this close
            ' is cancelled and the viewer's own close button is clicked instead, leaving the
            ' decision to the viewer.
            Case KMGridType.NoGrid_View
                If Not tMainForm.AddingToDockFlag Then
                    If Not frmPKMMain.formView Is Nothing Then
                        If tMainForm.ReleaseConsoleDocuments = False Then
                            e.Cancel = True
                            frmPKMMain.formView.btnCloseForm.PerformClick()
                        End If
                    End If
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.NoGrid_ReportOpts
                If Not tMainForm.AddingToDockFlag Then
                    tMainForm.MMReportOpts.Checked = False
                    tMainForm.MMEditReports.Enabled = True
                    frmPKMMain.formReportOpts = Nothing
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.NoGrid_AlertManager
                If Not tMainForm.AddingToDockFlag Then
                    tMainForm.MMAlertManager.Checked = False
                    tMainForm.MMAlertManager.Enabled = True
                    ' Closing the alert manager also disables both insert-alert menu items.
                    tMainForm.CMInsertAlerts.Enabled = False
                    tMainForm.MMinsertAlert.Enabled = False
                    frmPKMMain.formAlertManager = Nothing
                Else
                    tMainForm.AddingToDockFlag = False
                End If
            Case KMGridType.NoGrid_DXFView
                ' A maximized drawing viewer cancels this close, restores the float, closes the
                ' viewer and puts the main form back in the taskbar. Exit Sub then skips the
                ' highlighting and focus steps. AddingToDockFlag is consulted only when the viewer
                ' is not maximized.
                If CObj(tMainForm).DxfViewer IsNot Nothing AndAlso CObj(tMainForm).DxfViewer.isMaximized Then
                    e.Cancel = True
                    Me.WindowState = FormWindowState.Normal
                    CObj(tMainForm).DxfViewer.Close()
                    tMainForm.ShowInTaskbar = True
                    Exit Sub
                Else
                    If Not tMainForm.AddingToDockFlag Then
                        tMainForm.myFloatingForm = Nothing
                        If Not CObj(tMainForm).DxfViewer Is Nothing Then

                            CObj(tMainForm).DxfViewer.close()
                            CObj(tMainForm).DxfViewer = Nothing

                        End If
                    Else
                        tMainForm.AddingToDockFlag = False
                    End If
                End If
        End Select
        ' Runs for every type except the maximized drawing-viewer case, which exits early.
        clearTreeLightHighlighting()
        ' In data view, focus returns to the globals or locals data-view tree; otherwise it
        ' returns to the current tree.
        If tMainForm.isDataView Then
            If tMainForm.isGlobalsTree Then
                frmPKMMain.TreeViewDataViewGlobals.Focus()
            Else
                frmPKMMain.TreeViewDataView.Focus()
            End If
        Else
            tMainForm.CurrentTree.Focus()
        End If

    End Sub
    ''' <summary>
    ''' The data-view tree is cleared whenever it exists, and the globals tree is cleared only when
    ''' isGlobalBoxChecked is set.
    ''' </summary>
    Private Sub clearTreeLightHighlighting()
        If frmPKMMain.TreeViewDataView IsNot Nothing Then
            frmPKMMain.TreeViewDataView.clearLightHighlightCurentNodes()
        End If
        If tMainForm.isGlobalBoxChecked Then
            frmPKMMain.TreeViewDataViewGlobals.clearLightHighlightCurentNodes()
        End If
    End Sub

    ''' <summary>
    ''' Releases the Graphics object created when the fields were initialised.
    ''' </summary>
    Private Sub frmFloat_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g.Dispose()
    End Sub

End Class
