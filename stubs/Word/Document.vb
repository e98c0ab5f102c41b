' Stand-in for Word (Microsoft.Office.Interop.Word), a host program: a document with its main text,
' its sections and their headers and footers. SaveAs writes the text to the path it is given, each
' section's header before it and its footer after it, where Word shows them on the page.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    ''' <summary>One run of text: the main text of a document, or one header or footer.</summary>
    Friend Class Story
        Friend Text As String = ""
        Friend ReadOnly Owner As Document
        Friend ReadOnly Pictures As New Generic.List(Of String)

        Friend Sub New(ByVal Owner As Document)
            Me.Owner = Owner
        End Sub

        ''' <summary>Keeps the sections' starts in the main text in place after Delta characters
        ''' were inserted (or removed, when negative) at At.</summary>
        Friend Sub Moved(ByVal At As Integer, ByVal Delta As Integer)
            If Me IsNot Owner.Content Then Return
            For Each s As Section In Owner.Sections.List
                If s.Start > At Then s.Start = Math.Max(At, s.Start + Delta)
            Next
        End Sub
    End Class

    Public Class Document
        Private ReadOnly pr_Documents As Documents
        Private ReadOnly pr_Sections As Sections
        Friend ReadOnly Content As Story

        Friend Sub New(ByVal Parent As Documents)
            pr_Documents = Parent
            Content = New Story(Me)
            pr_Sections = New Sections(Me)
        End Sub

        ''' <summary>The whole main text.</summary>
        Public Function Range() As Range
            Return New Range(Content, 0, Content.Text.Length)
        End Function

        Public ReadOnly Property Sections As Sections
            Get
                Return pr_Sections
            End Get
        End Property

        ''' <summary>Writes the main text to FileName, each section's header (or the one it is
        ''' linked to) at its start and its footer at its end; a file that cannot be written raises
        ''' a COMException, as Word does.</summary>
        Public Sub SaveAs(ByVal FileName As Object, Optional ByVal FileFormat As Object = WdSaveFormat.wdFormatDocument)
            Dim text As String = Content.Text
            Dim list As Generic.List(Of Section) = pr_Sections.List
            For i As Integer = list.Count - 1 To 0 Step -1
                Dim sectionEnd As Integer = If(i + 1 < list.Count, list(i + 1).Start, text.Length)
                Dim footer As String = pr_Sections.Shown(i, False)
                Dim header As String = pr_Sections.Shown(i, True)
                If footer <> "" Then text = text.Insert(sectionEnd, vbCrLf & footer)
                If header <> "" Then text = text.Insert(list(i).Start, header & vbCrLf)
            Next
            Try
                IO.File.WriteAllText(CStr(FileName), text)
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Throw New COMException(ex.Message)
            End Try
        End Sub

        Public Sub Close()
            pr_Documents.List.Remove(Me)
        End Sub
    End Class

    Public Class Sections
        Friend ReadOnly List As New Generic.List(Of Section)

        Friend Sub New(ByVal Doc As Document)
            List.Add(New Section(Doc))
        End Sub

        ''' <summary>The header (or footer) text shown in section Index (0-based): its own, or
        ''' that of the section it is linked to.</summary>
        Friend Function Shown(ByVal Index As Integer, ByVal Header As Boolean) As String
            Dim hf As HeaderFooter
            Do
                hf = If(Header, List(Index).Headers, List(Index).Footers)(WdHeaderFooterIndex.wdHeaderFooterPrimary)
                Index -= 1
            Loop While hf.LinkToPrevious AndAlso Index >= 0
            Return hf.Range.Story.Text
        End Function

        ''' <summary>Index is 1-based.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Section
            Get
                Return List(Index - 1)
            End Get
        End Property
    End Class

    Public Class Section
        ''' <summary>Where the section begins in the main text.</summary>
        Friend Start As Integer
        Private ReadOnly pr_Headers As HeadersFooters
        Private ReadOnly pr_Footers As HeadersFooters

        Friend Sub New(ByVal Doc As Document)
            pr_Headers = New HeadersFooters(Doc)
            pr_Footers = New HeadersFooters(Doc)
        End Sub

        Public ReadOnly Property Headers As HeadersFooters
            Get
                Return pr_Headers
            End Get
        End Property

        Public ReadOnly Property Footers As HeadersFooters
            Get
                Return pr_Footers
            End Get
        End Property
    End Class

    Public Class HeadersFooters
        Private ReadOnly pr_Primary As HeaderFooter

        Friend Sub New(ByVal Doc As Document)
            pr_Primary = New HeaderFooter(Doc)
        End Sub

        ''' <summary>Only the primary header or footer is kept.</summary>
        Default Public ReadOnly Property Item(ByVal Index As WdHeaderFooterIndex) As HeaderFooter
            Get
                Return pr_Primary
            End Get
        End Property
    End Class

    Public Class HeaderFooter
        Private ReadOnly pr_Story As Story

        Friend Sub New(ByVal Doc As Document)
            pr_Story = New Story(Doc)
        End Sub

        Public Property LinkToPrevious As Boolean = True

        Public ReadOnly Property Range As Range
            Get
                Return New Range(pr_Story, 0, pr_Story.Text.Length)
            End Get
        End Property
    End Class

End Namespace
