''' <summary>
''' Implementers must supply all five properties, each readable and writable.
''' </summary>
Public Interface KMSystemDef

    Property sFunction() As String
    Property sType() As String
    Property sDataDictionary() As String
    Property Name() As String
    Property SysDef() As Boolean


End Interface
