' Stand-in for RichTextBoxLinks.RichTextBoxEx, the rich text box with links used by the Getting
' Started pane (WizardPanelControl): InsertLink(text) puts text at the caret shown as a link, and a
' click on it raises LinkClicked with that text. Everything else is the RichTextBox it extends.
Imports System.Drawing
Imports System.Windows.Forms

Namespace RichTextBoxLinks

    Public Class RichTextBoxEx
        Inherits RichTextBox

        ''' <summary>One inserted link: its place in the text and the text it reports.</summary>
        Private Class Link
            Public Start As Integer
            Public Text As String
        End Class

        Private ReadOnly links As New List(Of Link)

        ''' <summary>
        ''' Inserts Text at the caret as a link (underlined, in the link colour); typing goes on in
        ''' the format that was in force before.
        ''' </summary>
        Public Sub InsertLink(ByVal Text As String)
            If String.IsNullOrEmpty(Text) Then Exit Sub
            Dim start As Integer = SelectionStart
            Dim oldColor As Color = SelectionColor
            Dim oldFont As Font = If(SelectionFont, Font)
            SelectedText = Text
            [Select](start, Text.Length)
            SelectionColor = SystemColors.HotTrack
            SelectionFont = New Font(oldFont, oldFont.Style Or FontStyle.Underline)
            [Select](start + Text.Length, 0)
            SelectionColor = oldColor
            SelectionFont = oldFont
            links.Add(New Link With {.Start = start, .Text = Text})
        End Sub

        ''' <summary>
        ''' Keeps the links in place when text is put in before them; links that are written over
        ''' are dropped.
        ''' </summary>
        Public Overrides Property SelectedText() As String
            Get
                Return MyBase.SelectedText
            End Get
            Set(ByVal value As String)
                Dim start As Integer = SelectionStart
                Dim replaced As Integer = SelectionLength
                Dim afterLink As Boolean = links.Exists(Function(l) l.Start + l.Text.Length = start)
                MyBase.SelectedText = value
                Dim delta As Integer = If(value, "").Length - replaced
                If afterLink AndAlso delta + replaced > 0 Then
                    ' Text typed on at the end of a link does not take the link's format.
                    [Select](start, delta + replaced)
                    SelectionColor = ForeColor
                    SelectionFont = Font
                    [Select](start + delta + replaced, 0)
                End If
                links.RemoveAll(Function(l) l.Start < start + replaced AndAlso l.Start + l.Text.Length > start)
                For Each l As Link In links
                    If l.Start >= start + replaced Then l.Start += delta
                Next
            End Set
        End Property

        ''' <summary>New text (also Clear) holds no links.</summary>
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                links.Clear()
            End Set
        End Property

        Private Function LinkAt(ByVal p As Point) As Link
            If TextLength = 0 Then Return Nothing
            Dim index As Integer = GetCharIndexFromPosition(p)
            Dim charPos As Point = GetPositionFromCharIndex(index)
            ' Beside or below the text the nearest character comes back; it only counts when the
            ' point lies on that character's line and not past its right edge.
            If p.Y < charPos.Y OrElse p.Y >= charPos.Y + Font.Height Then Return Nothing
            Dim right As Integer = charPos.X + Font.Height
            If index + 1 < TextLength Then
                Dim nextPos As Point = GetPositionFromCharIndex(index + 1)
                If nextPos.Y = charPos.Y Then right = nextPos.X
            End If
            If p.X > right Then Return Nothing
            For Each l As Link In links
                If index >= l.Start AndAlso index < l.Start + l.Text.Length Then Return l
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button <> MouseButtons.Left OrElse SelectionLength > 0 Then Exit Sub
            Dim l As Link = LinkAt(e.Location)
            If l IsNot Nothing Then OnLinkClicked(New LinkClickedEventArgs(l.Text))
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Cursor = If(LinkAt(e.Location) Is Nothing, DefaultCursor, Cursors.Hand)
        End Sub

    End Class

End Namespace
