Imports System.Windows.Forms

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPKMMain))
        Me.MMFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MMNew = New System.Windows.Forms.ToolStripMenuItem
        Me.MMOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.MMClose = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem43 = New System.Windows.Forms.ToolStripSeparator
        Me.MMSave = New System.Windows.Forms.ToolStripMenuItem
        Me.MMSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.MMSaveAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.MMImport = New System.Windows.Forms.ToolStripMenuItem
        Me.MMImportAttributes = New System.Windows.Forms.ToolStripMenuItem
        Me.MMImportEntities = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem44 = New System.Windows.Forms.ToolStripSeparator
        Me.MMRecentFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.MMRFile1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMRFile2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMRFile3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMRFile4 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.BundleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnbundleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.MMWebShare = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.MMExit = New System.Windows.Forms.ToolStripMenuItem
        Me.MMEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.MMCut = New System.Windows.Forms.ToolStripMenuItem
        Me.MMCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.MMPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem46 = New System.Windows.Forms.ToolStripSeparator
        Me.MMRename = New System.Windows.Forms.ToolStripMenuItem
        Me.MMDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem9 = New System.Windows.Forms.ToolStripSeparator
        Me.MMUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem14 = New System.Windows.Forms.ToolStripSeparator
        Me.MMUp = New System.Windows.Forms.ToolStripMenuItem
        Me.MMDown = New System.Windows.Forms.ToolStripMenuItem
        Me.MMLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.MMRight = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.MMEditItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMinsert = New System.Windows.Forms.ToolStripMenuItem
        Me.MMInsertItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMInsertEntity = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem18 = New System.Windows.Forms.ToolStripSeparator
        Me.MMInsertAttribute = New System.Windows.Forms.ToolStripMenuItem
        Me.MMInsertDExpression = New System.Windows.Forms.ToolStripMenuItem
        Me.MMInsertComments = New System.Windows.Forms.ToolStripMenuItem
        Me.MMInsertReferenceFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.MMInsertGlobalReference = New System.Windows.Forms.ToolStripMenuItem
        Me.MMInsertLocalRefernce = New System.Windows.Forms.ToolStripMenuItem
        Me.MMinsertAlert = New System.Windows.Forms.ToolStripMenuItem
        Me.MMView = New System.Windows.Forms.ToolStripMenuItem
        Me.MMRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.MMExpandAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MMCollapseAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MMMLargeIcons = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem49 = New System.Windows.Forms.ToolStripSeparator
        Me.ArrangementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMInfoView = New System.Windows.Forms.ToolStripMenuItem
        Me.MMDocView = New System.Windows.Forms.ToolStripMenuItem
        Me.DrawingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMBrowserView = New System.Windows.Forms.ToolStripMenuItem
        Me.MMRuleView = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem15 = New System.Windows.Forms.ToolStripSeparator
        Me.PanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMViewComments = New System.Windows.Forms.ToolStripMenuItem
        Me.MMViewReferenceFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MMViewDerivation = New System.Windows.Forms.ToolStripMenuItem
        Me.MMViewGlobalVars = New System.Windows.Forms.ToolStripMenuItem
        Me.MMViewLocalVars = New System.Windows.Forms.ToolStripMenuItem
        Me.MMViewDocument = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.MMTreeViewAttributes = New System.Windows.Forms.ToolStripMenuItem
        Me.MMTreeViewFixedItems = New System.Windows.Forms.ToolStripMenuItem
        Me.MMTreeViewLocals = New System.Windows.Forms.ToolStripMenuItem
        Me.MMTreeViewGlobals = New System.Windows.Forms.ToolStripMenuItem
        Me.MMTreeViewFixedValues = New System.Windows.Forms.ToolStripMenuItem
        Me.MMShowAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MMHideAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReports = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportDraft = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportSummary = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportsEntityTreeSummary = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportsEntitySummary = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportsAttributeSummary = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportsDerivationSummary = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportsGlobalVariables = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportsLocalVariables = New System.Windows.Forms.ToolStripMenuItem
        Me.MMReportsReferenceFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.MMEditReports = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMAlertManager = New System.Windows.Forms.ToolStripMenuItem
        Me.MMSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.MMEditAltText = New System.Windows.Forms.ToolStripMenuItem
        Me.MMDefineGlobalVariable = New System.Windows.Forms.ToolStripMenuItem
        Me.MMViewXML = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.MMOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.MMHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.MMHelpGettingStarted = New System.Windows.Forms.ToolStripMenuItem
        Me.MMHelpSepGS = New System.Windows.Forms.ToolStripSeparator
        Me.MMHelpIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.MMTip = New System.Windows.Forms.ToolStripMenuItem
        Me.MMHelpExamples = New System.Windows.Forms.ToolStripMenuItem
        Me.MMExample1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMExample2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMExample3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMExample4 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.MMKSSWebSite = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem13 = New System.Windows.Forms.ToolStripSeparator
        Me.MMHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMInsertItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CMInsertEntity = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.CMInsertAttribute = New System.Windows.Forms.ToolStripMenuItem
        Me.CMInsertDExpression = New System.Windows.Forms.ToolStripMenuItem
        Me.CMInsertComments = New System.Windows.Forms.ToolStripMenuItem
        Me.CMInsertReferenceFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.CMInsertGlobalVariables = New System.Windows.Forms.ToolStripMenuItem
        Me.CMInsertLocalVariables = New System.Windows.Forms.ToolStripMenuItem
        Me.CMInsertAlerts = New System.Windows.Forms.ToolStripMenuItem
        Me.CMEditItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.CMCut = New System.Windows.Forms.ToolStripMenuItem
        Me.CMCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.CMPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem63 = New System.Windows.Forms.ToolStripSeparator
        Me.CMRename = New System.Windows.Forms.ToolStripMenuItem
        Me.CMDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.CMUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.CMUP = New System.Windows.Forms.ToolStripMenuItem
        Me.CMDown = New System.Windows.Forms.ToolStripMenuItem
        Me.CMLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.CMRight = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem64 = New System.Windows.Forms.ToolStripSeparator
        Me.CMDefineGlobalVariable = New System.Windows.Forms.ToolStripMenuItem
        Me.AdminEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMDisplaySelText = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.tmrSave = New System.Windows.Forms.Timer(Me.components)
        Me.pnlSBar = New System.Windows.Forms.Panel
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Entity = New System.Windows.Forms.StatusBarPanel
        Me.Attribute = New System.Windows.Forms.StatusBarPanel
        Me.Derivation = New System.Windows.Forms.StatusBarPanel
        Me.Group = New System.Windows.Forms.StatusBarPanel
        Me.Progress = New System.Windows.Forms.StatusBarPanel
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.pnlTopRightMid = New System.Windows.Forms.Panel
        Me.Splitter4 = New System.Windows.Forms.Splitter
        Me.pnlTopRightLower = New System.Windows.Forms.Panel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.pnlTopRightUpper = New System.Windows.Forms.Panel
        Me.splTopVertical = New System.Windows.Forms.Splitter
        Me.pnlPKM = New System.Windows.Forms.Panel
        Me.pnlPKMTV = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CM2Save = New System.Windows.Forms.ToolStripMenuItem
        Me.CM2Close = New System.Windows.Forms.ToolStripMenuItem
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ValueView1 = New brilaNo.ValueView
        Me.TabToolStrip = New System.Windows.Forms.ToolStrip
        Me.TreeToolStripLabel = New System.Windows.Forms.ToolStripDropDownButton
        Me.ViewAttributesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewFixedItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewLocalsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewGlobalsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewFixedValuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HideAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ValueToolStripLabel = New System.Windows.Forms.ToolStripDropDownButton
        Me.ViewUOMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UomToolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.UOMToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.splHorizontal = New System.Windows.Forms.Splitter
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.pnlBottomMid = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlBottomRight = New System.Windows.Forms.Panel
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.pnlBottomLeft = New System.Windows.Forms.Panel
        Me.pnlTaskPane = New System.Windows.Forms.Panel
        Me.pnlTaskPaneHeader = New System.Windows.Forms.Panel
        Me.tsTaskPane = New System.Windows.Forms.ToolStrip
        Me.cmdCloseTaskPane = New System.Windows.Forms.ToolStripButton
        Me.TaskPaneStripSplitButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.GettingStartedToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tmrTips = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBase = New System.Windows.Forms.Panel
        Me.splTaskPane = New System.Windows.Forms.Splitter
        Me.ToolBar1 = New System.Windows.Forms.ToolStrip
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveAllToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.UpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DownToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.LeftToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RightToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExpandToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CollapseToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SearchToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.RefreshToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.cboLayout = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MMexchInteractions = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchCDF_Clear = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearCDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchCDF_All = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchCDF_DXF = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchCDF_AP212 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchCDF_SVG = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchCDF_AP214 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchFromCDF_AP214 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchBlockDiagram = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchAP212 = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchSVG_display = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportSketchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportAP214ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchAP214_CAD_Model = New System.Windows.Forms.ToolStripMenuItem
        Me.InteractionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MMexchCreate_Cable = New System.Windows.Forms.ToolStripMenuItem
        Me.GeometricDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportPLCSAP239ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToPLCSAP239ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ContextMenu1.SuspendLayout()
        Me.pnlSBar.SuspendLayout()
        CType(Me.Entity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Attribute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Derivation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Progress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlPKM.SuspendLayout()
        Me.pnlPKMTV.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.ContextMenu2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabToolStrip.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTaskPane.SuspendLayout()
        Me.pnlTaskPaneHeader.SuspendLayout()
        Me.tsTaskPane.SuspendLayout()
        Me.pnlBase.SuspendLayout()
        Me.ToolBar1.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MMFile
        '
        Me.MMFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMNew, Me.MMOpen, Me.MMClose, Me.MenuItem43, Me.MMSave, Me.MMSaveAs, Me.MMSaveAll, Me.MenuItem4, Me.MMImport, Me.MenuItem44, Me.MMRecentFiles, Me.MenuItem5, Me.BundleToolStripMenuItem, Me.UnbundleToolStripMenuItem, Me.ToolStripSeparator10, Me.MMWebShare, Me.ToolStripSeparator11, Me.MMExit})
        Me.MMFile.Name = "MMFile"
        Me.MMFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.MMFile.Size = New System.Drawing.Size(35, 20)
        Me.MMFile.Text = "&File"
        '
        'MMNew
        '
        Me.MMNew.Image = CType(resources.GetObject("MMNew.Image"), System.Drawing.Image)
        Me.MMNew.Name = "MMNew"
        Me.MMNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.MMNew.Size = New System.Drawing.Size(191, 22)
        Me.MMNew.Text = "&New"
        '
        'MMOpen
        '
        Me.MMOpen.Image = CType(resources.GetObject("MMOpen.Image"), System.Drawing.Image)
        Me.MMOpen.Name = "MMOpen"
        Me.MMOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.MMOpen.Size = New System.Drawing.Size(191, 22)
        Me.MMOpen.Text = "&Open"
        '
        'MMClose
        '
        Me.MMClose.Name = "MMClose"
        Me.MMClose.Size = New System.Drawing.Size(191, 22)
        Me.MMClose.Text = "&Close"
        '
        'MenuItem43
        '
        Me.MenuItem43.Name = "MenuItem43"
        Me.MenuItem43.Size = New System.Drawing.Size(188, 6)
        '
        'MMSave
        '
        Me.MMSave.Image = CType(resources.GetObject("MMSave.Image"), System.Drawing.Image)
        Me.MMSave.Name = "MMSave"
        Me.MMSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.MMSave.Size = New System.Drawing.Size(191, 22)
        Me.MMSave.Text = "&Save"
        '
        'MMSaveAs
        '
        Me.MMSaveAs.Name = "MMSaveAs"
        Me.MMSaveAs.Size = New System.Drawing.Size(191, 22)
        Me.MMSaveAs.Text = "Save &As"
        '
        'MMSaveAll
        '
        Me.MMSaveAll.Image = CType(resources.GetObject("MMSaveAll.Image"), System.Drawing.Image)
        Me.MMSaveAll.Name = "MMSaveAll"
        Me.MMSaveAll.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.MMSaveAll.Size = New System.Drawing.Size(191, 22)
        Me.MMSaveAll.Text = "Save A&ll"
        '
        'MenuItem4
        '
        Me.MenuItem4.Name = "MenuItem4"
        Me.MenuItem4.Size = New System.Drawing.Size(188, 6)
        '
        'MMImport
        '
        Me.MMImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMImportAttributes, Me.MMImportEntities})
        Me.MMImport.Name = "MMImport"
        Me.MMImport.Size = New System.Drawing.Size(191, 22)
        Me.MMImport.Text = "&Import XML"
        '
        'MMImportAttributes
        '
        Me.MMImportAttributes.Name = "MMImportAttributes"
        Me.MMImportAttributes.Size = New System.Drawing.Size(157, 22)
        Me.MMImportAttributes.Text = "Leaf &Attributes"
        '
        'MMImportEntities
        '
        Me.MMImportEntities.Name = "MMImportEntities"
        Me.MMImportEntities.Size = New System.Drawing.Size(157, 22)
        Me.MMImportEntities.Text = "Leaf &Entities"
        '
        'MenuItem44
        '
        Me.MenuItem44.Name = "MenuItem44"
        Me.MenuItem44.Size = New System.Drawing.Size(188, 6)
        '
        'MMRecentFiles
        '
        Me.MMRecentFiles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMRFile1, Me.MMRFile2, Me.MMRFile3, Me.MMRFile4})
        Me.MMRecentFiles.Name = "MMRecentFiles"
        Me.MMRecentFiles.Size = New System.Drawing.Size(191, 22)
        Me.MMRecentFiles.Text = "&Recent Files"
        '
        'MMRFile1
        '
        Me.MMRFile1.Name = "MMRFile1"
        Me.MMRFile1.Text = ""
        Me.MMRFile1.Size = New System.Drawing.Size(78, 22)
        '
        'MMRFile2
        '
        Me.MMRFile2.Name = "MMRFile2"
        Me.MMRFile2.Text = ""
        Me.MMRFile2.Size = New System.Drawing.Size(78, 22)
        '
        'MMRFile3
        '
        Me.MMRFile3.Name = "MMRFile3"
        Me.MMRFile3.Text = ""
        Me.MMRFile3.Size = New System.Drawing.Size(78, 22)
        '
        'MMRFile4
        '
        Me.MMRFile4.Name = "MMRFile4"
        Me.MMRFile4.Text = ""
        Me.MMRFile4.Size = New System.Drawing.Size(78, 22)
        '
        'MenuItem5
        '
        Me.MenuItem5.Name = "MenuItem5"
        Me.MenuItem5.Size = New System.Drawing.Size(188, 6)
        '
        'BundleToolStripMenuItem
        '
        Me.BundleToolStripMenuItem.Name = "BundleToolStripMenuItem"
        Me.BundleToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.BundleToolStripMenuItem.Text = "  &Bundle for Copy"
        '
        'UnbundleToolStripMenuItem
        '
        Me.UnbundleToolStripMenuItem.Name = "UnbundleToolStripMenuItem"
        Me.UnbundleToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.UnbundleToolStripMenuItem.Text = "  &Unbundle"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(188, 6)
        '
        'MMWebShare
        '
        Me.MMWebShare.Name = "MMWebShare"
        Me.MMWebShare.Size = New System.Drawing.Size(191, 22)
        Me.MMWebShare.Text = "  &Web Share"
        Me.MMWebShare.Visible = False
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(188, 6)
        Me.ToolStripSeparator11.Visible = False
        '
        'MMExit
        '
        Me.MMExit.Name = "MMExit"
        Me.MMExit.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.MMExit.Size = New System.Drawing.Size(191, 22)
        Me.MMExit.Text = "E&xit"
        '
        'MMEdit
        '
        Me.MMEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMCut, Me.MMCopy, Me.MMPaste, Me.MenuItem46, Me.MMRename, Me.MMDelete, Me.MenuItem9, Me.MMUndo, Me.MenuItem14, Me.MMUp, Me.MMDown, Me.MMLeft, Me.MMRight, Me.ToolStripSeparator5, Me.MMEditItem})
        Me.MMEdit.Name = "MMEdit"
        Me.MMEdit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.MMEdit.Size = New System.Drawing.Size(37, 20)
        Me.MMEdit.Text = "&Edit"
        '
        'MMCut
        '
        Me.MMCut.Image = CType(resources.GetObject("MMCut.Image"), System.Drawing.Image)
        Me.MMCut.Name = "MMCut"
        Me.MMCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.MMCut.Size = New System.Drawing.Size(176, 22)
        Me.MMCut.Text = "Cu&t"
        '
        'MMCopy
        '
        Me.MMCopy.Image = CType(resources.GetObject("MMCopy.Image"), System.Drawing.Image)
        Me.MMCopy.Name = "MMCopy"
        Me.MMCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MMCopy.Size = New System.Drawing.Size(176, 22)
        Me.MMCopy.Text = "&Copy"
        '
        'MMPaste
        '
        Me.MMPaste.Image = CType(resources.GetObject("MMPaste.Image"), System.Drawing.Image)
        Me.MMPaste.Name = "MMPaste"
        Me.MMPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.MMPaste.Size = New System.Drawing.Size(176, 22)
        Me.MMPaste.Text = "&Paste"
        '
        'MenuItem46
        '
        Me.MenuItem46.Name = "MenuItem46"
        Me.MenuItem46.Size = New System.Drawing.Size(173, 6)
        '
        'MMRename
        '
        Me.MMRename.Name = "MMRename"
        Me.MMRename.Size = New System.Drawing.Size(176, 22)
        Me.MMRename.Text = "Rena&me"
        '
        'MMDelete
        '
        Me.MMDelete.Image = CType(resources.GetObject("MMDelete.Image"), System.Drawing.Image)
        Me.MMDelete.Name = "MMDelete"
        Me.MMDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.MMDelete.Size = New System.Drawing.Size(176, 22)
        Me.MMDelete.Text = "&Delete"
        '
        'MenuItem9
        '
        Me.MenuItem9.Name = "MenuItem9"
        Me.MenuItem9.Size = New System.Drawing.Size(173, 6)
        '
        'MMUndo
        '
        Me.MMUndo.Image = CType(resources.GetObject("MMUndo.Image"), System.Drawing.Image)
        Me.MMUndo.Name = "MMUndo"
        Me.MMUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.MMUndo.Size = New System.Drawing.Size(176, 22)
        Me.MMUndo.Text = "&Undo"
        '
        'MenuItem14
        '
        Me.MenuItem14.Name = "MenuItem14"
        Me.MenuItem14.Size = New System.Drawing.Size(173, 6)
        '
        'MMUp
        '
        Me.MMUp.Image = CType(resources.GetObject("MMUp.Image"), System.Drawing.Image)
        Me.MMUp.Name = "MMUp"
        Me.MMUp.ShortcutKeyDisplayString = "Shift+Up"
        Me.MMUp.Size = New System.Drawing.Size(176, 22)
        Me.MMUp.Text = "Up"
        '
        'MMDown
        '
        Me.MMDown.Image = CType(resources.GetObject("MMDown.Image"), System.Drawing.Image)
        Me.MMDown.Name = "MMDown"
        Me.MMDown.ShortcutKeyDisplayString = "Shift+Down"
        Me.MMDown.Size = New System.Drawing.Size(176, 22)
        Me.MMDown.Text = "Down"
        '
        'MMLeft
        '
        Me.MMLeft.Image = CType(resources.GetObject("MMLeft.Image"), System.Drawing.Image)
        Me.MMLeft.ImageTransparentColor = System.Drawing.Color.Black
        Me.MMLeft.Name = "MMLeft"
        Me.MMLeft.ShortcutKeyDisplayString = "Shift+Left"
        Me.MMLeft.Size = New System.Drawing.Size(176, 22)
        Me.MMLeft.Text = "Left"
        '
        'MMRight
        '
        Me.MMRight.Image = CType(resources.GetObject("MMRight.Image"), System.Drawing.Image)
        Me.MMRight.ImageTransparentColor = System.Drawing.Color.Black
        Me.MMRight.Name = "MMRight"
        Me.MMRight.ShortcutKeyDisplayString = "Shift+Right"
        Me.MMRight.Size = New System.Drawing.Size(176, 22)
        Me.MMRight.Text = "Right"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(173, 6)
        '
        'MMEditItem
        '
        Me.MMEditItem.Name = "MMEditItem"
        Me.MMEditItem.Size = New System.Drawing.Size(176, 22)
        Me.MMEditItem.Text = "&Item"
        '
        'MMinsert
        '
        Me.MMinsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMInsertItem, Me.MMInsertEntity, Me.MenuItem18, Me.MMInsertAttribute, Me.MMInsertDExpression, Me.MMInsertComments, Me.MMInsertReferenceFiles, Me.MMInsertGlobalReference, Me.MMInsertLocalRefernce, Me.MMinsertAlert})
        Me.MMinsert.Name = "MMinsert"
        Me.MMinsert.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.MMinsert.Size = New System.Drawing.Size(38, 20)
        Me.MMinsert.Text = "&Add"
        '
        'MMInsertItem
        '
        Me.MMInsertItem.Name = "MMInsertItem"
        Me.MMInsertItem.Size = New System.Drawing.Size(197, 22)
        Me.MMInsertItem.Text = "&Item"
        '
        'MMInsertEntity
        '
        Me.MMInsertEntity.Name = "MMInsertEntity"
        Me.MMInsertEntity.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.MMInsertEntity.Size = New System.Drawing.Size(197, 22)
        Me.MMInsertEntity.Text = "&Entity"
        Me.MMInsertEntity.Visible = False
        '
        'MenuItem18
        '
        Me.MenuItem18.Name = "MenuItem18"
        Me.MenuItem18.Size = New System.Drawing.Size(194, 6)
        '
        'MMInsertAttribute
        '
        Me.MMInsertAttribute.Enabled = False
        Me.MMInsertAttribute.Name = "MMInsertAttribute"
        Me.MMInsertAttribute.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.MMInsertAttribute.Size = New System.Drawing.Size(197, 22)
        Me.MMInsertAttribute.Text = "&Attribute"
        Me.MMInsertAttribute.Visible = False
        '
        'MMInsertDExpression
        '
        Me.MMInsertDExpression.Enabled = False
        Me.MMInsertDExpression.Name = "MMInsertDExpression"
        Me.MMInsertDExpression.Size = New System.Drawing.Size(197, 22)
        Me.MMInsertDExpression.Text = "&Rule"
        '
        'MMInsertComments
        '
        Me.MMInsertComments.Enabled = False
        Me.MMInsertComments.Image = My.Resources.comment_75
        Me.MMInsertComments.Name = "MMInsertComments"
        Me.MMInsertComments.Size = New System.Drawing.Size(197, 22)
        Me.MMInsertComments.Text = "&Note"
        '
        'MMInsertReferenceFiles
        '
        Me.MMInsertReferenceFiles.Enabled = False
        Me.MMInsertReferenceFiles.Image = My.Resources.file_75
        Me.MMInsertReferenceFiles.Name = "MMInsertReferenceFiles"
        Me.MMInsertReferenceFiles.Size = New System.Drawing.Size(197, 22)
        Me.MMInsertReferenceFiles.Text = "&File"
        '
        'MMInsertGlobalReference
        '
        Me.MMInsertGlobalReference.Enabled = False
        Me.MMInsertGlobalReference.Name = "MMInsertGlobalReference"
        Me.MMInsertGlobalReference.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.MMInsertGlobalReference.Size = New System.Drawing.Size(197, 22)
        Me.MMInsertGlobalReference.Text = "&Global Variable"
        '
        'MMInsertLocalRefernce
        '
        Me.MMInsertLocalRefernce.Enabled = False
        Me.MMInsertLocalRefernce.Name = "MMInsertLocalRefernce"
        Me.MMInsertLocalRefernce.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.MMInsertLocalRefernce.Size = New System.Drawing.Size(197, 22)
        Me.MMInsertLocalRefernce.Text = "&Local Variable"
        '
        'MMinsertAlert
        '
        Me.MMinsertAlert.Enabled = False
        Me.MMinsertAlert.Name = "MMinsertAlert"
        Me.MMinsertAlert.Size = New System.Drawing.Size(197, 22)
        Me.MMinsertAlert.Text = "Aler&t"
        '
        'MMView
        '
        Me.MMView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMRefresh, Me.MMExpandAll, Me.MMCollapseAll, Me.MMMLargeIcons, Me.MenuItem49, Me.ArrangementToolStripMenuItem, Me.MenuItem15, Me.PanelToolStripMenuItem, Me.ToolStripSeparator9, Me.MMTreeViewAttributes, Me.MMTreeViewFixedItems, Me.MMTreeViewFixedValues, Me.MMTreeViewLocals, Me.MMTreeViewGlobals, Me.MMShowAll, Me.MMHideAll})
        Me.MMView.Name = "MMView"
        Me.MMView.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.MMView.Size = New System.Drawing.Size(41, 20)
        Me.MMView.Text = "&View"
        '
        'MMRefresh
        '
        Me.MMRefresh.Image = CType(resources.GetObject("MMRefresh.Image"), System.Drawing.Image)
        Me.MMRefresh.Name = "MMRefresh"
        Me.MMRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.MMRefresh.Size = New System.Drawing.Size(151, 22)
        Me.MMRefresh.Text = "Refre&sh"
        '
        'MMExpandAll
        '
        Me.MMExpandAll.Image = CType(resources.GetObject("MMExpandAll.Image"), System.Drawing.Image)
        Me.MMExpandAll.Name = "MMExpandAll"
        Me.MMExpandAll.Size = New System.Drawing.Size(151, 22)
        Me.MMExpandAll.Text = "&Expand All"
        '
        'MMCollapseAll
        '
        Me.MMCollapseAll.Image = CType(resources.GetObject("MMCollapseAll.Image"), System.Drawing.Image)
        Me.MMCollapseAll.Name = "MMCollapseAll"
        Me.MMCollapseAll.Size = New System.Drawing.Size(151, 22)
        Me.MMCollapseAll.Text = "&Collapse All"
        '
        'MMMLargeIcons
        '
        Me.MMMLargeIcons.Name = "MMMLargeIcons"
        Me.MMMLargeIcons.Size = New System.Drawing.Size(151, 22)
        Me.MMMLargeIcons.Text = "Large Ic&ons"
        '
        'MenuItem49
        '
        Me.MenuItem49.Name = "MenuItem49"
        Me.MenuItem49.Size = New System.Drawing.Size(148, 6)
        '
        'ArrangementToolStripMenuItem
        '
        Me.ArrangementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMInfoView, Me.MMDocView, Me.DrawingToolStripMenuItem, Me.MMBrowserView, Me.MMRuleView})
        Me.ArrangementToolStripMenuItem.Name = "ArrangementToolStripMenuItem"
        Me.ArrangementToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.ArrangementToolStripMenuItem.Text = "Arrangement"
        '
        'MMInfoView
        '
        Me.MMInfoView.Name = "MMInfoView"
        Me.MMInfoView.Size = New System.Drawing.Size(155, 22)
        Me.MMInfoView.Text = "  &Info View"
        '
        'MMDocView
        '
        Me.MMDocView.Name = "MMDocView"
        Me.MMDocView.Size = New System.Drawing.Size(155, 22)
        Me.MMDocView.Text = "  &Doc View"
        '
        'DrawingToolStripMenuItem
        '
        Me.DrawingToolStripMenuItem.Name = "DrawingToolStripMenuItem"
        Me.DrawingToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.DrawingToolStripMenuItem.Text = "  &Drawing View"
        '
        'MMBrowserView
        '
        Me.MMBrowserView.Name = "MMBrowserView"
        Me.MMBrowserView.Size = New System.Drawing.Size(155, 22)
        Me.MMBrowserView.Text = "  &Browser View"
        '
        'MMRuleView
        '
        Me.MMRuleView.Name = "MMRuleView"
        Me.MMRuleView.Size = New System.Drawing.Size(155, 22)
        Me.MMRuleView.Text = "  Rule Vie&w"
        '
        'MenuItem15
        '
        Me.MenuItem15.Name = "MenuItem15"
        Me.MenuItem15.Size = New System.Drawing.Size(148, 6)
        '
        'PanelToolStripMenuItem
        '
        Me.PanelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMViewComments, Me.MMViewReferenceFile, Me.MMViewDerivation, Me.MMViewGlobalVars, Me.MMViewLocalVars, Me.MMViewDocument})
        Me.PanelToolStripMenuItem.Name = "PanelToolStripMenuItem"
        Me.PanelToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.PanelToolStripMenuItem.Text = "Panel"
        '
        'MMViewComments
        '
        Me.MMViewComments.Name = "MMViewComments"
        Me.MMViewComments.Size = New System.Drawing.Size(168, 22)
        Me.MMViewComments.Text = "&Notes"
        '
        'MMViewReferenceFile
        '
        Me.MMViewReferenceFile.Name = "MMViewReferenceFile"
        Me.MMViewReferenceFile.Size = New System.Drawing.Size(168, 22)
        Me.MMViewReferenceFile.Text = "&Files"
        '
        'MMViewDerivation
        '
        Me.MMViewDerivation.Name = "MMViewDerivation"
        Me.MMViewDerivation.Size = New System.Drawing.Size(168, 22)
        Me.MMViewDerivation.Text = "&Rules"
        '
        'MMViewGlobalVars
        '
        Me.MMViewGlobalVars.Name = "MMViewGlobalVars"
        Me.MMViewGlobalVars.Size = New System.Drawing.Size(168, 22)
        Me.MMViewGlobalVars.Text = "&Global Variables"
        '
        'MMViewLocalVars
        '
        Me.MMViewLocalVars.Name = "MMViewLocalVars"
        Me.MMViewLocalVars.Size = New System.Drawing.Size(168, 22)
        Me.MMViewLocalVars.Text = "  &Local Variables"
        '
        'MMViewDocument
        '
        Me.MMViewDocument.Name = "MMViewDocument"
        Me.MMViewDocument.Size = New System.Drawing.Size(168, 22)
        Me.MMViewDocument.Text = "Document &Viewer"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(148, 6)
        '
        'MMTreeViewAttributes
        '
        Me.MMTreeViewAttributes.CheckOnClick = True
        Me.MMTreeViewAttributes.Name = "MMTreeViewAttributes"
        Me.MMTreeViewAttributes.Size = New System.Drawing.Size(151, 22)
        Me.MMTreeViewAttributes.Text = "  Attributes"
        '
        'MMTreeViewFixedItems
        '
        Me.MMTreeViewFixedItems.CheckOnClick = True
        Me.MMTreeViewFixedItems.Name = "MMTreeViewFixedItems"
        Me.MMTreeViewFixedItems.Size = New System.Drawing.Size(151, 22)
        Me.MMTreeViewFixedItems.Text = "  Fixed Items"
        '
        'MMTreeViewLocals
        '
        Me.MMTreeViewLocals.CheckOnClick = True
        Me.MMTreeViewLocals.Name = "MMTreeViewLocals"
        Me.MMTreeViewLocals.Size = New System.Drawing.Size(151, 22)
        Me.MMTreeViewLocals.Text = "  Locals"
        '
        'MMTreeViewGlobals
        '
        Me.MMTreeViewGlobals.CheckOnClick = True
        Me.MMTreeViewGlobals.Name = "MMTreeViewGlobals"
        Me.MMTreeViewGlobals.Size = New System.Drawing.Size(151, 22)
        Me.MMTreeViewGlobals.Text = "  Globals"
        '
        'MMTreeViewFixedValues
        '
        Me.MMTreeViewFixedValues.CheckOnClick = True
        Me.MMTreeViewFixedValues.Name = "MMTreeViewFixedValues"
        Me.MMTreeViewFixedValues.Size = New System.Drawing.Size(151, 22)
        Me.MMTreeViewFixedValues.Text = "  Fixed Values"
        '
        'MMShowAll
        '
        Me.MMShowAll.Name = "MMShowAll"
        Me.MMShowAll.Size = New System.Drawing.Size(151, 22)
        Me.MMShowAll.Text = "  Show All"
        '
        'MMHideAll
        '
        Me.MMHideAll.Name = "MMHideAll"
        Me.MMHideAll.Size = New System.Drawing.Size(151, 22)
        Me.MMHideAll.Text = "  Hide All"
        '
        'MMReports
        '
        Me.MMReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMReportDraft, Me.MMReportSummary})
        Me.MMReports.Name = "MMReports"
        Me.MMReports.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.MMReports.Size = New System.Drawing.Size(57, 20)
        Me.MMReports.Text = "&Reports"
        '
        'MMReportDraft
        '
        Me.MMReportDraft.Name = "MMReportDraft"
        Me.MMReportDraft.Size = New System.Drawing.Size(153, 22)
        Me.MMReportDraft.Text = "Report &Builder"
        '
        'MMReportSummary
        '
        Me.MMReportSummary.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMReportsEntityTreeSummary, Me.MMReportsEntitySummary, Me.MMReportsAttributeSummary, Me.MMReportsDerivationSummary, Me.MMReportsGlobalVariables, Me.MMReportsLocalVariables, Me.MMReportsReferenceFiles, Me.ToolStripSeparator7, Me.MMEditReports})
        Me.MMReportSummary.Name = "MMReportSummary"
        Me.MMReportSummary.Size = New System.Drawing.Size(153, 22)
        Me.MMReportSummary.Text = "&Summary"
        '
        'MMReportsEntityTreeSummary
        '
        Me.MMReportsEntityTreeSummary.Name = "MMReportsEntityTreeSummary"
        Me.MMReportsEntityTreeSummary.Size = New System.Drawing.Size(138, 22)
        Me.MMReportsEntityTreeSummary.Text = "Entity &Tree"
        '
        'MMReportsEntitySummary
        '
        Me.MMReportsEntitySummary.Name = "MMReportsEntitySummary"
        Me.MMReportsEntitySummary.Size = New System.Drawing.Size(138, 22)
        Me.MMReportsEntitySummary.Text = "&Entity"
        '
        'MMReportsAttributeSummary
        '
        Me.MMReportsAttributeSummary.Name = "MMReportsAttributeSummary"
        Me.MMReportsAttributeSummary.Size = New System.Drawing.Size(138, 22)
        Me.MMReportsAttributeSummary.Text = "&Attribute"
        '
        'MMReportsDerivationSummary
        '
        Me.MMReportsDerivationSummary.Name = "MMReportsDerivationSummary"
        Me.MMReportsDerivationSummary.Size = New System.Drawing.Size(138, 22)
        Me.MMReportsDerivationSummary.Text = "&Rule"
        '
        'MMReportsGlobalVariables
        '
        Me.MMReportsGlobalVariables.Name = "MMReportsGlobalVariables"
        Me.MMReportsGlobalVariables.Size = New System.Drawing.Size(138, 22)
        Me.MMReportsGlobalVariables.Text = "&Global"
        '
        'MMReportsLocalVariables
        '
        Me.MMReportsLocalVariables.Name = "MMReportsLocalVariables"
        Me.MMReportsLocalVariables.Size = New System.Drawing.Size(138, 22)
        Me.MMReportsLocalVariables.Text = "&Local"
        '
        'MMReportsReferenceFiles
        '
        Me.MMReportsReferenceFiles.Name = "MMReportsReferenceFiles"
        Me.MMReportsReferenceFiles.Size = New System.Drawing.Size(138, 22)
        Me.MMReportsReferenceFiles.Text = "&Files"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(135, 6)
        '
        'MMEditReports
        '
        Me.MMEditReports.Image = CType(resources.GetObject("MMEditReports.Image"), System.Drawing.Image)
        Me.MMEditReports.ImageTransparentColor = System.Drawing.Color.Lime
        Me.MMEditReports.Name = "MMEditReports"
        Me.MMEditReports.Size = New System.Drawing.Size(138, 22)
        Me.MMEditReports.Text = "&Options"
        '
        'MenuItem11
        '
        Me.MenuItem11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMAlertManager, Me.MMSearch, Me.MMEditAltText, Me.MMDefineGlobalVariable, Me.MMViewXML, Me.ToolStripSeparator6, Me.MMOptions})
        Me.MenuItem11.Name = "MenuItem11"
        Me.MenuItem11.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.MenuItem11.Size = New System.Drawing.Size(44, 20)
        Me.MenuItem11.Text = "&Tools"
        '
        'MMAlertManager
        '
        Me.MMAlertManager.Image = CType(resources.GetObject("MMAlertManager.Image"), System.Drawing.Image)
        Me.MMAlertManager.Name = "MMAlertManager"
        Me.MMAlertManager.Size = New System.Drawing.Size(168, 22)
        Me.MMAlertManager.Text = "&Alert Manager"
        '
        'MMSearch
        '
        Me.MMSearch.Image = CType(resources.GetObject("MMSearch.Image"), System.Drawing.Image)
        Me.MMSearch.Name = "MMSearch"
        Me.MMSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.MMSearch.Size = New System.Drawing.Size(168, 22)
        Me.MMSearch.Text = "&Search"
        '
        'MMEditAltText
        '
        Me.MMEditAltText.Name = "MMEditAltText"
        Me.MMEditAltText.Size = New System.Drawing.Size(168, 22)
        Me.MMEditAltText.Text = "&Customize Text"
        '
        'MMDefineGlobalVariable
        '
        Me.MMDefineGlobalVariable.Name = "MMDefineGlobalVariable"
        Me.MMDefineGlobalVariable.Size = New System.Drawing.Size(168, 22)
        Me.MMDefineGlobalVariable.Text = "&Variable Manager"
        '
        'MMViewXML
        '
        Me.MMViewXML.Name = "MMViewXML"
        Me.MMViewXML.Size = New System.Drawing.Size(168, 22)
        Me.MMViewXML.Text = "&XML"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(165, 6)
        '
        'MMOptions
        '
        Me.MMOptions.Name = "MMOptions"
        Me.MMOptions.Size = New System.Drawing.Size(168, 22)
        Me.MMOptions.Text = "&Options..."
        '
        'MMHelp
        '
        Me.MMHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMHelpGettingStarted, Me.MMHelpSepGS, Me.MMHelpIndex, Me.MMTip, Me.MMHelpExamples, Me.MenuItem3, Me.MMKSSWebSite, Me.MenuItem13, Me.MMHelpAbout})
        Me.MMHelp.Name = "MMHelp"
        Me.MMHelp.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.MMHelp.Size = New System.Drawing.Size(40, 20)
        Me.MMHelp.Text = "&Help"
        '
        'MMHelpGettingStarted
        '
        Me.MMHelpGettingStarted.Name = "MMHelpGettingStarted"
        Me.MMHelpGettingStarted.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.MMHelpGettingStarted.Size = New System.Drawing.Size(225, 22)
        Me.MMHelpGettingStarted.Text = "&Getting Started"
        '
        'MMHelpSepGS
        '
        Me.MMHelpSepGS.Name = "MMHelpSepGS"
        Me.MMHelpSepGS.Size = New System.Drawing.Size(222, 6)
        '
        'MMHelpIndex
        '
        Me.MMHelpIndex.Image = CType(resources.GetObject("MMHelpIndex.Image"), System.Drawing.Image)
        Me.MMHelpIndex.Name = "MMHelpIndex"
        Me.MMHelpIndex.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.MMHelpIndex.Size = New System.Drawing.Size(225, 22)
        Me.MMHelpIndex.Text = "&Help and Support"
        '
        'MMTip
        '
        Me.MMTip.Name = "MMTip"
        Me.MMTip.Size = New System.Drawing.Size(225, 22)
        Me.MMTip.Text = "&What can I do with episTree?"
        '
        'MMHelpExamples
        '
        Me.MMHelpExamples.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMExample1, Me.MMExample2, Me.MMExample3, Me.MMExample4})
        Me.MMHelpExamples.Name = "MMHelpExamples"
        Me.MMHelpExamples.Size = New System.Drawing.Size(225, 22)
        Me.MMHelpExamples.Text = "&Examples"
        '
        'MMExample1
        '
        Me.MMExample1.Name = "MMExample1"
        Me.MMExample1.Size = New System.Drawing.Size(189, 22)
        Me.MMExample1.Text = "Project Management"
        '
        'MMExample2
        '
        Me.MMExample2.Name = "MMExample2"
        Me.MMExample2.Size = New System.Drawing.Size(189, 22)
        Me.MMExample2.Text = "Six Sigma"
        '
        'MMExample3
        '
        Me.MMExample3.Name = "MMExample3"
        Me.MMExample3.Size = New System.Drawing.Size(189, 22)
        Me.MMExample3.Text = "Wilderness Radio"
        '
        'MMExample4
        '
        Me.MMExample4.Name = "MMExample4"
        Me.MMExample4.Size = New System.Drawing.Size(189, 22)
        Me.MMExample4.Text = "Training Development"
        '
        'MenuItem3
        '
        Me.MenuItem3.Name = "MenuItem3"
        Me.MenuItem3.Size = New System.Drawing.Size(222, 6)
        '
        'MMKSSWebSite
        '
        Me.MMKSSWebSite.Name = "MMKSSWebSite"
        Me.MMKSSWebSite.Size = New System.Drawing.Size(225, 22)
        Me.MMKSSWebSite.Text = "&episTree Web Site"
        '
        'MenuItem13
        '
        Me.MenuItem13.Name = "MenuItem13"
        Me.MenuItem13.Size = New System.Drawing.Size(222, 6)
        '
        'MMHelpAbout
        '
        Me.MMHelpAbout.Name = "MMHelpAbout"
        Me.MMHelpAbout.Size = New System.Drawing.Size(225, 22)
        Me.MMHelpAbout.Text = "&About episTree"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMInsertItem, Me.CMInsertEntity, Me.MenuItem8, Me.CMInsertAttribute, Me.CMInsertDExpression, Me.CMInsertComments, Me.CMInsertReferenceFiles, Me.CMInsertGlobalVariables, Me.CMInsertLocalVariables, Me.CMInsertAlerts, Me.CMEditItem, Me.MenuItem2, Me.CMCut, Me.CMCopy, Me.CMPaste, Me.MenuItem63, Me.CMRename, Me.CMDelete, Me.MenuItem6, Me.CMUndo, Me.MenuItem7, Me.CMUP, Me.CMDown, Me.CMLeft, Me.CMRight, Me.MenuItem64, Me.CMDefineGlobalVariable, Me.AdminEditToolStripMenuItem})
        Me.ContextMenu1.Name = "ContextMenu1"
        Me.ContextMenu1.Size = New System.Drawing.Size(220, 524)
        '
        'CMInsertItem
        '
        Me.CMInsertItem.Name = "CMInsertItem"
        Me.CMInsertItem.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertItem.Text = "Add &Item"
        '
        'CMInsertEntity
        '
        Me.CMInsertEntity.Name = "CMInsertEntity"
        Me.CMInsertEntity.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.CMInsertEntity.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertEntity.Text = "Add &Entity"
        Me.CMInsertEntity.Visible = False
        '
        'MenuItem8
        '
        Me.MenuItem8.Name = "MenuItem8"
        Me.MenuItem8.Size = New System.Drawing.Size(216, 6)
        '
        'CMInsertAttribute
        '
        Me.CMInsertAttribute.Name = "CMInsertAttribute"
        Me.CMInsertAttribute.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.CMInsertAttribute.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertAttribute.Text = "Add &Attribute"
        Me.CMInsertAttribute.Visible = False
        '
        'CMInsertDExpression
        '
        Me.CMInsertDExpression.Name = "CMInsertDExpression"
        Me.CMInsertDExpression.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertDExpression.Text = "Add &Rule"
        '
        'CMInsertComments
        '
        Me.CMInsertComments.Image = My.Resources.comment_75
        Me.CMInsertComments.Name = "CMInsertComments"
        Me.CMInsertComments.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertComments.Text = "Add &Note"
        '
        'CMInsertReferenceFiles
        '
        Me.CMInsertReferenceFiles.Image = My.Resources.file_75
        Me.CMInsertReferenceFiles.Name = "CMInsertReferenceFiles"
        Me.CMInsertReferenceFiles.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertReferenceFiles.Text = "Add &File"
        '
        'CMInsertGlobalVariables
        '
        Me.CMInsertGlobalVariables.Name = "CMInsertGlobalVariables"
        Me.CMInsertGlobalVariables.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.CMInsertGlobalVariables.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertGlobalVariables.Text = "Add &Global Variable"
        '
        'CMInsertLocalVariables
        '
        Me.CMInsertLocalVariables.Name = "CMInsertLocalVariables"
        Me.CMInsertLocalVariables.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.CMInsertLocalVariables.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertLocalVariables.Text = "Add &Local Variable"
        '
        'CMInsertAlerts
        '
        Me.CMInsertAlerts.Name = "CMInsertAlerts"
        Me.CMInsertAlerts.ShowShortcutKeys = False
        Me.CMInsertAlerts.Size = New System.Drawing.Size(219, 22)
        Me.CMInsertAlerts.Text = "Add Alert"
        '
        'CMEditItem
        '
        Me.CMEditItem.Name = "CMEditItem"
        Me.CMEditItem.Size = New System.Drawing.Size(219, 22)
        Me.CMEditItem.Text = "Edit &Item"
        '
        'MenuItem2
        '
        Me.MenuItem2.Name = "MenuItem2"
        Me.MenuItem2.Size = New System.Drawing.Size(216, 6)
        '
        'CMCut
        '
        Me.CMCut.Image = CType(resources.GetObject("CMCut.Image"), System.Drawing.Image)
        Me.CMCut.Name = "CMCut"
        Me.CMCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CMCut.Size = New System.Drawing.Size(219, 22)
        Me.CMCut.Text = "Cu&t"
        '
        'CMCopy
        '
        Me.CMCopy.Image = CType(resources.GetObject("CMCopy.Image"), System.Drawing.Image)
        Me.CMCopy.Name = "CMCopy"
        Me.CMCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CMCopy.Size = New System.Drawing.Size(219, 22)
        Me.CMCopy.Text = "&Copy"
        '
        'CMPaste
        '
        Me.CMPaste.Image = CType(resources.GetObject("CMPaste.Image"), System.Drawing.Image)
        Me.CMPaste.Name = "CMPaste"
        Me.CMPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.CMPaste.Size = New System.Drawing.Size(219, 22)
        Me.CMPaste.Text = "&Paste"
        '
        'MenuItem63
        '
        Me.MenuItem63.Name = "MenuItem63"
        Me.MenuItem63.Size = New System.Drawing.Size(216, 6)
        '
        'CMRename
        '
        Me.CMRename.Name = "CMRename"
        Me.CMRename.Size = New System.Drawing.Size(219, 22)
        Me.CMRename.Text = "Rena&me"
        '
        'CMDelete
        '
        Me.CMDelete.Image = CType(resources.GetObject("CMDelete.Image"), System.Drawing.Image)
        Me.CMDelete.Name = "CMDelete"
        Me.CMDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMDelete.Size = New System.Drawing.Size(219, 22)
        Me.CMDelete.Text = "&Delete"
        '
        'MenuItem6
        '
        Me.MenuItem6.Name = "MenuItem6"
        Me.MenuItem6.Size = New System.Drawing.Size(216, 6)
        '
        'CMUndo
        '
        Me.CMUndo.Image = CType(resources.GetObject("CMUndo.Image"), System.Drawing.Image)
        Me.CMUndo.Name = "CMUndo"
        Me.CMUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.CMUndo.Size = New System.Drawing.Size(219, 22)
        Me.CMUndo.Text = "&Undo"
        '
        'MenuItem7
        '
        Me.MenuItem7.Name = "MenuItem7"
        Me.MenuItem7.Size = New System.Drawing.Size(216, 6)
        '
        'CMUP
        '
        Me.CMUP.Image = CType(resources.GetObject("CMUP.Image"), System.Drawing.Image)
        Me.CMUP.Name = "CMUP"
        Me.CMUP.ShortcutKeyDisplayString = "Shift+Up"
        Me.CMUP.Size = New System.Drawing.Size(219, 22)
        Me.CMUP.Text = "Up"
        '
        'CMDown
        '
        Me.CMDown.Image = CType(resources.GetObject("CMDown.Image"), System.Drawing.Image)
        Me.CMDown.Name = "CMDown"
        Me.CMDown.ShortcutKeyDisplayString = "Shift+Down"
        Me.CMDown.Size = New System.Drawing.Size(219, 22)
        Me.CMDown.Text = "Down"
        '
        'CMLeft
        '
        Me.CMLeft.Image = CType(resources.GetObject("CMLeft.Image"), System.Drawing.Image)
        Me.CMLeft.ImageTransparentColor = System.Drawing.Color.Black
        Me.CMLeft.Name = "CMLeft"
        Me.CMLeft.ShortcutKeyDisplayString = "Shift+Left"
        Me.CMLeft.Size = New System.Drawing.Size(219, 22)
        Me.CMLeft.Text = "Left"
        '
        'CMRight
        '
        Me.CMRight.Image = CType(resources.GetObject("CMRight.Image"), System.Drawing.Image)
        Me.CMRight.ImageTransparentColor = System.Drawing.Color.Black
        Me.CMRight.Name = "CMRight"
        Me.CMRight.ShortcutKeyDisplayString = "Shift+Right"
        Me.CMRight.Size = New System.Drawing.Size(219, 22)
        Me.CMRight.Text = "Right"
        '
        'MenuItem64
        '
        Me.MenuItem64.Name = "MenuItem64"
        Me.MenuItem64.Size = New System.Drawing.Size(216, 6)
        '
        'CMDefineGlobalVariable
        '
        Me.CMDefineGlobalVariable.Name = "CMDefineGlobalVariable"
        Me.CMDefineGlobalVariable.Size = New System.Drawing.Size(219, 22)
        Me.CMDefineGlobalVariable.Text = "&Variable Manager"
        '
        'AdminEditToolStripMenuItem
        '
        Me.AdminEditToolStripMenuItem.Name = "AdminEditToolStripMenuItem"
        Me.AdminEditToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.AdminEditToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.AdminEditToolStripMenuItem.Text = "Admin Edit"
        Me.AdminEditToolStripMenuItem.Visible = False
        '
        'MMDisplaySelText
        '
        Me.MMDisplaySelText.Name = "MMDisplaySelText"
        Me.MMDisplaySelText.Size = New System.Drawing.Size(32, 19)
        Me.MMDisplaySelText.Text = "Display selected text"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "kmm"
        '
        'tmrSave
        '
        Me.tmrSave.Enabled = True
        Me.tmrSave.Interval = 1000
        '
        'pnlSBar
        '
        Me.pnlSBar.Controls.Add(Me.ProgressBar1)
        Me.pnlSBar.Controls.Add(Me.StatusBar1)
        Me.pnlSBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSBar.Location = New System.Drawing.Point(0, 553)
        Me.pnlSBar.Name = "pnlSBar"
        Me.pnlSBar.Size = New System.Drawing.Size(962, 22)
        Me.pnlSBar.TabIndex = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(847, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(92, 16)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 1
        Me.ProgressBar1.Visible = False
        '
        'StatusBar1
        '
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusBar1.Location = New System.Drawing.Point(0, 0)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Entity, Me.Attribute, Me.Derivation, Me.Group, Me.Progress})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(962, 22)
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "StatusBar1"
        '
        'Entity
        '
        Me.Entity.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.Entity.Name = "Entity"
        Me.Entity.Width = 10
        '
        'Attribute
        '
        Me.Attribute.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.Attribute.Name = "Attribute"
        Me.Attribute.Width = 10
        '
        'Derivation
        '
        Me.Derivation.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.Derivation.Name = "Derivation"
        Me.Derivation.Width = 10
        '
        'Group
        '
        Me.Group.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.Group.Name = "Group"
        Me.Group.Width = 10
        '
        'Progress
        '
        Me.Progress.Name = "Progress"
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMain.Controls.Add(Me.pnlRight)
        Me.pnlMain.Controls.Add(Me.splTopVertical)
        Me.pnlMain.Controls.Add(Me.pnlPKM)
        Me.pnlMain.Controls.Add(Me.splHorizontal)
        Me.pnlMain.Controls.Add(Me.pnlBottom)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(229, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(733, 503)
        Me.pnlMain.TabIndex = 41
        '
        'pnlRight
        '
        Me.pnlRight.AutoSize = True
        Me.pnlRight.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlRight.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRight.Controls.Add(Me.pnlTopRightMid)
        Me.pnlRight.Controls.Add(Me.Splitter4)
        Me.pnlRight.Controls.Add(Me.pnlTopRightLower)
        Me.pnlRight.Controls.Add(Me.Splitter2)
        Me.pnlRight.Controls.Add(Me.pnlTopRightUpper)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(634, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(99, 497)
        Me.pnlRight.TabIndex = 43
        '
        'pnlTopRightMid
        '
        Me.pnlTopRightMid.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlTopRightMid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTopRightMid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopRightMid.Location = New System.Drawing.Point(0, NUMBEROFPROPRTIES)
        Me.pnlTopRightMid.Name = "pnlTopRightMid"
        Me.pnlTopRightMid.Size = New System.Drawing.Size(99, 235)
        Me.pnlTopRightMid.TabIndex = 2
        '
        'Splitter4
        '
        Me.Splitter4.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter4.Location = New System.Drawing.Point(0, 374)
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(99, 3)
        Me.Splitter4.TabIndex = 3
        Me.Splitter4.TabStop = False
        '
        'pnlTopRightLower
        '
        Me.pnlTopRightLower.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlTopRightLower.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTopRightLower.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopRightLower.Location = New System.Drawing.Point(0, 377)
        Me.pnlTopRightLower.Name = "pnlTopRightLower"
        Me.pnlTopRightLower.Size = New System.Drawing.Size(99, PANELTOPLOWERHEIGHT)
        Me.pnlTopRightLower.TabIndex = 2
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(0, PANELTOPUPPERHEIGHT)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(99, 3)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'pnlTopRightUpper
        '
        Me.pnlTopRightUpper.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlTopRightUpper.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTopRightUpper.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopRightUpper.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopRightUpper.Name = "pnlTopRightUpper"
        Me.pnlTopRightUpper.Size = New System.Drawing.Size(99, PANELTOPUPPERHEIGHT)
        Me.pnlTopRightUpper.TabIndex = 1
        '
        'splTopVertical
        '
        Me.splTopVertical.BackColor = System.Drawing.SystemColors.Control
        Me.splTopVertical.Location = New System.Drawing.Point(630, 0)
        Me.splTopVertical.Margin = New System.Windows.Forms.Padding(0)
        Me.splTopVertical.MinExtra = 0
        Me.splTopVertical.MinSize = 100
        Me.splTopVertical.Name = "splTopVertical"
        Me.splTopVertical.Size = New System.Drawing.Size(4, 497)
        Me.splTopVertical.TabIndex = 42
        Me.splTopVertical.TabStop = False
        '
        'pnlPKM
        '
        Me.pnlPKM.AutoScroll = True
        Me.pnlPKM.AutoScrollMinSize = New System.Drawing.Size(100, 100)
        Me.pnlPKM.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPKM.Controls.Add(Me.pnlPKMTV)
        Me.pnlPKM.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPKM.Location = New System.Drawing.Point(0, 0)
        Me.pnlPKM.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlPKM.Name = "pnlPKM"
        Me.pnlPKM.Size = New System.Drawing.Size(630, 497)
        Me.pnlPKM.TabIndex = 41
        '
        'pnlPKMTV
        '
        Me.pnlPKMTV.Controls.Add(Me.TabControl1)
        Me.pnlPKMTV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPKMTV.Location = New System.Drawing.Point(0, 0)
        Me.pnlPKMTV.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlPKMTV.Name = "pnlPKMTV"
        Me.pnlPKMTV.Size = New System.Drawing.Size(630, 497)
        Me.pnlPKMTV.TabIndex = 43
        '
        'TabControl1
        '
        Me.TabControl1.ContextMenuStrip = Me.ContextMenu2
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.HotTrack = True
        Me.TabControl1.ItemSize = New System.Drawing.Size(42, 24)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.MinimumSize = New System.Drawing.Size(100, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 0)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(630, 497)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabStop = False
        '
        'ContextMenu2
        '
        Me.ContextMenu2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CM2Save, Me.CM2Close})
        Me.ContextMenu2.Name = "ContextMenu2"
        Me.ContextMenu2.Size = New System.Drawing.Size(148, 48)
        '
        'CM2Save
        '
        Me.CM2Save.Image = CType(resources.GetObject("CM2Save.Image"), System.Drawing.Image)
        Me.CM2Save.Name = "CM2Save"
        Me.CM2Save.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.CM2Save.Size = New System.Drawing.Size(147, 22)
        Me.CM2Save.Text = "&Save"
        '
        'CM2Close
        '
        Me.CM2Close.Name = "CM2Close"
        Me.CM2Close.Size = New System.Drawing.Size(147, 22)
        Me.CM2Close.Text = "&Close"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ValueView1)
        Me.TabPage1.Controls.Add(Me.TabToolStrip)
        Me.TabPage1.Controls.Add(Me.TreeView1)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 28)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(622, 465)
        Me.TabPage1.TabIndex = 0
        '
        'ValueView1
        '
        Me.ValueView1.AutoScroll = True
        Me.ValueView1.BackColor = System.Drawing.SystemColors.Window
        Me.ValueView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ValueView1.Location = New System.Drawing.Point(157, 25)
        Me.ValueView1.MinimumSize = New System.Drawing.Size(80, 4)
        Me.ValueView1.Name = "ValueView1"
        Me.ValueView1.Size = New System.Drawing.Size(462, 437)
        Me.ValueView1.TabIndex = 2
        '
        'TabToolStrip
        '
        Me.TabToolStrip.CanOverflow = False
        Me.TabToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TabToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TreeToolStripLabel, Me.ToolStripSeparator8, Me.ValueToolStripLabel, Me.UomToolStripSeparator, Me.UOMToolStripLabel})
        Me.TabToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.TabToolStrip.Name = "TabToolStrip"
        Me.TabToolStrip.Size = New System.Drawing.Size(622, 25)
        Me.TabToolStrip.TabIndex = 0
        Me.TabToolStrip.Text = "ToolStrip1"
        '
        'TreeToolStripLabel
        '
        Me.TreeToolStripLabel.AutoSize = False
        Me.TreeToolStripLabel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewAttributesToolStripMenuItem, Me.ViewFixedItemsToolStripMenuItem, Me.ViewLocalsToolStripMenuItem, Me.ViewGlobalsToolStripMenuItem, Me.ViewFixedValuesToolStripMenuItem, Me.ViewAllToolStripMenuItem, Me.HideAllToolStripMenuItem})
        Me.TreeToolStripLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeToolStripLabel.Name = "TreeToolStripLabel"
        Me.TreeToolStripLabel.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.TreeToolStripLabel.Size = New System.Drawing.Size(150, 22)
        Me.TreeToolStripLabel.Text = "Entity Tree"
        Me.TreeToolStripLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ViewAttributesToolStripMenuItem
        '
        Me.ViewAttributesToolStripMenuItem.CheckOnClick = True
        Me.ViewAttributesToolStripMenuItem.Name = "ViewAttributesToolStripMenuItem"
        Me.ViewAttributesToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ViewAttributesToolStripMenuItem.Text = "View Attributes"
        '
        'ViewFixedItemsToolStripMenuItem
        '
        Me.ViewFixedItemsToolStripMenuItem.CheckOnClick = True
        Me.ViewFixedItemsToolStripMenuItem.Name = "ViewFixedItemsToolStripMenuItem"
        Me.ViewFixedItemsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ViewFixedItemsToolStripMenuItem.Text = "View Fixed Items"
        '
        'ViewLocalsToolStripMenuItem
        '
        Me.ViewLocalsToolStripMenuItem.CheckOnClick = True
        Me.ViewLocalsToolStripMenuItem.Name = "ViewLocalsToolStripMenuItem"
        Me.ViewLocalsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ViewLocalsToolStripMenuItem.Text = "View Locals"
        '
        'ViewGlobalsToolStripMenuItem
        '
        Me.ViewGlobalsToolStripMenuItem.CheckOnClick = True
        Me.ViewGlobalsToolStripMenuItem.Name = "ViewGlobalsToolStripMenuItem"
        Me.ViewGlobalsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ViewGlobalsToolStripMenuItem.Text = "View Globals"
        '
        'ViewFixedValuesToolStripMenuItem
        '
        Me.ViewFixedValuesToolStripMenuItem.CheckOnClick = True
        Me.ViewFixedValuesToolStripMenuItem.Name = "ViewFixedValuesToolStripMenuItem"
        Me.ViewFixedValuesToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ViewFixedValuesToolStripMenuItem.Text = "View Fixed Values"
        '
        'ViewAllToolStripMenuItem
        '
        Me.ViewAllToolStripMenuItem.Name = "ViewAllToolStripMenuItem"
        Me.ViewAllToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ViewAllToolStripMenuItem.Text = "View All"
        '
        'HideAllToolStripMenuItem
        '
        Me.HideAllToolStripMenuItem.Name = "HideAllToolStripMenuItem"
        Me.HideAllToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.HideAllToolStripMenuItem.Text = "Hide All"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ValueToolStripLabel
        '
        Me.ValueToolStripLabel.AutoSize = False
        Me.ValueToolStripLabel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewUOMToolStripMenuItem})
        Me.ValueToolStripLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ValueToolStripLabel.Name = "ValueToolStripLabel"
        Me.ValueToolStripLabel.Size = New System.Drawing.Size(66, 22)
        Me.ValueToolStripLabel.Text = "Value"
        Me.ValueToolStripLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ViewUOMToolStripMenuItem
        '
        Me.ViewUOMToolStripMenuItem.CheckOnClick = True
        Me.ViewUOMToolStripMenuItem.Name = "ViewUOMToolStripMenuItem"
        Me.ViewUOMToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.ViewUOMToolStripMenuItem.Text = "View &UOM"
        '
        'UomToolStripSeparator
        '
        Me.UomToolStripSeparator.Name = "UomToolStripSeparator"
        Me.UomToolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'UOMToolStripLabel
        '
        Me.UOMToolStripLabel.AutoSize = False
        Me.UOMToolStripLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.UOMToolStripLabel.Name = "UOMToolStripLabel"
        Me.UOMToolStripLabel.Size = New System.Drawing.Size(32, 22)
        Me.UOMToolStripLabel.Text = "UOM"
        Me.UOMToolStripLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TreeView1.ContextMenuStrip = Me.ContextMenu1
        Me.TreeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.HotTracking = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 24)
        Me.TreeView1.Margin = New System.Windows.Forms.Padding(0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(150, 440)
        Me.TreeView1.TabIndex = 1
        '
        'splHorizontal
        '
        Me.splHorizontal.BackColor = System.Drawing.SystemColors.Control
        Me.splHorizontal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splHorizontal.Location = New System.Drawing.Point(0, 497)
        Me.splHorizontal.Name = "splHorizontal"
        Me.splHorizontal.Size = New System.Drawing.Size(733, 3)
        Me.splHorizontal.TabIndex = 1
        Me.splHorizontal.TabStop = False
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.pnlBottomMid)
        Me.pnlBottom.Controls.Add(Me.Splitter1)
        Me.pnlBottom.Controls.Add(Me.pnlBottomRight)
        Me.pnlBottom.Controls.Add(Me.Splitter3)
        Me.pnlBottom.Controls.Add(Me.pnlBottomLeft)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 500)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(733, 3)
        Me.pnlBottom.TabIndex = 39
        '
        'pnlBottomMid
        '
        Me.pnlBottomMid.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlBottomMid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottomMid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottomMid.Location = New System.Drawing.Point(227, 0)
        Me.pnlBottomMid.Name = "pnlBottomMid"
        Me.pnlBottomMid.Size = New System.Drawing.Size(295, 3)
        Me.pnlBottomMid.TabIndex = 1
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(522, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 3)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'pnlBottomRight
        '
        Me.pnlBottomRight.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlBottomRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottomRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBottomRight.Location = New System.Drawing.Point(525, 0)
        Me.pnlBottomRight.Name = "pnlBottomRight"
        Me.pnlBottomRight.Size = New System.Drawing.Size(208, 3)
        Me.pnlBottomRight.TabIndex = 2
        '
        'Splitter3
        '
        Me.Splitter3.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter3.Location = New System.Drawing.Point(224, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(3, 3)
        Me.Splitter3.TabIndex = 1
        Me.Splitter3.TabStop = False
        '
        'pnlBottomLeft
        '
        Me.pnlBottomLeft.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlBottomLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottomLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlBottomLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlBottomLeft.Name = "pnlBottomLeft"
        Me.pnlBottomLeft.Size = New System.Drawing.Size(224, 3)
        Me.pnlBottomLeft.TabIndex = 3
        '
        'pnlTaskPane
        '
        Me.pnlTaskPane.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTaskPane.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTaskPane.Controls.Add(Me.pnlTaskPaneHeader)
        Me.pnlTaskPane.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTaskPane.Location = New System.Drawing.Point(0, 0)
        Me.pnlTaskPane.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlTaskPane.MinimumSize = New System.Drawing.Size(100, 0)
        Me.pnlTaskPane.Name = "pnlTaskPane"
        Me.pnlTaskPane.Size = New System.Drawing.Size(225, 503)
        Me.pnlTaskPane.TabIndex = 42
        '
        'pnlTaskPaneHeader
        '
        Me.pnlTaskPaneHeader.AutoSize = True
        Me.pnlTaskPaneHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlTaskPaneHeader.Controls.Add(Me.tsTaskPane)
        Me.pnlTaskPaneHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTaskPaneHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlTaskPaneHeader.Name = "pnlTaskPaneHeader"
        Me.pnlTaskPaneHeader.Size = New System.Drawing.Size(221, 25)
        Me.pnlTaskPaneHeader.TabIndex = 4
        '
        'tsTaskPane
        '
        Me.tsTaskPane.AllowDrop = True
        Me.tsTaskPane.AutoSize = False
        Me.tsTaskPane.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTaskPane.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdCloseTaskPane, Me.TaskPaneStripSplitButton})
        Me.tsTaskPane.Location = New System.Drawing.Point(0, 0)
        Me.tsTaskPane.Name = "tsTaskPane"
        Me.tsTaskPane.Padding = New System.Windows.Forms.Padding(0)
        Me.tsTaskPane.Size = New System.Drawing.Size(221, 25)
        Me.tsTaskPane.Stretch = True
        Me.tsTaskPane.TabIndex = 0
        '
        'cmdCloseTaskPane
        '
        Me.cmdCloseTaskPane.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdCloseTaskPane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdCloseTaskPane.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseTaskPane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCloseTaskPane.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdCloseTaskPane.Name = "cmdCloseTaskPane"
        Me.cmdCloseTaskPane.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.cmdCloseTaskPane.Size = New System.Drawing.Size(23, 25)
        Me.cmdCloseTaskPane.Text = "X"
        Me.cmdCloseTaskPane.ToolTipText = "Close the wizard"
        '
        'TaskPaneStripSplitButton
        '
        Me.TaskPaneStripSplitButton.AutoSize = False
        Me.TaskPaneStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TaskPaneStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GettingStartedToolStripMenuItem1, Me.ReportsToolStripMenuItem})
        Me.TaskPaneStripSplitButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TaskPaneStripSplitButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TaskPaneStripSplitButton.Image = CType(resources.GetObject("TaskPaneStripSplitButton.Image"), System.Drawing.Image)
        Me.TaskPaneStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TaskPaneStripSplitButton.Name = "TaskPaneStripSplitButton"
        Me.TaskPaneStripSplitButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.TaskPaneStripSplitButton.Size = New System.Drawing.Size(99, 22)
        Me.TaskPaneStripSplitButton.Text = "Report Builder"
        Me.TaskPaneStripSplitButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GettingStartedToolStripMenuItem1
        '
        Me.GettingStartedToolStripMenuItem1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GettingStartedToolStripMenuItem1.Name = "GettingStartedToolStripMenuItem1"
        Me.GettingStartedToolStripMenuItem1.Size = New System.Drawing.Size(165, 22)
        Me.GettingStartedToolStripMenuItem1.Text = "Getting &Started"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.Checked = True
        Me.ReportsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ReportsToolStripMenuItem.Text = "Report Builder"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'tmrTips
        '
        Me.tmrTips.Interval = 200
        '
        'pnlBase
        '
        Me.pnlBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBase.Controls.Add(Me.pnlMain)
        Me.pnlBase.Controls.Add(Me.splTaskPane)
        Me.pnlBase.Controls.Add(Me.pnlTaskPane)
        Me.pnlBase.Location = New System.Drawing.Point(0, 50)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(962, 503)
        Me.pnlBase.TabIndex = 42
        '
        'splTaskPane
        '
        Me.splTaskPane.Location = New System.Drawing.Point(225, 0)
        Me.splTaskPane.Margin = New System.Windows.Forms.Padding(0)
        Me.splTaskPane.MinSize = 0
        Me.splTaskPane.Name = "splTaskPane"
        Me.splTaskPane.Size = New System.Drawing.Size(4, 503)
        Me.splTaskPane.TabIndex = 43
        Me.splTaskPane.TabStop = False
        '
        'ToolBar1
        '
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolBar1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.SaveAllToolStripButton, Me.toolStripSeparator, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.toolStripSeparator1, Me.UndoToolStripButton, Me.ToolStripSeparator2, Me.DeleteToolStripButton, Me.UpToolStripButton, Me.DownToolStripButton, Me.LeftToolStripButton, Me.RightToolStripButton, Me.ExpandToolStripButton, Me.CollapseToolStripButton, Me.SearchToolStripButton, Me.ToolStripSeparator3, Me.RefreshToolStripButton, Me.ToolStripSeparator4, Me.HelpToolStripButton, Me.cmdClose, Me.cboLayout})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 24)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(962, 25)
        Me.ToolBar1.Stretch = True
        Me.ToolBar1.TabIndex = 1
        Me.ToolBar1.Text = "ToolStrip1"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.AutoSize = False
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "&New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.AutoSize = False
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.AutoSize = False
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'SaveAllToolStripButton
        '
        Me.SaveAllToolStripButton.AutoSize = False
        Me.SaveAllToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveAllToolStripButton.Image = CType(resources.GetObject("SaveAllToolStripButton.Image"), System.Drawing.Image)
        Me.SaveAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveAllToolStripButton.Name = "SaveAllToolStripButton"
        Me.SaveAllToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveAllToolStripButton.Text = "ToolStripButton1"
        Me.SaveAllToolStripButton.ToolTipText = "Save All"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.AutoSize = False
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CutToolStripButton.Text = "C&ut"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.AutoSize = False
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "&Copy"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.AutoSize = False
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PasteToolStripButton.Text = "&Paste"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'UndoToolStripButton
        '
        Me.UndoToolStripButton.AutoSize = False
        Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UndoToolStripButton.Image = CType(resources.GetObject("UndoToolStripButton.Image"), System.Drawing.Image)
        Me.UndoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UndoToolStripButton.Name = "UndoToolStripButton"
        Me.UndoToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UndoToolStripButton.Text = "&Undo"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.AutoSize = False
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteToolStripButton.Text = "&Delete"
        Me.DeleteToolStripButton.ToolTipText = "Delete"
        '
        'UpToolStripButton
        '
        Me.UpToolStripButton.AutoSize = False
        Me.UpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UpToolStripButton.Image = CType(resources.GetObject("UpToolStripButton.Image"), System.Drawing.Image)
        Me.UpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpToolStripButton.Name = "UpToolStripButton"
        Me.UpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UpToolStripButton.Text = "&Up"
        '
        'DownToolStripButton
        '
        Me.DownToolStripButton.AutoSize = False
        Me.DownToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DownToolStripButton.Image = CType(resources.GetObject("DownToolStripButton.Image"), System.Drawing.Image)
        Me.DownToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DownToolStripButton.Name = "DownToolStripButton"
        Me.DownToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DownToolStripButton.Text = "&Down"
        '
        'LeftToolStripButton
        '
        Me.LeftToolStripButton.AutoSize = False
        Me.LeftToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LeftToolStripButton.Image = CType(resources.GetObject("LeftToolStripButton.Image"), System.Drawing.Image)
        Me.LeftToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.LeftToolStripButton.Name = "LeftToolStripButton"
        Me.LeftToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.LeftToolStripButton.Text = "&Left"
        Me.LeftToolStripButton.ToolTipText = "Left"
        '
        'RightToolStripButton
        '
        Me.RightToolStripButton.AutoSize = False
        Me.RightToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RightToolStripButton.Image = CType(resources.GetObject("RightToolStripButton.Image"), System.Drawing.Image)
        Me.RightToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.RightToolStripButton.Name = "RightToolStripButton"
        Me.RightToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RightToolStripButton.Text = "&Right"
        Me.RightToolStripButton.ToolTipText = "Right"
        '
        'ExpandToolStripButton
        '
        Me.ExpandToolStripButton.AutoSize = False
        Me.ExpandToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExpandToolStripButton.Image = CType(resources.GetObject("ExpandToolStripButton.Image"), System.Drawing.Image)
        Me.ExpandToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExpandToolStripButton.Name = "ExpandToolStripButton"
        Me.ExpandToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ExpandToolStripButton.Text = "E&xpand All"
        Me.ExpandToolStripButton.ToolTipText = "Expand All"
        '
        'CollapseToolStripButton
        '
        Me.CollapseToolStripButton.AutoSize = False
        Me.CollapseToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CollapseToolStripButton.Image = CType(resources.GetObject("CollapseToolStripButton.Image"), System.Drawing.Image)
        Me.CollapseToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CollapseToolStripButton.Name = "CollapseToolStripButton"
        Me.CollapseToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CollapseToolStripButton.Text = "Colla&pse All"
        Me.CollapseToolStripButton.ToolTipText = "Contract All"
        '
        'SearchToolStripButton
        '
        Me.SearchToolStripButton.AutoSize = False
        Me.SearchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SearchToolStripButton.Image = CType(resources.GetObject("SearchToolStripButton.Image"), System.Drawing.Image)
        Me.SearchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SearchToolStripButton.Name = "SearchToolStripButton"
        Me.SearchToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SearchToolStripButton.Text = "&Search"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'RefreshToolStripButton
        '
        Me.RefreshToolStripButton.AutoSize = False
        Me.RefreshToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefreshToolStripButton.Image = CType(resources.GetObject("RefreshToolStripButton.Image"), System.Drawing.Image)
        Me.RefreshToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.RefreshToolStripButton.Name = "RefreshToolStripButton"
        Me.RefreshToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RefreshToolStripButton.Text = "&Refresh"
        Me.RefreshToolStripButton.ToolTipText = "Refresh"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.AutoSize = False
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "He&lp"
        '
        'cmdClose
        '
        Me.cmdClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdClose.AutoSize = False
        Me.cmdClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdClose.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.cmdClose.Size = New System.Drawing.Size(16, 16)
        Me.cmdClose.Text = "X"
        Me.cmdClose.ToolTipText = "Close the current model"
        '
        'cboLayout
        '
        Me.cboLayout.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cboLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLayout.Name = "cboLayout"
        Me.cboLayout.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.cboLayout.Size = New System.Drawing.Size(100, 25)
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(962, 526)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(962, 575)
        Me.ToolStripContainer1.TabIndex = 45
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolBar1)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMFile, Me.MMEdit, Me.MMinsert, Me.MMView, Me.MMReports, Me.MenuItem11, Me.MMexchInteractions, Me.MMHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(962, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MMexchInteractions
        '
        Me.MMexchInteractions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMexchCDF_Clear, Me.MMexchBlockDiagram, Me.MMexchAP212, Me.MMexchSVG_display, Me.ImportSketchToolStripMenuItem, Me.ImportAP214ToolStripMenuItem, Me.MMexchAP214_CAD_Model, Me.InteractionsToolStripMenuItem, Me.GeometricDisplayToolStripMenuItem, Me.ImportPLCSAP239ToolStripMenuItem, Me.ExportToPLCSAP239ToolStripMenuItem})
        Me.MMexchInteractions.Name = "MMexchInteractions"
        Me.MMexchInteractions.Size = New System.Drawing.Size(66, 20)
        Me.MMexchInteractions.Text = "Exchange"
        '
        'MMexchCDF_Clear
        '
        Me.MMexchCDF_Clear.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearCDFToolStripMenuItem, Me.MMexchCDF_All, Me.MMexchCDF_DXF, Me.MMexchCDF_AP212, Me.MMexchCDF_SVG, Me.MMexchCDF_AP214, Me.MMexchFromCDF_AP214})
        Me.MMexchCDF_Clear.Name = "MMexchCDF_Clear"
        Me.MMexchCDF_Clear.Size = New System.Drawing.Size(200, 22)
        Me.MMexchCDF_Clear.Text = "Design File (CDF)"
        '
        'ClearCDFToolStripMenuItem
        '
        Me.ClearCDFToolStripMenuItem.Name = "ClearCDFToolStripMenuItem"
        Me.ClearCDFToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ClearCDFToolStripMenuItem.Text = "Clear CDF"
        '
        'MMexchCDF_All
        '
        Me.MMexchCDF_All.Name = "MMexchCDF_All"
        Me.MMexchCDF_All.Size = New System.Drawing.Size(175, 22)
        Me.MMexchCDF_All.Text = "All Formats"
        '
        'MMexchCDF_DXF
        '
        Me.MMexchCDF_DXF.Name = "MMexchCDF_DXF"
        Me.MMexchCDF_DXF.Size = New System.Drawing.Size(175, 22)
        Me.MMexchCDF_DXF.Text = "DXF: 2D Schematic"
        '
        'MMexchCDF_AP212
        '
        Me.MMexchCDF_AP212.Name = "MMexchCDF_AP212"
        Me.MMexchCDF_AP212.Size = New System.Drawing.Size(175, 22)
        Me.MMexchCDF_AP212.Text = "AP212"
        '
        'MMexchCDF_SVG
        '
        Me.MMexchCDF_SVG.Enabled = False
        Me.MMexchCDF_SVG.Name = "MMexchCDF_SVG"
        Me.MMexchCDF_SVG.Size = New System.Drawing.Size(175, 22)
        Me.MMexchCDF_SVG.Text = "SVG"
        '
        'MMexchCDF_AP214
        '
        Me.MMexchCDF_AP214.Name = "MMexchCDF_AP214"
        Me.MMexchCDF_AP214.Size = New System.Drawing.Size(175, 22)
        Me.MMexchCDF_AP214.Text = "To CDF AP214"
        '
        'MMexchFromCDF_AP214
        '
        Me.MMexchFromCDF_AP214.Enabled = False
        Me.MMexchFromCDF_AP214.Name = "MMexchFromCDF_AP214"
        Me.MMexchFromCDF_AP214.Size = New System.Drawing.Size(175, 22)
        Me.MMexchFromCDF_AP214.Text = "From CDF AP214"
        '
        'MMexchBlockDiagram
        '
        Me.MMexchBlockDiagram.Name = "MMexchBlockDiagram"
        Me.MMexchBlockDiagram.Size = New System.Drawing.Size(200, 22)
        Me.MMexchBlockDiagram.Text = "2D Schematic: AutoCAD"
        '
        'MMexchAP212
        '
        Me.MMexchAP212.Name = "MMexchAP212"
        Me.MMexchAP212.Size = New System.Drawing.Size(200, 22)
        Me.MMexchAP212.Text = "AP212: ARMFile"
        '
        'MMexchSVG_display
        '
        Me.MMexchSVG_display.Enabled = False
        Me.MMexchSVG_display.Name = "MMexchSVG_display"
        Me.MMexchSVG_display.Size = New System.Drawing.Size(200, 22)
        Me.MMexchSVG_display.Text = "SVG display"
        '
        'ImportSketchToolStripMenuItem
        '
        Me.ImportSketchToolStripMenuItem.Name = "ImportSketchToolStripMenuItem"
        Me.ImportSketchToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ImportSketchToolStripMenuItem.Text = "Import Sketch"
        '
        'ImportAP214ToolStripMenuItem
        '
        Me.ImportAP214ToolStripMenuItem.Name = "ImportAP214ToolStripMenuItem"
        Me.ImportAP214ToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ImportAP214ToolStripMenuItem.Text = "Import AP214"
        '
        'MMexchAP214_CAD_Model
        '
        Me.MMexchAP214_CAD_Model.Name = "MMexchAP214_CAD_Model"
        Me.MMexchAP214_CAD_Model.Size = New System.Drawing.Size(200, 22)
        Me.MMexchAP214_CAD_Model.Text = "AP214: CAD Model"
        '
        'InteractionsToolStripMenuItem
        '
        Me.InteractionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMexchCreate_Cable})
        Me.InteractionsToolStripMenuItem.Name = "InteractionsToolStripMenuItem"
        Me.InteractionsToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.InteractionsToolStripMenuItem.Text = "Interactions"
        '
        'MMexchCreate_Cable
        '
        Me.MMexchCreate_Cable.Name = "MMexchCreate_Cable"
        Me.MMexchCreate_Cable.Size = New System.Drawing.Size(148, 22)
        Me.MMexchCreate_Cable.Text = "Create Cable"
        '
        'GeometricDisplayToolStripMenuItem
        '
        Me.GeometricDisplayToolStripMenuItem.Name = "GeometricDisplayToolStripMenuItem"
        Me.GeometricDisplayToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.GeometricDisplayToolStripMenuItem.Text = "Geometric Display"
        '
        'ImportPLCSAP239ToolStripMenuItem
        '
        Me.ImportPLCSAP239ToolStripMenuItem.Name = "ImportPLCSAP239ToolStripMenuItem"
        Me.ImportPLCSAP239ToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ImportPLCSAP239ToolStripMenuItem.Text = "Import PLCS (AP239)"
        '
        'ExportToPLCSAP239ToolStripMenuItem
        '
        Me.ExportToPLCSAP239ToolStripMenuItem.Name = "ExportToPLCSAP239ToolStripMenuItem"
        Me.ExportToPLCSAP239ToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ExportToPLCSAP239ToolStripMenuItem.Text = "Export to PLCS (AP239)"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "Select the folder where episTree will bundle the knowledge base."
        '
        'frmPKMMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(962, 575)
        Me.Controls.Add(Me.pnlSBar)
        Me.Controls.Add(Me.pnlBase)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(250, 250)
        Me.Name = "frmPKMMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = MessageTitle
        Me.ContextMenu1.ResumeLayout(False)
        Me.pnlSBar.ResumeLayout(False)
        CType(Me.Entity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Attribute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Derivation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Progress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlRight.ResumeLayout(False)
        Me.pnlPKM.ResumeLayout(False)
        Me.pnlPKMTV.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ContextMenu2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabToolStrip.ResumeLayout(False)
        Me.TabToolStrip.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTaskPane.ResumeLayout(False)
        Me.pnlTaskPane.PerformLayout()
        Me.pnlTaskPaneHeader.ResumeLayout(False)
        Me.tsTaskPane.ResumeLayout(False)
        Me.tsTaskPane.PerformLayout()
        Me.pnlBase.ResumeLayout(False)
        Me.ToolBar1.ResumeLayout(False)
        Me.ToolBar1.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MMFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BundleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnbundleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MMWebShare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MMExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MMEditItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInsertItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMExpandAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMCollapseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrangementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DrawingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMBrowserView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMViewComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMViewReferenceFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMViewDerivation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMViewGlobalVars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMViewLocalVars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMViewDocument As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MMTreeViewAttributes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMTreeViewFixedItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMTreeViewLocals As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMTreeViewGlobals As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMTreeViewFixedValues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMShowAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMHideAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportDraft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportsAttributeSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportsDerivationSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportsGlobalVariables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportsLocalVariables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportsReferenceFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MMEditReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMHelpGettingStarted As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMHelpIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertEntity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertDExpression As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertReferenceFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertGlobalVariables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertLocalVariables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMEditItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdminEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMDisplaySelText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tmrSave As System.Windows.Forms.Timer
    Private WithEvents pnlSBar As System.Windows.Forms.Panel
    Private WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Private WithEvents Entity As System.Windows.Forms.StatusBarPanel
    Private WithEvents Attribute As System.Windows.Forms.StatusBarPanel
    Private WithEvents Derivation As System.Windows.Forms.StatusBarPanel
    Private WithEvents Group As System.Windows.Forms.StatusBarPanel
    Private WithEvents Progress As System.Windows.Forms.StatusBarPanel
    Private WithEvents pnlMain As System.Windows.Forms.Panel
    Private WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pnlTopRightMid As System.Windows.Forms.Panel
    Private WithEvents Splitter4 As System.Windows.Forms.Splitter
    Friend WithEvents pnlTopRightLower As System.Windows.Forms.Panel
    Private WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents pnlTopRightUpper As System.Windows.Forms.Panel
    Private WithEvents splTopVertical As System.Windows.Forms.Splitter
    Private WithEvents pnlPKM As System.Windows.Forms.Panel
    Private WithEvents pnlPKMTV As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Private WithEvents TabPage1 As System.Windows.Forms.TabPage
    Private WithEvents ValueView1 As brilaNo.ValueView
    Private WithEvents TabToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents TreeToolStripLabel As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ViewAttributesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewFixedItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLocalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewGlobalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewFixedValuesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ViewAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents HideAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ValueToolStripLabel As System.Windows.Forms.ToolStripDropDownButton
    Private WithEvents ViewUOMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents UomToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Private WithEvents UOMToolStripLabel As System.Windows.Forms.ToolStripLabel
    Private WithEvents TreeView1 As System.Windows.Forms.TreeView
    Private WithEvents splHorizontal As System.Windows.Forms.Splitter
    Private WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomMid As System.Windows.Forms.Panel
    Private WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlBottomRight As System.Windows.Forms.Panel
    Private WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents pnlBottomLeft As System.Windows.Forms.Panel
    Private WithEvents pnlTaskPane As System.Windows.Forms.Panel
    Private WithEvents pnlTaskPaneHeader As System.Windows.Forms.Panel
    Private WithEvents tsTaskPane As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdCloseTaskPane As System.Windows.Forms.ToolStripButton
    Private WithEvents TaskPaneStripSplitButton As System.Windows.Forms.ToolStripDropDownButton
    Private WithEvents GettingStartedToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Private WithEvents tmrTips As System.Windows.Forms.Timer
    Private WithEvents pnlBase As System.Windows.Forms.Panel
    Private WithEvents splTaskPane As System.Windows.Forms.Splitter
    Private WithEvents ToolBar1 As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveAllToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DownToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LeftToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RightToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExpandToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CollapseToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SearchToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents RefreshToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboLayout As System.Windows.Forms.ToolStripComboBox
    Private WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Private WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ImportSketchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportAP214ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeometricDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportPLCSAP239ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToPLCSAP239ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
