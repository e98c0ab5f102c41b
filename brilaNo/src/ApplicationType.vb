''' <summary>
''' Counts up from 1: brilaNoPro is 2, through brilaNoDrawing at 6.
''' </summary>
Public Enum ApplicationType
    brilaNo = 1
    brilaNoPro
    brilaNoDesign
    brilaNoWbs
    evmeTra
    brilaNoDrawing
End Enum
