''' <summary>
''' Grid kinds numbered 1 to 13, where NoGrid and its five variants take 8 to 13.
''' </summary>
Public Enum KMGridType
    KMAttGrid = 1
    KMDerivationGrid
    KMCommentGrid
    KMRefFileGrid
    KMGlobalGrid
    KMLocalGrid
    KMTest
    NoGrid
    NoGrid_Search
    NoGrid_View
    NoGrid_ReportOpts
    NoGrid_AlertManager
    NoGrid_DXFView
End Enum
