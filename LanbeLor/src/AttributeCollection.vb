''' <summary>
''' Keeps an ordered, typed list of Attribute objects and answers lookups on it by a linear scan.
''' Name lookups compare upper-cased strings, so they ignore case. Each lookup returns the first
''' match in insertion order, so a later duplicate name is never reached.
''' </summary>
Public Class AttributeCollection
    Inherits CollectionBase

    Public Sub Add(ByVal item As Attribute)
        List.Add(item)
    End Sub

    Default Public Property Item(ByVal index As Integer) As Attribute
        Get
            Return CType(List(index), Attribute)
        End Get
        Set(ByVal Value As Attribute)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no attribute has the name, because the function then ends without
    ''' reaching a Return.
    ''' </summary>
    Public Function getAttributeValue(ByVal attrName As String) As String
        Dim currAttr As Attribute

        For Each currAttr In List
            'Once attribute is found return it's value
            If (currAttr.pr_Name.ToUpper = attrName.ToUpper) Then
                Return currAttr.pr_Value
            End If
        Next currAttr
    End Function
    Public Function getAttributeDerivation(ByVal attrName As String) As String
        Dim currAttr As Attribute

        For Each currAttr In List
            'Once attribute is found return it's value
            If (currAttr.pr_Name.ToUpper = attrName.ToUpper) Then
                If Not currAttr.pr_Derivation Is Nothing Then
                    ' Strips every double quote character from the stored derivation, so a
                    ' derivation stored as "abc" in quotes comes back as abc. The stored attribute
                    ' itself is left unchanged.
                    Return currAttr.pr_Derivation.Replace("""", "")
                Else
                    Return Nothing
                End If
            End If
        Next currAttr
    End Function

    ''' <summary>
    ''' This is a reverse lookup that matches on the value rather than the name, ignoring case, and
    ''' returns Nothing if no value matches.
    ''' </summary>
    Public Function getAttributeName(ByVal attrValue As String) As String
        Dim currAttr As Attribute

        For Each currAttr In List
            'Once attribute is found return it's value
            If (currAttr.pr_Value.ToUpper = attrValue.ToUpper) Then
                Return currAttr.pr_Name
            End If
        Next currAttr
    End Function

    Public Function foundAttribute(ByVal attrName As String) As Boolean
        Dim currAttr As Attribute

        For Each currAttr In List
            'Once attribute is found return true
            If (currAttr.pr_Name.ToUpper = attrName.ToUpper) Then
                Return True
            End If
        Next currAttr
        'If attribute not found return false
        Return False
    End Function
End Class
