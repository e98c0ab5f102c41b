' Console host for the licence key service stand-in (see KeyService.vb).
' Usage: mono KeyServer.exe [port]   (default port 8731). Runs until Enter is pressed; with
' redirected input (started from a script) until it is killed.
Namespace KeyServer

    Module Program

        Function Main(ByVal args() As String) As Integer
            Dim port As Integer = KeyService.DefaultPort
            If args.Length > 0 AndAlso Not Integer.TryParse(args(0), port) Then
                Console.Error.WriteLine("usage: KeyServer [port]")
                Return 2
            End If
            Using service As New KeyService(port)
                service.Start()
                Console.WriteLine("KeyServer listening on " & service.Url)
                If Console.IsInputRedirected Then
                    ' Started by a script: run until killed.
                    System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
                Else
                    Console.ReadLine()
                End If
            End Using
            Return 0
        End Function

    End Module

End Namespace
