' Wraps a comment XML element and exposes two texts, Text and uText, each kept in its own child
' element. Every accessor first calls ConvertCommentNode, which turns an element whose comment
' sits directly in its inner text into the child-element layout, so both layouts read the same
' way. Setting Text empties uText, and the constructor fills an empty uText from Text, so ToString
' has something to return.
Imports System.Xml

Public Class KMComment
    Inherits KMListItem

    Private _SelStart As Integer
    Private _SelLength As Integer

    Public Property SelStart() As Integer
        Get
            Return _SelStart
        End Get
        Set(ByVal Value As Integer)
            _SelStart = Value
        End Set
    End Property

    Public Property SelLength() As Integer
        Get
            Return _SelLength
        End Get
        Set(ByVal Value As Integer)
            _SelLength = Value
        End Set
    End Property

    Public Sub ClearSelection()
        _SelLength = 0
        _SelStart = 0
    End Sub

    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList)
        MyBase.New(SourceNode, ParentList)
        ' Reading uText here also runs the layout conversion, so the node is in the child-element
        ' form before any later accessor is used.
        If uText = "" Then uText = Text
    End Sub

    Public Function Copy() As KMComment
        Return New KMComment(pr_SourceNode.CloneNode(True), Nothing)
    End Function

    Public Overloads Overrides Function ToString() As String
        Return uText
    End Function

    Public Sub SetFullText(ByVal fText As String, ByVal ufText As String)
        ' Order matters: the Text setter empties uText, so assigning uText first would be lost.
        Text = fText
        uText = ufText
    End Sub

    Public Property uText() As String
        Get
            ConvertCommentNode()
            Return pr_SourceNode.SelectSingleNode("uText").InnerText
        End Get
        Set(ByVal Value As String)
            ConvertCommentNode()
            pr_SourceNode.SelectSingleNode("uText").InnerText = Value
        End Set
    End Property

    Private Sub ConvertCommentNode()
        ' For example <Comment>hello</Comment> becomes
        ' <Comment><Text>hello</Text><uText/></Comment>; the old text is saved first because
        ' clearing InnerText removes every child.
        If pr_SourceNode.SelectSingleNode("Text") Is Nothing Then
            Dim tcom As XmlElement
            Dim old As String = pr_SourceNode.InnerText
            pr_SourceNode.InnerText = ""
            tcom = pr_SourceNode.OwnerDocument.CreateElement("Text")
            pr_SourceNode.AppendChild(tcom)
            tcom.InnerText = old
        End If
        If pr_SourceNode.SelectSingleNode("uText") Is Nothing Then
            pr_SourceNode.AppendChild(pr_SourceNode.OwnerDocument.CreateElement("uText"))
        End If

    End Sub

    Public Property Text() As String
        Get
            ConvertCommentNode()
            Return pr_SourceNode.SelectSingleNode("Text").InnerText
        End Get
        Set(ByVal Value As String)
            ConvertCommentNode()
            uText = ""
            pr_SourceNode.SelectSingleNode("Text").InnerText = Value
        End Set
    End Property


End Class
