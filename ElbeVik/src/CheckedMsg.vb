' Holds a keyed set of message definitions and shows them to the user, optionally letting the user
' suppress a message so that later calls return a stored answer instead. CheckedMsg carries one
' message's text, box style, default answer and suppression flags. MessageDictionary maps keys to
' those objects, fills {&n} placeholders and looks up a header through a second key. It then
' chooses between a plain MsgBox, frmCheckedMsg or the stored default answer. The whole
' dictionary, including every CheckedMsg, is written to disk with BinaryFormatter through SaveMe,
' which needs localPath to be set first.
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

''' <summary>
''' Marked Serializable so it can be stored inside the dictionary's binary file; none of its fields
''' is marked NonSerialized, so the suppression flags are written too.
''' </summary>
<Serializable()> Public Class CheckedMsg

    Public Sub New()
    End Sub

    Private _Key As String
    ''' <summary>
    ''' Suppress only has an effect when Suppressable is also True, because Display checks
    ''' Suppressable first.
    ''' </summary>
    Private _Suppress As Boolean = False
    Private _Suppressable As Boolean = False
    Private _MessageText As String
    Private _MessageAltText As String
    Private _MessageNotes As String
    Private _ExtraText As String
    Private _Style As Microsoft.VisualBasic.MsgBoxStyle
    ''' <summary>
    ''' Display returns this in place of showing anything once a suppressable message has been
    ''' suppressed.
    ''' </summary>
    Private _DefaultResult As Microsoft.VisualBasic.MsgBoxResult
    Private _LinkLabelText As String
    Private _Title As String
    Private _LinkLabelPosition As System.Drawing.Point

    Public Property LinkLabelPosition() As System.Drawing.Point
        Get
            Return _LinkLabelPosition
        End Get
        Set(ByVal value As System.Drawing.Point)
            _LinkLabelPosition = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property

    Public Property LinkLabelText() As String
        Get
            Return _LinkLabelText
        End Get
        Set(ByVal value As String)
            _LinkLabelText = value
        End Set
    End Property

    Public Property DefaultResult() As Microsoft.VisualBasic.MsgBoxResult
        Get
            Return _DefaultResult
        End Get
        Set(ByVal value As Microsoft.VisualBasic.MsgBoxResult)
            _DefaultResult = value
        End Set
    End Property

    Public Property Style() As Microsoft.VisualBasic.MsgBoxStyle
        Get
            Return _Style
        End Get
        Set(ByVal value As Microsoft.VisualBasic.MsgBoxStyle)
            _Style = value
        End Set
    End Property

    Public Property Key() As String
        Get
            Return _Key
        End Get
        Set(ByVal value As String)
            _Key = value
        End Set
    End Property

    Public Property MessageText() As String
        Get
            Return _MessageText
        End Get
        Set(ByVal value As String)
            _MessageText = value
        End Set
    End Property

    Public Property MessageNotes() As String
        Get
            Return _MessageNotes
        End Get
        Set(ByVal value As String)
            _MessageNotes = value
        End Set
    End Property

    Public Property MessageAltText() As String
        Get
            Return _MessageAltText
        End Get
        Set(ByVal value As String)
            _MessageAltText = value
        End Set
    End Property

    Public Property ExtraText() As String
        Get
            Return _ExtraText
        End Get
        Set(ByVal value As String)
            _ExtraText = value
        End Set
    End Property

    Public Property Suppress() As Boolean
        Get
            Return _Suppress
        End Get
        Set(ByVal value As Boolean)
            _Suppress = value
        End Set
    End Property

    Public Property Suppressable() As Boolean
        Get
            Return _Suppressable
        End Get
        Set(ByVal value As Boolean)
            _Suppressable = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the key, so a list or debugger that shows the object through ToString displays its
    ''' key, or Nothing if Key was never set.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Key

    End Function

End Class

''' <summary>
''' Keyed collection of CheckedMsg built on DictionaryBase, whose inner Hashtable compares string
''' keys case-sensitively by default.
''' </summary>
<Serializable()> Public Class MessageDictionary
    Inherits System.Collections.DictionaryBase

    Public Sub New()

    End Sub

    ''' <summary>
    ''' NonSerialized, so it is not written to the file; after deserialization it is Nothing, which
    ''' VB treats as equal to "", so SaveMe does nothing until a path is assigned again.
    ''' </summary>
    <NonSerialized()> Public localPath As String = ""

    ''' <summary>
    ''' The getter returns Nothing for a missing key; the setter adds the entry or replaces an
    ''' existing one.
    ''' </summary>
    Default Public Property Item(ByVal Key As String) As CheckedMsg
        Get
            Return CType(Dictionary.Item(Key), CheckedMsg)
        End Get
        Set(ByVal Value As CheckedMsg)
            Dictionary.Item(Key) = Value
        End Set
    End Property

    ''' <summary>
    ''' Throws if Key is already present or is Nothing, because the inner Hashtable rejects both.
    ''' </summary>
    Public Sub Add(ByVal Key As String, ByVal Value As CheckedMsg)
        Dictionary.Add(Key, Value)
    End Sub

    Public Sub Remove(ByVal Key As String)
        Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Builds a CheckedMsg from only key, text, style and default answer; Suppressable stays False,
    ''' so unless it is changed later, Display routes this message to MsgBox.
    ''' </summary>
    Public Sub Add(ByVal Key As String, ByVal StaText As String, ByVal Style As MsgBoxStyle, ByVal DefReply As MsgBoxResult)
        Dim newmsg As CheckedMsg = New CheckedMsg
        With newmsg
            .Key = Key
            .MessageText = StaText
            .Style = Style
            .DefaultResult = DefReply
        End With
        Me.Add(Key, newmsg)
    End Sub

    Public Function Contains(ByVal Key As String) As Boolean
        Return Dictionary.Contains(Key)
    End Function

    ''' <summary>
    ''' Precondition: Key must exist, because a missing key yields Nothing and reading MessageText
    ''' from it then fails.
    ''' </summary>
    Public Function Display(ByVal Key As String, ByVal HeaderKey As String, ByVal ParamArray SubList() As String) As MsgBoxResult
        Dim frmMsg As New frmCheckedMsg
        Dim HMessage As String
        Dim sub1 As String = ""
        Dim Message As CheckedMsg
        Dim msgText As String

        ' An empty HeaderKey falls back to the entry keyed MessageHeader.
        If HeaderKey = "" Then HeaderKey = "MessageHeader"


        Message = CType(Dictionary.Item(Key), CheckedMsg)
        msgText = Message.MessageText

        ' Placeholders are numbered from 1 while SubList is indexed from 0. With text "Open {&1}
        ' in {&2}" and SubList ("a.txt", "Data"), cx=0 replaces {&1} with a.txt and cx=1 replaces
        ' {&2} with Data. Placeholders with no matching value stay in the text.
        If InStr(msgText, "{&", CompareMethod.Binary) > 0 Then
            If UBound(SubList) >= 0 Then ' Check for any supbstitution values
                Dim keymask As String
                For cx As Integer = 0 To UBound(SubList)
                    sub1 = SubList(cx)
                    'replace all the place holders in text with appropriate substitution value
                    keymask = "{&" + (cx + 1).ToString + "}"
                    msgText = msgText.Replace(keymask, sub1)
                Next
            End If
        End If


        'Get the header message from the localized dictionary
        If Dictionary.Contains(HeaderKey) Then
            HMessage = Dictionary.Item(HeaderKey).MessageText
        Else
            ' When HeaderKey is not a key in the dictionary, the key string itself becomes the
            ' title text.
            HMessage = HeaderKey
        End If

        ' Only the MsgBox branch uses the substituted msgText; the form receives the CheckedMsg
        ' with its original text plus SubList, and its result is returned unchanged.
        If Message.Suppressable Then
            If Message.Suppress Then
                Return Message.DefaultResult
            Else

                Return frmMsg.Display(Message, HMessage, SubList)

            End If
        Else
            Return MsgBox(msgText, Message.Style, HMessage)
        End If
    End Function

    Public Sub SaveMe()
        '//If not initialized, quick exit
        If localPath = "" Then Return
        ' FileMode.Create overwrites any existing file, so its old contents are gone before
        ' serialization starts.
        Dim fs As New FileStream(localPath, FileMode.Create)

        Dim formatter As New BinaryFormatter()
        Try
            formatter.Serialize(fs, Me)
        Catch e As Exception
            Console.WriteLine("Failed to serialize CkMsg. Reason: " & e.Message)
            ' Rethrows after logging so the caller still sees the failure; Finally closes the
            ' stream in both the success and the failure case.
            Throw
        Finally
            fs.Close()
        End Try
    End Sub

End Class
