''' <summary>
''' Item kinds run 1 to 9, followed by explicit search and property positions. Values overlap:
''' Variable and PKMType are both 2, AttributeDerivation and SearchItems both 4, and None and
''' SearchLocalVars both 9, so a value alone cannot tell them apart.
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
    ' Positions in PKM.PropertyList (the order frmPKMMain.InitializeProperties adds them), read by frmSearch.
    PKMType = 2
    SearchItems = 4
    SearchEntities = 5
    SearchAttributes = 6
    SearchRefFiles = 7
    SearchGblVariables = 8
    SearchLocalVars = 9
    ReadSelectAll = 10
    ReadComments = 12
    ReadDerivedExps = 13
    FindAllEntsAtts = 17
    FindCurrentEntity = 18
    FindCurrentAttribute = 19
    FindSelectAll = 20
    FindAttributes = 21
    FindEntities = 22
    FindGblVar = 24
    ListKMName = 47
    ReadKMName = 48
End Enum
