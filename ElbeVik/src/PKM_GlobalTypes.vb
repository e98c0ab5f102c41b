''' <summary>
''' Defines enumerations for draft output format, included content, drag scope, heading depth and
''' property storage kind.
''' </summary>
Public Enum DraftOutputType
    Html = 1
    Doc = 2
End Enum

Public Enum DraftIncludeAction
    None = 0
    Notes = 1
    Files = 2
    ''' <summary>
    ''' Value 3 is the sum of Notes (1) and Files (2).
    ''' </summary>
    NotesAndFiles = 3
End Enum

Public Enum DraftDragBehavior
    ItemOnly = 1
    ItemAndChildren = 2
End Enum

Public Enum DraftItemHeadingLevel
    H1 = 1
    H2 = 2
    H3 = 3
    H4 = 4
    H5 = 5
    H6 = 6
    ''' <summary>
    ''' MAX shares the value 6 with H6, the deepest heading level.
    ''' </summary>
    MAX = 6
End Enum

Friend Enum PropertyStoreType
    Attribute = 1
    Element = 2
End Enum
