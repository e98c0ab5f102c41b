Partial Public Class frmAlertPopup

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
    Friend WithEvents cbxSuppress As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents tbxAlert As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlertPopup))
        Me.lblName = New System.Windows.Forms.Label
        Me.lblSubject = New System.Windows.Forms.Label
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.cbxSuppress = New System.Windows.Forms.CheckBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.tbxAlert = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 8)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(100, 16)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "Name"
        '
        'lblSubject
        '
        Me.lblSubject.Location = New System.Drawing.Point(136, 8)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(296, 16)
        Me.lblSubject.TabIndex = 3
        Me.lblSubject.Text = "Subject"
        '
        'lblDateTime
        '
        Me.lblDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateTime.Location = New System.Drawing.Point(376, 8)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(168, 16)
        Me.lblDateTime.TabIndex = 4
        Me.lblDateTime.Text = "Date Time"
        Me.lblDateTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbxSuppress
        '
        Me.cbxSuppress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbxSuppress.Location = New System.Drawing.Point(8, 243)
        Me.cbxSuppress.Name = "cbxSuppress"
        Me.cbxSuppress.Size = New System.Drawing.Size(193, 23)
        Me.cbxSuppress.TabIndex = 7
        Me.cbxSuppress.Text = "Do not show this alert again."
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(488, 238)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(56, 24)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "OK"
        '
        'tbxAlert
        '
        Me.tbxAlert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbxAlert.Location = New System.Drawing.Point(0, 35)
        Me.tbxAlert.Multiline = True
        Me.tbxAlert.Name = "tbxAlert"
        Me.tbxAlert.ReadOnly = True
        Me.tbxAlert.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbxAlert.Size = New System.Drawing.Size(560, 196)
        Me.tbxAlert.TabIndex = 0
        Me.tbxAlert.TabStop = False
        Me.tbxAlert.WordWrap = False
        '
        'frmAlertPopup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(560, 266)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cbxSuppress)
        Me.Controls.Add(Me.lblDateTime)
        Me.Controls.Add(Me.lblSubject)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.tbxAlert)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAlertPopup"
        Me.Padding = New System.Windows.Forms.Padding(0, 35, 0, 35)
        Me.Text = " Alert !"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
