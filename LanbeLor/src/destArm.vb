' Wraps an XmlDocument loaded from a file and keeps its document element as the root node. It
' offers search, insertion and append calls that act on the document node itself.
Imports System.Xml

Public Class destArm

  Dim doc As New XmlDocument
  Dim root As XmlNode
  Dim xmlDecl As XmlDeclaration

  Public Sub New(ByVal xmlFilePath As String)
    load(xmlFilePath)
  End Sub

  Public Sub load(ByVal xmlFilePath As String)
    Dim xmlDoc As New XmlDocument
    ' Clearing the resolver stops the load from fetching external resources such as DTDs.
    xmlDoc.XmlResolver = Nothing
    xmlDoc.Load(xmlFilePath)
    ' The field is replaced only after Load succeeds, so a failed reload leaves the earlier
    ' document in place.
    doc = xmlDoc
    root = doc.DocumentElement
  End Sub

  Public Property rootNode() As XmlNode
    Get
      rootNode = root
    End Get
    Set(ByVal Value As XmlNode)
      root = Value
    End Set
  End Property

  Private Sub createXMLdeclaration()
    xmlDecl = doc.CreateXmlDeclaration("1.00", Nothing, Nothing)
  End Sub

  Private Sub createRootNode()
    doc.LoadXml("<ap212:uos id='urnisetools' xmlns:ap212='urn:iso10303-28:schema/ap212' xmlns:xalan='http://xml.apache.org/xalan' xmlns:ex='urn:iso10303-28:ex' xmlns:edo='urn:iso10303-28:ex/edo' xmlns:cpc='urn:iso10303-28:schema/cpc'  xmlns:cpd='urn:iso10303-28:schema/cpd' xmlns:pdm='urn:iso10303-28:schema/pdm' xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance' xsi:schemaLocation='urn:iso10303-28:schema/ap212 C:\C4ISR\xsd\ap212.xsd'></ap212:uos>")
  End Sub

  Public Sub insertNodeBefore(ByVal newNode As XmlNode, ByVal refNode As XMLNode)
    ' refNode must be a direct child of the document node, not of the root element, or the call
    ' throws.
    doc.InsertBefore(newNode, refNode)
  End Sub

  Public Sub insertNodeAfer(ByVal newNode As XmlNode, ByVal refNode As XMLNode)
    doc.InsertAfter(newNode, refNode)
  End Sub

  Public Function findNodes(ByVal nodeName As String) As XmlNodeList
    Return doc.GetElementsByTagName(nodeName)
  End Function

  Public Sub appendNode(ByVal newNode As XmlNode)
    doc.AppendChild(newNode)
  End Sub

End Class
