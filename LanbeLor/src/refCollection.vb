''' <summary>
''' Typed list of apReference items on CollectionBase, with linear lookups that return an item's
''' index by name or by object GUID, or -1 when nothing matches.
''' </summary>
Public Class refCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal item As apReference)
        List.Add(item)
    End Sub

    Default Public Property Item(ByVal index As Integer) As apReference
        Get
            Return CType(List.Item(index), apReference)
        End Get
        Set(ByVal Value As apReference)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the index of the first reference whose name matches exactly, case included. With no
    ''' match it returns -1.
    ''' </summary>
    Public Function findReference(ByVal refName As String) As Integer
        findReference = -1
        For Each myRef As apReference In List
            If myRef.pr_Name.Equals(refName) Then
                findReference = List.IndexOf(myRef)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Works like findReference but compares pr_ObjectGUID using that value's Equals. It returns
    ''' the position of the first match or -1, and an empty list returns -1 at once.
    ''' </summary>
    Public Function findReferenceGUID(ByVal refGUID As String) As Integer
        findReferenceGUID = -1
        For Each myRef As apReference In List
            If myRef.pr_ObjectGUID.Equals(refGUID) Then
                findReferenceGUID = List.IndexOf(myRef)
                Exit For
            End If
        Next
    End Function

End Class
