Imports System.Text.RegularExpressions
Imports ElbeVik
''' <summary>
''' The note editor and renderer. A note keeps its formatted text as HTML in KMComment.Text
''' (what reports read) and its plain text in KMComment.uText; this form moves both through
''' TxTextControl1, for editing (EditComment), for search-and-replace (EditCommentSelection), for
''' turning plain or pasted text into a note (ConvertComment) and for drawing notes in the grid
''' (LoadControlText, TextBounds).
''' </summary>
Public Class FieldEditor

    Private Shared ReadOnly htmlToken As New Regex("<!--.*?-->|<(/?)([a-zA-Z][\w]*)([^>]*)>|[^<]+|<", RegexOptions.Singleline)
    Private Shared ReadOnly htmlAttribute As New Regex("([\w-]+)\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))")
    Private Shared ReadOnly fontSizes() As Single = {8, 10, 12, 14, 18, 24, 36}

    Public Sub New()
        InitializeComponent()
        If frmPKMMain.userProp IsNot Nothing AndAlso frmPKMMain.userProp.DefaultNoteFont IsNot Nothing Then
            TxTextControl1.Font = frmPKMMain.userProp.DefaultNoteFont
        End If
        TxTextControl1.ButtonBar = ButtonBar1
        ' The control lays out (wraps, measures, draws) only once it has a handle; the hidden
        ' renderer is never shown, so the handle is made here.
        Dim handle As IntPtr = TxTextControl1.Handle
    End Sub

    Public Sub New(ByVal Caption As String)
        Me.New()
        Me.Text = Caption
    End Sub

    ''' <summary>
    ''' Opens the note for editing; on OK the note gets the edited text. New text takes NoteFont.
    ''' </summary>
    Public Function EditComment(ByVal Comment As KMComment, ByVal NoteFont As Font) As DialogResult
        If NoteFont IsNot Nothing Then TxTextControl1.Font = NoteFont
        LoadHtml(Comment.Text)
        TxTextControl1.Select(0, 0)
        EditComment = ShowDialog()
        If EditComment = Windows.Forms.DialogResult.OK Then Comment.SetFullText(SaveHtml(), TxTextControl1.Text)
    End Function

    ''' <summary>
    ''' Replaces the note's selected range (SelStart, SelLength in its plain text) with
    ''' ReplaceText, keeping the formatting around it.
    ''' </summary>
    Public Sub EditCommentSelection(ByVal Comment As KMComment, ByVal ReplaceText As String)
        LoadHtml(Comment.Text)
        If Comment.SelStart < 0 OrElse Comment.SelStart + Comment.SelLength > TxTextControl1.TextLength Then Exit Sub
        TxTextControl1.Select(Comment.SelStart, Comment.SelLength)
        TxTextControl1.SelectedText = ReplaceText
        Comment.SetFullText(SaveHtml(), TxTextControl1.Text)
    End Sub

    ''' <summary>
    ''' Makes Text the note's HTML and uText its plain text, from plain text or from HTML.
    ''' </summary>
    Public Sub ConvertComment(ByVal Comment As KMComment)
        LoadHtml(Comment.Text)
        Comment.SetFullText(SaveHtml(), TxTextControl1.Text)
    End Sub

    Public Function UnformattedText(ByVal Comment As KMComment) As String
        LoadHtml(Comment.Text)
        Return TxTextControl1.Text
    End Function

    ''' <summary>
    ''' Loads a note for drawing; with HighLight the range SelStart/SelLength gets a yellow back and
    ''' red letters (red shows where a back colour is not drawn).
    ''' </summary>
    Public Sub LoadControlText(ByVal HtmlText As String, ByVal SelStart As Integer, ByVal SelLength As Integer, ByVal HighLight As Boolean)
        LoadHtml(HtmlText)
        If HighLight AndAlso SelLength > 0 AndAlso SelStart >= 0 AndAlso SelStart + SelLength <= TxTextControl1.TextLength Then
            TxTextControl1.Select(SelStart, SelLength)
            TxTextControl1.SelectionBackColor = Color.Yellow
            TxTextControl1.SelectionColor = Color.Red
        End If
        TxTextControl1.Select(0, 0)
    End Sub

    ''' <summary>
    ''' The area the loaded text takes at the control's width: from the first line to the bottom of
    ''' the last.
    ''' </summary>
    Public Function TextBounds() As Rectangle
        Dim n As Integer = TxTextControl1.TextLength
        Dim h As Integer = TxTextControl1.Font.Height
        If n > 0 Then
            TxTextControl1.Select(n - 1, 1)
            Dim f As Font = TxTextControl1.SelectionFont
            If f Is Nothing Then f = TxTextControl1.Font
            h = TxTextControl1.GetPositionFromCharIndex(n - 1).Y - TxTextControl1.GetPositionFromCharIndex(0).Y + f.Height
            TxTextControl1.Select(0, 0)
        End If
        Return New Rectangle(0, 0, TxTextControl1.Width, h + 6)
    End Function

#Region "HTML"
    ''' <summary>
    ''' Text that does not start with a tag is plain text in the control's font. HTML is read for
    ''' line breaks, paragraphs and the font name, size, weight, slant, underline and colour set by
    ''' style attributes, font tags and b/strong/i/em/u; the head and scripts are skipped.
    ''' </summary>
    Private Sub LoadHtml(ByVal html As String)
        TxTextControl1.ResetContents()
        TxTextControl1.SelectionBackColor = TxTextControl1.BackColor
        If html Is Nothing Then Exit Sub
        If Not Regex.IsMatch(html, "^\s*<(!|/?[a-zA-Z][\w]*(\s[^>]*)?/?>)") Then
            TxTextControl1.Text = html.Replace(vbCrLf, vbLf)
            Exit Sub
        End If
        Dim fonts As New Stack(Of Font)
        Dim colors As New Stack(Of Color)
        fonts.Push(TxTextControl1.Font)
        colors.Push(TxTextControl1.ForeColor)
        Dim skip As Integer = 0
        Dim newLine As Boolean = False
        For Each m As Match In htmlToken.Matches(html)
            If m.Value.StartsWith("<!--") Then Continue For
            If Not m.Groups(2).Success Then
                If skip > 0 OrElse (m.Value.Trim = "" AndAlso m.Value.Contains(vbLf)) Then Continue For
                Dim s As String = System.Net.WebUtility.HtmlDecode(m.Value.Replace(vbCr, "").Replace(vbLf, " ")).Replace(ChrW(160), " ")
                If newLine AndAlso TxTextControl1.TextLength > 0 Then AppendRun(vbLf, fonts.Peek, colors.Peek)
                newLine = False
                AppendRun(s, fonts.Peek, colors.Peek)
                Continue For
            End If
            Dim closing As Boolean = m.Groups(1).Value = "/"
            Dim attributes As String = m.Groups(3).Value
            Select Case m.Groups(2).Value.ToLower
                Case "head", "style", "script", "title"
                    If closing Then skip = Math.Max(0, skip - 1) Else If Not attributes.EndsWith("/") Then skip += 1
                Case "br"
                    AppendRun(vbLf, fonts.Peek, colors.Peek)
                Case "span", "font", "b", "strong", "i", "em", "u", "p", "div", "a", "sub", "sup"
                    Dim tagName As String = m.Groups(2).Value.ToLower
                    If tagName = "p" OrElse tagName = "div" Then newLine = True
                    If closing Then
                        If fonts.Count > 1 Then fonts.Pop() : colors.Pop()
                    ElseIf Not attributes.EndsWith("/") Then
                        Dim f As Font = fonts.Peek
                        Dim c As Color = colors.Peek
                        ApplyTagFormat(tagName, attributes, f, c)
                        fonts.Push(f)
                        colors.Push(c)
                    End If
            End Select
        Next
    End Sub

    Private Sub ApplyTagFormat(ByVal tagName As String, ByVal attributes As String, ByRef f As Font, ByRef c As Color)
        Dim family As String = FamilyName(f)
        Dim size As Single = f.SizeInPoints
        Dim style As FontStyle = f.Style
        Select Case tagName
            Case "b", "strong" : style = style Or FontStyle.Bold
            Case "i", "em" : style = style Or FontStyle.Italic
            Case "u" : style = style Or FontStyle.Underline
        End Select
        For Each a As Match In htmlAttribute.Matches(attributes)
            Dim value As String = a.Groups(2).Value & a.Groups(3).Value & a.Groups(4).Value
            Try
                Select Case a.Groups(1).Value.ToLower
                    Case "face" : family = value.Split(","c)(0).Trim
                    Case "color" : c = ColorTranslator.FromHtml(value)
                    Case "size"
                        Dim n As Integer = CInt(Val(value))
                        If value.StartsWith("+") OrElse value.StartsWith("-") Then n += 3
                        size = fontSizes(Math.Min(7, Math.Max(1, n)) - 1)
                    Case "style"
                        For Each rule As String In value.Split(";"c)
                            Dim p As Integer = rule.IndexOf(":")
                            If p < 0 Then Continue For
                            Dim v As String = rule.Substring(p + 1).Trim
                            Select Case rule.Substring(0, p).Trim.ToLower
                                Case "font-family" : family = v.Split(","c)(0).Trim(" "c, "'"c, """"c)
                                Case "font-size"
                                    If v.EndsWith("px") Then size = CSng(Val(v)) * 0.75F Else If Val(v) > 0 Then size = CSng(Val(v))
                                Case "font-weight"
                                    If v = "bold" OrElse Val(v) >= 600 Then style = style Or FontStyle.Bold Else style = style And Not FontStyle.Bold
                                Case "font-style"
                                    If v = "italic" Then style = style Or FontStyle.Italic Else style = style And Not FontStyle.Italic
                                Case "text-decoration"
                                    If v.Contains("underline") Then style = style Or FontStyle.Underline
                                Case "color" : c = ColorTranslator.FromHtml(v)
                            End Select
                        Next
                End Select
            Catch ex As Exception
                ' An attribute that cannot be read leaves the format as it was.
            End Try
        Next
        Try
            f = New Font(family, size, style, GraphicsUnit.Point)
        Catch ex As Exception
        End Try
    End Sub

    ' The name the font was asked for, not a stand-in the system drew it with.
    Private Shared Function FamilyName(ByVal f As Font) As String
        If String.IsNullOrEmpty(f.OriginalFontName) Then Return f.Name
        Return f.OriginalFontName
    End Function

    Private Sub AppendRun(ByVal s As String, ByVal f As Font, ByVal c As Color)
        If s = "" Then Exit Sub
        Dim start As Integer = TxTextControl1.TextLength
        TxTextControl1.Select(start, 0)
        TxTextControl1.SelectedText = s
        If s = vbLf Then Exit Sub
        TxTextControl1.Select(start, TxTextControl1.TextLength - start)
        TxTextControl1.SelectionFont = f
        TxTextControl1.SelectionColor = c
        TxTextControl1.Select(TxTextControl1.TextLength, 0)
    End Sub

    ''' <summary>
    ''' Writes the control's text as spans of equal format, with br for line breaks. The result is
    ''' well-formed XML, as reports parse it.
    ''' </summary>
    Private Function SaveHtml() As String
        Dim sb As New System.Text.StringBuilder
        Dim t As String = TxTextControl1.Text
        Dim runStart As Integer = 0
        Dim runFont As Font = Nothing
        Dim runColor As Color
        For i As Integer = 0 To t.Length
            Dim f As Font = Nothing
            Dim c As Color
            If i < t.Length Then
                TxTextControl1.Select(i, 1)
                f = TxTextControl1.SelectionFont
                If f Is Nothing Then f = TxTextControl1.Font
                c = TxTextControl1.SelectionColor
                If runFont IsNot Nothing AndAlso f.Name = runFont.Name AndAlso f.SizeInPoints = runFont.SizeInPoints _
                    AndAlso f.Style = runFont.Style AndAlso c.ToArgb = runColor.ToArgb Then Continue For
            End If
            Dim lines() As String = t.Substring(runStart, i - runStart).Split(ChrW(10))
            For j As Integer = 0 To lines.Length - 1
                If j > 0 Then sb.Append("<br/>")
                If lines(j) = "" Then Continue For
                sb.Append("<span style=""font-family:'").Append(FamilyName(runFont)).Append("';font-size:").Append(runFont.SizeInPoints.ToString(Globalization.CultureInfo.InvariantCulture)).Append("pt")
                If runFont.Bold Then sb.Append(";font-weight:bold")
                If runFont.Italic Then sb.Append(";font-style:italic")
                If runFont.Underline Then sb.Append(";text-decoration:underline")
                If runColor.ToArgb <> TxTextControl1.ForeColor.ToArgb Then sb.Append(String.Format(";color:#{0:X2}{1:X2}{2:X2}", runColor.R, runColor.G, runColor.B))
                sb.Append(""">").Append(System.Net.WebUtility.HtmlEncode(lines(j))).Append("</span>")
            Next
            runStart = i
            runFont = f
            runColor = c
        Next
        TxTextControl1.Select(0, 0)
        Return sb.ToString
    End Function
#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
