' Wraps one Ent-Attribute element of an entity. Name, value, description, edit flags and
' system-definition fields are read and written directly in the XML. Derivation expressions and
' local references are wrapped once, in the constructor, as KMAttDerivation and KMReferenceList
' objects. FillReferences also repairs each reference by adding a Source-PKM path or a placeholder
' Ent-Attribute where either is absent. Renaming rewrites {name} tokens in derivation expressions
' of the owning entity and its sub-entities. Moves and appends change the XML and the matching
' in-memory list together so both keep the same order. KMAttDerivation, later in the file, does
' the same pairing for DExp elements and gives each loaded expression a GUID if it has none.
Imports System.Xml
Public Class KMEntAttribute
    Inherits KMBaseObject
    Implements KMSystemDef
    ''' <summary>
    ''' Built once in the constructor; it is not rebuilt if the Att-Derivation XML is later
    ''' replaced.
    ''' </summary>
    Private pr_Derivation As KMAttDerivation
    ''' <summary>
    ''' Filled by FillReferences, then kept in the same order as the Att-Local-Reference-List
    ''' children by the AppendLocalReference overloads.
    ''' </summary>
    Private pr_LocalReferences As KMReferenceList
    ''' <summary>
    ''' Nothing means Value has not been set and PreviousValue has not been read since construction.
    ''' </summary>
    Private pr_PreviousValue As Object = Nothing
    Private _Owner As PKM
    Public ReadOnly Property Owner() As PKM
        Get
            Return _Owner
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

    'Used only for serialization
    Friend Sub New(ByVal Parent As KMEntity, ByVal SourceNode As XmlElement, ByVal OwnerPkm As PKM)
        MyBase.New(Parent, SourceNode)
        ' Both fill steps may add elements to the XML, so wrapping an attribute can change the
        ' document.
        FillDerivation()
        FillReferences()
        ' Owner is assigned after the fill calls, so it is still Nothing while they run.
        _Owner = OwnerPkm
    End Sub
    Public ReadOnly Property Derivation() As KMAttDerivation
        Get
            Return pr_Derivation
        End Get
    End Property
    Public Property ValueEdit() As Boolean
        Get
            ' Each edit-flag and s-field accessor calls EnsureProperty with its element name and a
            ' default (True for flags, empty text for strings) before touching that element.
            EnsureProperty("ValueEdit", True)
            Return pr_SourceNode.SelectSingleNode("ValueEdit").InnerText
        End Get
        Set(ByVal Value As Boolean)
            EnsureProperty("ValueEdit", True)
            pr_SourceNode.SelectSingleNode("ValueEdit").InnerText = Value
        End Set
    End Property
    Public Property RuleEdit() As Boolean
        Get
            EnsureProperty("RuleEdit", True)
            Return pr_SourceNode.SelectSingleNode("RuleEdit").InnerText
        End Get
        Set(ByVal Value As Boolean)
            EnsureProperty("RuleEdit", True)
            pr_SourceNode.SelectSingleNode("RuleEdit").InnerText = Value
        End Set
    End Property
    Public Property ValueFormat() As String
        Get
            EnsureProperty("ValueFormat", "")
            Return pr_SourceNode.SelectSingleNode("ValueFormat").InnerText
        End Get
        Set(ByVal Value As String)
            EnsureProperty("ValueFormat", "")
            pr_SourceNode.SelectSingleNode("ValueFormat").InnerText = Value
        End Set
    End Property
    Public Property NameEdit() As Boolean
        Get
            EnsureProperty("NameEdit", True)
            Return pr_SourceNode.SelectSingleNode("NameEdit").InnerText
        End Get
        Set(ByVal Value As Boolean)
            EnsureProperty("NameEdit", True)
            pr_SourceNode.SelectSingleNode("NameEdit").InnerText = Value
        End Set
    End Property
    Public Property SysDef() As Boolean Implements KMSystemDef.SysDef
        Get
            ' A missing SysDef attribute is created as "False", so an attribute without it reads
            ' as not system-defined; the setter creates it the same way before overwriting.
            If pr_SourceNode.Attributes("SysDef") Is Nothing Then
                Dim o As XmlDocument
                o = SourceNode.OwnerDocument
                pr_SourceNode.Attributes.Append(o.CreateAttribute("SysDef")).Value = "False"
            End If
            Return pr_SourceNode.Attributes("SysDef").Value

        End Get
        Set(ByVal Value As Boolean)
            If pr_SourceNode.Attributes("SysDef") Is Nothing Then
                Dim o As XmlDocument
                o = SourceNode.OwnerDocument
                pr_SourceNode.Attributes.Append(o.CreateAttribute("SysDef")).Value = "False"
            End If
            pr_SourceNode.Attributes("SysDef").Value = Value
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
    Public Property Expanded() As Boolean
        Get
            ' Unlike SysDef, a missing Expanded attribute defaults to "True".
            If pr_SourceNode.Attributes("Expanded") Is Nothing Then
                Dim o As XmlDocument
                o = SourceNode.OwnerDocument
                pr_SourceNode.Attributes.Append(o.CreateAttribute("Expanded")).Value = "True"
            End If
            Return pr_SourceNode.Attributes("Expanded").Value

        End Get
        Set(ByVal Value As Boolean)
            If pr_SourceNode.Attributes("Expanded") Is Nothing Then
                Dim o As XmlDocument
                o = SourceNode.OwnerDocument
                pr_SourceNode.Attributes.Append(o.CreateAttribute("Expanded")).Value = "True"
            End If
            pr_SourceNode.Attributes("Expanded").Value = Value

        End Set
    End Property

    Public Function Copy() As KMBaseObject
        ' A deep, detached clone keeps Owner but has no parent entity; Delete and the move methods
        ' reach the attribute list through the parent, so the copy needs one before they are used.
        Return New KMEntAttribute(Nothing, DirectCast(pr_SourceNode.CloneNode(True), XmlElement), Owner)
    End Function
    Public Function Delete() As KMBaseObject Implements KMSystemDef.Delete
        ' The XML removal is skipped when the node is already detached, but the list removal still
        ' runs.
        If pr_SourceNode.ParentNode IsNot Nothing Then pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        Return DirectCast(pr_ParentEntity, KMEntity).AttributeList.Delete(Me)
    End Function
    Public Property Name() As String Implements KMSystemDef.Name
        Get
            Return pr_SourceNode.SelectSingleNode("Att-Name").InnerText
        End Get
        Set(ByVal Value As String)
            ' The old name is read before it is overwritten because the reference search needs it.
            Dim OldVarName As String = pr_SourceNode.SelectSingleNode("Att-Name").InnerText
            Dim NewVarName As String = Value
            Dim EntityNode As XmlElement

            ' The entity element is the grandparent (Attribute-List, then the entity), so the
            ' attribute must sit inside an entity when it is renamed.
            EntityNode = DirectCast(pr_SourceNode.ParentNode.ParentNode, XmlElement)
            ' Expressions are rewritten before the name itself changes.
            updateAttributeReferences(EntityNode, OldVarName, NewVarName)
            pr_SourceNode.SelectSingleNode("Att-Name").InnerText = Value
        End Set
    End Property
    Private Sub updateAttributeReferences(ByVal tEntity As XmlElement, ByVal oldVarName As String, ByVal newVarName As String)
        'by convention, what we search for here is the name with "{"
        Dim sOldName As String = convertStringToXML(oldVarName)
        Dim sNewName As String = convertStringToXML(newVarName)
        Dim tAtt As XmlElement
        Dim tExp As XmlElement
        Dim tEnt As XmlElement
        For Each tAtt In tEntity.SelectNodes("Attribute-List/Ent-Attribute")
            For Each tExp In tAtt.SelectNodes("Att-Derivation/Att-Derivation-Expression-List/DExp")
                ' The match includes the braces, so renaming Cost to Price turns "{Cost}*2" into
                ' "{Price}*2" but leaves "{Costs}" alone. KMDExp objects read this node on every
                ' access, so they see the new text.
                tExp.SelectSingleNode("Att-Derivation-Expression").InnerText = tExp.SelectSingleNode("Att-Derivation-Expression").InnerText.Replace("{" + sOldName + "}", "{" + sNewName + "}")
            Next
        Next
        ' Recursion covers sub-entities only; entities above or beside this one are not searched.
        For Each tEnt In tEntity.SelectNodes("Sub-Entity-List/KM-Entity")
            updateAttributeReferences(tEnt, oldVarName, newVarName)
        Next
    End Sub
    Public ReadOnly Property PreviousValue() As String
        Get
            If pr_PreviousValue Is Nothing Then
                ' Before any Value set, the first read caches the current value. Example: Value
                ' "5" gives PreviousValue "5"; setting Value to "7" then makes it "5" until the
                ' next set.
                pr_PreviousValue = Value
            End If
            Return CStr(pr_PreviousValue)
        End Get
    End Property
    Public Property Value() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Att-Value").InnerText
        End Get
        Set(ByVal Value As String)
            ' Me.Value is needed because the parameter shadows the property; the old text is saved
            ' before the overwrite.
            pr_PreviousValue = Me.Value
            pr_SourceNode.SelectSingleNode("Att-Value").InnerText = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Att-Description").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Att-Description").InnerText = Value
        End Set
    End Property
    Public Function MoveUp(ByVal rws As Integer) As Boolean
        Dim Node As XmlNode
        Dim Index As Integer
        Dim n As Integer
        Node = pr_SourceNode.PreviousSibling
        ' Returns False before any change if there are fewer than rws earlier siblings. Example:
        ' rws 2 on the third attribute reaches the first and inserts before it.
        If Node Is Nothing Then Return False
        For n = 1 To rws - 1
            If Node.PreviousSibling Is Nothing Then Return False
            Node = Node.PreviousSibling
        Next
        'Remove Current node from its parent
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        'Insert node before Previous Sibling
        Node.ParentNode.InsertBefore(pr_SourceNode, Node)
        'Realign the Parent PKM 
        Index = DirectCast(pr_ParentEntity, KMEntity).AttributeList.Index(Me)
        ' Index is taken after the XML move but before the list changes, so reinserting at Index -
        ' rws matches the new XML order.
        DirectCast(pr_ParentEntity, KMEntity).AttributeList.Delete(Me)
        DirectCast(pr_ParentEntity, KMEntity).AttributeList.Insert(Me, Index - rws)
        Return True
    End Function
    Public Function MoveDown(ByVal rws As Integer) As Boolean
        Dim Node As XmlNode
        Dim Index As Integer
        Dim n As Integer
        Node = pr_SourceNode.NextSibling
        ' Mirror of MoveUp: walks forward rws siblings and inserts after the last one reached.
        If Node Is Nothing Then Return False
        For n = 1 To rws - 1
            If Node.NextSibling Is Nothing Then Return False
            Node = Node.NextSibling
        Next
        Me.pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        Node.ParentNode.InsertAfter(pr_SourceNode, Node)
        'Realign the Parent PKM 
        Index = DirectCast(pr_ParentEntity, KMEntity).AttributeList.Index(Me)
        DirectCast(pr_ParentEntity, KMEntity).AttributeList.Delete(Me)
        ' Example: an attribute at 2 moved down 1 is reinserted at 3.
        DirectCast(pr_ParentEntity, KMEntity).AttributeList.Insert(Me, Index + rws)
        Return True
    End Function
    Private Sub FillDerivation()
        pr_Derivation = New KMAttDerivation(Me, pr_SourceNode.SelectSingleNode("Att-Derivation"))
    End Sub

    Protected Friend Sub FillReferences()
        pr_LocalReferences = New KMReferenceList
        Dim ReferenceNode As XmlElement
        Dim SourcePkmNode As XmlElement
        Dim sPath As String
        Dim Node As XmlElement
        Dim eDoc As XmlDocument
        Dim sXml As String

        ' Each reference is repaired in place and then wrapped, in document order.
        For Each ReferenceNode In pr_SourceNode.SelectNodes("Att-Local-Reference-List/Reference")
            If ReferenceNode.SelectSingleNode("Source-PKM") Is Nothing Then
                sPath = Nothing
                'need to find it and insert the path
                sPath = PKM.BuildEntityPathFromSourceUID(PKM.getRootEntity(pr_SourceNode.OwnerDocument), ReferenceNode.InnerText, ".\")
                SourcePkmNode = DirectCast(ReferenceNode.AppendChild(pr_SourceNode.OwnerDocument.CreateElement("Source-PKM")), XmlElement)
                ' If no path is found, Source-PKM stays empty; because the element now exists, the
                ' lookup is not retried on the next load.
                If sPath IsNot Nothing Then
                    SourcePkmNode.InnerText = sPath
                End If
            End If
            If ReferenceNode.SelectSingleNode("Ent-Attribute") Is Nothing Then
                'There should be one but it has been deleted
                sXml = "<Att-Name>EmbededAttribute</Att-Name> <Att-Value>0</Att-Value> <Att-Description/> <Att-Derivation><Att-Derivation-Expression-List/></Att-Derivation><Att-Local-Reference-List/>"
                eDoc = pr_SourceNode.OwnerDocument
                Node = eDoc.CreateElement("Ent-Attribute")
                Node.InnerXml = sXml
                ReferenceNode.AppendChild(Node)
            End If
            pr_LocalReferences.Add(New KMReference(ReferenceNode, pr_LocalReferences))
        Next
    End Sub
    Public ReadOnly Property LocalReferenceList() As KMReferenceList
        Get
            Return pr_LocalReferences
        End Get
    End Property
    Public Sub RemoveLocalReference(ByVal tReference As KMReference)
        ' Release runs before the entry leaves the list; this method does not touch the XML
        ' itself.
        tReference.Release()
        LocalReferenceList.Delete(tReference)
    End Sub

    Public Sub AppendLocalReference(ByVal UID As String, ByVal SourceUID As String, Optional ByVal isSystemNamed As Boolean = False, Optional ByVal Before As KMReference = Nothing)
        Dim Node As XmlElement
        Node = PKM.CreateReferenceNode(pr_SourceNode, UID, SourceUID, isSystemNamed)
        If Before IsNot Nothing Then
            Dim Index As Integer
            Index = pr_LocalReferences.Index(Before)
            ' Only indexes from 1 to Length are accepted. The new reference takes Before's index
            ' in the list and precedes Before's node in the XML, so both orders stay matched.
            If Index <= 0 Or Index > pr_LocalReferences.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the local references of " & Name)
            pr_SourceNode.SelectSingleNode("Att-Local-Reference-List").InsertBefore(Node, Before.SourceNode)
            pr_LocalReferences.Insert(New KMReference(Node, pr_LocalReferences), Index)
        Else
            pr_SourceNode.SelectSingleNode("Att-Local-Reference-List").AppendChild(Node)
            pr_LocalReferences.Add(New KMReference(Node, pr_LocalReferences))
        End If
    End Sub
    Public Sub AppendLocalReference(ByVal ref As KMReference, Optional ByVal Before As KMReference = Nothing)
        ' Reuses ref's node rather than copying it. AppendChild and InsertBefore take a node
        ' already in a document out of its old place, and ref itself is not removed from any list
        ' here.
        Dim NewRef As KMReference = New KMReference(ref.SourceNode, pr_LocalReferences)
        If Before IsNot Nothing Then
            Dim Index As Integer
            Index = pr_LocalReferences.Index(Before)
            If Index <= 0 Or Index > pr_LocalReferences.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the local variables of the referenced object")
            pr_SourceNode.SelectSingleNode("Att-Local-Reference-List").InsertBefore(NewRef.SourceNode, Before.SourceNode)
            pr_LocalReferences.Insert(NewRef, Index)
        Else
            pr_SourceNode.SelectSingleNode("Att-Local-Reference-List").AppendChild(NewRef.SourceNode)
            pr_LocalReferences.Add(NewRef)
        End If
    End Sub
    Public Sub AppendLocalReference(ByVal paste As Boolean, ByVal InnerXml As String, ByVal UID As String, Optional ByVal isSystemNamed As Boolean = False, Optional ByVal Before As KMReference = Nothing)
        Dim Node As XmlElement
        ' Builds the node from the pasted InnerXml through the CreateReferenceNode form that takes
        ' True, using UID for the new node.
        Node = PKM.CreateReferenceNode(True, pr_SourceNode, InnerXml, UID, isSystemNamed)
        If Before IsNot Nothing Then
            Dim Index As Integer
            Index = pr_LocalReferences.Index(Before)
            If Index <= 0 Or Index > pr_LocalReferences.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the local references of " & Name)
            pr_SourceNode.SelectSingleNode("Att-Local-Reference-List").InsertBefore(Node, Before.SourceNode)
            pr_LocalReferences.Insert(New KMReference(Node, pr_LocalReferences), Index)
        Else
            pr_SourceNode.SelectSingleNode("Att-Local-Reference-List").AppendChild(Node)
            pr_LocalReferences.Add(New KMReference(Node, pr_LocalReferences))
        End If
    End Sub
End Class
    ''' <summary>
    ''' Holds the DExp elements under Att-Derivation-Expression-List and keeps a
    ''' KMAttDerivationExpressionList in the same order; KMDExp objects use it as their parent for
    ''' Delete and moves.
    ''' </summary>
    Public Class KMAttDerivation
        Inherits KMBaseObject

        Private pr_Expressions As KMAttDerivationExpressionList

        Protected Friend Sub New(ByVal ParentEntity As KMBaseObject, ByVal SourceNode As XmlElement)
            MyBase.New(ParentEntity, SourceNode)
            FillExpressionList()
        End Sub
        Public ReadOnly Property ExpressionList() As KMAttDerivationExpressionList
            Get
                Return pr_Expressions
            End Get
        End Property

        Protected Friend Sub FillExpressionList()
            pr_Expressions = New KMAttDerivationExpressionList
            'Collect up all expressions defined in the node
            Dim ExpressionNode As XmlElement
            Dim ExpressionNodes As XmlNodeList
            ExpressionNodes = pr_SourceNode.SelectNodes("Att-Derivation-Expression-List/DExp")
            Dim g As Guid
            Dim d As KMDExp
            For Each ExpressionNode In ExpressionNodes
                d = New KMDExp(Me, ExpressionNode)
                ' An expression with an empty GUID gets a new one prefixed with "D", so every
                ' loaded expression has a non-empty GUID.
                If d.GUID = "" Then
                    g = System.Guid.NewGuid
                    Dim sGUID As String = "D" + g.ToString
                    d.GUID = sGUID
                End If
                ExpressionList.Add(d)
            Next
        End Sub
        Public Function AppendExpression(ByVal ExpressionText As String, ByVal UID As String, Optional ByVal Before As KMDExp = Nothing) As KMDExp
            Dim Node As XmlElement
            Node = PKM.CreateDerivationExpressionNode(pr_SourceNode, ExpressionText, UID)
            Dim d As KMDExp = New KMDExp(Me, Node)
            If Before IsNot Nothing Then
                Dim Index As Integer
                Index = pr_Expressions.Index(Before)
                ' Valid indexes run from 1 to Length. The new expression takes Before's index in
                ' the list and precedes Before's node in the XML.
                If Index <= 0 Or Index > pr_Expressions.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the derivation expressions list being referenced")
                pr_SourceNode.SelectSingleNode("Att-Derivation-Expression-List").InsertBefore(Node, Before.SourceNode)
                ExpressionList.Insert(d, Index)
            Else
                pr_SourceNode.SelectSingleNode("Att-Derivation-Expression-List").AppendChild(Node)
                ExpressionList.Add(d)
            End If
            Return d
        End Function
        Public Function AppendExpression(ByVal Paste As Boolean, ByVal InnerXml As String, ByVal UID As String, Optional ByVal Before As KMDExp = Nothing) As KMDExp
            Dim Node As XmlElement
            ' Same as the text overload, but the node is built from pasted InnerXml.
            Node = PKM.CreateDerivationExpressionNode(True, pr_SourceNode, InnerXml, UID)
            Dim d As KMDExp = New KMDExp(Me, Node)
            If Before IsNot Nothing Then
                Dim Index As Integer
                Index = pr_Expressions.Index(Before)
                If Index <= 0 Or Index > pr_Expressions.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the derivation expressions list being referenced")
                pr_SourceNode.SelectSingleNode("Att-Derivation-Expression-List").InsertBefore(Node, Before.SourceNode)
                ExpressionList.Insert(d, Index)
            Else
                pr_SourceNode.SelectSingleNode("Att-Derivation-Expression-List").AppendChild(Node)
                ExpressionList.Add(d)
            End If
            Return d
        End Function
        Public Function AppendExpression(ByVal Expr As KMDExp, Optional ByVal Before As KMDExp = Nothing) As KMDExp
            ' Re-wraps Expr's node with this derivation as parent, so a detached Copy becomes
            ' movable and deletable; a node already in a document is moved rather than duplicated.
            Dim d As KMDExp = New KMDExp(Me, Expr.SourceNode)
            If Before IsNot Nothing Then
                Dim Index As Integer
                Index = pr_Expressions.Index(Before)
                If Index <= 0 Or Index > pr_Expressions.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the derivation expressions list being referenced")
                pr_SourceNode.SelectSingleNode("Att-Derivation-Expression-List").InsertBefore(d.SourceNode, Before.SourceNode)
                ExpressionList.Insert(d, Index)
            Else
                pr_SourceNode.SelectSingleNode("Att-Derivation-Expression-List").AppendChild(d.SourceNode)
                ExpressionList.Add(d)
            End If
            Return d
        End Function

        Public Sub RemoveExpression(ByVal tExpression As KMDExp)
            ' KMDExp.Delete removes both the XML node and the list entry.
            tExpression.Delete()
        End Sub
    End Class
