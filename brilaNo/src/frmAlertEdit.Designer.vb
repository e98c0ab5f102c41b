Partial Class frmAlertEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cbNames As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbFrom As System.Windows.Forms.TextBox
    Friend WithEvents tbTo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rbActive As System.Windows.Forms.RadioButton
    Friend WithEvents rbInactive As System.Windows.Forms.RadioButton
    Friend WithEvents tbSubject As System.Windows.Forms.TextBox
    Friend WithEvents tbBody As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlertEdit))
        Me.cbNames = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbFrom = New System.Windows.Forms.TextBox
        Me.tbTo = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.rbActive = New System.Windows.Forms.RadioButton
        Me.rbInactive = New System.Windows.Forms.RadioButton
        Me.tbSubject = New System.Windows.Forms.TextBox
        Me.tbBody = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btAdd = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.SuspendLayout()
        '
        'cbNames
        '
        Me.cbNames.Location = New System.Drawing.Point(80, 32)
        Me.cbNames.Name = "cbNames"
        Me.cbNames.Size = New System.Drawing.Size(216, 21)
        Me.cbNames.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "From:"
        '
        'tbFrom
        '
        Me.tbFrom.Location = New System.Drawing.Point(80, 72)
        Me.tbFrom.Name = "tbFrom"
        Me.tbFrom.Size = New System.Drawing.Size(352, 20)
        Me.tbFrom.TabIndex = 3
        '
        'tbTo
        '
        Me.tbTo.Location = New System.Drawing.Point(80, 112)
        Me.tbTo.Multiline = True
        Me.tbTo.Name = "tbTo"
        Me.tbTo.Size = New System.Drawing.Size(352, 56)
        Me.tbTo.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "To:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 192)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Subject:"
        '
        'rbActive
        '
        Me.rbActive.Location = New System.Drawing.Point(16, 304)
        Me.rbActive.Name = "rbActive"
        Me.rbActive.Size = New System.Drawing.Size(56, 24)
        Me.rbActive.TabIndex = 10
        Me.rbActive.Text = "Active"
        '
        'rbInactive
        '
        Me.rbInactive.Location = New System.Drawing.Point(80, 304)
        Me.rbInactive.Name = "rbInactive"
        Me.rbInactive.Size = New System.Drawing.Size(64, 24)
        Me.rbInactive.TabIndex = 11
        Me.rbInactive.Text = "Inactive"
        '
        'tbSubject
        '
        Me.tbSubject.Location = New System.Drawing.Point(80, 192)
        Me.tbSubject.Name = "tbSubject"
        Me.tbSubject.Size = New System.Drawing.Size(352, 20)
        Me.tbSubject.TabIndex = 7
        '
        'tbBody
        '
        Me.tbBody.Location = New System.Drawing.Point(80, 232)
        Me.tbBody.Multiline = True
        Me.tbBody.Name = "tbBody"
        Me.tbBody.Size = New System.Drawing.Size(352, 56)
        Me.tbBody.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 248)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Body:"
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(16, 336)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(56, 24)
        Me.btAdd.TabIndex = 14
        Me.btAdd.Text = "Add"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(80, 336)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 24)
        Me.btnDelete.TabIndex = 15
        Me.btnDelete.Text = "Delete"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(360, 336)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 16
        Me.btnOK.Text = "Close"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Location = New System.Drawing.Point(240, 328)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 32)
        Me.VScrollBar1.TabIndex = 17
        '
        'frmAlertEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 366)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.tbBody)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.rbInactive)
        Me.Controls.Add(Me.rbActive)
        Me.Controls.Add(Me.tbSubject)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbTo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbFrom)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbNames)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAlertEdit"
        Me.Text = "Edit Alerts"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
