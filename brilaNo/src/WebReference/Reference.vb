' Wraps two operations of a remote SOAP service in a client class built on the standard SOAP HTTP
' client protocol: a key request that sends three strings and gets a string back, and a test-email
' call that takes no arguments. Each operation can be called three ways: blocking through Invoke,
' as a Begin/End pair on the IAsyncResult pattern, or event-based through an Async method whose
' completion goes through a cached callback to a public Completed event. The endpoint comes from
' application settings at construction. The Url and UseDefaultCredentials properties share a flag,
' so default credentials switched on for a local endpoint are dropped when the address moves
' elsewhere, unless the caller set them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebReference
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="KeyGeneratorSoap", [Namespace]:="http://www.brilano.example/")>  _
    Public Class KeyGenerator
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first generateKeyAsync call and reused by later calls; it routes
        ''' completion to OngenerateKeyOperationCompleted.
        ''' </summary>
        Private generateKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendTestEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller assigns UseDefaultCredentials, or when the settings endpoint is not
        ''' local; the Url setter reads it to decide whether to reset credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below, not straight to the base property.
            Me.Url = Global.brilaNo.My.MySettings.Default.brilaNo_WebReference_KeyGenerator
            ' A host of localhost with port 8080 counts as local; the same host on port 80 does
            ' not.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are cleared only when moving from a local endpoint to a non-local
                ' one and the caller never chose credentials. If the caller set them, they survive
                ' any change of Url.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Records the caller's choice so later Url changes leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event generateKeyCompleted As generateKeyCompletedEventHandler
        
        Public Event sendTestEmailCompleted As sendTestEmailCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.brilano.example/generateKey", RequestNamespace:="http://www.brilano.example/", ResponseNamespace:="http://www.brilano.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generateKey(ByVal pCode As String, ByVal ProductCode As String, ByVal HDid As String) As String
            ' The arguments go as a wrapped literal SOAP request in this order; results(0) holds
            ' the service's return value.
            Dim results() As Object = Me.Invoke("generateKey", New Object() {pCode, ProductCode, HDid})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingenerateKey(ByVal pCode As String, ByVal ProductCode As String, ByVal HDid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("generateKey", New Object() {pCode, ProductCode, HDid}, callback, asyncState)
        End Function
        
        Public Function EndgenerateKey(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the call finishes and rethrows any failure from the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub generateKeyAsync(ByVal pCode As String, ByVal ProductCode As String, ByVal HDid As String)
            Me.generateKeyAsync(pCode, ProductCode, HDid, Nothing)
        End Sub
        
        Public Overloads Sub generateKeyAsync(ByVal pCode As String, ByVal ProductCode As String, ByVal HDid As String, ByVal userState As Object)
            ' The delegate is built lazily so repeated async calls share one instance.
            If (Me.generateKeyOperationCompleted Is Nothing) Then
                Me.generateKeyOperationCompleted = AddressOf Me.OngenerateKeyOperationCompleted
            End If
            ' userState is handed back on completion and is also the key for CancelAsync, so
            ' concurrent calls should each use a distinct value.
            Me.InvokeAsync("generateKey", New Object() {pCode, ProductCode, HDid}, Me.generateKeyOperationCompleted, userState)
        End Sub
        
        Private Sub OngenerateKeyOperationCompleted(ByVal arg As Object)
            ' generateKeyCompletedEvent is the event's implicit backing field; with no subscribers
            ' the result is dropped.
            If (Not (Me.generateKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' An error or cancellation is carried in the args rather than thrown here; reading
                ' Result surfaces it.
                RaiseEvent generateKeyCompleted(Me, New generateKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.brilano.example/sendTestEmail", RequestNamespace:="http://www.brilano.example/", ResponseNamespace:="http://www.brilano.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub sendTestEmail()
            ' An array declared with upper bound -1 is empty, matching an operation with no
            ' parameters.
            Me.Invoke("sendTestEmail", New Object(-1) {})
        End Sub
        
        Public Function BeginsendTestEmail(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("sendTestEmail", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Sub EndsendTestEmail(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub sendTestEmailAsync()
            Me.sendTestEmailAsync(Nothing)
        End Sub
        
        Public Overloads Sub sendTestEmailAsync(ByVal userState As Object)
            If (Me.sendTestEmailOperationCompleted Is Nothing) Then
                Me.sendTestEmailOperationCompleted = AddressOf Me.OnsendTestEmailOperationCompleted
            End If
            Me.InvokeAsync("sendTestEmail", New Object(-1) {}, Me.sendTestEmailOperationCompleted, userState)
        End Sub
        
        Private Sub OnsendTestEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendTestEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The operation returns nothing, so the base completed args carry only error,
                ' cancellation and user state.
                RaiseEvent sendTestEmailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels only a pending Async call started with the same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null or empty address is treated as not local, so the constructor then marks
            ' credentials as explicitly set.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A malformed or relative address makes the Uri constructor throw, and that exception
            ' reaches the caller.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host comparison ignores case, and ports below 1024 are excluded even on
            ' localhost.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generateKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw result array from the completed call; element 0 is the key string.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws instead of returning when the call failed or was cancelled, so a
                ' subscriber cannot read a result that was never produced.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
