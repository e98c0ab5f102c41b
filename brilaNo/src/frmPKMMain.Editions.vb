''' <summary>
''' The Design and Drawing editions (ApplicationType.brilaNoDesign and brilaNoDrawing: the DXF
''' drawing viewer and its notes-and-files timer) are not part of this build; AppType is fixed to
''' evmeTra (frmPKMMain.9.vb). Every call below sits behind an AppType check for those editions,
''' so these declarations only give the compiler the names; none of them is reached.
''' </summary>
Partial Public Class frmPKMMain

    Public DxfViewer As Object
    Public tmrGetNotesAndFiles As Object

    Public Sub tmrGetNotesAndFilesSetup()
    End Sub

    Public Sub handleDxfAddTodock(ByVal ctl As Object, ByVal frm As Form, ByVal dockPanel As Panel)
    End Sub

    Public Sub handleDxfChangeOrder(ByVal node As TreeNode)
    End Sub

    Public Sub handleDxfSelect(ByVal node As TreeNode)
    End Sub

    Public Sub handleDxfUpdateGroupName(ByVal groupName As String)
    End Sub

    Public Sub HandleDxfSaveCameraData()
    End Sub

    Public Sub handleDxfLoadPanels(ByVal pnl As Panel)
    End Sub

End Class
