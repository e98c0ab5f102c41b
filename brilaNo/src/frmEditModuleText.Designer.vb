<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditModuleText
    Inherits System.Windows.Forms.Form

    Friend WithEvents ItemEditor As System.Windows.Forms.TabPage
    Friend WithEvents TabControl5 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents IE_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage19 As System.Windows.Forms.TabPage
    Friend WithEvents IE_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditModuleText))
        Me.ModuleTabControl = New System.Windows.Forms.TabControl
        Me.MainModuleTab = New System.Windows.Forms.TabPage
        Me.ControlTab = New System.Windows.Forms.TabControl
        Me.ControlsTab = New System.Windows.Forms.TabPage
        Me.MM_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.MessagesTab = New System.Windows.Forms.TabPage
        Me.MM_MessagesflexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.FileViewerTab = New System.Windows.Forms.TabPage
        Me.FileViewerTabControl = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.FV_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.FV_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.FindGroupsTab = New System.Windows.Forms.TabPage
        Me.FindGroupsTabControl = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.FG_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.FG_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.AboutKMTab = New System.Windows.Forms.TabPage
        Me.AboutKMTabControl = New System.Windows.Forms.TabControl
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.AKM_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.AKM_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.SearchTab = New System.Windows.Forms.TabPage
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.S_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.S_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ReportOptsTab = New System.Windows.Forms.TabPage
        Me.ReportOptionsTabControl = New System.Windows.Forms.TabControl
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.R_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.R_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.VarDefTab = New System.Windows.Forms.TabPage
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage11 = New System.Windows.Forms.TabPage
        Me.VD_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage12 = New System.Windows.Forms.TabPage
        Me.VD_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlGridTab = New System.Windows.Forms.TabPage
        Me.TabControl3 = New System.Windows.Forms.TabControl
        Me.TabPage13 = New System.Windows.Forms.TabPage
        Me.PG_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage14 = New System.Windows.Forms.TabPage
        Me.PG_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.CustomizeText = New System.Windows.Forms.TabPage
        Me.TabControl4 = New System.Windows.Forms.TabControl
        Me.TabPage15 = New System.Windows.Forms.TabPage
        Me.CT_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage16 = New System.Windows.Forms.TabPage
        Me.CT_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.S_FlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ClearButton = New System.Windows.Forms.Button
        Me.ItemEditor = New System.Windows.Forms.TabPage
        Me.TabControl5 = New System.Windows.Forms.TabControl
        Me.TabPage18 = New System.Windows.Forms.TabPage
        Me.IE_ControlsFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPage19 = New System.Windows.Forms.TabPage
        Me.IE_MessagesFlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ModuleTabControl.SuspendLayout()
        Me.MainModuleTab.SuspendLayout()
        Me.ControlTab.SuspendLayout()
        Me.ControlsTab.SuspendLayout()
        CType(Me.MM_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MessagesTab.SuspendLayout()
        CType(Me.MM_MessagesflexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FileViewerTab.SuspendLayout()
        Me.FileViewerTabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.FV_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.FV_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FindGroupsTab.SuspendLayout()
        Me.FindGroupsTabControl.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.FG_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.FG_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AboutKMTab.SuspendLayout()
        Me.AboutKMTabControl.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.AKM_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.AKM_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SearchTab.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.S_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.S_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReportOptsTab.SuspendLayout()
        Me.ReportOptionsTabControl.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        CType(Me.R_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage10.SuspendLayout()
        CType(Me.R_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.VarDefTab.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        CType(Me.VD_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage12.SuspendLayout()
        CType(Me.VD_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGridTab.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        CType(Me.PG_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage14.SuspendLayout()
        CType(Me.PG_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CustomizeText.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        CType(Me.CT_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage16.SuspendLayout()
        CType(Me.CT_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.S_FlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ItemEditor.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        CType(Me.IE_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage19.SuspendLayout()
        CType(Me.IE_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ModuleTabControl
        '
        Me.ModuleTabControl.Controls.Add(Me.MainModuleTab)
        Me.ModuleTabControl.Controls.Add(Me.FileViewerTab)
        Me.ModuleTabControl.Controls.Add(Me.FindGroupsTab)
        Me.ModuleTabControl.Controls.Add(Me.AboutKMTab)
        Me.ModuleTabControl.Controls.Add(Me.SearchTab)
        Me.ModuleTabControl.Controls.Add(Me.ReportOptsTab)
        Me.ModuleTabControl.Controls.Add(Me.VarDefTab)
        Me.ModuleTabControl.Controls.Add(Me.pnlGridTab)
        Me.ModuleTabControl.Controls.Add(Me.CustomizeText)
        Me.ModuleTabControl.Controls.Add(Me.ItemEditor)
        Me.ModuleTabControl.Location = New System.Drawing.Point(0, 0)
        Me.ModuleTabControl.Name = "ModuleTabControl"
        Me.ModuleTabControl.SelectedIndex = 0
        Me.ModuleTabControl.Size = New System.Drawing.Size(950, 294)
        Me.ModuleTabControl.TabIndex = 0
        '
        'MainModuleTab
        '
        Me.MainModuleTab.Controls.Add(Me.ControlTab)
        Me.MainModuleTab.Location = New System.Drawing.Point(4, 22)
        Me.MainModuleTab.Name = "MainModuleTab"
        Me.MainModuleTab.Size = New System.Drawing.Size(942, 268)
        Me.MainModuleTab.TabIndex = 0
        Me.MainModuleTab.Text = "Main Module"
        Me.MainModuleTab.UseVisualStyleBackColor = True
        '
        'ControlTab
        '
        Me.ControlTab.Controls.Add(Me.ControlsTab)
        Me.ControlTab.Controls.Add(Me.MessagesTab)
        Me.ControlTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlTab.Location = New System.Drawing.Point(0, 0)
        Me.ControlTab.Name = "ControlTab"
        Me.ControlTab.SelectedIndex = 0
        Me.ControlTab.Size = New System.Drawing.Size(942, 268)
        Me.ControlTab.TabIndex = 0
        '
        'ControlsTab
        '
        Me.ControlsTab.Controls.Add(Me.MM_ControlsFlexGrid)
        Me.ControlsTab.Location = New System.Drawing.Point(4, 22)
        Me.ControlsTab.Name = "ControlsTab"
        Me.ControlsTab.Size = New System.Drawing.Size(934, 242)
        Me.ControlsTab.TabIndex = 0
        Me.ControlsTab.Text = "Controls"
        '
        'MM_ControlsFlexGrid
        '
        Me.MM_ControlsFlexGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.MultiColumn
        Me.MM_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MM_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.MM_ControlsFlexGrid.ColumnInfo = resources.GetString("MM_ControlsFlexGrid.ColumnInfo")
        Me.MM_ControlsFlexGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.MM_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MM_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.MM_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MM_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.MM_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.MM_ControlsFlexGrid.Name = "MM_ControlsFlexGrid"
        Me.MM_ControlsFlexGrid.Rows.Count = 1
        Me.MM_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.MM_ControlsFlexGrid.ShowSort = False
        Me.MM_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.MM_ControlsFlexGrid.StyleInfo = resources.GetString("MM_ControlsFlexGrid.StyleInfo")
        Me.MM_ControlsFlexGrid.TabIndex = 9
        '
        'MessagesTab
        '
        Me.MessagesTab.Controls.Add(Me.MM_MessagesflexGrid)
        Me.MessagesTab.Location = New System.Drawing.Point(4, 22)
        Me.MessagesTab.Name = "MessagesTab"
        Me.MessagesTab.Size = New System.Drawing.Size(934, 242)
        Me.MessagesTab.TabIndex = 1
        Me.MessagesTab.Text = "Messages"
        '
        'MM_MessagesflexGrid
        '
        Me.MM_MessagesflexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MM_MessagesflexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.MM_MessagesflexGrid.ColumnInfo = resources.GetString("MM_MessagesflexGrid.ColumnInfo")
        Me.MM_MessagesflexGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.MM_MessagesflexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MM_MessagesflexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.MM_MessagesflexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MM_MessagesflexGrid.ForeColor = System.Drawing.Color.Black
        Me.MM_MessagesflexGrid.Location = New System.Drawing.Point(0, 0)
        Me.MM_MessagesflexGrid.Name = "MM_MessagesflexGrid"
        Me.MM_MessagesflexGrid.Rows.Count = 1
        Me.MM_MessagesflexGrid.Rows.DefaultSize = 17
        Me.MM_MessagesflexGrid.Size = New System.Drawing.Size(934, 242)
        Me.MM_MessagesflexGrid.StyleInfo = resources.GetString("MM_MessagesflexGrid.StyleInfo")
        Me.MM_MessagesflexGrid.TabIndex = 8
        '
        'FileViewerTab
        '
        Me.FileViewerTab.Controls.Add(Me.FileViewerTabControl)
        Me.FileViewerTab.Location = New System.Drawing.Point(4, 22)
        Me.FileViewerTab.Name = "FileViewerTab"
        Me.FileViewerTab.Size = New System.Drawing.Size(942, 268)
        Me.FileViewerTab.TabIndex = 1
        Me.FileViewerTab.Text = "File Viewer"
        Me.FileViewerTab.UseVisualStyleBackColor = True
        '
        'FileViewerTabControl
        '
        Me.FileViewerTabControl.Controls.Add(Me.TabPage1)
        Me.FileViewerTabControl.Controls.Add(Me.TabPage2)
        Me.FileViewerTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FileViewerTabControl.Location = New System.Drawing.Point(0, 0)
        Me.FileViewerTabControl.Name = "FileViewerTabControl"
        Me.FileViewerTabControl.SelectedIndex = 0
        Me.FileViewerTabControl.Size = New System.Drawing.Size(942, 268)
        Me.FileViewerTabControl.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.FV_ControlsFlexGrid)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(934, 242)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Controls"
        '
        'FV_ControlsFlexGrid
        '
        Me.FV_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FV_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.FV_ControlsFlexGrid.ColumnInfo = resources.GetString("FV_ControlsFlexGrid.ColumnInfo")
        Me.FV_ControlsFlexGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.FV_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FV_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.FV_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FV_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.FV_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.FV_ControlsFlexGrid.Name = "FV_ControlsFlexGrid"
        Me.FV_ControlsFlexGrid.Rows.Count = 1
        Me.FV_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.FV_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.FV_ControlsFlexGrid.StyleInfo = resources.GetString("FV_ControlsFlexGrid.StyleInfo")
        Me.FV_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.FV_MessagesFlexGrid)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(934, 242)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Messages"
        Me.TabPage2.Visible = False
        '
        'FV_MessagesFlexGrid
        '
        Me.FV_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FV_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.FV_MessagesFlexGrid.ColumnInfo = resources.GetString("FV_MessagesFlexGrid.ColumnInfo")
        Me.FV_MessagesFlexGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.FV_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FV_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.FV_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FV_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.FV_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.FV_MessagesFlexGrid.Name = "FV_MessagesFlexGrid"
        Me.FV_MessagesFlexGrid.Rows.Count = 1
        Me.FV_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.FV_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.FV_MessagesFlexGrid.StyleInfo = resources.GetString("FV_MessagesFlexGrid.StyleInfo")
        Me.FV_MessagesFlexGrid.TabIndex = 8
        '
        'FindGroupsTab
        '
        Me.FindGroupsTab.Controls.Add(Me.FindGroupsTabControl)
        Me.FindGroupsTab.Location = New System.Drawing.Point(4, 22)
        Me.FindGroupsTab.Name = "FindGroupsTab"
        Me.FindGroupsTab.Size = New System.Drawing.Size(942, 268)
        Me.FindGroupsTab.TabIndex = 2
        Me.FindGroupsTab.Text = "Find Groups"
        Me.FindGroupsTab.UseVisualStyleBackColor = True
        '
        'FindGroupsTabControl
        '
        Me.FindGroupsTabControl.Controls.Add(Me.TabPage3)
        Me.FindGroupsTabControl.Controls.Add(Me.TabPage4)
        Me.FindGroupsTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FindGroupsTabControl.Location = New System.Drawing.Point(0, 0)
        Me.FindGroupsTabControl.Name = "FindGroupsTabControl"
        Me.FindGroupsTabControl.SelectedIndex = 0
        Me.FindGroupsTabControl.Size = New System.Drawing.Size(942, 268)
        Me.FindGroupsTabControl.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.FG_ControlsFlexGrid)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(934, 242)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Controls"
        '
        'FG_ControlsFlexGrid
        '
        Me.FG_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FG_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.FG_ControlsFlexGrid.ColumnInfo = resources.GetString("FG_ControlsFlexGrid.ColumnInfo")
        Me.FG_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FG_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.FG_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FG_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.FG_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.FG_ControlsFlexGrid.Name = "FG_ControlsFlexGrid"
        Me.FG_ControlsFlexGrid.Rows.Count = 1
        Me.FG_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.FG_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.FG_ControlsFlexGrid.StyleInfo = resources.GetString("FG_ControlsFlexGrid.StyleInfo")
        Me.FG_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.FG_MessagesFlexGrid)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(934, 242)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Messages"
        Me.TabPage4.Visible = False
        '
        'FG_MessagesFlexGrid
        '
        Me.FG_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FG_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.FG_MessagesFlexGrid.ColumnInfo = resources.GetString("FG_MessagesFlexGrid.ColumnInfo")
        Me.FG_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FG_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.FG_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FG_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.FG_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.FG_MessagesFlexGrid.Name = "FG_MessagesFlexGrid"
        Me.FG_MessagesFlexGrid.Rows.Count = 1
        Me.FG_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.FG_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.FG_MessagesFlexGrid.StyleInfo = resources.GetString("FG_MessagesFlexGrid.StyleInfo")
        Me.FG_MessagesFlexGrid.TabIndex = 8
        '
        'AboutKMTab
        '
        Me.AboutKMTab.Controls.Add(Me.AboutKMTabControl)
        Me.AboutKMTab.Location = New System.Drawing.Point(4, 22)
        Me.AboutKMTab.Name = "AboutKMTab"
        Me.AboutKMTab.Size = New System.Drawing.Size(942, 268)
        Me.AboutKMTab.TabIndex = 3
        Me.AboutKMTab.Text = "About KM"
        Me.AboutKMTab.UseVisualStyleBackColor = True
        '
        'AboutKMTabControl
        '
        Me.AboutKMTabControl.Controls.Add(Me.TabPage5)
        Me.AboutKMTabControl.Controls.Add(Me.TabPage6)
        Me.AboutKMTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AboutKMTabControl.Location = New System.Drawing.Point(0, 0)
        Me.AboutKMTabControl.Name = "AboutKMTabControl"
        Me.AboutKMTabControl.SelectedIndex = 0
        Me.AboutKMTabControl.Size = New System.Drawing.Size(942, 268)
        Me.AboutKMTabControl.TabIndex = 3
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.AKM_ControlsFlexGrid)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(934, 242)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Controls"
        '
        'AKM_ControlsFlexGrid
        '
        Me.AKM_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AKM_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.AKM_ControlsFlexGrid.ColumnInfo = resources.GetString("AKM_ControlsFlexGrid.ColumnInfo")
        Me.AKM_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AKM_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.AKM_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AKM_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.AKM_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.AKM_ControlsFlexGrid.Name = "AKM_ControlsFlexGrid"
        Me.AKM_ControlsFlexGrid.Rows.Count = 1
        Me.AKM_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.AKM_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.AKM_ControlsFlexGrid.StyleInfo = resources.GetString("AKM_ControlsFlexGrid.StyleInfo")
        Me.AKM_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.AKM_MessagesFlexGrid)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(934, 242)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Messages"
        Me.TabPage6.Visible = False
        '
        'AKM_MessagesFlexGrid
        '
        Me.AKM_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AKM_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.AKM_MessagesFlexGrid.ColumnInfo = resources.GetString("AKM_MessagesFlexGrid.ColumnInfo")
        Me.AKM_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AKM_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.AKM_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AKM_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.AKM_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.AKM_MessagesFlexGrid.Name = "AKM_MessagesFlexGrid"
        Me.AKM_MessagesFlexGrid.Rows.Count = 1
        Me.AKM_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.AKM_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.AKM_MessagesFlexGrid.StyleInfo = resources.GetString("AKM_MessagesFlexGrid.StyleInfo")
        Me.AKM_MessagesFlexGrid.TabIndex = 8
        '
        'SearchTab
        '
        Me.SearchTab.Controls.Add(Me.TabControl1)
        Me.SearchTab.Location = New System.Drawing.Point(4, 22)
        Me.SearchTab.Name = "SearchTab"
        Me.SearchTab.Size = New System.Drawing.Size(942, 268)
        Me.SearchTab.TabIndex = 4
        Me.SearchTab.Text = "Search"
        Me.SearchTab.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(942, 268)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.S_ControlsFlexGrid)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(934, 242)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "Controls"
        '
        'S_ControlsFlexGrid
        '
        Me.S_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.S_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.S_ControlsFlexGrid.ColumnInfo = resources.GetString("S_ControlsFlexGrid.ColumnInfo")
        Me.S_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.S_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.S_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.S_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.S_ControlsFlexGrid.Name = "S_ControlsFlexGrid"
        Me.S_ControlsFlexGrid.Rows.Count = 1
        Me.S_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.S_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.S_ControlsFlexGrid.StyleInfo = resources.GetString("S_ControlsFlexGrid.StyleInfo")
        Me.S_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.S_MessagesFlexGrid)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(934, 242)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "Messages"
        Me.TabPage8.Visible = False
        '
        'S_MessagesFlexGrid
        '
        Me.S_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.S_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.S_MessagesFlexGrid.ColumnInfo = resources.GetString("S_MessagesFlexGrid.ColumnInfo")
        Me.S_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.S_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.S_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.S_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.S_MessagesFlexGrid.Name = "S_MessagesFlexGrid"
        Me.S_MessagesFlexGrid.Rows.Count = 1
        Me.S_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.S_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.S_MessagesFlexGrid.StyleInfo = resources.GetString("S_MessagesFlexGrid.StyleInfo")
        Me.S_MessagesFlexGrid.TabIndex = 8
        '
        'ReportOptsTab
        '
        Me.ReportOptsTab.Controls.Add(Me.ReportOptionsTabControl)
        Me.ReportOptsTab.Location = New System.Drawing.Point(4, 22)
        Me.ReportOptsTab.Name = "ReportOptsTab"
        Me.ReportOptsTab.Size = New System.Drawing.Size(942, 268)
        Me.ReportOptsTab.TabIndex = 5
        Me.ReportOptsTab.Text = "Report Options"
        Me.ReportOptsTab.UseVisualStyleBackColor = True
        '
        'ReportOptionsTabControl
        '
        Me.ReportOptionsTabControl.Controls.Add(Me.TabPage9)
        Me.ReportOptionsTabControl.Controls.Add(Me.TabPage10)
        Me.ReportOptionsTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportOptionsTabControl.Location = New System.Drawing.Point(0, 0)
        Me.ReportOptionsTabControl.Name = "ReportOptionsTabControl"
        Me.ReportOptionsTabControl.SelectedIndex = 0
        Me.ReportOptionsTabControl.Size = New System.Drawing.Size(942, 268)
        Me.ReportOptionsTabControl.TabIndex = 5
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.R_ControlsFlexGrid)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(934, 242)
        Me.TabPage9.TabIndex = 0
        Me.TabPage9.Text = "Controls"
        '
        'R_ControlsFlexGrid
        '
        Me.R_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.R_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.R_ControlsFlexGrid.ColumnInfo = resources.GetString("R_ControlsFlexGrid.ColumnInfo")
        Me.R_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.R_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.R_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.R_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.R_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.R_ControlsFlexGrid.Name = "R_ControlsFlexGrid"
        Me.R_ControlsFlexGrid.Rows.Count = 1
        Me.R_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.R_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.R_ControlsFlexGrid.StyleInfo = resources.GetString("R_ControlsFlexGrid.StyleInfo")
        Me.R_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.R_MessagesFlexGrid)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(934, 242)
        Me.TabPage10.TabIndex = 1
        Me.TabPage10.Text = "Messages"
        Me.TabPage10.Visible = False
        '
        'R_MessagesFlexGrid
        '
        Me.R_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.R_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.R_MessagesFlexGrid.ColumnInfo = resources.GetString("R_MessagesFlexGrid.ColumnInfo")
        Me.R_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.R_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.R_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.R_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.R_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.R_MessagesFlexGrid.Name = "R_MessagesFlexGrid"
        Me.R_MessagesFlexGrid.Rows.Count = 1
        Me.R_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.R_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.R_MessagesFlexGrid.StyleInfo = resources.GetString("R_MessagesFlexGrid.StyleInfo")
        Me.R_MessagesFlexGrid.TabIndex = 8
        '
        'VarDefTab
        '
        Me.VarDefTab.Controls.Add(Me.TabControl2)
        Me.VarDefTab.Location = New System.Drawing.Point(4, 22)
        Me.VarDefTab.Name = "VarDefTab"
        Me.VarDefTab.Size = New System.Drawing.Size(942, 268)
        Me.VarDefTab.TabIndex = 6
        Me.VarDefTab.Text = "Variable Definition"
        Me.VarDefTab.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage11)
        Me.TabControl2.Controls.Add(Me.TabPage12)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(942, 268)
        Me.TabControl2.TabIndex = 6
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.VD_ControlsFlexGrid)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(934, 242)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "Controls"
        '
        'VD_ControlsFlexGrid
        '
        Me.VD_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.VD_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.VD_ControlsFlexGrid.ColumnInfo = resources.GetString("VD_ControlsFlexGrid.ColumnInfo")
        Me.VD_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VD_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.VD_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VD_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.VD_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.VD_ControlsFlexGrid.Name = "VD_ControlsFlexGrid"
        Me.VD_ControlsFlexGrid.Rows.Count = 1
        Me.VD_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.VD_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.VD_ControlsFlexGrid.StyleInfo = resources.GetString("VD_ControlsFlexGrid.StyleInfo")
        Me.VD_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.VD_MessagesFlexGrid)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(934, 242)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Text = "Messages"
        Me.TabPage12.Visible = False
        '
        'VD_MessagesFlexGrid
        '
        Me.VD_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.VD_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.VD_MessagesFlexGrid.ColumnInfo = resources.GetString("VD_MessagesFlexGrid.ColumnInfo")
        Me.VD_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VD_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.VD_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VD_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.VD_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.VD_MessagesFlexGrid.Name = "VD_MessagesFlexGrid"
        Me.VD_MessagesFlexGrid.Rows.Count = 1
        Me.VD_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.VD_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.VD_MessagesFlexGrid.StyleInfo = resources.GetString("VD_MessagesFlexGrid.StyleInfo")
        Me.VD_MessagesFlexGrid.TabIndex = 8
        '
        'pnlGridTab
        '
        Me.pnlGridTab.Controls.Add(Me.TabControl3)
        Me.pnlGridTab.Location = New System.Drawing.Point(4, 22)
        Me.pnlGridTab.Name = "pnlGridTab"
        Me.pnlGridTab.Size = New System.Drawing.Size(942, 268)
        Me.pnlGridTab.TabIndex = 7
        Me.pnlGridTab.Text = "Panel Grids"
        Me.pnlGridTab.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage13)
        Me.TabControl3.Controls.Add(Me.TabPage14)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Location = New System.Drawing.Point(0, 0)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(942, 268)
        Me.TabControl3.TabIndex = 7
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.PG_ControlsFlexGrid)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(934, 242)
        Me.TabPage13.TabIndex = 0
        Me.TabPage13.Text = "Controls"
        '
        'PG_ControlsFlexGrid
        '
        Me.PG_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PG_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.PG_ControlsFlexGrid.ColumnInfo = resources.GetString("PG_ControlsFlexGrid.ColumnInfo")
        Me.PG_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PG_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.PG_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PG_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.PG_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.PG_ControlsFlexGrid.Name = "PG_ControlsFlexGrid"
        Me.PG_ControlsFlexGrid.Rows.Count = 1
        Me.PG_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.PG_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.PG_ControlsFlexGrid.StyleInfo = resources.GetString("PG_ControlsFlexGrid.StyleInfo")
        Me.PG_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.PG_MessagesFlexGrid)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(934, 242)
        Me.TabPage14.TabIndex = 1
        Me.TabPage14.Text = "Messages"
        Me.TabPage14.Visible = False
        '
        'PG_MessagesFlexGrid
        '
        Me.PG_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PG_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.PG_MessagesFlexGrid.ColumnInfo = resources.GetString("PG_MessagesFlexGrid.ColumnInfo")
        Me.PG_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PG_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.PG_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PG_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.PG_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.PG_MessagesFlexGrid.Name = "PG_MessagesFlexGrid"
        Me.PG_MessagesFlexGrid.Rows.Count = 1
        Me.PG_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.PG_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.PG_MessagesFlexGrid.StyleInfo = resources.GetString("PG_MessagesFlexGrid.StyleInfo")
        Me.PG_MessagesFlexGrid.TabIndex = 8
        '
        'CustomizeText
        '
        Me.CustomizeText.Controls.Add(Me.TabControl4)
        Me.CustomizeText.Location = New System.Drawing.Point(4, 22)
        Me.CustomizeText.Name = "CustomizeText"
        Me.CustomizeText.Size = New System.Drawing.Size(942, 268)
        Me.CustomizeText.TabIndex = 8
        Me.CustomizeText.Text = "Customize Text"
        Me.CustomizeText.UseVisualStyleBackColor = True
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage15)
        Me.TabControl4.Controls.Add(Me.TabPage16)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(942, 268)
        Me.TabControl4.TabIndex = 8
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.CT_ControlsFlexGrid)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(934, 242)
        Me.TabPage15.TabIndex = 0
        Me.TabPage15.Text = "Controls"
        '
        'CT_ControlsFlexGrid
        '
        Me.CT_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CT_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.CT_ControlsFlexGrid.ColumnInfo = resources.GetString("CT_ControlsFlexGrid.ColumnInfo")
        Me.CT_ControlsFlexGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.CT_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CT_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.CT_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CT_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.CT_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.CT_ControlsFlexGrid.Name = "CT_ControlsFlexGrid"
        Me.CT_ControlsFlexGrid.Rows.Count = 1
        Me.CT_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.CT_ControlsFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.CT_ControlsFlexGrid.StyleInfo = resources.GetString("CT_ControlsFlexGrid.StyleInfo")
        Me.CT_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.CT_MessagesFlexGrid)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(934, 242)
        Me.TabPage16.TabIndex = 1
        Me.TabPage16.Text = "Messages"
        Me.TabPage16.Visible = False
        '
        'CT_MessagesFlexGrid
        '
        Me.CT_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CT_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.CT_MessagesFlexGrid.ColumnInfo = resources.GetString("CT_MessagesFlexGrid.ColumnInfo")
        Me.CT_MessagesFlexGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.CT_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CT_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.CT_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CT_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.CT_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.CT_MessagesFlexGrid.Name = "CT_MessagesFlexGrid"
        Me.CT_MessagesFlexGrid.Rows.Count = 1
        Me.CT_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.CT_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.CT_MessagesFlexGrid.StyleInfo = resources.GetString("CT_MessagesFlexGrid.StyleInfo")
        Me.CT_MessagesFlexGrid.TabIndex = 8
        '
        'ApplyButton
        '
        Me.ApplyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ApplyButton.Location = New System.Drawing.Point(726, 328)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(88, 32)
        Me.ApplyButton.TabIndex = 1
        Me.ApplyButton.Text = "Apply"
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(852, 328)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(88, 32)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "Close"
        '
        'S_FlexGrid
        '
        Me.S_FlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.S_FlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.S_FlexGrid.ColumnInfo = resources.GetString("S_FlexGrid.ColumnInfo")
        Me.S_FlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.S_FlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.S_FlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S_FlexGrid.ForeColor = System.Drawing.Color.Black
        Me.S_FlexGrid.Location = New System.Drawing.Point(5, 5)
        Me.S_FlexGrid.Name = "S_FlexGrid"
        Me.S_FlexGrid.Rows.Count = 1
        Me.S_FlexGrid.Rows.DefaultSize = 17
        Me.S_FlexGrid.Size = New System.Drawing.Size(940, 284)
        Me.S_FlexGrid.StyleInfo = resources.GetString("S_FlexGrid.StyleInfo")
        Me.S_FlexGrid.TabIndex = 10
        '
        'ClearButton
        '
        Me.ClearButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearButton.Location = New System.Drawing.Point(600, 328)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(88, 32)
        Me.ClearButton.TabIndex = 4
        Me.ClearButton.Text = "Clear Alt-Text"
        '
        'ItemEditor
        '
        Me.ItemEditor.Controls.Add(Me.TabControl5)
        Me.ItemEditor.Location = New System.Drawing.Point(4, 22)
        Me.ItemEditor.Name = "ItemEditor"
        Me.ItemEditor.Size = New System.Drawing.Size(942, 268)
        Me.ItemEditor.TabIndex = 9
        Me.ItemEditor.Text = "Add/Edit Item"
        Me.ItemEditor.UseVisualStyleBackColor = True
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage18)
        Me.TabControl5.Controls.Add(Me.TabPage19)
        Me.TabControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl5.Location = New System.Drawing.Point(0, 0)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(942, 268)
        Me.TabControl5.TabIndex = 2
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.IE_ControlsFlexGrid)
        Me.TabPage18.Location = New System.Drawing.Point(4, 22)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(928, 236)
        Me.TabPage18.TabIndex = 0
        Me.TabPage18.Text = "Controls"
        '
        'IE_ControlsFlexGrid
        '
        Me.IE_ControlsFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.IE_ControlsFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.IE_ControlsFlexGrid.ColumnInfo = resources.GetString("IE_ControlsFlexGrid.ColumnInfo")
        Me.IE_ControlsFlexGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.IE_ControlsFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IE_ControlsFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.IE_ControlsFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IE_ControlsFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.IE_ControlsFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.IE_ControlsFlexGrid.Name = "IE_ControlsFlexGrid"
        Me.IE_ControlsFlexGrid.Rows.Count = 1
        Me.IE_ControlsFlexGrid.Rows.DefaultSize = 17
        Me.IE_ControlsFlexGrid.Size = New System.Drawing.Size(928, 236)
        Me.IE_ControlsFlexGrid.StyleInfo = resources.GetString("IE_ControlsFlexGrid.StyleInfo")
        Me.IE_ControlsFlexGrid.TabIndex = 9
        '
        'TabPage19
        '
        Me.TabPage19.Controls.Add(Me.IE_MessagesFlexGrid)
        Me.TabPage19.Location = New System.Drawing.Point(4, 22)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(934, 242)
        Me.TabPage19.TabIndex = 1
        Me.TabPage19.Text = "Messages"
        Me.TabPage19.Visible = False
        '
        'IE_MessagesFlexGrid
        '
        Me.IE_MessagesFlexGrid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.IE_MessagesFlexGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.IE_MessagesFlexGrid.ColumnInfo = resources.GetString("IE_MessagesFlexGrid.ColumnInfo")
        Me.IE_MessagesFlexGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.IE_MessagesFlexGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IE_MessagesFlexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        Me.IE_MessagesFlexGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IE_MessagesFlexGrid.ForeColor = System.Drawing.Color.Black
        Me.IE_MessagesFlexGrid.Location = New System.Drawing.Point(0, 0)
        Me.IE_MessagesFlexGrid.Name = "IE_MessagesFlexGrid"
        Me.IE_MessagesFlexGrid.Rows.Count = 1
        Me.IE_MessagesFlexGrid.Rows.DefaultSize = 17
        Me.IE_MessagesFlexGrid.Size = New System.Drawing.Size(934, 242)
        Me.IE_MessagesFlexGrid.StyleInfo = resources.GetString("IE_MessagesFlexGrid.StyleInfo")
        Me.IE_MessagesFlexGrid.TabIndex = 8
        '
        'frmEditModuleText
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(957, 366)
        Me.Controls.Add(Me.ClearButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.ModuleTabControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditModuleText"
        Me.Text = "Customize Text"
        Me.ModuleTabControl.ResumeLayout(False)
        Me.MainModuleTab.ResumeLayout(False)
        Me.ControlTab.ResumeLayout(False)
        Me.ControlsTab.ResumeLayout(False)
        CType(Me.MM_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MessagesTab.ResumeLayout(False)
        CType(Me.MM_MessagesflexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FileViewerTab.ResumeLayout(False)
        Me.FileViewerTabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.FV_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.FV_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FindGroupsTab.ResumeLayout(False)
        Me.FindGroupsTabControl.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.FG_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.FG_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AboutKMTab.ResumeLayout(False)
        Me.AboutKMTabControl.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        CType(Me.AKM_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.AKM_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SearchTab.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        CType(Me.S_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        CType(Me.S_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReportOptsTab.ResumeLayout(False)
        Me.ReportOptionsTabControl.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        CType(Me.R_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage10.ResumeLayout(False)
        CType(Me.R_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.VarDefTab.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        CType(Me.VD_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage12.ResumeLayout(False)
        CType(Me.VD_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGridTab.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        CType(Me.PG_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage14.ResumeLayout(False)
        CType(Me.PG_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CustomizeText.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        CType(Me.CT_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage16.ResumeLayout(False)
        CType(Me.CT_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.S_FlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ItemEditor.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage18.ResumeLayout(False)
        CType(Me.IE_ControlsFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage19.ResumeLayout(False)
        CType(Me.IE_MessagesFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ModuleTabControl As System.Windows.Forms.TabControl
    Friend WithEvents MainModuleTab As System.Windows.Forms.TabPage
    Friend WithEvents ControlTab As System.Windows.Forms.TabControl
    Friend WithEvents ControlsTab As System.Windows.Forms.TabPage
    Friend WithEvents MessagesTab As System.Windows.Forms.TabPage
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MM_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents MM_MessagesflexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents FileViewerTab As System.Windows.Forms.TabPage
    Friend WithEvents FileViewerTabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents FV_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents FV_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents FindGroupsTab As System.Windows.Forms.TabPage
    Friend WithEvents FindGroupsTabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents FG_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents FG_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents AboutKMTab As System.Windows.Forms.TabPage
    Friend WithEvents AboutKMTabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents AKM_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents AKM_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents SearchTab As System.Windows.Forms.TabPage
    Friend WithEvents S_FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents S_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents S_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ReportOptsTab As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents R_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ReportOptionsTabControl As System.Windows.Forms.TabControl
    Friend WithEvents R_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents VarDefTab As System.Windows.Forms.TabPage
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents VD_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents VD_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlGridTab As System.Windows.Forms.TabPage
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents PG_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    Friend WithEvents PG_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents CustomizeText As System.Windows.Forms.TabPage
    Friend WithEvents TabControl4 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents CT_ControlsFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents CT_MessagesFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
End Class
