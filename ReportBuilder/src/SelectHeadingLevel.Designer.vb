<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectHeadingLevel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LevelListBox = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'LevelListBox
        '
        Me.LevelListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LevelListBox.Name = "LevelListBox"
        Me.LevelListBox.TabIndex = 0
        '
        'SelectHeadingLevel
        '
        Me.ClientSize = New System.Drawing.Size(48, 90)
        Me.Controls.Add(Me.LevelListBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelectHeadingLevel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Heading Level"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LevelListBox As System.Windows.Forms.ListBox
End Class
