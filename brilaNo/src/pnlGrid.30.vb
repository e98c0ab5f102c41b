' Processes dropped mail data on a timer tick, passing the stored data to the mail manager
' according to its source type, then refreshing the tree selection and the reference display.
Imports EpisTreeU.Outlook
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports episTree.Outlook
Imports System.Net.Mail
Imports System.Web.Mail
Imports System.Threading

Partial Public Class pnlGrid
  Inherits System.Windows.Forms.UserControl

  Private Sub tmrHandleDropFromOutlook_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHandleDropFromOutlook.Tick
    ' Stopping first means each start of the timer processes the stored drop once.
    tmrHandleDropFromOutlook.Stop()

    Try
      If currentDataType = "present" Then
        BrilaNoMailManager.GetOutlookMessages(CType(currentOutlookData, DataObject), currentObject)
      ElseIf currentDataType = "express" Then
        BrilaNoMailManager.GetOutlookExpressMessages(CType(currentOutlookData, DataObject), currentObject)
      ElseIf currentDataType = "webmail" Then
        BrilaNoMailManager.DownloadMailPages(currentOutlookData, currentObject)
      End If
    Catch ex As Exception
      ' Any import failure ends in this message, not an exception.
      BrilaNoMailManager.DisplayOutlookAccessMessage()
    End Try

    ' This runs even after a failed import.
    frmPKMMain.CurrentTreeDV.reselectNode()

    Try
      frmPKMMain.frmRefFile.DisplayPKMData()

    Catch : End Try

    Me.Focus()
  End Sub

End Class
