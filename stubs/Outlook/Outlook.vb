' Stand-in for the Outlook host program's object model (Microsoft.Office.Interop.Outlook), written
' from BrilaNoMailManager.GetOutlookMessages: the items selected in the active explorer window are
' read (Subject, SentOn, ReceivedTime, SenderName, To) and saved to files.
' There is no Outlook here: every Application shares one explorer, as every client of a running
' Outlook does, and its selection holds what the host side put there (empty at start).
Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlSaveAsType
        olMSG = 3
    End Enum

    Public Class Application
        Private Shared ReadOnly running As New Explorer

        Public ReadOnly Property ActiveExplorer() As Explorer
            Get
                Return running
            End Get
        End Property
    End Class

    Public Class Explorer
        Private ReadOnly _Selection As New Selection

        Public ReadOnly Property Selection() As Selection
            Get
                Return _Selection
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The items selected in the explorer; Item is 1-based like Outlook's collections.
    ''' </summary>
    Public Class Selection
        Private ReadOnly items As New List(Of Object)

        Public ReadOnly Property Count() As Integer
            Get
                SyncLock items
                    Return items.Count
                End SyncLock
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
            Get
                SyncLock items
                    If Index < 1 OrElse Index > items.Count Then Throw New IndexOutOfRangeException("Array index out of bounds.")
                    Return items(Index - 1)
                End SyncLock
            End Get
        End Property

        ''' <summary>Host side: the user selects an item.</summary>
        Public Sub Add(ByVal Item As Object)
            SyncLock items
                items.Add(Item)
            End SyncLock
        End Sub

        ''' <summary>Host side: the user clears the selection.</summary>
        Public Sub Clear()
            SyncLock items
                items.Clear()
            End SyncLock
        End Sub
    End Class

    Public Class MailItem
        Public Property Subject() As String = ""
        Public Property SenderName() As String = ""
        Public Property [To]() As String = ""
        Public Property SentOn() As Date
        Public Property ReceivedTime() As Date
        Public Property Body() As String = ""

        ''' <summary>
        ''' Saves the message to Path. The stand-in writes the message as internet-mail text
        ''' (headers, blank line, body), not Outlook's binary .msg layout.
        ''' </summary>
        Public Sub SaveAs(ByVal Path As String, Optional ByVal Type As Object = OlSaveAsType.olMSG)
            Dim text As New StringBuilder
            text.Append("From: ").Append(SenderName).Append(vbCrLf)
            text.Append("To: ").Append([To]).Append(vbCrLf)
            text.Append("Subject: ").Append(Subject).Append(vbCrLf)
            text.Append("Date: ").Append(MailDate(SentOn)).Append(vbCrLf)
            text.Append("X-Received: ").Append(MailDate(ReceivedTime)).Append(vbCrLf)
            text.Append(vbCrLf).Append(Body)
            File.WriteAllText(Path, text.ToString(), Encoding.UTF8)
        End Sub

        ''' <summary>Internet-mail date, e.g. "Tue, 05 Mar 2024 14:30:00 +0100".</summary>
        Private Shared Function MailDate(ByVal d As Date) As String
            Dim s As String = d.ToString("ddd, dd MMM yyyy HH:mm:ss zzz", Globalization.CultureInfo.InvariantCulture)
            Return s.Remove(s.Length - 3, 1)
        End Function
    End Class

End Namespace
