' Stand-in for Word (Microsoft.Office.Interop.Word), a host program: the application, its document
' collection and the Normal template, written from the calls in ReportBuilder and in brilaNo's
' GUIModules.vb. Documents hold the text they were opened with; nothing is shown on screen.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    <ProgId("Word.Application")>
    Public Class Application
        Private ReadOnly pr_Documents As New Documents(Me)
        Private ReadOnly pr_NormalTemplate As New Template

        Public Property Visible As Boolean

        Public ReadOnly Property Documents As Documents
            Get
                Return pr_Documents
            End Get
        End Property

        ''' <summary>The document opened or added last and not yet closed.</summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                If pr_Documents.List.Count = 0 Then Throw New COMException("This command is not available because no document is open.")
                Return pr_Documents.List(pr_Documents.List.Count - 1)
            End Get
        End Property

        Public ReadOnly Property NormalTemplate As Template
            Get
                Return pr_NormalTemplate
            End Get
        End Property

        ''' <summary>Closes every document without saving.</summary>
        Public Sub Quit(ByVal SaveChanges As Object)
            pr_Documents.List.Clear()
        End Sub
    End Class

    Public Class Documents
        Private ReadOnly pr_Application As Application
        Friend ReadOnly List As New Generic.List(Of Document)

        Friend Sub New(ByVal App As Application)
            pr_Application = App
        End Sub

        ''' <summary>Opens the file as a document holding its text.</summary>
        Public Function Open(ByVal FileName As Object) As Document
            Dim doc As New Document(Me)
            Try
                doc.Content.Text = IO.File.ReadAllText(CStr(FileName))
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Throw New COMException(ex.Message)
            End Try
            List.Add(doc)
            Return doc
        End Function

        ''' <summary>Adds an empty document.</summary>
        Public Function Add() As Document
            Dim doc As New Document(Me)
            List.Add(doc)
            Return doc
        End Function
    End Class

    Public Class Template
        Public Property Saved As Boolean
    End Class

End Namespace
