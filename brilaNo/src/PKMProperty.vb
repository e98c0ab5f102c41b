''' <summary>
''' One name/value pair of the default model property list built by
''' frmPKMMain.InitializeProperties and handed on to PKM.AppendProperty.
''' </summary>
Public Class PKMProperty
    Private pr_Name As String
    Private pr_Value As Object

    Public Sub New(ByVal name As String, ByVal value As Object)
        pr_Name = name
        pr_Value = value
    End Sub

    Public ReadOnly Property PropertyName() As String
        Get
            Return pr_Name
        End Get
    End Property

    Public ReadOnly Property PropertyValue() As Object
        Get
            Return pr_Value
        End Get
    End Property
End Class
