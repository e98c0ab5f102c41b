''' <summary>
''' One highlighted character range in a grid cell: row and column of the cell, start index and
''' length of the range in the cell text, and the style it is drawn with (pnlGrid OwnerDrawCell).
''' </summary>
Public Class HighlightDisplay
    Public row As Integer
    Public col As Integer
    Public ind As Integer
    Public len As Integer
    Public hlStyle As TextHighlightStyle

    Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal ind As Integer, ByVal len As Integer, ByVal hlStyle As TextHighlightStyle)
        Me.row = row
        Me.col = col
        Me.ind = ind
        Me.len = len
        Me.hlStyle = hlStyle
    End Sub
End Class

''' <summary>
''' The highlights a grid draws, in the order they were added.
''' </summary>
Public Class HighlightDisplayCommand
    Public highlights As New List(Of HighlightDisplay)

    Public Sub AddHighlight(ByVal hd As HighlightDisplay)
        highlights.Add(hd)
    End Sub
End Class
