''' <summary>
''' Horizontal direction as a sign, -1 for Left and 1 for Right, so multiplying an offset by it
''' flips the direction.
''' </summary>
Public Enum xDirection
    Left = -1
    Right = 1
End Enum
