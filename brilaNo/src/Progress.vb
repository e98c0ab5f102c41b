''' <summary>
''' Small window that tells the user a long task is running. The caller shows, refreshes and
''' hides it; the bar runs on its own.
''' </summary>
Public Class Progress

    Public Sub New(ByVal Message As String)
        InitializeComponent()
        lblMessage.Text = Message
    End Sub

    Public Sub New(ByVal Message As String, ByVal WindowIcon As Icon)
        Me.New(Message)
        Me.Icon = WindowIcon
        Me.ShowIcon = WindowIcon IsNot Nothing
    End Sub

End Class
