' A SOAP client proxy for one web operation, VerificaLicenza, which sends three strings and gets
' back a string. The synchronous call blocks on Invoke. The asynchronous overloads start
' InvokeAsync with a shared completion callback, and that callback turns the base-class result
' into a VerificaLicenzaCompleted event. Callers subscribe to the event before starting an async
' call and may cancel it through CancelAsync using the same user state.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="ServizioAttivazioniSoap", [Namespace]:="http://tempuri.org/")>  _
Partial Public Class ServizioAttivazioni
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' The completion callback is created on the first async call and reused by every later one.
    ''' </summary>
    Private VerificaLicenzaOperationCompleted As System.Threading.SendOrPostCallback
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>  _
    Public Event VerificaLicenzaCompleted As VerificaLicenzaCompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerificaLicenza", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function VerificaLicenza(ByVal I_Chiave As String, ByVal I_DatiClienteOEM As String, ByVal I_DataOra As String) As String
        ' The array order must match the declared parameter order, because the wrapped literal
        ' request is built from it element by element.
        Dim results() As Object = Me.Invoke("VerificaLicenza", New Object() {I_Chiave, I_DatiClienteOEM, I_DataOra})
        ' The first element of the results array is the operation's return value.
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>  _
    Public Overloads Sub VerificaLicenzaAsync(ByVal I_Chiave As String, ByVal I_DatiClienteOEM As String, ByVal I_DataOra As String)
        ' Forwards the call with Nothing as the user state.
        Me.VerificaLicenzaAsync(I_Chiave, I_DatiClienteOEM, I_DataOra, Nothing)
    End Sub
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>  _
    Public Overloads Sub VerificaLicenzaAsync(ByVal I_Chiave As String, ByVal I_DatiClienteOEM As String, ByVal I_DataOra As String, ByVal userState As Object)
        If (Me.VerificaLicenzaOperationCompleted Is Nothing) Then
            Me.VerificaLicenzaOperationCompleted = AddressOf Me.OnVerificaLicenzaOperationCompleted
        End If
        ' Returns without waiting; the callback runs when the response or an error arrives.
        Me.InvokeAsync("VerificaLicenza", New Object() {I_Chiave, I_DatiClienteOEM, I_DataOra}, Me.VerificaLicenzaOperationCompleted, userState)
    End Sub
    
    Private Sub OnVerificaLicenzaOperationCompleted(ByVal arg As Object)
        ' The base class passes InvokeCompletedEventArgs here, so the cast holds.
        Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
        ' The error, cancellation flag and user state are passed on, so handlers can tell which
        ' call finished and how.
        RaiseEvent VerificaLicenzaCompleted(Me, New VerificaLicenzaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
    End Sub
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>  _
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' Passing the userState given to VerificaLicenzaAsync cancels that pending call.
        MyBase.CancelAsync(userState)
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
Public Delegate Sub VerificaLicenzaCompletedEventHandler(ByVal sender As Object, ByVal e As VerificaLicenzaCompletedEventArgs)
