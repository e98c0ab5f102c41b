' Wraps one KM-Entity XML element as an editable tree node that keeps the XML and a parallel
' in-memory model in step. The constructor builds child KMEntity wrappers, attribute wrappers and
' handle strings from the element's Sub-Entity-List, Attribute-List and Handle-List children, and
' each child constructor repeats this, so a whole subtree is wrapped at once. Every structural
' edit (append, delete, move, promote, demote) changes the XML first and then updates the matching
' list by index, so the two orders must stay identical. Scalar properties read and write child
' elements of the source node. RegenerateUIDsForImport also renames clashing attributes and
' expands toggle descriptions into extra attributes.
Imports System.Xml

Public Class KMEntity

    Inherits KMBaseObject
    Implements KMSystemDef

    ''' <summary>
    ''' Wrappers for the Sub-Entity-List/KM-Entity children, in XML order; FillSubEntityList
    ''' replaces this list with a new one, and the move and append methods rely on its positions
    ''' matching the XML child positions.
    ''' </summary>
    Public pr_SubEntities As KMEntityList
    ''' <summary>
    ''' Wrappers for Attribute-List/Ent-Attribute children, rebuilt by FillAttributeList and kept in
    ''' XML order by the AppendAttribute overloads.
    ''' </summary>
    Public pr_Attributes As KMAttributeList
    ''' <summary>
    ''' Inner texts of Handle-List/Handle elements; AppendHandle adds to both the XML and this list.
    ''' </summary>
    Public pr_Handles As KMHandleList
    ''' <summary>
    ''' Set once in the constructor and passed unchanged to every child entity and attribute this
    ''' object creates, so a whole tree shares one owner.
    ''' </summary>
    Private _Owner As PKM
    Public ReadOnly Property Owner() As PKM
        Get
            Return _Owner
        End Get
    End Property
    Public Property SpriteXLocation() As Single
        Get
            Return spriteLocationX()
        End Get
        Set(ByVal Value As Single)
            spriteLocationX() = Value
        End Set
    End Property
    ''' <summary>
    ''' An empty element reads as 0 rather than failing the Single conversion; the setter writes the
    ''' value back as text.
    ''' </summary>
    Public Property spriteLocationX() As Single
        Get
            EnsureProperty("spriteLocationX", "")
            If pr_SourceNode.SelectSingleNode("spriteLocationX").InnerText = "" Then
                spriteLocationX = 0
            Else
                spriteLocationX = CType(pr_SourceNode.SelectSingleNode("spriteLocationX").InnerText, Single)
            End If
        End Get
        Set(ByVal Value As Single)
            EnsureProperty("spriteLocationX", "")
            pr_SourceNode.SelectSingleNode("spriteLocationX").InnerText = CType(Value, String)
        End Set
    End Property
    Public Property spriteYLocation() As Single
        Get
            Return spriteLocationY()
        End Get
        Set(ByVal Value As Single)
            spriteLocationY() = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as spriteLocationX: empty text reads as 0, otherwise the text is converted to
    ''' Single.
    ''' </summary>
    Public Property spriteLocationY() As Single
        Get
            EnsureProperty("spriteLocationY", "")
            If pr_SourceNode.SelectSingleNode("spriteLocationY").InnerText = "" Then
                spriteLocationY = 0
            Else
                spriteLocationY = CType(pr_SourceNode.SelectSingleNode("spriteLocationY").InnerText, Single)
            End If
        End Get
        Set(ByVal Value As Single)
            EnsureProperty("spriteLocationY", "")
            pr_SourceNode.SelectSingleNode("spriteLocationY").InnerText = CType(Value, String)
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function
    ''' <summary>
    ''' Walks ParentObject links through a late-bound Object, so ParentObject and sysdef are
    ''' resolved at run time. Example: a SysDef entity whose grandparent is SysDef returns True at
    ''' the second step; if no ancestor is SysDef the loop ends at the root and the function returns
    ''' its default False. A non-SysDef entity returns False at once.
    ''' </summary>
    Public Function IsCompositePrimitiveComponent() As Boolean
        ' True if this is a sub-entity (at any level) of a primitive which is
        ' a system definition.
        If Me.SysDef = False Then Return False
        Dim current As Object = Me
        Do Until current.ParentObject Is Nothing ' when current is ultimate parent
            If current.ParentObject.sysdef Then
                ' the primitive is a sysdef if (SysDef=true), not just a composite primitive
                Return True
            End If
            current = current.parentobject
        Loop
    End Function

    ''' <summary>
    ''' The source node must already hold the Ent-Name and list children the fill methods query; the
    ''' three fill calls build the sub-entity tree recursively before the constructor returns.
    ''' </summary>
    Public Sub New(ByVal Parent As KMEntity, ByVal SourceNode As XmlElement, ByVal OwnerPkm As PKM)
        MyBase.New(Parent, SourceNode)
        _Owner = OwnerPkm
        FillSubEntityList()
        FillAttributeList()
        FillHandleList()
    End Sub

    ''' <summary>
    ''' Deep-clones the XML and wraps it with no parent, so the copy carries the same child content
    ''' and UIDs and is not yet in any list; callers such as MoveLeft attach it with
    ''' AppendSubEntity.
    ''' </summary>
    Public Function Copy() As KMBaseObject
        Return New KMEntity(Nothing, CType(pr_SourceNode.CloneNode(True), XmlElement), Owner)
    End Function

    ''' <summary>
    ''' A root entity cannot be deleted and raises MoveRootException. The XML element is detached
    ''' first, then the parent's list removes this wrapper and its result is returned.
    ''' </summary>
    Public Function Delete() As KMBaseObject Implements KMSystemDef.Delete
        If pr_ParentEntity Is Nothing Then Throw New MoveRootException
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        Return CType(pr_ParentEntity, KMEntity).SubEntityList.Delete(Me)
    End Function

    ''' <summary>
    ''' Swaps this entity with its previous XML sibling, then repeats the move in the parent's list.
    ''' Index is read before Delete, so it is still the old position; an entity at index 3 is
    ''' reinserted at 2. Returns False at the first position; with no parent it returns Nothing,
    ''' which converts to False.
    ''' </summary>
    Public Function MoveUp() As Boolean
        If pr_ParentEntity Is Nothing Then Return Nothing
        Dim oldPrev As System.Xml.XmlNode, oldIndex As Integer
        oldPrev = pr_SourceNode.PreviousSibling
        If oldPrev Is Nothing Then Return False
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        oldPrev.ParentNode.InsertBefore(pr_SourceNode, oldPrev)
        oldIndex = CType(pr_ParentEntity, KMEntity).SubEntityList.Index(Me)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Delete(Me)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Insert(Me, oldIndex - 1)
        Return True
    End Function

    ''' <summary>
    ''' Moves up by rws positions: the loop walks rws-1 more siblings back, and any missing sibling
    ''' returns False before anything changes. Example: rws 2 at list index 4 puts the XML before
    ''' the sibling two above and reinserts the wrapper at index 2.
    ''' </summary>
    Public Function MoveUp(ByVal rws As Integer) As Boolean
        If pr_ParentEntity Is Nothing Then Return Nothing

        Dim i As Integer
        Dim oldPrev As System.Xml.XmlNode, oldIndex As Integer = 0

        oldPrev = pr_SourceNode.PreviousSibling
        For i = 1 To (rws - 1)
            If oldPrev Is Nothing Then Return False
            oldPrev = oldPrev.PreviousSibling
        Next i
        If oldPrev Is Nothing Then Return False

        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        oldPrev.ParentNode.InsertBefore(pr_SourceNode, oldPrev)
        oldIndex = CType(pr_ParentEntity, KMEntity).SubEntityList.Index(Me)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Delete(Me)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Insert(Me, oldIndex - rws)
        Return True
    End Function

    ''' <summary>
    ''' Mirror of MoveUp: the element goes after its next sibling and the wrapper is reinserted at
    ''' old index + 1; the last child returns False.
    ''' </summary>
    Public Function MoveDown() As Boolean
        If pr_ParentEntity Is Nothing Then Return Nothing
        Dim oldNext As System.Xml.XmlNode, oldIndex As Integer
        oldNext = pr_SourceNode.NextSibling
        If oldNext Is Nothing Then Return False
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        oldNext.ParentNode.InsertAfter(pr_SourceNode, oldNext)
        oldIndex = CType(pr_ParentEntity, KMEntity).SubEntityList.Index(Me)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Delete(Me)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Insert(Me, oldIndex + 1)
        Return True
    End Function

    ''' <summary>
    ''' Walks rws-1 more siblings forward and returns False if the run ends early; otherwise inserts
    ''' after the found sibling and reinserts the wrapper at old index + rws, e.g. index 2 with rws
    ''' 3 becomes 5.
    ''' </summary>
    Public Function MoveDown(ByVal rws As Integer) As Boolean
        If pr_ParentEntity Is Nothing Then Return Nothing

        Dim i As Integer
        Dim oldNext As System.Xml.XmlNode, oldIndex As Integer = 0

        oldNext = pr_SourceNode.NextSibling
        For i = 1 To (rws - 1)
            If oldNext Is Nothing Then Return False
            oldNext = oldNext.NextSibling
        Next i
        If oldNext Is Nothing Then Return False

        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        oldNext.ParentNode.InsertAfter(pr_SourceNode, oldNext)
        oldIndex = CType(pr_ParentEntity, KMEntity).SubEntityList.Index(Me)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Delete(Me)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Insert(Me, oldIndex + rws)
        Return True
    End Function

    ''' <summary>
    ''' Promotes this entity to be the grandparent's child placed right after its current parent. A
    ''' root or a top-level child (no grandparent) returns Nothing. When the parent has a following
    ''' XML sibling, the grandparent list item at the parent's index + 1 is the Before target;
    ''' otherwise the copy is appended last. A clone is attached rather than this node because
    ''' appending an existing XmlNode moves it; the original element and wrapper are removed
    ''' afterwards, and the returned wrapper is the new one.
    ''' </summary>
    Public Function MoveLeft() As KMEntity
        If pr_ParentEntity Is Nothing Then Return Nothing
        Dim myParent As KMEntity, myGrand As KMEntity, Nxt As XmlNode
        myParent = CType(pr_ParentEntity, KMEntity)
        myGrand = CType(myParent.ParentObject, KMEntity)
        If myGrand Is Nothing Then Return Nothing
        Nxt = pr_ParentEntity.pr_SourceNode.NextSibling
        If Nxt Is Nothing Then
            MoveLeft = myGrand.AppendSubEntity(CType(Copy(), KMEntity), Nothing)
        Else
            MoveLeft = myGrand.AppendSubEntity(CType(Copy(), KMEntity), myGrand.SubEntityList(myGrand.SubEntityList.Index(myParent) + 1))
        End If
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Delete(Me)
    End Function

    ''' <summary>
    ''' Demotes this entity to be the last child of the sibling just above it; the first child
    ''' returns Nothing. As in MoveLeft, a clone is attached to the new parent, then this element
    ''' and wrapper are removed from the old parent, so callers must use the returned wrapper.
    ''' </summary>
    Public Function MoveRight() As KMEntity
        If pr_ParentEntity Is Nothing Then Return Nothing
        Dim myParent As KMEntity, prv As XmlNode, newParent As KMEntity
        myParent = CType(pr_ParentEntity, KMEntity)
        prv = pr_SourceNode.PreviousSibling
        If prv Is Nothing Then Return Nothing
        newParent = myParent.SubEntityList(myParent.SubEntityList.Index(Me) - 1)
        MoveRight = newParent.AppendSubEntity(CType(Copy(), KMEntity), Nothing)
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        CType(pr_ParentEntity, KMEntity).SubEntityList.Delete(Me)
    End Function

    ''' <summary>
    ''' Creates a new entity element through PKM.CreateEntityNode and wraps it before it is placed.
    ''' Before must be a current sub-entity: its list index must lie in 1..Length or
    ''' IndexOutOfRangeException is raised before the XML changes. The XML insert and list insert
    ''' use the same position, keeping both orders equal.
    ''' </summary>
    Public Function AppendSubEntity(ByVal Name As String, ByVal UID As String, Optional ByVal Before As KMEntity = Nothing) As KMEntity
        Dim newElement As XmlElement
        newElement = PKM.CreateEntityNode(pr_SourceNode, Name, UID)
        Dim newEntity As New KMEntity(Me, newElement, Owner)
        Dim Bef As Integer
        If Not Before Is Nothing Then
            Bef = pr_SubEntities.Index(Before)
            If Bef <= 0 Or Bef > pr_SubEntities.Length Then Throw New System.IndexOutOfRangeException("Value of Argument 'Before' is not a member of the sub entities of " & Me.Name)
            pr_SourceNode.SelectSingleNode("Sub-Entity-List").InsertBefore(newElement, Before.SourceNode)
            SubEntityList.Insert(newEntity, Bef)
        Else
            pr_SourceNode.SelectSingleNode("Sub-Entity-List").AppendChild(newElement)
            SubEntityList.Add(newEntity)
        End If
        Return newEntity
    End Function

    ''' <summary>
    ''' Wraps the given entity's existing element in a new KMEntity parented to this one. Appending
    ''' or inserting that element moves it from any XML parent it had, so passing a node still in
    ''' the tree relocates it there; only the XML moves, and the caller's old wrapper and list
    ''' entries stay as they were.
    ''' </summary>
    Public Function AppendSubEntity(ByVal SubEntity As KMEntity, Optional ByVal Before As KMEntity = Nothing) As KMEntity
        Dim Bef As Integer
        If SubEntity Is Nothing Then Return Nothing
        Dim newEntity As New KMEntity(Me, SubEntity.pr_SourceNode, Owner)
        If Not Before Is Nothing Then
            Bef = pr_SubEntities.Index(Before)
            If Bef <= 0 Or Bef > pr_SubEntities.Length Then Throw New System.IndexOutOfRangeException("Value of Argument 'Before' is not a member of the sub entities of " & Name)
            pr_SourceNode.SelectSingleNode("Sub-Entity-List").InsertBefore(SubEntity.pr_SourceNode, Before.SourceNode)
            SubEntityList.Insert(newEntity, Bef)
        Else
            pr_SourceNode.SelectSingleNode("Sub-Entity-List").AppendChild(SubEntity.pr_SourceNode)
            SubEntityList.Add(newEntity)
        End If
        Return newEntity
    End Function

    ''' <summary>
    ''' Same placement rules as the other overloads; the node is built by the four-argument
    ''' CreateEntityNode from innerXml, UID and Expand.
    ''' </summary>
    Public Function AppendSubEntity(ByVal innerXml As String, ByVal UID As String, ByVal Expand As Boolean, Optional ByVal Before As KMEntity = Nothing) As KMEntity
        Dim newElement As XmlElement
        newElement = PKM.CreateEntityNode(pr_SourceNode, innerXml, UID, Expand)
        Dim newEntity As New KMEntity(Me, newElement, Owner), Bef As Integer
        If Not Before Is Nothing Then
            Bef = pr_SubEntities.Index(Before)
            If Bef <= 0 Or Bef > pr_SubEntities.Length Then Throw New System.IndexOutOfRangeException("Value of Argument 'Before' is not a member of the sub entities of " & Name)
            pr_SourceNode.SelectSingleNode("Sub-Entity-List").InsertBefore(newElement, Before.SourceNode)
            SubEntityList.Insert(newEntity, Bef)
        Else
            pr_SourceNode.SelectSingleNode("Sub-Entity-List").AppendChild(newElement)
            SubEntityList.Add(newEntity)
        End If
        Return newEntity
    End Function

    ''' <summary>
    ''' Wraps the given attribute's element with this entity as parent and places it in
    ''' Attribute-List; as with XML appends in general, the element leaves any parent it had. Before
    ''' must have a list index in 1..Length.
    ''' </summary>
    Public Function AppendAttribute(ByVal Att As KMEntAttribute, Optional ByVal Before As KMEntAttribute = Nothing) As KMEntAttribute
        Dim Bef As Integer
        If Att Is Nothing Then Return Nothing
        Dim newEntity As New KMEntAttribute(Me, Att.SourceNode, Owner)
        If Not Before Is Nothing Then
            Bef = pr_Attributes.Index(Before)
            If Bef <= 0 Or Bef > pr_Attributes.Length Then Throw New System.IndexOutOfRangeException("Value of Argument 'Before' is not a member of the attributes of " & Name)
            pr_SourceNode.SelectSingleNode("Attribute-List").InsertBefore(newEntity.SourceNode, Before.SourceNode)
            AttributeList.Insert(newEntity, Bef)
        Else
            pr_SourceNode.SelectSingleNode("Attribute-List").AppendChild(newEntity.SourceNode)
            AttributeList.Add(newEntity)
        End If
        Return newEntity
    End Function

    ''' <summary>
    ''' Case-insensitive name test over the attribute list; Exclude is skipped by reference, which
    ''' lets a rename check ignore the attribute being renamed. Returns False when nothing matches
    ''' or the list is empty.
    ''' </summary>
    Public Function HasAttNamed(ByVal TestName As String _
    , Optional ByVal Exclude As KMEntAttribute = Nothing) As Boolean
        For Each att As KMEntAttribute In AttributeList
            If att Is Exclude Then
            ElseIf String.Compare(att.Name, TestName, True) = 0 Then
                Return True
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds the element with PKM.CreateAttributeNode from innerXml and UID, then places it using
    ''' the same Before rules as the other AppendAttribute overloads.
    ''' </summary>
    Public Function AppendAttribute(ByVal Paste As Boolean, ByVal innerXml As String, ByVal UID As String, Optional ByVal Before As KMEntAttribute = Nothing) As KMEntAttribute
        Dim newElement As XmlElement
        newElement = PKM.CreateAttributeNode(True, pr_SourceNode, innerXml, UID)
        Dim newAttribute As New KMEntAttribute(Me, newElement, Owner) _
        , Bef As Integer
        If Not Before Is Nothing Then
            Bef = pr_Attributes.Index(Before)
            If Bef <= 0 Or Bef > pr_Attributes.Length Then Throw New System.IndexOutOfRangeException("Value of Argument 'Before' is not a member of the attributes of " & Name)
            pr_SourceNode.SelectSingleNode("Attribute-List").InsertBefore(newAttribute.SourceNode, Before.SourceNode)
            AttributeList.Insert(newAttribute, Bef)
        Else
            pr_SourceNode.SelectSingleNode("Attribute-List").AppendChild(newAttribute.SourceNode)
            AttributeList.Add(newAttribute)
        End If
        Return newAttribute
    End Function
    ''' <summary>
    ''' The text is set on the node returned by AppendChild, which is the new Handle element itself;
    ''' the same string is then added to DxfHandleList so the list mirrors the XML.
    ''' </summary>
    Public Sub AppendHandle(ByVal handle As String)
        Dim newElement As XmlElement
        newElement = PKM.CreateHandleNode(pr_SourceNode)
        pr_SourceNode.SelectSingleNode("Handle-List").AppendChild(newElement).InnerText = handle
        Me.DxfHandleList.Add(handle)
    End Sub

    ''' <summary>
    ''' Called by RegenerateUIDsForImport to add toggle-expansion attributes; Before must be a
    ''' current attribute with index in 1..Length, otherwise the new attribute goes last.
    ''' </summary>
    Public Function AppendAttribute(ByVal Name As String, ByVal UID As String, Optional ByVal Before As KMEntAttribute = Nothing) As KMEntAttribute
        Dim newElement As XmlElement
        newElement = PKM.CreateAttributeNode(pr_SourceNode, Name, UID)
        Dim newEntity As New KMEntAttribute(Me, newElement, Owner) _
        , Bef As Integer
        If Not Before Is Nothing Then
            Bef = pr_Attributes.Index(Before)
            If Bef <= 0 Or Bef > pr_Attributes.Length Then Throw New System.IndexOutOfRangeException("Value of Argument 'Before' is not a member of the attributes of " & Me.Name)
            pr_SourceNode.SelectSingleNode("Attribute-List").InsertBefore(newElement, Before.SourceNode)
            AttributeList.Insert(newEntity, Bef)
        Else
            pr_SourceNode.SelectSingleNode("Attribute-List").AppendChild(newElement)
            AttributeList.Add(newEntity)
        End If
        Return newEntity
    End Function

    ''' <summary>
    ''' Replaces the list, so calling it again drops earlier wrappers and rebuilds from XML. Each
    ''' child constructor fills its own lists, so this recurses through the whole subtree.
    ''' </summary>
    Protected Friend Sub FillSubEntityList()
        pr_SubEntities = New KMEntityList()
        Dim item As XmlNode, node As XmlNodeList = pr_SourceNode.SelectNodes("Sub-Entity-List/KM-Entity"), NewSubEntity As KMEntity
        For Each item In node
            NewSubEntity = New KMEntity(Me, CType(item, XmlElement), Owner)
            Me.SubEntityList.Add(NewSubEntity)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the attribute wrappers from Attribute-List/Ent-Attribute elements in document
    ''' order, discarding the previous list.
    ''' </summary>
    Public Sub FillAttributeList()
        pr_Attributes = New KMAttributeList()
        Dim item As XmlElement, node As XmlNodeList = pr_SourceNode.SelectNodes("Attribute-List/Ent-Attribute"), newAttribute As KMEntAttribute
        For Each item In node
            newAttribute = New KMEntAttribute(Me, item, Owner)
            Me.AttributeList.Add(newAttribute)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the handle list from the inner text of each Handle-List/Handle element.
    ''' </summary>
    Protected Friend Sub FillHandleList()
        pr_Handles = New KMHandleList()
        Dim item As XmlElement
        For Each item In pr_SourceNode.SelectNodes("Handle-List/Handle")
            Me.DxfHandleList.Add(item.InnerText)
        Next
    End Sub

    Public Sub RegenerateUIDs()
        ' Give this entity a new GUID, and each of the attributes, and this
        ' entity's sub-entities
        Dim freshGuid As System.Guid
        freshGuid = System.Guid.NewGuid
        Dim NewGuid As String
        ' Prefixes mark the kind of object: E for entities, A for attributes, D for derivation
        ' expressions, and L plus the reference name for local references.
        NewGuid = "E" + freshGuid.ToString
        Me.GUID = NewGuid
        Dim item As KMEntAttribute, subA As KMEntity, expr As KMDExp, localRef As KMReference
        For Each item In pr_Attributes
            freshGuid = System.Guid.NewGuid
            NewGuid = "A" + freshGuid.ToString
            item.GUID = NewGuid
            For Each expr In item.Derivation.ExpressionList
                freshGuid = System.Guid.NewGuid
                NewGuid = "D" + freshGuid.ToString
                expr.GUID = NewGuid
            Next expr
            For Each localRef In item.LocalReferenceList
                freshGuid = System.Guid.NewGuid
                NewGuid = "L" + localRef.name + freshGuid.ToString
                localRef.UID = NewGuid
            Next localRef
        Next item
        ' Each sub-entity gets a fresh GUID here, and the recursive call then regenerates IDs for
        ' its attributes, expressions, references and descendants.
        For Each subA In pr_SubEntities
            freshGuid = System.Guid.NewGuid
            NewGuid = "E" + freshGuid.ToString
            subA.GUID = NewGuid
            subA.RegenerateUIDs()
        Next
    End Sub

    Public Sub RegenerateUIDsForImport()
        ' Give this entity a new GUID, and each of the attributes, and this
        ' entity's sub-entities
        Dim freshGuid As System.Guid
        freshGuid = System.Guid.NewGuid
        Dim NewGuid As String
        NewGuid = "E" + freshGuid.ToString
        Me.GUID = NewGuid
        Dim item As KMEntAttribute, subA As KMEntity
        ' Legacy code (like in PEF xml from PEDL export) may include toggle variables which
        ' have no names (ie ""). Give them the parent entity name. This may be multiplied by
        ' adding"(1)" to the name if necessary.
        Dim otherAtt As KMEntAttribute, existingName As String, novelName As String
        Dim nameOk As Boolean, aval As Integer
        For Each item In Me.pr_Attributes
            freshGuid = System.Guid.NewGuid
            NewGuid = "A" + freshGuid.ToString
            item.GUID = NewGuid
            ' An attribute with an empty name takes the entity's name, and that name becomes the
            ' one to deduplicate against.
            If item.Name = "" Then
                existingName = Me.Name
                item.Name = existingName
            Else
                existingName = item.Name
            End If
            ' Repeats full scans until one finds no other attribute (by UID) with existingName.
            ' The clashing other attribute is renamed, not the current one, from existingName: no
            ' parenthesis gives "(1)"; a trailing one-, two- or three-digit "(n)" is increased.
            ' Example: "Speed(1)" gives "Speed(2)", "Speed(12)" gives "Speed(13)". A non-numeric
            ' suffix falls back to appending "(1)".
            nameOk = True
            While nameOk = True
                nameOk = False
                For Each otherAtt In Me.pr_Attributes
                    If item.UID <> otherAtt.UID Then
                        If otherAtt.Name = existingName Then
                            ' a duplicate name
                            If existingName.EndsWith(")") = False Then
                                otherAtt.Name = existingName & "(1)"
                            Else
                                ' The last 3, then 4, then 5 characters are tried, so only a "("
                                ' that opens a 1 to 3 character suffix is recognised.
                                novelName = existingName.Substring(existingName.Length - 3, 3)
                                If novelName.StartsWith("(") = False Then
                                    novelName = existingName.Substring(existingName.Length - 4, 4)
                                    If novelName.StartsWith("(") = False Then
                                        novelName = existingName.Substring(existingName.Length - 5, 5)
                                        If novelName.StartsWith("(") = False Then
                                            otherAtt.Name = existingName & "(1)"
                                        Else
                                            Try
                                                aval = CType(novelName.Substring(1, 3), Integer)
                                                otherAtt.Name = existingName.Substring(0, existingName.Length - 4) & (aval + 1) & ")"
                                            Catch ex As Exception
                                                otherAtt.Name = existingName & "(1)"
                                            End Try
                                        End If
                                    Else
                                        Try
                                            aval = CType(novelName.Substring(1, 2), Integer)
                                            otherAtt.Name = existingName.Substring(0, existingName.Length - 3) & (aval + 1) & ")"
                                        Catch ex As Exception
                                            otherAtt.Name = existingName & "(1)"
                                        End Try
                                    End If
                                Else
                                    Try
                                        aval = CType(novelName.Substring(1, 1), Integer)
                                        otherAtt.Name = existingName.Substring(0, existingName.Length - 2) & (aval + 1) & ")"
                                    Catch ex As Exception
                                        otherAtt.Name = existingName & "(1)"
                                    End Try
                                End If
                            End If
                            nameOk = True
                        End If
                    End If
                Next otherAtt
            End While
        Next item
        ' Now expand toggles.
        Dim tc As Integer = 0 ' toggle counter
        ' Expansion appends to pr_Attributes, so iterating a snapshot keeps the new attributes out
        ' of the loop and fixes tc as the 1-based position of each original attribute.
        Dim attClone As KMAttributeList
        attClone = New KMAttributeList()
        For Each item In pr_Attributes ' WITHOUT toggle expansion
            attClone.Add(item)
        Next item

        For Each item In attClone ' WITH toggle expansion
            tc += 1
            Dim option_setting As String
            Dim saveItemDescription As String ' so we can test for more than one toggle setting
            saveItemDescription = item.Description
            Dim looping As Boolean = True, ind As Integer, toggleval As Integer
            Dim nextAtt As KMEntAttribute
            Dim option_string As String
            ' Splits the saved description on "|"; only segments ending in "|" are handled, so
            ' text after the last "|" is ignored. Example: "On=1|Off=0|" on attribute "Mode"
            ' yields "Mode-On" with value "1" and "Mode-Off" with value "0"; segments with no "="
            ' are skipped.
            While looping
                ind = saveItemDescription.IndexOf("|")
                If ind < 0 Then
                    looping = False
                    Exit While
                End If
                option_setting = saveItemDescription.Substring(0, ind)
                toggleval = option_setting.IndexOf("=")
                If toggleval > -1 Then
                    freshGuid = System.Guid.NewGuid
                    NewGuid = "A" + freshGuid.ToString
                    ' The new name is the attribute name, a hyphen, and the text before "="; the
                    ' value is the text after it.
                    option_string = item.Name & "-" & option_setting.Substring(0, toggleval)
                    ' option_string may already be in pr_Attributes (having been appended from a previous option)
                    Dim nameOK2 As Boolean
                    nameOK2 = True
                    ' Unlike the loop above, this renames the candidate option_string itself with
                    ' the same "(n)" rules until no other attribute carries it, so an expansion
                    ' never takes an existing name.
                    While nameOK2 = True
                        nameOK2 = False
                        For Each otherAtt In Me.pr_Attributes
                            If item.UID <> otherAtt.UID Then
                                If otherAtt.Name = option_string Then
                                    ' a duplicate name
                                    If option_string.EndsWith(")") = False Then
                                        option_string = option_string & "(1)"
                                    Else
                                        novelName = option_string.Substring(option_string.Length - 3, 3)
                                        If novelName.StartsWith("(") = False Then
                                            novelName = option_string.Substring(option_string.Length - 4, 4)
                                            If novelName.StartsWith("(") = False Then
                                                novelName = option_string.Substring(option_string.Length - 5, 5)
                                                If novelName.StartsWith("(") = False Then
                                                    option_string = option_string & "(1)"
                                                Else
                                                    Try
                                                        aval = CType(novelName.Substring(1, 3), Integer)
                                                        option_string = option_string.Substring(0, option_string.Length - 4) & (aval + 1) & ")"
                                                    Catch ex As Exception
                                                        option_string = option_string & "(1)"
                                                    End Try
                                                End If
                                            Else
                                                Try
                                                    aval = CType(novelName.Substring(1, 2), Integer)
                                                    option_string = option_string.Substring(0, option_string.Length - 3) & (aval + 1) & ")"
                                                Catch ex As Exception
                                                    option_string = option_string & "(1)"
                                                End Try
                                            End If
                                        Else
                                            Try
                                                aval = CType(novelName.Substring(1, 1), Integer)
                                                option_string = option_string.Substring(0, option_string.Length - 2) & (aval + 1) & ")"
                                            Catch ex As Exception
                                                option_string = option_string & "(1)"
                                            End Try
                                        End If
                                    End If
                                    nameOK2 = True
                                End If
                            End If
                        Next otherAtt
                    End While
                    ' The description is cleared once any option is expanded; the loop keeps
                    ' working from saveItemDescription.
                    item.Description = ""
                    ' Inserting before the next original attribute keeps all expansions directly
                    ' after their source in order, e.g. Mode, Mode-On, Mode-Off, then the next
                    ' original; the last original's expansions are appended at the end.
                    If tc < attClone.Length Then
                        nextAtt = Me.AppendAttribute(option_string, NewGuid, attClone(tc + 1))
                    Else
                        nextAtt = Me.AppendAttribute(option_string, NewGuid, Nothing)
                    End If
                    nextAtt.Value = option_setting.Substring(toggleval + 1)
                End If
                saveItemDescription = saveItemDescription.Substring(ind + 1)
            End While
        Next item

        ' Give all sub-entities new UIDs... and create new UIDs for attributes of those:
        For Each subA In pr_SubEntities
            freshGuid = System.Guid.NewGuid
            NewGuid = "E" + freshGuid.ToString
            subA.GUID = NewGuid
            subA.RegenerateUIDsForImport()
        Next
    End Sub

    ''' <summary>
    ''' Defaults to True when the element is added; the text is converted to Boolean, so it must
    ''' read as True or False.
    ''' </summary>
    Public Property NameEdit() As Boolean
        Get
            EnsureProperty("NameEdit", True.ToString)
            Return CType(pr_SourceNode.SelectSingleNode("NameEdit").InnerText, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            EnsureProperty("NameEdit", True.ToString)
            pr_SourceNode.SelectSingleNode("NameEdit").InnerText = CType(Value, String)
        End Set
    End Property

    ''' <summary>
    ''' Reads Ent-Name directly with no default step, so the element must already exist; ToString
    ''' and the "Before" error messages use this value.
    ''' </summary>
    Public Property Name() As String Implements KMSystemDef.Name
        Get
            Return pr_SourceNode.SelectSingleNode("Ent-Name").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Ent-Name").InnerText = Value
        End Set
    End Property

    Public ReadOnly Property SubEntityList() As KMEntityList
        Get
            Return pr_SubEntities
        End Get
    End Property

    Public ReadOnly Property DxfHandleList() As KMHandleList
        Get
            Return pr_Handles
        End Get
    End Property

    Public ReadOnly Property AttributeList() As KMAttributeList
        Get
            Return pr_Attributes
        End Get
    End Property

    ''' <summary>
    ''' Defaults to False; IsCompositePrimitiveComponent reads this flag on this entity and its
    ''' ancestors.
    ''' </summary>
    Public Property SysDef() As Boolean Implements KMSystemDef.SysDef
        Get
            EnsureProperty("SysDef", False.ToString)
            Return CType(pr_SourceNode.SelectSingleNode("SysDef").InnerText, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            EnsureProperty("SysDef", False.ToString)
            pr_SourceNode.SelectSingleNode("SysDef").InnerText = CType(Value, String)
        End Set
    End Property
    Public Property sFunction() As String Implements KMSystemDef.sFunction
        Get
            EnsureProperty("sFunction", "")
            Return pr_SourceNode.SelectSingleNode("sFunction").InnerText
        End Get
        Set(ByVal Value As String)
            EnsureProperty("sFunction", "")
            pr_SourceNode.SelectSingleNode("sFunction").InnerText = Value
        End Set
    End Property
    ''' <summary>
    ''' Alias of sType; both read and write the same sType element.
    ''' </summary>
    Public Property ShapeType() As String
        Get
            Return sType()
        End Get
        Set(ByVal Value As String)
            sType() = Value
        End Set
    End Property
    Public Property sType() As String Implements KMSystemDef.sType
        Get
            EnsureProperty("sType", "")
            Return pr_SourceNode.SelectSingleNode("sType").InnerText
        End Get
        Set(ByVal Value As String)
            EnsureProperty("sType", "")
            pr_SourceNode.SelectSingleNode("sType").InnerText = Value
        End Set
    End Property
    Public Property sDataDictionary() As String Implements KMSystemDef.sDataDictionary
        Get
            EnsureProperty("sDataDictionary", "")
            Return pr_SourceNode.SelectSingleNode("sDataDictionary").InnerText
        End Get
        Set(ByVal Value As String)
            EnsureProperty("sDataDictionary", "")
            pr_SourceNode.SelectSingleNode("sDataDictionary").InnerText = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the element-backed properties, this reads an XML attribute with no default step, so
    ''' the source element must already carry an "Expanded" attribute holding True or False.
    ''' </summary>
    Public Property Expanded() As Boolean
        Get
            Return CType(pr_SourceNode.Attributes("Expanded").Value, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            pr_SourceNode.Attributes("Expanded").Value = Value.ToString
        End Set
    End Property

End Class
