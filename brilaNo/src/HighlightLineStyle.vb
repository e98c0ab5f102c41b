''' <summary>
''' Five line highlight kinds numbered explicitly 1 to 5; 0 names none.
''' </summary>
Public Enum HighlightLineStyle
    SelectedLine = 1
    LocalVarLine = 2
    GlobalVarLine = 3
    AttributeLine = 4
    AlertLine = 5
End Enum
