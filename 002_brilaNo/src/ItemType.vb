''' <summary>
''' Counts from Entity = 1, so None is 9, not 0; an unset variable matches no member.
''' </summary>
Public Enum ItemType
    Entity = 1
    Variable
    Attribute
    AttributeDerivation
    Comment
    ReferenceFile
    [Global]
    Local
    None
End Enum
