' A SOAP client for a lead-processing service with two operations. ProcessMessage sends one input
' string, and ProcessMessageExt sends that string plus an Integer source and a program code; both
' return a string. Each offers a blocking call, a Begin/End pair and an Async overload that
' finishes by raising a typed Completed event built from a cached SendOrPostCallback. The endpoint
' comes from application settings, and the shadowed Url and UseDefaultCredentials properties share
' the same flag logic as DTExchangeAuto.
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System

Namespace HyundaiWebSvc
    
    ''' <summary>
    ''' Inherits SOAP serialization and HTTP transport from SoapHttpClientProtocol; each operation
    ''' below only packs its arguments and reads element 0 of the reply.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="ThirdPartyLeadServiceSoap", [Namespace]:="http://www.hyundaidealer.com/ThirdPartyLeadService"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Class ThirdPartyLeadService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private ProcessMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessMessageExtOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only after the constructor has turned on default credentials for a localhost URL
        ''' on port 1024 or above. Any explicit UseDefaultCredentials assignment makes it True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.PelveVel_HyundaiWebSvc_ThirdPartyLeadService
            ' Example: a localhost URL on port 5000 turns default credentials on, and a later Url
            ' change to a remote host turns them off again. Other URLs mark the setting as
            ' explicit and leave the base default in place.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The setter clears automatic default credentials only when moving from a local URL to a
        ''' non-local one. Because it shadows rather than overrides, assignments made through a
        ''' base-typed reference skip this check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Marks the credential choice as the caller's, so later Url changes leave it as set.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event ProcessMessageCompleted As ProcessMessageCompletedEventHandler
        
        Public Event ProcessMessageExtCompleted As ProcessMessageExtCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call that sends adfInput as the only wrapped element under the ProcessMessage
        ''' action and returns the reply string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.hyundaidealer.com/ThirdPartyLeadService/ProcessMessage", RequestNamespace:="http://www.hyundaidealer.com/ThirdPartyLeadService", ResponseNamespace:="http://www.hyundaidealer.com/ThirdPartyLeadService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessMessage(ByVal adfInput As String) As String
            Dim results() As Object = Me.Invoke("ProcessMessage", New Object() {adfInput})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Must be paired with EndProcessMessage on the returned IAsyncResult to get the string or
        ''' the call's exception.
        ''' </summary>
        Public Function BeginProcessMessage(ByVal adfInput As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ProcessMessage", New Object() {adfInput}, callback, asyncState)
        End Function
        
        Public Function EndProcessMessage(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ProcessMessageAsync(ByVal adfInput As String)
            Me.ProcessMessageAsync(adfInput, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the completion callback on first use. InvokeAsync later calls it with the
        ''' results, error, cancelled flag and userState.
        ''' </summary>
        Public Overloads Sub ProcessMessageAsync(ByVal adfInput As String, ByVal userState As Object)
            If (Me.ProcessMessageOperationCompleted Is Nothing) Then
                Me.ProcessMessageOperationCompleted = AddressOf Me.OnProcessMessageOperationCompleted
            End If
            Me.InvokeAsync("ProcessMessage", New Object() {adfInput}, Me.ProcessMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Does nothing when no handler is attached; otherwise it raises ProcessMessageCompleted
        ''' with typed arguments, leaving any error unthrown until Result is read.
        ''' </summary>
        Private Sub OnProcessMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessMessageCompleted(Me, New ProcessMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends three values in this order: adfInput, Source as an Integer and ProgramCode. The
        ''' array below must keep the same positions as the parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.hyundaidealer.com/ThirdPartyLeadService/ProcessMessageExt", RequestNamespace:="http://www.hyundaidealer.com/ThirdPartyLeadService", ResponseNamespace:="http://www.hyundaidealer.com/ThirdPartyLeadService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessMessageExt(ByVal adfInput As String, ByVal Source As Integer, ByVal ProgramCode As String) As String
            Dim results() As Object = Me.Invoke("ProcessMessageExt", New Object() {adfInput, Source, ProgramCode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginProcessMessageExt(ByVal adfInput As String, ByVal Source As Integer, ByVal ProgramCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ProcessMessageExt", New Object() {adfInput, Source, ProgramCode}, callback, asyncState)
        End Function
        
        Public Function EndProcessMessageExt(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ProcessMessageExtAsync(ByVal adfInput As String, ByVal Source As Integer, ByVal ProgramCode As String)
            Me.ProcessMessageExtAsync(adfInput, Source, ProgramCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses its own cached callback, so its completions are reported only through
        ''' ProcessMessageExtCompleted.
        ''' </summary>
        Public Overloads Sub ProcessMessageExtAsync(ByVal adfInput As String, ByVal Source As Integer, ByVal ProgramCode As String, ByVal userState As Object)
            If (Me.ProcessMessageExtOperationCompleted Is Nothing) Then
                Me.ProcessMessageExtOperationCompleted = AddressOf Me.OnProcessMessageExtOperationCompleted
            End If
            Me.InvokeAsync("ProcessMessageExt", New Object() {adfInput, Source, ProgramCode}, Me.ProcessMessageExtOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessMessageExtOperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessMessageExtCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessMessageExtCompleted(Me, New ProcessMessageExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending Async call started with a matching userState; its handler then sees
        ''' Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Hands the outcome of one ProcessMessageAsync call to handlers. The raw results array is only
    ''' exposed through Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ProcessMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws for a failed or cancelled call before element 0 is
        ''' read, so the lookup never runs on a missing array.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ProcessMessageExtCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same guard as ProcessMessageCompletedEventArgs.Result, for the ProcessMessageExt reply.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Signature handlers need to subscribe to ProcessMessageCompleted; sender is the
    ''' ThirdPartyLeadService instance that made the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ProcessMessageCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessMessageCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ProcessMessageExtCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessMessageExtCompletedEventArgs)
    
End Namespace
