' Declares one menu item field for this partial form class.
Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' WithEvents lets methods use Handles clauses to receive this item's events.
    ''' </summary>
    Public WithEvents MMHelpAbout As System.Windows.Forms.ToolStripMenuItem

#End Region
End Class
