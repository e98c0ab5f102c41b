''' <summary>
''' Group actions numbered 1 to 3: add, rename and delete.
''' </summary>
Public Enum groupsBoxType
    AddNew = 1
    RenameCurrent
    DeleteCurrent
End Enum
