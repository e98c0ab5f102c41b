Imports ElbeVik

Public Class SelectHeadingLevel
    Private pr_Level As DraftItemHeadingLevel

    ''' <summary>
    ''' Shows the levels H1 to H6 at Location with Level selected. Returns the level clicked (or
    ''' chosen with Enter), or Level unchanged when the list is closed with Escape.
    ''' </summary>
    Public Function SelectLevel(ByVal Level As DraftItemHeadingLevel) As DraftItemHeadingLevel
        pr_Level = Level
        LevelListBox.Items.Clear()
        For i As Integer = DraftItemHeadingLevel.H1 To DraftItemHeadingLevel.H6
            LevelListBox.Items.Add("H" & i)
        Next
        LevelListBox.SelectedIndex = Level - 1
        Me.ShowDialog()
        Return pr_Level
    End Function

    Private Sub LevelListBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LevelListBox.Click
        If LevelListBox.SelectedIndex >= 0 Then pr_Level = CType(LevelListBox.SelectedIndex + 1, DraftItemHeadingLevel)
        Me.Close()
    End Sub

    Private Sub LevelListBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LevelListBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            LevelListBox_Click(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
