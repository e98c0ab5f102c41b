' Holds a comment field as a list item whose Name and Value getters return empty strings and whose
' setters store nothing, so ToString always yields "="; Copy deep-clones the element into a new
' instance with no parent list.
Imports System.Xml

Public Class KMCommentField
    Inherits KMListItem

    Public Sub New(ByVal SourceNode As XmlNode, ByVal ParentList As KMList)
        MyBase.New(SourceNode, ParentList)
    End Sub

    Public Function Copy() As KMCommentField
        Return New KMCommentField(pr_SourceNode.CloneNode(True), Nothing)
    End Function

    Public Overloads Overrides Function ToString() As String
        Return Me.Name & "=" & Me.Value
    End Function

    Public Property Name() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property Value() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

End Class
