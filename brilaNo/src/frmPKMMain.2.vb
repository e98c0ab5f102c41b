' Declares fields of the main form class: shared strings and collections that every instance of
' the form reads and changes together, plus two timers and a tree view declared WithEvents so that
' handlers in the class can bind to their events.
Imports System.Windows.Forms.TreeNode


Imports Microsoft.VisualBasic
Imports Microsoft.Win32

Imports System.Threading
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid
Imports System.Collections.ObjectModel
Imports ElbeVik
Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so one value spans every instance of the form, and it starts as an empty string
    ''' rather than Nothing.
    ''' </summary>
    Public Shared CurrentCopiedItemType As String = ""
    Public Shared CurrentCopiedCellContents As New Microsoft.VisualBasic.Collection

    Public Shared FindWhatList As New Microsoft.VisualBasic.Collection
    Public Shared ReplaceWithList As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Each Deleted collection is a separate shared Collection that is created once and then kept
    ''' unless it is cleared or reassigned.
    ''' </summary>
    Public Shared DeletedEntity As New Microsoft.VisualBasic.Collection
    Public Shared DeletedAttribute As New Microsoft.VisualBasic.Collection
    Public Shared DeletedDerivation As New Microsoft.VisualBasic.Collection
    Public Shared DeletedComment As New Microsoft.VisualBasic.Collection
    Public Shared DeletedRefFile As New Microsoft.VisualBasic.Collection
    Public Shared DeletedGlobal As New Microsoft.VisualBasic.Collection
    Public Shared DeletedLocal As New Microsoft.VisualBasic.Collection
    Public Shared DeletedCellContents As New Microsoft.VisualBasic.Collection


    ''' <summary>
    ''' Created when the class is first initialized, so every instance of the form uses this same
    ''' tip form.
    ''' </summary>
    Public Shared formTips As New frmTip

    Public Shared PKMList As New KMPKMList

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to this timer, and assigning a new timer moves those
    ''' handlers to it.
    ''' </summary>
    Public WithEvents tmrZoom As System.Windows.Forms.Timer

    Public WithEvents tmrAcadRebuildCheck As System.Windows.Forms.Timer
    Public WithEvents CurrentTree As PKMTreeView

End Class
