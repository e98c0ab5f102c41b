Partial Class frmReportOptions
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public WithEvents pnlMain As System.Windows.Forms.Panel
#End Region 
End Class
