''' <summary>
''' Modal prompt that shows a message, a title and default text, and returns the edited text only
''' when OK closes it. Cancel, or any other way of closing, returns an empty string, so callers
''' cannot tell a cancel from empty input.
''' </summary>
Public Class EpisTreeInputBox

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Function GetInput(ByVal Message As String, ByVal MessageTitle As String, ByVal DefaultValue As String) As String
        Label1.Text = Message
        Text = MessageTitle
        TextBox1.Text = DefaultValue

        If (ShowDialog() = DialogResult.OK) Then
            Return TextBox1.Text
        Else
            Return ""
        End If
    End Function

End Class
