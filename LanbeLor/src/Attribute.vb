''' <summary>
''' Holds one named string attribute of an element together with an id, a value, a derivation and a
''' description, each kept in a private field and exposed through a matching pr_ property.
''' </summary>
Public Class Attribute

#Region "Private properties"

    Private Id As String
    Private Name As String
    Private Value As String
    Private Derivation As String
    Private Description As String

#End Region

#Region "Public properties"

    Public Property pr_ID() As String
        Get
            Return Me.Id
        End Get
        Set(ByVal Value As String)
            Me.Id = Value
        End Set
    End Property

    Public Property pr_Name() As String
        Get
            Return Me.Name
        End Get
        Set(ByVal Value As String)
            Me.Name = Value
        End Set
    End Property

    Public Property pr_Value() As String
        Get
            Return Me.Value
        End Get
        Set(ByVal Value As String)
            ' Me. is required here because the parameter Value shadows the field of the same name,
            ' so a bare Value = Value would assign the parameter to itself.
            Me.Value = Value
        End Set
    End Property

    Public Property pr_Derivation() As String
        Get
            Return Me.Derivation
        End Get
        Set(ByVal Value As String)
            Me.Derivation = Value
        End Set
    End Property

    Public Property pr_Description() As String
        Get
            Return Me.Description

        End Get
        Set(ByVal Value As String)
            Me.Description = Value
        End Set
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Assigns every argument through the properties, so any of them may be Nothing; addAttribute
    ''' in apElement passes Nothing for the id and the description.
    ''' </summary>
    Public Sub New(ByVal strId As String, ByVal strName As String, ByVal strValue As String, ByVal strDerivation As String, ByVal strDescription As String)
        pr_ID = strId
        pr_Name = strName
        pr_Value = strValue
        pr_Derivation = strDerivation
        pr_Description = strDescription
    End Sub

#End Region

End Class
