''' <summary>
''' Conditional construct parts numbered 1 to 4, from If to Else.
''' </summary>
Public Enum constructTypeClass
    IfType = 1
    ThenType
    ElseifType
    ElseType
End Enum
