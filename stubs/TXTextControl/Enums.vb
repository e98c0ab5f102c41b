' Stand-in for the TXTextControl library: the enumerations the program sets (frmOptions.Designer.vb).
Namespace TXTextControl

    Public Enum BorderStyle
        None = 0
        FixedSingle = 1
        Fixed3D = 2
    End Enum

    ''' <summary>
    ''' Edit: the user types and formats. ReadAndSelect (3, the mode frmOptions sets): the text can
    ''' be selected and formatted through the ButtonBar but not typed into.
    ''' </summary>
    Public Enum EditMode
        Edit = 0
        ReadAndSelect = 3
    End Enum

    ''' <summary>
    ''' How the text is laid out. The stand-in shows every mode as running text in the control's
    ''' bounds (SimpleControl, 512, is the mode frmOptions sets).
    ''' </summary>
    Public Enum ViewMode
        Normal = 0
        SimpleControl = 512
    End Enum

    ''' <summary>The tools a ButtonBar can show, in the order given by ButtonPositions.</summary>
    Public Enum Button
        None = 0
        FontName = 1
        FontSize = 2
    End Enum

End Namespace
