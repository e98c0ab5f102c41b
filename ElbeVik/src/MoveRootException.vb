' Exception raised when the root entity would be moved or deleted; its Message is fixed text
' whatever the construction.
Option Strict On
Option Explicit On
Public Class MoveRootException : Inherits System.ApplicationException
    Public Sub New()
        MyBase.New()
    End Sub

#Region "Public Members"
    Public Overrides ReadOnly Property Message() As String
        Get
            Return "Root entity cannot be moved or deleted"
        End Get
    End Property
#End Region

End Class
