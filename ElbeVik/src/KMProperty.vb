' Exposes a name/value pair stored in Name and Value child elements; these properties carry no
' PropertyStore marker, so the base constructor does not create the elements and the node must
' already contain both. ToString returns the name.
Imports System.Xml

Public Class KMProperty
    Inherits KMListItem

    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentListList As KMList)
        MyBase.New(SourceNode, ParentListList)
    End Sub

    Public Property Value() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Value").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Value").InnerText = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Name").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Name").InnerText = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
