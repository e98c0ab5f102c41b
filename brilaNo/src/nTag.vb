''' <summary>
''' Pairs an arbitrary object with a Label; both fields start unset.
''' </summary>
Public Class nTag

    Public kmObject As Object
    Public childControl As Label

    Public Sub New()

    End Sub
End Class
