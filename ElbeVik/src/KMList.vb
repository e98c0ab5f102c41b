''' <summary>
''' Base for the item lists: a one-based VB Collection in mCol backs enumeration, counting,
''' appending and inserting, with Insert placing the item before the given one-based position. Index
''' scans by reference identity and returns 0 when the object is absent, so Delete then removes
''' nothing and returns Nothing; Contains likewise compares references and returns False when
''' nothing matches.
''' </summary>
Public MustInherit Class KMList
    Implements System.Collections.IEnumerable
    Protected mCol As New Collection

    Public Function Contains(ByVal Obj As Object) As Boolean
        Dim Test As Object
        For Each Test In Me
            If Test Is Obj Then Return True
        Next
    End Function

    Public Function Length() As Integer
        Return mCol.Count
    End Function

    Private Function System_Collections_IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mCol.GetEnumerator
    End Function

    Public Sub Add(ByVal Item As Object)
        mCol.Add(Item)
    End Sub

    Public Sub Insert(ByVal Item As Object, ByVal Before As Integer)
        mCol.Add(Item, Before:=Before)
    End Sub

    Public Sub RemoveItem(ByVal Item As Object)
        Delete(Item)
    End Sub

    Protected Friend Overridable Function Delete(ByVal Item As Object) As Object
        Dim i As Integer
        i = Index(Item)
        If i > 0 Then
            mCol.Remove(i)
            Return Item
        Else
            Return Nothing
        End If
    End Function

    Public Function Index(ByVal qObj As Object) As Integer
        Dim X As Integer
        For X = 1 To mCol.Count
            If mCol.Item(X) Is qObj Then
                Return X
            End If
        Next
    End Function

    Protected Sub New()
        MyBase.New()
    End Sub

End Class
