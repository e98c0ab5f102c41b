''' <summary>
''' Panels of frmPKMMain.StatusBar1, in the order UpdateStatusBar (GUIModules) fills them.
''' </summary>
Public Enum StatusBarIndex
    STKEntity = 0
    STKAttribute = 1
    STKLocalVariable = 2
    STKGlobalVariable = 3
End Enum
