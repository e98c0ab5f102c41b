<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ValuePanel = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.UomPanel = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'ValuePanel
        '
        Me.ValuePanel.AutoScroll = True
        Me.ValuePanel.BackColor = System.Drawing.SystemColors.Window
        Me.ValuePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ValuePanel.Location = New System.Drawing.Point(0, 0)
        Me.ValuePanel.Name = "ValuePanel"
        Me.ValuePanel.Size = New System.Drawing.Size(61, 449)
        Me.ValuePanel.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(61, 0)
        Me.Splitter1.MinExtra = 35
        Me.Splitter1.MinSize = 45
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(6, 449)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        Me.Splitter1.Visible = False
        '
        'UomPanel
        '
        Me.UomPanel.BackColor = System.Drawing.SystemColors.Window
        Me.UomPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.UomPanel.Location = New System.Drawing.Point(67, 0)
        Me.UomPanel.Name = "UomPanel"
        Me.UomPanel.Size = New System.Drawing.Size(37, 449)
        Me.UomPanel.TabIndex = 2
        Me.UomPanel.Visible = False
        '
        'ValueView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.ValuePanel)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.UomPanel)
        Me.MinimumSize = New System.Drawing.Size(80, 4)
        Me.Name = "ValueView"
        Me.Size = New System.Drawing.Size(104, 449)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ValuePanel As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents UomPanel As System.Windows.Forms.Panel
End Class
