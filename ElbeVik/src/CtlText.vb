''' <summary>
''' Stores one control's text under a key, together with an alternate text and notes, and
''' CtlTextDictionary keeps these entries by key. Both classes are marked Serializable so a binary
''' formatter can store them. ToString returns the key, so lists that display the object show its
''' key.
''' </summary>
<Serializable()> Public Class CtlText

    Private _Key As String
    Private _Text As String
    Private _AltText As String
    Private _CtrlNotes As String




    Public Property Key() As String
        Get
            Return _Key
        End Get
        Set(ByVal value As String)
            _Key = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    Public Property CtrlNotes() As String
        Get
            Return _CtrlNotes
        End Get
        Set(ByVal value As String)
            _CtrlNotes = value
        End Set
    End Property

    Public Property AltText() As String
        Get
            Return _AltText
        End Get
        Set(ByVal value As String)
            _AltText = value
        End Set
    End Property

    Public Overrides Function ToString() As String

        Return Key

    End Function

End Class


''' <summary>
''' Keyed collection of CtlText on DictionaryBase; the getter returns Nothing for a missing key and
''' the setter adds or replaces an entry.
''' </summary>
<Serializable()> Public Class CtlTextDictionary
    Inherits System.Collections.DictionaryBase

    Default Public Property Item(ByVal Key As String) As CtlText
        Get
            Return CType(Dictionary.Item(Key), CtlText)
        End Get
        Set(ByVal Value As CtlText)
            Dictionary.Item(Key) = Value
        End Set
    End Property

    ''' <summary>
    ''' A duplicate key or a Nothing key throws from the inner Hashtable.
    ''' </summary>
    Public Sub Add(ByVal Key As String, ByVal Value As CtlText)
        Dictionary.Add(Key, Value)
    End Sub

    Public Sub Remove(ByVal Key As String)
        Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Accepts a style and a default answer but stores only Key and Text, because CtlText has no
    ''' fields for the other two.
    ''' </summary>
    Public Sub Add(ByVal Key As String, ByVal StaText As String, ByVal Style As MsgBoxStyle, ByVal DefReply As MsgBoxResult)
        Dim newmsg As CtlText = New CtlText
        With newmsg
            .Key = Key
            .Text = StaText

        End With
        Me.Add(Key, newmsg)
    End Sub

    Public Function Contains(ByVal Key As String) As Boolean
        Return Dictionary.Contains(Key)
    End Function


End Class
