''' <summary>
''' Facts about the machine the program runs on. OsName is Shared, so it can be read through an
''' unset frmPKMMain.osInfo as well.
''' </summary>
Public Class ClientInfo
    Public Shared ReadOnly Property OsName() As String
        Get
            Dim name As String = ""
            Try
                name = My.Computer.Info.OSFullName
            Catch ex As Exception
            End Try
            If String.IsNullOrEmpty(name) Then name = Environment.OSVersion.VersionString
            Return name
        End Get
    End Property
End Class
