' Holds a process id, main and document window handles, an application name and a close flag; the
' constructor zeroes the numbers and empties the name.
Option Strict Off
Option Explicit On

Public Class AppDocData
    Public pid As Integer
    Public mainWindow As Integer
    Public docWindow As Integer
    Public applicationName As String
    Public closeFlag As Boolean
    Public Sub New()
        MyBase.New()
        pid = 0
        mainWindow = 0
        docWindow = 0
        applicationName = ""
    End Sub
End Class
