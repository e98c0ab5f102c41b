' Wraps a draft element. Its settings are attributes (UID, drag behaviour, include action, output
' type, style override) and child elements (Name, OutputPath), and its items sit under a
' DraftItem-List child that is created when first needed. The item collection is loaded from that
' XML the first time DraftItemList is read. After that, AppendItem updates both the XML and the
' collection and then moves the new item into place. Delete detaches the element and removes the
' draft from its parent list.
Imports System.Xml
Public Class KMDraft
    Inherits KMListItem
    ''' <summary>
    ''' Stays Nothing until DraftItemList is first read; after that it is the single in-memory
    ''' collection that AppendItem adds to.
    ''' </summary>
    Private pr_DraftItems As KMDraftItemList
    Private _Owner As PKM
    Public Function Delete() As KMDraft
        pr_SourceNode.ParentNode.RemoveChild(Me.pr_SourceNode)
        pr_ParentList.RemoveItem(Me)
        Return Me
    End Function

    Public ReadOnly Property Owner() As PKM
        Get
            Return _Owner
        End Get
    End Property
    Public ReadOnly Property DraftItemList() As KMDraftItemList
        Get
            If pr_DraftItems Is Nothing Then
                FillDraftItems()
            End If
            Return pr_DraftItems
        End Get
    End Property

    Private ReadOnly Property DraftItemsNode() As XmlNode
        Get
            ' Reading this property adds an empty DraftItem-List element when none exists, so even
            ' a read can change the document.
            If pr_SourceNode.SelectSingleNode("DraftItem-List") Is Nothing Then
                Return pr_SourceNode.AppendChild(pr_SourceNode.OwnerDocument.CreateElement("DraftItem-List"))
            Else
                Return pr_SourceNode.SelectSingleNode("DraftItem-List")
            End If
        End Get
    End Property

    Private Sub FillDraftItems()
        pr_DraftItems = New KMDraftItemList
        Dim nDraftItem As XmlElement
        ' Only DraftItem children are wrapped, in document order.
        For Each nDraftItem In DraftItemsNode.SelectNodes("DraftItem")
            pr_DraftItems.Add(New KMDraftItem(nDraftItem, pr_DraftItems, Me))
        Next
    End Sub

    <PropertyStoreAttribute(StoreType:=PropertyStoreType.Attribute)> _
    Public ReadOnly Property UID() As String
        Get
            ' SelectSingleNode on "@UID" finds only an attribute already on the element; none of
            ' these attribute-backed accessors creates the attribute.
            Return pr_SourceNode.SelectSingleNode("@UID").InnerText
        End Get
    End Property
    <PropertyStoreAttribute(StoreType:=PropertyStoreType.Attribute)> _
    Public Property DragBehavior() As DraftDragBehavior
        Get
            ' The attribute text becomes the enum by implicit conversion on read, and the enum is
            ' converted back to text on write.
            Return pr_SourceNode.SelectSingleNode("@DragBehavior").InnerText
        End Get
        Set(ByVal Value As DraftDragBehavior)
            pr_SourceNode.SelectSingleNode("@DragBehavior").InnerText = Value
        End Set
    End Property
    <PropertyStoreAttribute(StoreType:=PropertyStoreType.Attribute)> _
    Public Property IncludeAction() As DraftIncludeAction
        Get
            Return pr_SourceNode.SelectSingleNode("@IncludeAction").InnerText
        End Get
        Set(ByVal Value As DraftIncludeAction)
            pr_SourceNode.SelectSingleNode("@IncludeAction").InnerText = Value
        End Set
    End Property
    <PropertyStoreAttribute(StoreType:=PropertyStoreType.Attribute)> _
    Public Property OutputType() As DraftOutputType
        Get
            Return pr_SourceNode.SelectSingleNode("@OutputType").InnerText
        End Get
        Set(ByVal Value As DraftOutputType)
            pr_SourceNode.SelectSingleNode("@OutputType").InnerText = Value
        End Set
    End Property
    <PropertyStoreAttribute(StoreType:=PropertyStoreType.Attribute)> _
    Public Property StyleOverride() As Boolean
        Get
            Return pr_SourceNode.SelectSingleNode("@StyleOverride").InnerText
        End Get
        Set(ByVal Value As Boolean)
            pr_SourceNode.SelectSingleNode("@StyleOverride").InnerText = Value
        End Set
    End Property

    ''' <summary>
    ''' Item is late-bound, and only its UID is read. Position is the place the new item should end
    ''' up in the list.
    ''' </summary>
    Public Function AppendItem(ByVal Item As Object, ByVal HeadingLevel As DraftItemHeadingLevel, ByVal Position As Integer) As KMDraftItem
        Dim n As XmlElement
        Dim i As KMDraftItem
        Dim p As Integer

        n = pr_SourceNode.OwnerDocument.CreateElement("DraftItem")
        ' Reading DraftItemList here loads the existing items before n is appended to the XML, so
        ' FillDraftItems cannot pick up the new element a second time.
        i = New KMDraftItem(n, DraftItemList, Item.UID, HeadingLevel, Me)
        DraftItemList.Add(i)

        DraftItemsNode.AppendChild(n)
        ' p starts at the new item's last place. Example: 5 items after the add gives p 4, and
        ' Position 2 leads to two MoveUp(1) calls, leaving p at 2.
        p = DraftItemList.Length - 1
        Try

            Do Until p <= Position
                i.MoveUp(1)
                p -= 1
            Loop
        Catch e As Exception
            'Ignore position errors

        End Try

        Return i
    End Function

    Private Sub SetDefaults()
        ' Called only by the constructor that takes an ID, so new drafts get these values; each
        ' attribute must already exist on the element.
        StyleOverride = False
        OutputType = DraftOutputType.Html
        IncludeAction = DraftIncludeAction.NotesAndFiles
        DragBehavior = DraftDragBehavior.ItemAndChildren
    End Sub

    ''' <summary>
    ''' Used for a new draft element: writes ID into the existing UID attribute and applies the
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList, ByVal ID As String, ByVal OwnerPkm As PKM)
        MyBase.New(SourceNode, ParentList)
        _Owner = OwnerPkm
        pr_SourceNode.SelectSingleNode("@UID").InnerText = ID
        SetDefaults()
    End Sub
    ''' <summary>
    ''' Wraps an existing draft without changing its XML.
    ''' </summary>
    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList, ByVal OwnerPkm As PKM)
        MyBase.New(SourceNode, ParentList)
        _Owner = OwnerPkm
    End Sub
    <PropertyStoreAttribute(StoreType:=PropertyStoreType.Element)> _
    Public Property Name() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Name").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Name").InnerText = Value
        End Set
    End Property

    <PropertyStoreAttribute(StoreType:=PropertyStoreType.Element)> _
    Public Property OutputPath() As String
        Get
            Return pr_SourceNode.SelectSingleNode("OutputPath").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("OutputPath").InnerText = Value
        End Set
    End Property
End Class
