' Wraps the DXF element supplied by an owning PKM, exposing its inner text as Data and linking
' both ways: the PKM is stored and its dxfEntity set to this object.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Public Class DXFEntity
    Inherits KMBaseObject

    Private _Owner As PKM
    ReadOnly Property Owner() As PKM
        Get
            Return _Owner
        End Get
    End Property


    Public Overloads Property Data() As String ' can be refactored to contain actual data in a perfect object structure
        Get
            Return Me.pr_SourceNode.InnerText
        End Get
        Set(ByVal Value As String)
            Me.pr_SourceNode.InnerText = Value
        End Set
    End Property

    Sub New(ByVal Parent As KMEntity, ByVal OwnerPkm As PKM)
        ' With Nothing, the base constructor skips filling comment and reference-file lists.
        MyBase.New(Parent, Nothing)
        Me.pr_SourceNode = OwnerPkm.getDXFEntityNode
        Me._Owner = OwnerPkm
        OwnerPkm.dxfEntity = Me
    End Sub

End Class
