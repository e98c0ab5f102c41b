' Declares handler signatures for the completion events of two asynchronous web service calls in
' the WebReference namespace.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebReference

    ''' <summary>
    ''' Receives the general AsyncCompletedEventArgs, which carries no result of its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")> _
    Public Delegate Sub sendTestEmailCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    ''' <summary>
    ''' Receives generateKeyCompletedEventArgs, a type specific to this call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")> _
    Public Delegate Sub generateKeyCompletedEventHandler(ByVal sender As Object, ByVal e As generateKeyCompletedEventArgs)

End Namespace
