' Stand-in for the licence key web service that frmDummy's Activate reaches through
' WebReference.KeyGenerator (SOAP 1.1, namespace http://www.brilano.example/). It listens on this
' machine only and refuses every request: generateKey answers "ERROR1", the reply the program
' reads as an invalid purchase code.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Namespace KeyServer

    Public Class KeyService
        Implements IDisposable

        Public Const DefaultPort As Integer = 8731
        Public Const ServiceNamespace As String = "http://www.brilano.example/"
        Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

        ''' <summary>
        ''' The answer to every generateKey call: the service's code for an invalid purchase code.
        ''' </summary>
        Public Const Refusal As String = "ERROR1"

        Private ReadOnly listener As New HttpListener
        Private ReadOnly _Port As Integer

        Public Sub New(Optional ByVal Port As Integer = DefaultPort)
            _Port = Port
            listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        End Sub

        Public ReadOnly Property Url() As String
            Get
                Return "http://127.0.0.1:" & _Port & "/KeyGenerator.asmx"
            End Get
        End Property

        ''' <summary>
        ''' Starts listening; requests are answered on a background thread until Dispose.
        ''' </summary>
        Public Sub Start()
            listener.Start()
            listener.BeginGetContext(AddressOf OnContext, Nothing)
        End Sub

        Private Sub OnContext(ByVal ar As IAsyncResult)
            Dim context As HttpListenerContext
            Try
                context = listener.EndGetContext(ar)
            Catch ex As Exception
                Exit Sub ' stopped
            End Try
            Try
                listener.BeginGetContext(AddressOf OnContext, Nothing)
            Catch ex As Exception
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                Console.Error.WriteLine("KeyServer: " & ex.Message)
            Finally
                context.Response.Close()
            End Try
        End Sub

        Private Sub Answer(ByVal context As HttpListenerContext)
            Dim request As HttpListenerRequest = context.Request
            Dim operation As String = Nothing
            If request.HttpMethod = "POST" Then
                Dim body As New XmlDocument
                Try
                    body.Load(request.InputStream)
                    Dim ns As New XmlNamespaceManager(body.NameTable)
                    ns.AddNamespace("soap", SoapNamespace)
                    Dim call1 As XmlNode = body.SelectSingleNode("/soap:Envelope/soap:Body/*", ns)
                    If call1 IsNot Nothing AndAlso call1.NamespaceURI = ServiceNamespace Then operation = call1.LocalName
                Catch ex As XmlException
                End Try
            End If

            Select Case operation
                Case "generateKey"
                    Reply(context, 200, "<generateKeyResponse xmlns=""" & ServiceNamespace & """><generateKeyResult>" & Refusal & "</generateKeyResult></generateKeyResponse>")
                Case "sendTestEmail"
                    Reply(context, 200, "<sendTestEmailResponse xmlns=""" & ServiceNamespace & """ />")
                Case Else
                    Reply(context, 500, "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Unknown request.</faultstring></soap:Fault>")
            End Select
        End Sub

        Private Shared Sub Reply(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal bodyXml As String)
            Dim envelope As String = "<?xml version=""1.0"" encoding=""utf-8""?>" &
                "<soap:Envelope xmlns:soap=""" & SoapNamespace & """ xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" &
                "<soap:Body>" & bodyXml & "</soap:Body></soap:Envelope>"
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(envelope)
            context.Response.StatusCode = status
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If listener.IsListening Then listener.Stop()
            listener.Close()
        End Sub

    End Class

End Namespace
