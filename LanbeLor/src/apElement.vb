''' <summary>
''' Models a named element with inner text, its own attribute list and a list of child elements, so
''' elements can nest into a tree. Both lists are created with the object and exposed read-only, so
''' callers can add to them but cannot replace them.
''' </summary>
Public Class apElement
    Private name As String
    Private innerText As String
    Private collAttributes As New AttributeCollection
    Private collElements As New ElementCollection


    Public Sub New(ByVal StrName As String)
        name = StrName
    End Sub
    Public Property pr_Name() As String
        Get
            pr_Name = name
        End Get
        Set(ByVal Value As String)
            name = Value
        End Set
    End Property
    Public Property pr_value() As String
        Get
            pr_value = innerText
        End Get
        Set(ByVal Value As String)
            innerText = Value
        End Set
    End Property
    Public ReadOnly Property pr_attList() As AttributeCollection
        Get
            Return collAttributes
        End Get
    End Property
    Public ReadOnly Property pr_elementList() As ElementCollection
        Get
            Return collElements
        End Get
    End Property
    ''' <summary>
    ''' Creates the attribute with no id and no description. attName is stored exactly as given, and
    ''' the collection's name lookups later ignore its case.
    ''' </summary>
    Public Sub addAttribute(ByVal attName As String, ByVal attValue As String, ByVal attDerivation As String)
        Dim att As New Attribute(Nothing, attName, attValue, attDerivation, Nothing)
        collAttributes.Add(att)
    End Sub
    Public Sub addElement(ByVal elementName As String)
        Dim element As New apElement(elementName)
        collElements.Add(element)
    End Sub
    Public Sub addElementWithGUID(ByVal element As apElement)
        collElements.Add(element)
    End Sub
End Class
