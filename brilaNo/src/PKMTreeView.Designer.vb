Imports System.Windows.Forms
Partial Class PKMTreeView
    Inherits System.Windows.Forms.TreeView

    Private Sub InitializeComponent()

        Me.AllowDrop = True

    End Sub

End Class
