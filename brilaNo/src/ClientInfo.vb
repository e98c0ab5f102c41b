''' <summary>
''' Facts about the machine the program runs on (frmPKMMain.osInfo).
''' </summary>
Public Class ClientInfo
    Public ReadOnly Property OsName() As String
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
