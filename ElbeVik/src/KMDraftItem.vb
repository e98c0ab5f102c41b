' Represents a draft entry that points to an item by its ID and records heading and indent levels
' in child elements of its node. Because those properties carry element PropertyStore markers, the
' base constructor creates the ItemId, HeadingLevel and IndentLevel elements before these
' constructors write to them. KMItem resolves the stored ID against the root entity reached
' through the owning draft, using FindItem's depth-first search.
Imports System.Xml

Public Class KMDraftItem
    Inherits KMListItem

    Private _Owner As KMDraft

    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList, ByVal Id As String, ByVal Level As DraftItemHeadingLevel, ByVal OwnerDraft As KMDraft)
        MyBase.New(SourceNode, ParentList)
        pr_SourceNode.SelectSingleNode("ItemId").InnerText = Id
        HeadingLevel = Level
        ' Levels above H6 are clamped to H6; lower values are stored as given.
        If HeadingLevel > DraftItemHeadingLevel.H6 Then
            HeadingLevel = DraftItemHeadingLevel.H6
        End If
        _Owner = OwnerDraft
    End Sub

    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList, ByVal OwnerDraft As KMDraft)
        MyBase.New(SourceNode, ParentList)
        _Owner = OwnerDraft
    End Sub

    Public ReadOnly Property Owner() As KMDraft
        Get
            Return _Owner
        End Get
    End Property

    Public ReadOnly Property KMItem() As Object
        Get
            Return FindItem(ItemId, Owner.Owner.RootEntity)
        End Get
    End Property

    ''' <summary>
    ''' Checks the object's own UID first; only objects whose exact type is KMEntity are searched
    ''' further, attributes before sub-entities, recursing depth-first, and Nothing comes back when
    ''' no match is found.
    ''' </summary>
    Public Shared Function FindItem(ByVal Id As String, ByVal SearchObject As Object) As KMBaseObject
        If SearchObject.UID = Id Then
            Return SearchObject
        Else
            If SearchObject.GetType Is GetType(KMEntity) Then
                For Each Att As KMEntAttribute In SearchObject.AttributeList
                    If Att.UID = Id Then
                        Return Att
                    End If
                Next
                For Each Ent As KMEntity In SearchObject.SubEntityList
                    Dim Found As KMBaseObject = FindItem(Id, Ent)
                    If Found IsNot Nothing Then
                        Return Found
                    End If
                Next
            End If
        End If
    End Function

    <PropertyStore(StoreType:=PropertyStoreType.Element)> Public ReadOnly Property ItemId() As String
        Get
            Return pr_SourceNode.SelectSingleNode("ItemId").InnerText
        End Get
    End Property

    <PropertyStore(StoreType:=PropertyStoreType.Element)> Public Property HeadingLevel() As DraftItemHeadingLevel
        Get
            Return CType(pr_SourceNode.SelectSingleNode("HeadingLevel").InnerText, DraftItemHeadingLevel)
        End Get
        Set(ByVal Value As DraftItemHeadingLevel)
            pr_SourceNode.SelectSingleNode("HeadingLevel").InnerText = Value
        End Set
    End Property

    <PropertyStore(StoreType:=PropertyStoreType.Element)> Public Property IndentLevel() As Integer
        Get
            ' The text must hold an integer: the element the base constructor creates is empty,
            ' and CInt of an empty string throws, so set the level before reading it.
            Return CInt(pr_SourceNode.SelectSingleNode("IndentLevel").InnerText)
        End Get
        Set(ByVal Value As Integer)
            pr_SourceNode.SelectSingleNode("IndentLevel").InnerText = Value
        End Set
    End Property

End Class
