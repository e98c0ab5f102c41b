''' <summary>
''' Holds a single string item, set once through the constructor.
''' </summary>
Public Class MT
    Public mtItem As String

    Public Sub New(ByVal it As String)
        mtItem = it
    End Sub

End Class
