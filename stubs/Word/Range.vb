' Stand-in for Word (Microsoft.Office.Interop.Word), a host program: a range of text in a document
' or header or footer, with find, delete and insert. Font and paragraph settings are kept on the
' range but do not change the saved text.

Namespace Microsoft.Office.Interop.Word

    Public Class Range
        Friend ReadOnly Story As Story
        Friend Start As Integer
        Friend [End] As Integer
        Private ReadOnly pr_Find As Find
        Private ReadOnly pr_Font As New Font
        Private ReadOnly pr_ParagraphFormat As New ParagraphFormat

        Friend Sub New(ByVal Story As Story, ByVal Start As Integer, ByVal [End] As Integer)
            Me.Story = Story
            Me.Start = Start
            Me.End = [End]
            pr_Find = New Find(Me)
        End Sub

        Public Property Bold As Integer
        Public Property Italic As Integer
        Public Property Underline As Integer

        Public ReadOnly Property Font As Font
            Get
                Return pr_Font
            End Get
        End Property

        Public ReadOnly Property ParagraphFormat As ParagraphFormat
            Get
                Return pr_ParagraphFormat
            End Get
        End Property

        Public ReadOnly Property Find As Find
            Get
                Return pr_Find
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields
            End Get
        End Property

        Public ReadOnly Property InlineShapes As InlineShapes
            Get
                Return New InlineShapes(Me)
            End Get
        End Property

        ''' <summary>Replaces the range's text; the range then covers the new text.</summary>
        Friend Sub SetText(ByVal Text As String)
            Story.Text = Story.Text.Remove(Start, [End] - Start).Insert(Start, Text)
            Story.Moved(Start, Text.Length - ([End] - Start))
            [End] = Start + Text.Length
        End Sub

        Public Sub Delete()
            SetText("")
        End Sub

        ''' <summary>Adds Text at the end of the range and extends the range over it.</summary>
        Public Sub InsertAfter(ByVal Text As String)
            Story.Text = Story.Text.Insert([End], Text)
            Story.Moved([End], Text.Length)
            [End] += Text.Length
        End Sub

        Public Sub Collapse(ByVal Direction As WdCollapseDirection)
            If Direction = WdCollapseDirection.wdCollapseStart Then [End] = Start Else Start = [End]
        End Sub

        ''' <summary>A section break starts a new section with its own headers and footers.</summary>
        Public Sub InsertBreak(ByVal Type As WdBreakType)
            Story.Owner.Sections.List.Add(New Section(Story.Owner) With {.Start = Start})
        End Sub
    End Class

    Public Class Find
        Private ReadOnly pr_Range As Range

        Friend Sub New(ByVal Range As Range)
            pr_Range = Range
        End Sub

        Public Property Found As Boolean

        ''' <summary>Looks for FindText (case ignored) inside the range; when found the range
        ''' shrinks to it.</summary>
        Public Function Execute(ByVal FindText As Object) As Boolean
            Dim r As Range = pr_Range
            Dim i As Integer = r.Story.Text.IndexOf(CStr(FindText), r.Start, r.End - r.Start, StringComparison.OrdinalIgnoreCase)
            Found = i >= 0
            If Found Then
                r.Start = i
                r.End = i + CStr(FindText).Length
            End If
            Return Found
        End Function
    End Class

    Public Class Font
        Public Property Name As String = ""
        Public Property Color As WdColor
        Public Property Size As Single
    End Class

    Public Class ParagraphFormat
        Public Property Alignment As WdParagraphAlignment
    End Class

    Public Class Fields
        ''' <summary>Puts the field, written as its code in braces (e.g. {PAGE}), in place of the
        ''' range.</summary>
        Public Sub Add(ByVal Range As Range, ByVal Type As WdFieldType)
            Range.SetText("{" & Type.ToString.Substring("wdField".Length).ToUpper & "}")
        End Sub
    End Class

    Public Class InlineShapes
        Private ReadOnly pr_Range As Range

        Friend Sub New(ByVal Range As Range)
            pr_Range = Range
        End Sub

        ''' <summary>Keeps the picture's path with the text it was added to.</summary>
        Public Sub AddPicture(ByVal FileName As String)
            pr_Range.Story.Pictures.Add(FileName)
        End Sub
    End Class

End Namespace
