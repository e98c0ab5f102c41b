Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents CMDefineGlobalVariable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMSaveAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMRecentFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMRFile1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMRFile2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMRFile3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMRFile4 As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CM2Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM2Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMMLargeIcons As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertAttribute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMInsertAlerts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMImportAttributes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMImportEntities As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMAlertManager As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMEditAltText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMKSSWebSite As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MMLeft As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MMRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMDefineGlobalVariable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMViewXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInfoView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMDocView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMRuleView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMinsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInsertEntity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInsertDExpression As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInsertComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInsertReferenceFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInsertGlobalReference As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInsertLocalRefernce As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MMinsertAlert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMInsertAttribute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMExample1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMExample2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMExample3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMExample4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMHelpExamples As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMTip As System.Windows.Forms.ToolStripMenuItem
#End Region

End Class
