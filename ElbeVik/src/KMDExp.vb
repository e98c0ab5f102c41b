' Wraps one DExp element of an attribute derivation and reads its expression text, method and data
' table from child elements. Delete and the move methods keep the element's XML position in step
' with its entry in the owning KMAttDerivation's ExpressionList, changing the XML first and the
' list second. They reach that list by casting the parent to KMAttDerivation, so they need an
' object built with a parent. Copy returns one without a parent, and it must be passed through
' KMAttDerivation.AppendExpression before it can be moved or deleted.
Imports System.Xml
''' <summary>
''' Class representing a Derivation Expression
''' </summary>
Public Class KMDExp
    Inherits KMBaseObject
    ''' <summary>
    ''' Only code inside the assembly builds these; KMAttDerivation passes itself as Parent when
    ''' loading or appending expressions.
    ''' </summary>
    Friend Sub New(ByVal Parent As KMAttDerivation, ByVal SourceNode As System.Xml.XmlElement)
        MyBase.New(Parent, SourceNode)
    End Sub
    ''' <summary>
    ''' Deletes the derivation expression and releases all pointers to the class
    ''' </summary>
    Public Function Delete() As KMBaseObject
        'Remove current node from Parent.parent
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        ' The XML node is detached before the list entry is dropped, and the result is whatever
        ' ExpressionList.Delete returns for this object.
        Return DirectCast(pr_ParentEntity, KMAttDerivation).ExpressionList.Delete(Me)
    End Function
    Public Overrides Function ToString() As String
        Return DExpression
    End Function
    Public Property DExpression() As String
        Get
            ' Text passes through convertXMLtoString on read and convertStringToXML on write, so
            ' the XML holds the converted form; KMEntAttribute's rename converts names the same
            ' way before searching this text.
            Return convertXMLtoString(pr_SourceNode.SelectSingleNode("Att-Derivation-Expression").InnerText)
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Att-Derivation-Expression").InnerText = convertStringToXML(Value)
        End Set
    End Property
    Public Property DerivationMethod() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Att-Derivation-Method").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Att-Derivation-Method").InnerText = Value
        End Set
    End Property

    Public Property DataTable() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Att-Derivation-Data-Table").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Att-Derivation-Data-Table").InnerText = Value
        End Set
    End Property

    ''' <summary>
    ''' Return a reference to a detached element containing the expression
    ''' </summary>
    ''' <remarks>The exp and all its children are detached from the PKM</remarks>
    Public Function Copy() As KMBaseObject
        ' A deep clone, so the copy's child elements are independent of this element; it has no
        ' parent entity.
        Return New KMDExp(Nothing, DirectCast(pr_SourceNode.CloneNode(True), XmlElement))
    End Function
    Public Function MoveUp(ByVal rws As Integer) As Boolean
        Dim Node As XmlNode
        Dim Index As Integer
        Dim n As Integer
        ' Steps back rws siblings; if the chain runs out, Exit Function returns the Boolean
        ' default False and nothing is changed. Example: rws 2 on the third DExp reaches the first
        ' and inserts before it.
        Node = pr_SourceNode.PreviousSibling
        For n = 1 To rws - 1
            If Node Is Nothing Then Exit Function
            Node = Node.PreviousSibling
        Next
        If Node Is Nothing Then Exit Function
        'Remove Current node from its parent
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        'Insert node before Previous Sibling
        Node.ParentNode.InsertBefore(pr_SourceNode, Node)
        'Realign the Parent PKM 
        Index = DirectCast(pr_ParentEntity, KMAttDerivation).ExpressionList.Index(Me)
        ' Index was read after the XML move but before the list changed, so Delete followed by
        ' Insert at Index - rws shifts the entry by rws, e.g. 3 with rws 2 goes to 1.
        DirectCast(pr_ParentEntity, KMAttDerivation).ExpressionList.Delete(Me)
        DirectCast(pr_ParentEntity, KMAttDerivation).ExpressionList.Insert(Me, Index - rws)
        Return True
    End Function
    Public Function MoveDown(ByVal rws As Integer) As Boolean
        Dim Node As XmlNode
        Dim Index As Integer
        Dim n As Integer
        ' Mirror of MoveUp: walks forward rws siblings and inserts after the one reached,
        ' returning False if there are too few.
        Node = pr_SourceNode.NextSibling
        For n = 1 To rws - 1
            If Node Is Nothing Then Exit Function
            Node = Node.NextSibling
        Next
        If Node Is Nothing Then Exit Function
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        Node.ParentNode.InsertAfter(pr_SourceNode, Node)
        'Realign the Parent PKM 
        Index = DirectCast(pr_ParentEntity, KMAttDerivation).ExpressionList.Index(Me)
        DirectCast(pr_ParentEntity, KMAttDerivation).ExpressionList.Delete(Me)
        ' Example: an entry at 2 moved down 1 is reinserted at 3.
        DirectCast(pr_ParentEntity, KMAttDerivation).ExpressionList.Insert(Me, Index + rws)
        Return True
    End Function
End Class
