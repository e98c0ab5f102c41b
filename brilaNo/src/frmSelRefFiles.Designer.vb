<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelRefFiles
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlSelRefFilesMain As System.Windows.Forms.Panel
    Friend WithEvents pnlSRFBtns As System.Windows.Forms.Panel
    Friend WithEvents btnSRFClose As System.Windows.Forms.Button
    Friend WithEvents btnSRFAccept As System.Windows.Forms.Button
    Friend WithEvents pnlFileOptions As System.Windows.Forms.Panel
    Friend WithEvents gbxSRFFileOptions As System.Windows.Forms.GroupBox
    Friend WithEvents pnlSRFListRefFiles As System.Windows.Forms.Panel
    Friend WithEvents gbxSRFListRefFiles As System.Windows.Forms.GroupBox
    Friend WithEvents lblSRFSelectRefFiles As System.Windows.Forms.Label
    Friend WithEvents cbxSRFSelectAllFiles As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSRFSelectAllTypes As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSRFdoc As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSRFxls As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSRFpdf As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSRFhtm As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSRFtxt As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSRFother As System.Windows.Forms.CheckBox
    Friend WithEvents txtSRFother As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelRefFiles))
        Me.pnlSelRefFilesMain = New System.Windows.Forms.Panel
        Me.pnlSRFListRefFiles = New System.Windows.Forms.Panel
        Me.lblSRFSelectRefFiles = New System.Windows.Forms.Label
        Me.gbxSRFListRefFiles = New System.Windows.Forms.GroupBox
        Me.pnlFileOptions = New System.Windows.Forms.Panel
        Me.gbxSRFFileOptions = New System.Windows.Forms.GroupBox
        Me.txtSRFother = New System.Windows.Forms.TextBox
        Me.cbxSRFother = New System.Windows.Forms.CheckBox
        Me.cbxSRFpdf = New System.Windows.Forms.CheckBox
        Me.cbxSRFhtm = New System.Windows.Forms.CheckBox
        Me.cbxSRFtxt = New System.Windows.Forms.CheckBox
        Me.cbxSRFxls = New System.Windows.Forms.CheckBox
        Me.cbxSRFdoc = New System.Windows.Forms.CheckBox
        Me.cbxSRFSelectAllTypes = New System.Windows.Forms.CheckBox
        Me.pnlSRFBtns = New System.Windows.Forms.Panel
        Me.cbxSRFSelectAllFiles = New System.Windows.Forms.CheckBox
        Me.btnSRFAccept = New System.Windows.Forms.Button
        Me.btnSRFClose = New System.Windows.Forms.Button
        Me.pnlSelRefFilesMain.SuspendLayout()
        Me.pnlSRFListRefFiles.SuspendLayout()
        Me.pnlFileOptions.SuspendLayout()
        Me.gbxSRFFileOptions.SuspendLayout()
        Me.pnlSRFBtns.SuspendLayout()
        Me.SuspendLayout()
        Me.pnlSelRefFilesMain.Controls.Add(Me.pnlSRFListRefFiles)
        Me.pnlSelRefFilesMain.Controls.Add(Me.pnlFileOptions)
        Me.pnlSelRefFilesMain.Controls.Add(Me.pnlSRFBtns)
        Me.pnlSelRefFilesMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelRefFilesMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelRefFilesMain.Name = "pnlSelRefFilesMain"
        Me.pnlSelRefFilesMain.Size = New System.Drawing.Size(448, 266)
        Me.pnlSelRefFilesMain.TabIndex = 0
        Me.pnlSRFListRefFiles.Controls.Add(Me.lblSRFSelectRefFiles)
        Me.pnlSRFListRefFiles.Controls.Add(Me.gbxSRFListRefFiles)
        Me.pnlSRFListRefFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSRFListRefFiles.Location = New System.Drawing.Point(0, 100)
        Me.pnlSRFListRefFiles.Name = "pnlSRFListRefFiles"
        Me.pnlSRFListRefFiles.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlSRFListRefFiles.Size = New System.Drawing.Size(448, 134)
        Me.pnlSRFListRefFiles.TabIndex = 2
        Me.lblSRFSelectRefFiles.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSRFSelectRefFiles.Location = New System.Drawing.Point(8, 8)
        Me.lblSRFSelectRefFiles.Name = "lblSRFSelectRefFiles"
        Me.lblSRFSelectRefFiles.Size = New System.Drawing.Size(432, 16)
        Me.lblSRFSelectRefFiles.TabIndex = 1
        Me.lblSRFSelectRefFiles.Text = "Select Reference Files to search:  "
        Me.gbxSRFListRefFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxSRFListRefFiles.Location = New System.Drawing.Point(8, 8)
        Me.gbxSRFListRefFiles.Name = "gbxSRFListRefFiles"
        Me.gbxSRFListRefFiles.Size = New System.Drawing.Size(432, 118)
        Me.gbxSRFListRefFiles.TabIndex = 0
        Me.gbxSRFListRefFiles.TabStop = False
        Me.gbxSRFListRefFiles.Text = "Reference Files"
        Me.pnlFileOptions.Controls.Add(Me.gbxSRFFileOptions)
        Me.pnlFileOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFileOptions.Location = New System.Drawing.Point(0, 0)
        Me.pnlFileOptions.Name = "pnlFileOptions"
        Me.pnlFileOptions.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlFileOptions.Size = New System.Drawing.Size(448, 100)
        Me.pnlFileOptions.TabIndex = 1
        Me.gbxSRFFileOptions.Controls.Add(Me.txtSRFother)
        Me.gbxSRFFileOptions.Controls.Add(Me.cbxSRFother)
        Me.gbxSRFFileOptions.Controls.Add(Me.cbxSRFpdf)
        Me.gbxSRFFileOptions.Controls.Add(Me.cbxSRFhtm)
        Me.gbxSRFFileOptions.Controls.Add(Me.cbxSRFtxt)
        Me.gbxSRFFileOptions.Controls.Add(Me.cbxSRFxls)
        Me.gbxSRFFileOptions.Controls.Add(Me.cbxSRFdoc)
        Me.gbxSRFFileOptions.Controls.Add(Me.cbxSRFSelectAllTypes)
        Me.gbxSRFFileOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxSRFFileOptions.Location = New System.Drawing.Point(8, 8)
        Me.gbxSRFFileOptions.Name = "gbxSRFFileOptions"
        Me.gbxSRFFileOptions.Size = New System.Drawing.Size(432, 84)
        Me.gbxSRFFileOptions.TabIndex = 0
        Me.gbxSRFFileOptions.TabStop = False
        Me.gbxSRFFileOptions.Text = "File Options"
        Me.txtSRFother.Enabled = False
        Me.txtSRFother.Location = New System.Drawing.Point(200, 40)
        Me.txtSRFother.Name = "txtSRFother"
        Me.txtSRFother.Size = New System.Drawing.Size(64, 20)
        Me.txtSRFother.TabIndex = 7
        Me.cbxSRFother.Location = New System.Drawing.Point(200, 16)
        Me.cbxSRFother.Name = "cbxSRFother"
        Me.cbxSRFother.Size = New System.Drawing.Size(56, 24)
        Me.cbxSRFother.TabIndex = 6
        Me.cbxSRFother.Text = "other"
        Me.cbxSRFpdf.Location = New System.Drawing.Point(96, 48)
        Me.cbxSRFpdf.Name = "cbxSRFpdf"
        Me.cbxSRFpdf.Size = New System.Drawing.Size(56, 24)
        Me.cbxSRFpdf.TabIndex = 5
        Me.cbxSRFpdf.Text = ".pdf"
        Me.cbxSRFhtm.Location = New System.Drawing.Point(96, 30)
        Me.cbxSRFhtm.Name = "cbxSRFhtm"
        Me.cbxSRFhtm.Size = New System.Drawing.Size(72, 24)
        Me.cbxSRFhtm.TabIndex = 4
        Me.cbxSRFhtm.Text = ".htm/html"
        Me.cbxSRFtxt.Location = New System.Drawing.Point(96, 12)
        Me.cbxSRFtxt.Name = "cbxSRFtxt"
        Me.cbxSRFtxt.Size = New System.Drawing.Size(72, 24)
        Me.cbxSRFtxt.TabIndex = 3
        Me.cbxSRFtxt.Text = ".txt"
        Me.cbxSRFxls.Location = New System.Drawing.Point(8, 52)
        Me.cbxSRFxls.Name = "cbxSRFxls"
        Me.cbxSRFxls.Size = New System.Drawing.Size(104, 24)
        Me.cbxSRFxls.TabIndex = 2
        Me.cbxSRFxls.Text = ".xls"
        Me.cbxSRFdoc.Location = New System.Drawing.Point(8, 34)
        Me.cbxSRFdoc.Name = "cbxSRFdoc"
        Me.cbxSRFdoc.Size = New System.Drawing.Size(104, 24)
        Me.cbxSRFdoc.TabIndex = 1
        Me.cbxSRFdoc.Text = ".doc"
        Me.cbxSRFSelectAllTypes.Location = New System.Drawing.Point(8, 16)
        Me.cbxSRFSelectAllTypes.Name = "cbxSRFSelectAllTypes"
        Me.cbxSRFSelectAllTypes.Size = New System.Drawing.Size(104, 24)
        Me.cbxSRFSelectAllTypes.TabIndex = 0
        Me.cbxSRFSelectAllTypes.Text = "Select All"
        Me.pnlSRFBtns.Controls.Add(Me.cbxSRFSelectAllFiles)
        Me.pnlSRFBtns.Controls.Add(Me.btnSRFAccept)
        Me.pnlSRFBtns.Controls.Add(Me.btnSRFClose)
        Me.pnlSRFBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSRFBtns.Location = New System.Drawing.Point(0, 234)
        Me.pnlSRFBtns.Name = "pnlSRFBtns"
        Me.pnlSRFBtns.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.pnlSRFBtns.Size = New System.Drawing.Size(448, 32)
        Me.pnlSRFBtns.TabIndex = 0
        Me.cbxSRFSelectAllFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbxSRFSelectAllFiles.Location = New System.Drawing.Point(16, 0)
        Me.cbxSRFSelectAllFiles.Name = "cbxSRFSelectAllFiles"
        Me.cbxSRFSelectAllFiles.Size = New System.Drawing.Size(104, 24)
        Me.cbxSRFSelectAllFiles.TabIndex = 2
        Me.cbxSRFSelectAllFiles.Text = "Select All"
        Me.btnSRFAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSRFAccept.Location = New System.Drawing.Point(284, 4)
        Me.btnSRFAccept.Name = "btnSRFAccept"
        Me.btnSRFAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnSRFAccept.TabIndex = 1
        Me.btnSRFAccept.Text = "Accept"
        Me.btnSRFClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSRFClose.Location = New System.Drawing.Point(364, 4)
        Me.btnSRFClose.Name = "btnSRFClose"
        Me.btnSRFClose.Size = New System.Drawing.Size(75, 23)
        Me.btnSRFClose.TabIndex = 0
        Me.btnSRFClose.Text = "Close"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 266)
        Me.Controls.Add(Me.pnlSelRefFilesMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelRefFiles"
        Me.Text = "Search Reference Files"
        Me.pnlSelRefFilesMain.ResumeLayout(False)
        Me.pnlSRFListRefFiles.ResumeLayout(False)
        Me.pnlFileOptions.ResumeLayout(False)
        Me.gbxSRFFileOptions.ResumeLayout(False)
        Me.gbxSRFFileOptions.PerformLayout()
        Me.pnlSRFBtns.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
