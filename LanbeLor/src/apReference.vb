''' <summary>
''' Records a reference by name, with an optional object GUID and type that both default to an empty
''' string, and a created flag that starts as False.
''' </summary>
Public Class apReference
	Private refName As String
    Private refCreated As Boolean
    Private refObjectGUID As String
    Private refType As String

    Public Sub New(ByVal StrName As String, Optional ByVal objectGUID As String = "", Optional ByVal rType As String = "")
        refName = StrName
        refCreated = False
        refObjectGUID = objectGUID
        refType = rType
    End Sub

    Public Property pr_Name() As String
        Get
            pr_Name = refName
        End Get
        Set(ByVal Value As String)
            refName = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is exposed as String but stored as Boolean, so reading it gives "True" or
    ''' "False". Setting it converts the string, and text that is not a Boolean raises an exception.
    ''' </summary>
    Public Property pr_Created() As String
        Get
            pr_Created = refCreated
        End Get
        Set(ByVal Value As String)
            refCreated = Value
        End Set
    End Property

    Public Property pr_ObjectGUID() As String
        Get
            pr_ObjectGUID = refObjectGUID
        End Get
        Set(ByVal Value As String)
            refObjectGUID = Value
        End Set

    End Property

    Public Property pr_refType() As String
        Get
            Return refType
        End Get
        Set(ByVal Value As String)
            refType = Value
        End Set
    End Property
End Class
