''' <summary>
''' Keeps a typed list of apElement objects, with index access and lookup by name.
''' </summary>
Public Class apElementCollection
    Inherits CollectionBase

    Public Sub Add(ByVal item As apElement)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' Compares names exactly, including case, returns the first match, and returns Nothing when
    ''' none matches.
    ''' </summary>
    Public Function Find(ByVal Name As String) As apElement
        Dim Elemento As apElement

        For Each Elemento In List
            If Elemento.pr_Name = Name Then
                Find = Elemento
                Exit For
            End If
        Next
    End Function

    Default Public Property Item(ByVal index As Integer) As apElement
        Get
            Return CType(List(index), apElement)
        End Get
        Set(ByVal Value As apElement)
            List(index) = Value
        End Set
    End Property
End Class
