Partial Class frmReportOptions
    Inherits System.Windows.Forms.Form

    Public isDocked As Boolean
    Public pnlTabControl As System.Windows.Forms.Panel
    Public toolTip1 As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip()
    Public WithEvents pnlHeader As System.Windows.Forms.ToolStrip
    Public WithEvents lblHeader As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdUndock As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblIcon As System.Windows.Forms.ToolStripLabel

    Private tMainForm As frmPKMMain

    Public Sub New(ByVal MainForm As frmPKMMain)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.tMainForm = MainForm

        'Manually load and size the form's tab controls
        LoadfrmReportOptionsControls()

        'Set up the panel focus handlers.
        PanelFocus.AddFocusHandlers(Me)
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents tctlReportOptions As System.Windows.Forms.TabControl
    Friend WithEvents tpgGlobalOptions As System.Windows.Forms.TabPage
    Friend WithEvents tpgReportProperties As System.Windows.Forms.TabPage
    Friend WithEvents grpEntityTree As System.Windows.Forms.GroupBox
    Friend WithEvents cbxETOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents grpAttSum As System.Windows.Forms.GroupBox
    Friend WithEvents grpRefFileSum As System.Windows.Forms.GroupBox
    Friend WithEvents grpGlobalSum As System.Windows.Forms.GroupBox
    Friend WithEvents grpLocalSum As System.Windows.Forms.GroupBox
    Friend WithEvents grpAttDExpSum As System.Windows.Forms.GroupBox
    Friend WithEvents grpGOCompany As System.Windows.Forms.GroupBox
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents lblOtherCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblGOLogoFile As System.Windows.Forms.Label
    Friend WithEvents btnGOLogoBrowse As System.Windows.Forms.Button
    Friend WithEvents btnGOOutputFileBrowse As System.Windows.Forms.Button
    Friend WithEvents txtGOOutputFilename As System.Windows.Forms.TextBox
    Friend WithEvents lblOutputFile As System.Windows.Forms.Label
    Friend WithEvents grpGOOutputFormat As System.Windows.Forms.GroupBox
    Friend WithEvents grpGOFontSpecs As System.Windows.Forms.GroupBox
    Friend WithEvents txtRPETTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblRPETTitle As System.Windows.Forms.Label
    Friend WithEvents cbxGOShowGridLines As System.Windows.Forms.CheckBox
    Friend WithEvents txtRPLVSTitle As System.Windows.Forms.TextBox
    Friend WithEvents cbxLVSOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents lblRPLVSTitle As System.Windows.Forms.Label
    Friend WithEvents txtRPADSTitle As System.Windows.Forms.TextBox
    Friend WithEvents cbxADSOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents lblRPADSTitle As System.Windows.Forms.Label
    Friend WithEvents txtRPGVSTitle As System.Windows.Forms.TextBox
    Friend WithEvents cbxGVSOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents lblRPGVSTitle As System.Windows.Forms.Label
    Friend WithEvents txtRPRFSTitle As System.Windows.Forms.TextBox
    Friend WithEvents cbxRFSOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents lblRPRFSTitle As System.Windows.Forms.Label
    Friend WithEvents txtRPASTitle As System.Windows.Forms.TextBox
    Friend WithEvents cbxASOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents lblRPASTitle As System.Windows.Forms.Label
    Friend WithEvents grpGOMisc As System.Windows.Forms.GroupBox
    Friend WithEvents cbxRPASParentName As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPASAttributeName As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPASAttributeValue As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPASAttRefFiles As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPASAttributeComments As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPASAttLocalVars As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSAttLocalVars As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSAttributeComments As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSAttRefFiles As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSAttributeValue As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSAttributeName As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSParentName As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSDExpNumber As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSDExp As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSDExpRefFiles As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPADSDExpComments As System.Windows.Forms.CheckBox
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents txtGOLogoFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents pnlRTAlignBtns As System.Windows.Forms.Panel
    Friend WithEvents rbnRTCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRTRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRTLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRBCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRBRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRBLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCTCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCTRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCTLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rbnKMNCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbnKMNLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rbnPNCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbnPNLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCNCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCNRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCNLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rbnPNRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbnKMNRight As System.Windows.Forms.RadioButton
    Friend WithEvents LogoOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OutputFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pnlCNAlignBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlPNAlignBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlKMNAlignBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlCTAlignBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlRBAlignBtns As System.Windows.Forms.Panel
    Friend WithEvents btnGOCTFont As System.Windows.Forms.Button
    Friend WithEvents btnGOPNFont As System.Windows.Forms.Button
    Friend WithEvents btnGOKMNFont As System.Windows.Forms.Button
    Friend WithEvents btnGORBFont As System.Windows.Forms.Button
    Friend WithEvents btnGORTFont As System.Windows.Forms.Button
    Friend WithEvents btnGOCNFont As System.Windows.Forms.Button
    Friend WithEvents lblGOFontPreview As System.Windows.Forms.Label
    Friend WithEvents lblPageNumber As System.Windows.Forms.Label
    Friend WithEvents lblKnowledgeModelName As System.Windows.Forms.Label
    Friend WithEvents lblCellTitles As System.Windows.Forms.Label
    Friend WithEvents lblReportBody As System.Windows.Forms.Label
    Friend WithEvents lblReportTitle As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents cbxRPGVGlobalName As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPGVSourceEntity As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPGVSourceAttribute As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPGVSourceModel As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPLVLocalName As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPLVSourceEntity As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPLVSourceAttribute As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPLVSourceModel As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPRFSRefFilename As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPRFSAlias As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPRFSFullPath As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPRFSNotes As System.Windows.Forms.CheckBox
    Friend WithEvents rbnGOpdfFormat As System.Windows.Forms.RadioButton
    Friend WithEvents rbnGOdocFormat As System.Windows.Forms.RadioButton
    Friend WithEvents rbnGOhtmlFormat As System.Windows.Forms.RadioButton
    Friend WithEvents grpGOItemScope As System.Windows.Forms.GroupBox
    Friend WithEvents rbnGOCurrentEntity As System.Windows.Forms.RadioButton
    Friend WithEvents rbnGOCurrentBranch As System.Windows.Forms.RadioButton
    Friend WithEvents rbnGOAllItems As System.Windows.Forms.RadioButton
    Friend WithEvents cbxRPETPartNumber As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPRFSParentItem As System.Windows.Forms.CheckBox
    Friend WithEvents lblCompanyLogo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rbnCLRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCLleft As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCLCenter As System.Windows.Forms.RadioButton
    Friend WithEvents btnReport1 As System.Windows.Forms.Button
    Friend WithEvents grpEntitySum As System.Windows.Forms.GroupBox
    Friend WithEvents cbxEntSumAttributes As System.Windows.Forms.CheckBox
    Friend WithEvents cbxEntSumComments As System.Windows.Forms.CheckBox
    Friend WithEvents cbsEntSumRefFiles As System.Windows.Forms.CheckBox
    Friend WithEvents txtEntSumTitle As System.Windows.Forms.TextBox
    Friend WithEvents cbxEntSumOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents lblEntSumTitle As System.Windows.Forms.Label
    Friend WithEvents btnCloseForm1 As System.Windows.Forms.Button
    Friend WithEvents pnlButtons1 As System.Windows.Forms.Panel
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents btnCloseForm As System.Windows.Forms.Button
    Friend WithEvents pnlButtons2 As System.Windows.Forms.Panel
    Friend WithEvents cbxRPETAttributes As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPETLocals As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPETGlobals As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPETEntities As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRPASParentNumber As System.Windows.Forms.CheckBox
End Class
