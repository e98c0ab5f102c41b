' Keeps a format template's name in a Name child element, which the base constructor creates when
' missing because the property carries an element PropertyStore marker.
Imports System.Xml

Public Class KMFormatTemplate
    Inherits KMListItem

    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList)
        MyBase.New(SourceNode, ParentList)
    End Sub

    <PropertyStore(StoreType:=PropertyStoreType.Element)> Public Property Name() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Name").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Name").InnerText = Value
        End Set
    End Property

End Class
