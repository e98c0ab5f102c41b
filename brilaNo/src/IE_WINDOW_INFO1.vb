''' <summary>
''' Pairs a window caption with its URL; both strings start as Nothing.
''' </summary>
Public Structure IE_WINDOW_INFO1
    Dim Caption As String
    Dim URL As String
End Structure
