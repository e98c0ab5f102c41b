''' <summary>
''' Sides of a rectangle, with None at 0 and Right_Bottom at 5.
''' </summary>
Public Enum Side
    None
    Top
    Right
    Bottom
    Left
    Right_Bottom
End Enum
