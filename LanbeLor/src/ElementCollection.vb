''' <summary>
''' Typed list of apElement items built on CollectionBase, which keeps insertion order and casts
''' each stored item back to apElement when read by index.
''' </summary>
Public Class ElementCollection

    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal item As apElement)
        List.Add(item)
    End Sub

    Default Public Property Item(ByVal index As Integer) As apElement
        Get
            Return CType(List.Item(index), apElement)
        End Get
        Set(ByVal Value As apElement)
            List.Item(index) = Value
        End Set
    End Property
End Class
