''' <summary>
''' Text field kinds numbered 1 to 22, covering entity, attribute, comment, global, local and
''' reference-file fields, then the global and local derivation expressions at 21 and 22.
''' </summary>
Public Enum KMTextType
    EntityName = 1
    AttributeName
    AttributeValue
    AttributeDescription
    Comment
    AttributeDerivationExpression
    GlobalName
    GlobalSourceAttribute
    GlobalSourcePathname
    GlobalValue
    GlobalDescription
    LocalName
    LocalSourceAttribute
    LocalSourcePathname
    LocalValue
    LocalDescription
    RefFileAlias
    RefFileName
    RefFileNotes
    RefFilePathname
    GlobalVarDerivationExpression
    LocalVarDerivationExpression
End Enum
