' Stand-in for the HTML document object model (mshtml.HTMLDocument) as WebArchive.vb reads it:
' documentElement.innerText / outerHTML, the images, scripts and style sheets of the page (their
' src / href, setAttribute) and url. It is built over the page's HTML, parsed with HtmlAgilityPack;
' changes made through the elements show in documentElement.outerHTML.
Imports System.Text
Imports HtmlAgilityPack

Namespace mshtml

    Public Class HTMLDocument
        Private ReadOnly page As New HtmlAgilityPack.HtmlDocument
        Private ReadOnly _url As String
        Private ReadOnly baseUri As Uri

        ''' <summary>The page Html, loaded from Url.</summary>
        Public Sub New(ByVal Url As String, ByVal Html As String)
            _url = If(Url, "")
            page.LoadHtml(If(Html, ""))
            Dim pageUri As Uri = Nothing
            Uri.TryCreate(_url, UriKind.Absolute, pageUri)
            Dim baseNode As HtmlNode = page.DocumentNode.SelectSingleNode("//base[@href]")
            Dim declared As Uri = Nothing
            If baseNode IsNot Nothing AndAlso Uri.TryCreate(pageUri, baseNode.GetAttributeValue("href", ""), declared) Then
                baseUri = declared
            Else
                baseUri = pageUri
            End If
        End Sub

        Public ReadOnly Property url() As String
            Get
                Return _url
            End Get
        End Property

        ''' <summary>The root element (html), or the whole page when it has none.</summary>
        Public ReadOnly Property documentElement() As HTMLElement
            Get
                Dim root As HtmlNode = page.DocumentNode.SelectSingleNode("/html")
                Return New HTMLElement(If(root, page.DocumentNode), Me)
            End Get
        End Property

        Public ReadOnly Property images() As HTMLElementCollection
            Get
                Return Collect("//img")
            End Get
        End Property

        Public ReadOnly Property scripts() As HTMLElementCollection
            Get
                Return Collect("//script")
            End Get
        End Property

        ''' <summary>Linked style sheets and style blocks, in page order (a style block has no href).</summary>
        Public ReadOnly Property styleSheets() As HTMLElementCollection
            Get
                Dim found As New List(Of HTMLElement)
                For Each node As HtmlNode In page.DocumentNode.Descendants()
                    If node.Name = "style" OrElse (node.Name = "link" AndAlso
                            (" " & node.GetAttributeValue("rel", "").ToLowerInvariant() & " ").Contains(" stylesheet ")) Then
                        found.Add(New HTMLElement(node, Me))
                    End If
                Next
                Return New HTMLElementCollection(found)
            End Get
        End Property

        Private Function Collect(ByVal xpath As String) As HTMLElementCollection
            Dim found As New List(Of HTMLElement)
            Dim nodes As HtmlNodeCollection = page.DocumentNode.SelectNodes(xpath)
            If nodes IsNot Nothing Then
                For Each node As HtmlNode In nodes
                    found.Add(New HTMLElement(node, Me))
                Next
            End If
            Return New HTMLElementCollection(found)
        End Function

        ''' <summary>A URL attribute as the page means it: resolved against the page's base address.</summary>
        Friend Function Resolve(ByVal value As String) As String
            If value = "" OrElse baseUri Is Nothing Then Return value
            Dim full As Uri = Nothing
            If Uri.TryCreate(baseUri, value, full) Then Return full.AbsoluteUri
            Return value
        End Function
    End Class

    Public Class HTMLElementCollection
        Implements IEnumerable

        Private ReadOnly items As List(Of HTMLElement)

        Friend Sub New(ByVal items As List(Of HTMLElement))
            Me.items = items
        End Sub

        Public ReadOnly Property length() As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class HTMLElement
        Private ReadOnly node As HtmlNode
        Private ReadOnly document As HTMLDocument

        Friend Sub New(ByVal node As HtmlNode, ByVal document As HTMLDocument)
            Me.node = node
            Me.document = document
        End Sub

        Public Property src() As String
            Get
                Return document.Resolve(getAttribute("src"))
            End Get
            Set(ByVal value As String)
                setAttribute("src", value)
            End Set
        End Property

        Public Property href() As String
            Get
                Return document.Resolve(getAttribute("href"))
            End Get
            Set(ByVal value As String)
                setAttribute("href", value)
            End Set
        End Property

        ''' <summary>The attribute as written in the page, "" when it is missing.</summary>
        Public Function getAttribute(ByVal name As String) As String
            Return HtmlEntity.DeEntitize(node.GetAttributeValue(name, ""))
        End Function

        Public Sub setAttribute(ByVal name As String, ByVal value As Object)
            node.SetAttributeValue(name, CStr(value))
        End Sub

        Public ReadOnly Property outerHTML() As String
            Get
                Return node.OuterHtml
            End Get
        End Property

        ''' <summary>
        ''' The text as the page shows it: blocks and line breaks on lines of their own (CrLf),
        ''' table cells separated by tabs, runs of white space as one space, scripts, styles and the
        ''' head left out.
        ''' </summary>
        Public ReadOnly Property innerText() As String
            Get
                Dim text As New StringBuilder
                AppendText(node, text, False)
                Dim lines() As String = text.ToString().Split(New String() {vbCrLf}, StringSplitOptions.None)
                Dim result As New List(Of String)
                For Each line As String In lines
                    Dim trimmed As String = line.Trim(" "c)
                    ' At most one empty line in a row, none at the start.
                    If trimmed = "" AndAlso (result.Count = 0 OrElse result(result.Count - 1) = "") Then Continue For
                    result.Add(trimmed)
                Next
                Return String.Join(vbCrLf, result).TrimEnd(ControlChars.Cr, ControlChars.Lf)
            End Get
        End Property

        Private Shared ReadOnly Hidden As New HashSet(Of String) From {"head", "script", "style", "noscript", "template", "#comment"}
        Private Shared ReadOnly Blocks As New HashSet(Of String) From {
            "address", "article", "aside", "blockquote", "center", "dd", "div", "dl", "dt", "fieldset",
            "figure", "footer", "form", "h1", "h2", "h3", "h4", "h5", "h6", "header", "hr", "li", "main",
            "nav", "ol", "p", "pre", "section", "table", "tr", "ul", "caption", "tbody", "thead", "tfoot", "body", "html"}
        Private Shared ReadOnly Paragraphs As New HashSet(Of String) From {"p", "h1", "h2", "h3", "h4", "h5", "h6"}

        Private Shared Sub AppendText(ByVal n As HtmlNode, ByVal text As StringBuilder, ByVal preformatted As Boolean)
            If Hidden.Contains(n.Name) Then Exit Sub
            If n.NodeType = HtmlNodeType.Text Then
                Dim s As String = HtmlEntity.DeEntitize(n.InnerText)
                If preformatted Then
                    text.Append(s.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
                Else
                    s = System.Text.RegularExpressions.Regex.Replace(s, "\s+", " ")
                    ' A space right after a line break or another space is dropped.
                    If s.StartsWith(" ") AndAlso (text.Length = 0 OrElse text(text.Length - 1) = " "c OrElse text(text.Length - 1) = ControlChars.Lf) Then s = s.Substring(1)
                    text.Append(s)
                End If
                Exit Sub
            End If
            Select Case n.Name
                Case "br"
                    text.Append(vbCrLf)
                    Exit Sub
                Case "td", "th"
                    If n.ParentNode.ChildNodes.IndexOf(n) > FirstCell(n.ParentNode) Then text.Append(vbTab)
            End Select
            Dim block As Boolean = Blocks.Contains(n.Name)
            If block Then LineBreak(text, Paragraphs.Contains(n.Name))
            For Each child As HtmlNode In n.ChildNodes
                AppendText(child, text, preformatted OrElse n.Name = "pre")
            Next
            If block Then LineBreak(text, Paragraphs.Contains(n.Name))
        End Sub

        Private Shared Function FirstCell(ByVal row As HtmlNode) As Integer
            For i As Integer = 0 To row.ChildNodes.Count - 1
                If row.ChildNodes(i).Name = "td" OrElse row.ChildNodes(i).Name = "th" Then Return i
            Next
            Return 0
        End Function

        ''' <summary>Ends the current line (and, for paragraphs, leaves an empty line).</summary>
        Private Shared Sub LineBreak(ByVal text As StringBuilder, ByVal paragraph As Boolean)
            If text.Length > 0 AndAlso Not text.ToString().EndsWith(vbCrLf) Then text.Append(vbCrLf)
            If paragraph AndAlso text.Length > 0 Then text.Append(vbCrLf)
        End Sub
    End Class

End Namespace
