''' <summary>
''' Implementers must supply all five properties, each readable and writable, and Delete, which
''' removes the item from its parent and returns it.
''' </summary>
Public Interface KMSystemDef

    Property sFunction() As String
    Property sType() As String
    Property sDataDictionary() As String
    Property Name() As String
    Property SysDef() As Boolean
    Function Delete() As KMBaseObject


End Interface
