' Sets up a tree view control tied to the main form that fills its container and accepts
' drag-and-drop, with fields to hold the clicked, expanded, collapsed and dragged nodes between
' events.
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports ReportBuilder
Imports Outlook = Microsoft.Office.Interop.Outlook
Public Class PKMTreeView

    Private tMainForm As frmPKMMain
    Public ClickWithNoSelection As Boolean = False
    Public allNodes As Collection
    Private clickedNode As TreeNode
    Private collapsedNode As TreeNode
    Private expandedNode As TreeNode
    Private isExpand As Boolean
    Private leaveFlag As Boolean = False
    Public isDraggedNode As Boolean = False

    Public draggedNode As TreeNode
    Public prevHighlightedNode As TreeNode

    Private entityNameOld As String

    Private droppedEntityFromDocumentConsole As ElbeVik.KMEntity
    Private filepathFromDocumentConsole As String
    Private filepathFromExplorer As String
    Private isDragged As Boolean = False

    ''' <summary>
    ''' Stores the main form for later use, then docks the control so it fills its parent.
    ''' </summary>
    Sub New(ByVal Mainform As frmPKMMain)

        tMainForm = Mainform
        Me.Name = "TreeView1"
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Dock = DockStyle.Fill

        ' Without AllowDrop the control refuses drops, so none of its drag-and-drop events would
        ' fire.
        Me.AllowDrop = True

    End Sub

End Class
