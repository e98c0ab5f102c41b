'----------------------------------------------------
'enum for the styles available to highlight a string in
'a text string
'
Public Enum TextHighlightStyle
    ''' <summary>
    ''' Numbered from 1, so BlueJaggedLine is 9; no style is 0.
    ''' </summary>
    GreenJaggedLine = 1
    RedJaggedLine
    Underline1
    RedOutline
    FullHighlight1
    FullHighlight2
    FullHighlight3
    SelectTextInCell
    BlueJaggedLine
End Enum
