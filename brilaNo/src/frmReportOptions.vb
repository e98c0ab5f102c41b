Partial Public Class frmReportOptions
  Inherits System.Windows.Forms.Form

End Class
