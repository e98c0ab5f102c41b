''' <summary>
''' Three editing states; None is 0, the default for an unset field.
''' </summary>
Public Enum EditMode
    None
    Create
    Edit
End Enum
