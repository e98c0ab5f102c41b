Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports brilaNo
Imports ElbeVik

' The View menu, panels and the Document Console, run from the started program on the
' model tests/data/views/pump.kmm. Documents open in DocViewer.exe, the stand-in document program
' (stubs/native), whose windows the console finds and places through the user32 stand-ins.
Public Class ViewJobTests
    Implements IDisposable

    Private ReadOnly main As frmPKMMain
    Private Shared ReadOnly data As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data", "views"))

    ' A copy of the model each time: Mono keeps a closed program's file shares until collected.
    Public Sub New()
        main = StartMain()
        Dim model As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".kmm")
        File.Copy(Path.Combine(data, "pump.kmm"), model)
        main.OpenPKM(model)
    End Sub

    ' Ends the document programs the console started and closes the program without saving.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each tp As TabPage In If(frmPKMMain.formView?.tbcConsole?.TabPages.Cast(Of TabPage), Enumerable.Empty(Of TabPage))
            Try
                Process.GetProcessById(CType(tp.Tag, AppDocData).pid).Kill()
            Catch ex As Exception
            End Try
        Next
        Wait(300)
        Answer = Function(f) DialogResult.No
        main.Close()
    End Sub

    Private Shared Sub Wait(ByVal ms As Integer)
        Dim clock = Stopwatch.StartNew()
        Do While clock.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Function Field(Of T)(ByVal name As String) As T
        Return CType(GetType(frmPKMMain).GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), T)
    End Function

    Private Shared Function Names(ByVal nodes As TreeNodeCollection) As List(Of String)
        Return nodes.Cast(Of TreeNode).SelectMany(Function(n) {n.Text}.Concat(Names(n.Nodes))).ToList()
    End Function

    Private Function Slot(ByVal panel As Panel) As String
        Return XDocument.Load(main.localAppDir & "/userProperties.xml").Root.Element(panel.Name & "Contents").Value.Trim()
    End Function

    ' Opens a document with the console's Open button (Doc View first), the file dialog answered
    ' by its own Open button.
    Private Function OpenDocument(ByVal name As String) As frmViewer
        If frmPKMMain.formView Is Nothing Then main.MMDocView.PerformClick()
        Dim viewer As frmViewer = frmPKMMain.formView
        Browse(viewer.OpenFileDialog1, Path.Combine(data, name), viewer.btnBrowse)
        Wait(500)
        Return viewer
    End Function

    ' Clicks a button that opens a file dialog, and answers the dialog with the file and its Open button.
    Private Shared Sub Browse(ByVal dialog As FileDialog, ByVal file As String, ByVal button As Button)
        dialog.FileName = file
        Answer = Function(f)
                     f.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control))).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                     Return DialogResult.OK
                 End Function
        button.PerformClick()
        Answer = Function(f) DialogResult.Cancel
    End Sub

    Private Shared Function Tag(ByVal viewer As frmViewer, ByVal index As Integer) As AppDocData
        Return CType(viewer.tbcConsole.TabPages(index).Tag, AppDocData)
    End Function

    <Fact>
    Public Sub RefreshShowsTheModelAgain()
        frmPKMMain.CurrentPKM.RootEntity.SubEntityList(1).Name = "Motor drive"
        main.MMRefresh.PerformClick()
        Assert.Contains("Motor drive", Names(frmPKMMain.TreeViewDataView.Nodes))
    End Sub

    <Fact>
    Public Sub ExpandAndCollapseAllInTheDataView()
        main.MMExpandAll.PerformClick()
        Dim root As TreeNode = frmPKMMain.TreeViewDataView.Nodes(0)
        Assert.True(root.IsExpanded AndAlso root.Nodes(0).IsExpanded)
        Assert.True(frmPKMMain.CurrentPKM.RootEntity.Expanded AndAlso frmPKMMain.CurrentPKM.RootEntity.SubEntityList(1).Expanded)
        Assert.Equal("Modified", frmPKMMain.CurrentPKM.PropertyList(3).Value)
        main.MMCollapseAll.PerformClick()
        Assert.False(frmPKMMain.TreeViewDataView.Nodes(0).Nodes(0).IsExpanded)
    End Sub

    <Fact>
    Public Sub LargeIcons()
        main.MMMLargeIcons.PerformClick()
        Assert.Equal(38, Field(Of ToolStrip)("ToolBar1").Height)
        Assert.Equal(24, Field(Of ToolStrip)("ToolBar1").ImageScalingSize.Width)
        main.MMMLargeIcons.PerformClick()
        Assert.Equal(25, Field(Of ToolStrip)("ToolBar1").Height)
    End Sub

    <Fact>
    Public Sub ArrangementsPlaceThePanels()
        main.MMDocView.PerformClick()
        Assert.IsType(Of frmViewer)(main.pnlTopRightMid.Controls(0))
        Assert.Equal("frmRefFile", Slot(main.pnlBottomMid))
        main.MMBrowserView.PerformClick()
        Assert.Equal({" Browser View", "frmComments", "frmRefFile"}, {CStr(main.cboLayout.SelectedItem), Slot(main.pnlTopRightMid), Slot(main.pnlBottomMid)})
        main.MMInfoView.PerformClick()
        Assert.Equal({"frmComments", "frmRefFile"}, {Slot(main.pnlTopRightMid), Slot(main.pnlTopRightLower)})
        Assert.Same(frmPKMMain.frmRefFile, main.pnlTopRightLower.Controls(0))
    End Sub

    <Fact>
    Public Sub ShowAndHideEachPanel()
        main.MMViewComments.PerformClick()
        main.MMViewReferenceFile.PerformClick()
        Assert.Equal(0, main.pnlTopRightMid.Controls.Count + main.pnlTopRightLower.Controls.Count)
        For Each item In {main.MMViewComments, main.MMViewReferenceFile, main.MMViewDocument, main.MMViewDerivation, main.MMViewGlobalVars, main.MMViewLocalVars}
            item.PerformClick()
            Assert.True(item.Checked, item.Name)
            Assert.Single(Application.OpenForms.OfType(Of frmFloat))
            item.PerformClick()
            Assert.False(item.Checked, item.Name)
            Assert.Empty(Application.OpenForms.OfType(Of frmFloat))
        Next
    End Sub

    <Fact>
    Public Sub UndockDockAndClosePanels()
        frmPKMMain.frmComments.cmdUndock.PerformClick()
        Dim float As frmFloat = Application.OpenForms.OfType(Of frmFloat).Single()
        Assert.Same(float, frmPKMMain.frmComments.ParentForm)
        Assert.Equal("frmRefFile", Slot(main.pnlTopRightMid))
        main.AddToDock(float, main.pnlTopRightUpper)
        Assert.True(frmPKMMain.frmComments.isDocked)
        Assert.Equal({"frmComments", "frmRefFile"}, {Slot(main.pnlTopRightUpper), Slot(main.pnlTopRightMid)})
        frmPKMMain.frmRefFile.cmdClose.PerformClick()
        Assert.False(main.MMViewReferenceFile.Checked)
        Assert.Equal({"", "frmComments"}, {Slot(main.pnlTopRightUpper), Slot(main.pnlTopRightMid)})
    End Sub

    <Fact>
    Public Sub TreeFilters()
        main.MMTreeViewAttributes.PerformClick()
        Assert.Contains("Flow", Names(frmPKMMain.TreeViewDataView.Nodes))
        Assert.DoesNotContain("Standard Parts", Names(frmPKMMain.TreeViewDataView.Nodes))
        main.MMTreeViewFixedItems.PerformClick()
        Assert.Contains("Standard Parts", Names(frmPKMMain.TreeViewDataView.Nodes))
        main.MMHideAll.PerformClick()
        Assert.Equal({"Pump Station", "Motor", "Bearing", "Valve"}, Names(frmPKMMain.TreeViewDataView.Nodes))
    End Sub

    <Fact>
    Public Sub TaskPane()
        Dim pane As Panel = Field(Of Panel)("pnlTaskPane")
        Field(Of ToolStripMenuItem)("ReportsToolStripMenuItem").PerformClick()
        Assert.IsType(Of ReportBuilder.ReportBuilderPanel)(pane.Controls(0))
        main.cmdCloseTaskPane.PerformClick()
        Assert.False(pane.Visible)
        Field(Of ToolStripMenuItem)("GettingStartedToolStripMenuItem1").PerformClick()
        Assert.True(pane.Visible)
        Assert.IsType(Of WizardPanelControl)(pane.Controls(0))
    End Sub

    <Fact>
    Public Sub OpenDocumentInTheConsole()
        Dim viewer = OpenDocument("datasheet.txt")
        Assert.Equal("datasheet.txt", viewer.tbcConsole.SelectedTab.Text)
        Assert.Equal(Path.Combine(data, "datasheet.txt"), viewer.txtViewerFilename.Text)
        Assert.Equal("DocViewer", Process.GetProcessById(Tag(viewer, 0).pid).ProcessName)
        Assert.Equal(Tag(viewer, 0).mainWindow, viewer.appWindow)
        Assert.NotEqual(0, viewer.appWindow)
    End Sub

    ' No menu passes a template label; displayNewDocument is the console's entry for them. The test
    ' host's base folder lacks the program's trailing separator, which the template path needs.
    <Fact>
    Public Sub NewDocumentFromTemplate()
        Dim setup = CType(GetType(AppDomain).GetMethod("getSetup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(AppDomain.CurrentDomain, Nothing), AppDomainSetup)
        setup.ApplicationBase = setup.ApplicationBase.TrimEnd("/"c) & "/"
        main.MMDocView.PerformClick()
        frmPKMMain.formView.displayNewDocument("MS" & Chr(153) & "  Word", False)
        Assert.True(File.Exists(main.localAppDir & "\DocumentTemplates\New Document1.doc"))
        Assert.Equal("New Document1.doc", frmPKMMain.formView.tbcConsole.SelectedTab.Text)
    End Sub

    <Fact>
    Public Sub SwitchTabs()
        OpenDocument("datasheet.txt")
        Dim viewer = OpenDocument("manual.txt")
        Assert.Equal(Tag(viewer, 1).mainWindow, viewer.appWindow)
        viewer.tbcConsole.SelectedIndex = 0
        Assert.Equal(Path.Combine(data, "datasheet.txt"), viewer.txtViewerFilename.Text)
        Assert.Equal(Tag(viewer, 0).mainWindow, viewer.appWindow)
    End Sub

    <Fact>
    Public Sub CloseOneDocumentThenAll()
        OpenDocument("datasheet.txt")
        Dim viewer = OpenDocument("manual.txt")
        Dim programs = {Tag(viewer, 0).pid, Tag(viewer, 1).pid}.Select(Function(pid) Process.GetProcessById(pid)).ToList()
        viewer.btnCloseDocument.PerformClick()
        Wait(1500)
        Assert.Equal("datasheet.txt", viewer.tbcConsole.TabPages.Cast(Of TabPage).Single().Text)
        Assert.True(programs(1).HasExited)
        Answer = Function(f) DialogResult.Yes
        viewer.btnCloseForm.PerformClick()
        Wait(1500)
        Assert.True(programs(0).HasExited)
        Assert.Null(frmPKMMain.formView)
        Assert.False(main.MMViewDocument.Checked)
    End Sub

    <Fact>
    Public Sub AnchorKeepsTheDocumentOnTheConsole()
        Dim viewer = OpenDocument("datasheet.txt")
        Dim right = GetType(frmViewer).GetMethod("getRectRight", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim before As Integer = right.Invoke(Nothing, {viewer.appWindow})
        main.Width -= 150
        Wait(1000)
        Assert.Equal(before - 150, CInt(right.Invoke(Nothing, {viewer.appWindow})))
        viewer.cbxAnchor.Checked = False
        main.Width += 150
        Wait(1000)
        Assert.Equal(before - 150, CInt(right.Invoke(Nothing, {viewer.appWindow})))
    End Sub

    ' The drop the console tab drag ends in (DoDragDrop needs a real pointer): the data the tab
    ' drag carries, dropped on the Motor node.
    <Fact>
    Public Sub TabDroppedOnTheModelAttachesTheDocument()
        Dim viewer = OpenDocument("datasheet.txt")
        Dim tree As TreeViewWithControls = frmPKMMain.TreeViewDataView
        Dim target = tree.PointToScreen(tree.Nodes(0).Nodes(0).Bounds.Location + New Drawing.Size(5, 5))
        Dim drag As New DataObject("KMDocViewerData", viewer.tbcConsole.SelectedTab.Name)
        main.DCtabDragFlag = True
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, {New DragEventArgs(drag, 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.Move)})
        Wait(1000)
        Assert.Equal(Path.Combine(data, "datasheet.txt"), frmPKMMain.CurrentPKM.RootEntity.SubEntityList(1).ReferenceFileList(1).Path)
        Assert.False(main.DCtabDragFlag)
        Assert.Equal("**datasheet.txt", viewer.tbcConsole.SelectedTab.Text)
    End Sub

    <Fact>
    Public Sub TimerDropsTheTabOfAnEndedProgram()
        OpenDocument("datasheet.txt")
        Dim viewer = OpenDocument("manual.txt")
        Process.GetProcessById(Tag(viewer, 0).pid).Kill()
        Wait(1500)
        Assert.Equal("manual.txt", viewer.tbcConsole.TabPages.Cast(Of TabPage).Single().Text)
    End Sub

    <Fact>
    Public Sub UndockDockAndCloseTheConsole()
        Dim viewer = OpenDocument("datasheet.txt")
        Dim program = Process.GetProcessById(Tag(viewer, 0).pid)
        viewer.cmdUndock.PerformClick()
        viewer = frmPKMMain.formView
        Assert.False(viewer.isDocked)
        Assert.Equal("datasheet.txt", viewer.tbcConsole.SelectedTab.Text)
        main.AddToDock(viewer.ParentForm, main.pnlTopRightUpper)
        Assert.True(viewer.isDocked AndAlso viewer.Visible)
        Assert.Same(viewer, main.pnlTopRightMid.Controls(0))
        Answer = Function(f) DialogResult.No
        viewer.cmdClose.PerformClick()
        Assert.Null(frmPKMMain.formView)
        Assert.False(program.HasExited)
        program.Kill()
    End Sub

    ' Closed with Exit (its document left open), the console opens again in Doc View, where the
    ' close left the right side collapsed: the new document gets its tab and Undock floats it.
    <Fact>
    Public Sub ConsoleOpensAgainAfterItsExit()
        Dim viewer = OpenDocument("datasheet.txt")
        Dim program = Process.GetProcessById(Tag(viewer, 0).pid)
        Answer = Function(f) DialogResult.No
        viewer.btnCloseForm.PerformClick()
        program.Kill()
        viewer = OpenDocument("manual.txt")
        Assert.Equal("manual.txt", viewer.tbcConsole.SelectedTab.Text)
        viewer.cmdUndock.PerformClick()
        Assert.False(frmPKMMain.formView.isDocked)
        Assert.Single(Application.OpenForms.OfType(Of frmFloat))
    End Sub

    ' Files panel > Open > Open in Document Viewer on a file added to Motor, in a folder whose
    ' name has capitals (this file system tells names apart by case).
    <Fact>
    Public Sub FilesPanelOpensAFileFromAFolderWithCapitals()
        Dim plan As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "Plans", "greenhouse-plan.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(plan))
        File.WriteAllText(plan, "plan")
        main.MMDocView.PerformClick()
        frmPKMMain.TreeViewDataView.SelectedNode = frmPKMMain.TreeViewDataView.Nodes(0).Nodes(0)
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Browse(g.OpenFileDialog1, plan, g.btnBrowseFile)
        g.flexGrid.Row = 1
        g.OpenInDocumentViewerToolStripMenuItem.PerformClick()
        Wait(500)
        Assert.DoesNotContain(Dialogs, Function(d) d.Contains("Unable to open file"))
        Assert.Equal("**greenhouse-plan.txt", frmPKMMain.formView.tbcConsole.SelectedTab.Text)
    End Sub

    ' This edition offers no Rule View and no rule or variable panels; choosing it changes nothing.
    <Fact>
    Public Sub RuleViewIsNotOfferedInThisEdition()
        Assert.False(main.MMRuleView.Available)
        Assert.DoesNotContain(" Rule View", main.cboLayout.Items.Cast(Of String))
        main.MMRuleView.PerformClick()
        Assert.Equal({"frmComments", "frmRefFile"}, {Slot(main.pnlTopRightMid), Slot(main.pnlTopRightLower)})
    End Sub

    ' Exit answered Cancel keeps the console, its documents and their programs.
    <Fact>
    Public Sub ExitCancelledKeepsTheConsole()
        Dim viewer = OpenDocument("datasheet.txt")
        Answer = Function(f) DialogResult.Cancel
        viewer.btnCloseForm.PerformClick()
        Wait(500)
        Assert.Same(viewer, frmPKMMain.formView)
        Assert.False(viewer.inCloseAllProcesses)
        Assert.False(Process.GetProcessById(Tag(viewer, 0).pid).HasExited)
    End Sub

End Class
