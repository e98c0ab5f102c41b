''' <summary>
''' Mail settings: SMTP server, sender address and optional credentials, defaulting empty.
''' </summary>
Public Class emailConfig

    Public smtpServer As String = ""
    Public emailAddress As String = ""
    Public requiresAuth As Boolean = False
    Public userName As String = ""
    Public userPasswd As String = ""
End Class
