Partial Class frmAlertMgr
	Inherits System.Windows.Forms.Form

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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	Public WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents pnlAlert As System.Windows.Forms.Panel
	Public WithEvents tbMessage As System.Windows.Forms.TextBox
	Public WithEvents grpMessage As System.Windows.Forms.GroupBox
	Public WithEvents Splitter1 As System.Windows.Forms.Splitter
	Friend WithEvents pnlButtons As System.Windows.Forms.Panel
	Friend WithEvents cmdActivateAllAlerts As System.Windows.Forms.Button
	Friend WithEvents btnCloseForm As System.Windows.Forms.Button
	Public WithEvents pnlHeader As System.Windows.Forms.ToolStrip
	Public WithEvents lblHeader As System.Windows.Forms.ToolStripLabel
	Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton
	Friend WithEvents cmdUndock As System.Windows.Forms.ToolStripButton
	<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()
			Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlertMgr))
			Me.pnlAlert = New System.Windows.Forms.Panel()
			Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
			Me.Splitter1 = New System.Windows.Forms.Splitter()
			Me.grpMessage = New System.Windows.Forms.GroupBox()
			Me.tbMessage = New System.Windows.Forms.TextBox()
			Me.pnlButtons = New System.Windows.Forms.Panel()
			Me.cmdActivateAllAlerts = New System.Windows.Forms.Button()
			Me.btnCloseForm = New System.Windows.Forms.Button()
			Me.pnlHeader = New System.Windows.Forms.ToolStrip()
			Me.lblHeader = New System.Windows.Forms.ToolStripLabel()
			Me.cmdClose = New System.Windows.Forms.ToolStripButton()
			Me.cmdUndock = New System.Windows.Forms.ToolStripButton()
			Me.pnlAlert.SuspendLayout()
			CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.grpMessage.SuspendLayout()
			Me.pnlButtons.SuspendLayout()
			Me.pnlHeader.SuspendLayout()
			Me.SuspendLayout()
			'
			'pnlAlert
			'
			Me.pnlAlert.AutoScroll = True
			Me.pnlAlert.Controls.Add(Me.C1FlexGrid1)
			Me.pnlAlert.Controls.Add(Me.Splitter1)
			Me.pnlAlert.Controls.Add(Me.grpMessage)
			Me.pnlAlert.Dock = System.Windows.Forms.DockStyle.Fill
			Me.pnlAlert.Location = New System.Drawing.Point(0, 25)
			Me.pnlAlert.Name = "pnlAlert"
			Me.pnlAlert.Size = New System.Drawing.Size(456, 261)
			Me.pnlAlert.TabIndex = 16
			'
			'C1FlexGrid1
			'
			Me.C1FlexGrid1.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
			Me.C1FlexGrid1.ColumnInfo = "10,1,0,0,0,85,Columns:"
			Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
			Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 0)
			Me.C1FlexGrid1.Name = "C1FlexGrid1"
			Me.C1FlexGrid1.Rows.Count = 3
			Me.C1FlexGrid1.Rows.DefaultSize = 17
			Me.C1FlexGrid1.Size = New System.Drawing.Size(456, 181)
			Me.C1FlexGrid1.TabIndex = 0
			'
			'Splitter1
			'
			Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
			Me.Splitter1.Location = New System.Drawing.Point(0, 181)
			Me.Splitter1.MinExtra = 50
			Me.Splitter1.MinSize = 15
			Me.Splitter1.Name = "Splitter1"
			Me.Splitter1.Size = New System.Drawing.Size(456, 3)
			Me.Splitter1.TabIndex = 4
			Me.Splitter1.TabStop = False
			'
			'grpMessage
			'
			Me.grpMessage.Controls.Add(Me.tbMessage)
			Me.grpMessage.Dock = System.Windows.Forms.DockStyle.Bottom
			Me.grpMessage.Location = New System.Drawing.Point(0, 184)
			Me.grpMessage.Name = "grpMessage"
			Me.grpMessage.Size = New System.Drawing.Size(456, 77)
			Me.grpMessage.TabIndex = 2
			Me.grpMessage.TabStop = False
			Me.grpMessage.Text = "Message"
			'
			'tbMessage
			'
			Me.tbMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
			Me.tbMessage.Dock = System.Windows.Forms.DockStyle.Fill
			Me.tbMessage.ForeColor = System.Drawing.SystemColors.WindowText
			Me.tbMessage.Location = New System.Drawing.Point(3, 16)
			Me.tbMessage.Multiline = True
			Me.tbMessage.Name = "tbMessage"
			Me.tbMessage.ScrollBars = System.Windows.Forms.ScrollBars.Both
			Me.tbMessage.Size = New System.Drawing.Size(450, 58)
			Me.tbMessage.TabIndex = 1
			Me.tbMessage.WordWrap = False
			'
			'pnlButtons
			'
			Me.pnlButtons.Controls.Add(Me.cmdActivateAllAlerts)
			Me.pnlButtons.Controls.Add(Me.btnCloseForm)
			Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
			Me.pnlButtons.Location = New System.Drawing.Point(0, 286)
			Me.pnlButtons.Name = "pnlButtons"
			Me.pnlButtons.Size = New System.Drawing.Size(456, 32)
			Me.pnlButtons.TabIndex = 17
			'
			'cmdActivateAllAlerts
			'
			Me.cmdActivateAllAlerts.Location = New System.Drawing.Point(12, 4)
			Me.cmdActivateAllAlerts.Name = "cmdActivateAllAlerts"
			Me.cmdActivateAllAlerts.Size = New System.Drawing.Size(99, 25)
			Me.cmdActivateAllAlerts.TabIndex = 2
			Me.cmdActivateAllAlerts.Text = "Activate all Alerts"
			Me.cmdActivateAllAlerts.UseVisualStyleBackColor = True
			'
			'btnCloseForm
			'
			Me.btnCloseForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.btnCloseForm.Location = New System.Drawing.Point(380, 4)
			Me.btnCloseForm.Name = "btnCloseForm"
			Me.btnCloseForm.Size = New System.Drawing.Size(64, 25)
			Me.btnCloseForm.TabIndex = 0
			Me.btnCloseForm.Text = "Close"
			'
			'pnlHeader
			'
			Me.pnlHeader.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
			Me.pnlHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblHeader, Me.cmdClose, Me.cmdUndock})
			Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
			Me.pnlHeader.Name = "pnlHeader"
			Me.pnlHeader.Size = New System.Drawing.Size(456, 25)
			Me.pnlHeader.TabIndex = 18
			Me.pnlHeader.Text = "ToolStrip1"
			'
			'lblHeader
			'
			Me.lblHeader.AutoSize = False
			Me.lblHeader.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
			Me.lblHeader.Image = CType(resources.GetObject("lblHeader.Image"), System.Drawing.Image)
			Me.lblHeader.Name = "lblHeader"
			Me.lblHeader.Size = New System.Drawing.Size(110, 22)
			Me.lblHeader.Text = "Alert Manager"
			Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
			Me.cmdClose.ToolTipText = "Close the panel"
			'
			'cmdUndock
			'
			Me.cmdUndock.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
			Me.cmdUndock.AutoSize = False
			Me.cmdUndock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
			Me.cmdUndock.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
			Me.cmdUndock.Image = My.Resources.Resources.PushpinHS
			Me.cmdUndock.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
			Me.cmdUndock.ImageTransparentColor = System.Drawing.Color.Magenta
			Me.cmdUndock.Margin = New System.Windows.Forms.Padding(0)
			Me.cmdUndock.Name = "cmdUndock"
			Me.cmdUndock.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
			Me.cmdUndock.Size = New System.Drawing.Size(20, 20)
			Me.cmdUndock.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
			Me.cmdUndock.ToolTipText = "Undock the panel"
			'
			'frmAlertMgr
			'
			Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
			Me.ClientSize = New System.Drawing.Size(456, 318)
			Me.Controls.Add(Me.pnlAlert)
			Me.Controls.Add(Me.pnlHeader)
			Me.Controls.Add(Me.pnlButtons)
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
			Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
			Me.MaximizeBox = False
			Me.Name = "frmAlertMgr"
			Me.Text = "Test  Manager"
			Me.TopMost = True
			Me.pnlAlert.ResumeLayout(False)
			CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
			Me.grpMessage.ResumeLayout(False)
			Me.grpMessage.PerformLayout()
			Me.pnlButtons.ResumeLayout(False)
			Me.pnlHeader.ResumeLayout(False)
			Me.pnlHeader.PerformLayout()
			Me.ResumeLayout(False)
			Me.PerformLayout()

		End Sub

End Class
