' Relation pairs a source value with a destination value, both set in the constructor. Relations
' keeps these pairs in insertion order, reachable by integer index through a typed wrapper over
' CollectionBase.
#Region "Imports statements"
#End Region

Public Class Relation

    #Region "Variables"
    Private source, destination As String
    #End Region

    #Region "Properties"
    ''' <summary>
    ''' Declared without As, this property is Object. A value assigned to it is converted at run
    ''' time into the String field, and a value that cannot become a String throws
    ''' InvalidCastException.
    ''' </summary>
    Public Property pr_source()
        Get
            Return source
        End Get
        Set(ByVal Value)
            source = Value
        End Set
    End Property

    Public Property pr_dest()
        Get
            Return destination
        End Get
        Set(ByVal Value)
            destination = Value
        End Set
    End Property
    #End Region

    #Region "Methods"
    Sub New(ByVal Item1 As String, ByVal Item2 As String)
        pr_source = Item1
        pr_dest = Item2
    End Sub

    #End Region

End Class

Public Class Relations
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal item As Relation)
        List.Add(item)
    End Sub

    Default Public Property Item(ByVal index As Integer) As Relation
        Get
            Return CType(List.Item(index), Relation)
        End Get
        Set(ByVal Value As Relation)
            List.Item(index) = Value
        End Set
    End Property

End Class
