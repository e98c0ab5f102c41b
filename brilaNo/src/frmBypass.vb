''' <summary>
''' Declares the frmBypass form class; its body here adds no members.
''' </summary>
Public Class frmBypass

End Class
