' DRARIVANPost is a SOAP client proxy for seven remote operations, built on
' SoapHttpClientProtocol. Each operation comes in three forms: a blocking call, a Begin/End pair,
' and event-based Async overloads. Every form packs its arguments into an object array in declared
' order and reads element 0 of the returned array as either an XmlNode or a String. On the event
' path, an Async method creates its completion callback once and passes it to InvokeAsync. That
' callback wraps the raw InvokeCompletedEventArgs in a typed args class and raises the matching
' event. The constructor and the shadowed Url and UseDefaultCredentials properties share one flag,
' so default credentials switched on automatically for a localhost endpoint are switched off again
' when the URL moves to another host.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BeltebexWebSvc
    
    ''' <summary>
    ''' The binding name and namespace here, together with the action URIs on each method, must
    ''' match the service description, or the server will not recognise the requests.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DRARIVANPostSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class DRARIVANPost
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each OperationCompleted field stays Nothing until the first Async call for its
        ''' operation, which stores a delegate to the matching private handler and reuses it
        ''' afterwards.
        ''' </summary>
        Private PingTrimOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PingDealerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private pingDealerLocatorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private pingAffinityOperationCompleted As System.Threading.SendOrPostCallback
        
        Private POXPostOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PostOperationCompleted As System.Threading.SendOrPostCallback
        
        Private pullLeadStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True when the caller chose the credentials setting, or when the endpoint was not local
        ''' at construction. False only while default credentials were turned on automatically for a
        ''' localhost endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The constructor sets the endpoint from application settings, then decides whether the
        ''' process's default Windows credentials are sent.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assigns through the shadowing Url setter below, not straight to the base
            ' property, so the setter's local-to-remote check also runs here.
            Me.Url = Global.PelveVel.My.MySettings.Default.PelveVel_BeltebexWebSvc_DRARIVANPost
            ' Example: a localhost URL on port 8080 passes the check, so default credentials are
            ' enabled. A remote host, or localhost on port 80, takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag is set to true, so later Url assignments never
                ' change the credentials setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Url shadows the base property so that moving from a local to a remote endpoint can also
        ''' withdraw automatically enabled credentials.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old URL is local, credentials were enabled
                ' automatically, and the new URL is not local. Going from localhost:8080 to a
                ' remote host turns credentials off. Going from localhost:8080 to localhost:9000
                ' leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase, not to the shadowed property, so the explicit flag
                    ' stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The URL is assigned only after the check, because the check has to read the
                ' previous value from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property counts as a deliberate choice. From then on, the
        ''' Url setter leaves the credentials setting as it is.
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
        
        ''' <summary>
        ''' Each Completed event fires only for calls started through the matching Async method. The
        ''' Begin/End pair reports back through its own AsyncCallback instead.
        ''' </summary>
        Public Event PingTrimCompleted As PingTrimCompletedEventHandler
        
        Public Event PingDealerCompleted As PingDealerCompletedEventHandler
        
        Public Event pingDealerLocatorCompleted As pingDealerLocatorCompletedEventHandler
        
        Public Event pingAffinityCompleted As pingAffinityCompletedEventHandler
        
        Public Event POXPostCompleted As POXPostCompletedEventHandler
        
        Public Event PostCompleted As PostCompletedEventHandler
        
        Public Event pullLeadStatusCompleted As pullLeadStatusCompletedEventHandler
        
        ''' <summary>
        ''' The call uses document/literal wrapped SOAP. The six strings become child elements named
        ''' after the parameters, so renaming or reordering parameters changes the request sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PingTrim", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PingTrim(ByVal Provider As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String) As System.Xml.XmlNode
            ' Invoke blocks until the response arrives. Element 0 of the returned array holds the
            ' operation's return value, here an XmlNode.
            Dim results() As Object = Me.Invoke("PingTrim", New Object() {Provider, Year, Make, Model, Zip, Trim})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' The returned IAsyncResult must be passed to EndPingTrim to collect the result. The
        ''' callback and asyncState are handed to the base class unchanged.
        ''' </summary>
        Public Function BeginPingTrim(ByVal Provider As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PingTrim", New Object() {Provider, Year, Make, Model, Zip, Trim}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke waits for the call if it has not finished yet, and any failure of the call
        ''' surfaces here rather than in BeginPingTrim.
        ''' </summary>
        Public Function EndPingTrim(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' This overload supplies Nothing as userState, which leaves the call without a token to
        ''' pass to CancelAsync.
        ''' </summary>
        Public Overloads Sub PingTrimAsync(ByVal Provider As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String)
            Me.PingTrimAsync(Provider, Year, Make, Model, Zip, Trim, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState travels with the call and comes back in the event args' UserState. It is also
        ''' the key that CancelAsync uses to identify this call.
        ''' </summary>
        Public Overloads Sub PingTrimAsync(ByVal Provider As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal userState As Object)
            If (Me.PingTrimOperationCompleted Is Nothing) Then
                Me.PingTrimOperationCompleted = AddressOf Me.OnPingTrimOperationCompleted
            End If
            Me.InvokeAsync("PingTrim", New Object() {Provider, Year, Make, Model, Zip, Trim}, Me.PingTrimOperationCompleted, userState)
        End Sub
        
        Private Sub OnPingTrimOperationCompleted(ByVal arg As Object)
            ' PingTrimCompletedEvent is the hidden delegate field that Visual Basic creates for
            ' the event. The check skips building the args object when nobody has subscribed.
            If (Not (Me.PingTrimCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results, error, cancelled flag and user state are passed on unchanged. The
                ' typed Result property decides later whether to throw.
                RaiseEvent PingTrimCompleted(Me, New PingTrimCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' PingDealer takes seven strings, including Username and Password as plain parameters, and
        ''' returns its answer as a String instead of an XmlNode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PingDealer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PingDealer(ByVal Username As String, ByVal Password As String, ByVal ProviderId As String, ByVal ProgramCd As String, ByVal DealerId As String, ByVal Year As String, ByVal ZipCd As String) As String
            ' The array order Username, Password, ProviderId, ProgramCd, DealerId, Year, ZipCd
            ' must match the parameter order of the method signature.
            Dim results() As Object = Me.Invoke("PingDealer", New Object() {Username, Password, ProviderId, ProgramCd, DealerId, Year, ZipCd})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginPingDealer(ByVal Username As String, ByVal Password As String, ByVal ProviderId As String, ByVal ProgramCd As String, ByVal DealerId As String, ByVal Year As String, ByVal ZipCd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PingDealer", New Object() {Username, Password, ProviderId, ProgramCd, DealerId, Year, ZipCd}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The String cast applies to element 0. A Nothing element comes back as Nothing.
        ''' </summary>
        Public Function EndPingDealer(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub PingDealerAsync(ByVal Username As String, ByVal Password As String, ByVal ProviderId As String, ByVal ProgramCd As String, ByVal DealerId As String, ByVal Year As String, ByVal ZipCd As String)
            Me.PingDealerAsync(Username, Password, ProviderId, ProgramCd, DealerId, Year, ZipCd, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Async form uses the same lazy delegate setup as PingTrimAsync, with its own field,
        ''' so each operation's completions go only to its own event.
        ''' </summary>
        Public Overloads Sub PingDealerAsync(ByVal Username As String, ByVal Password As String, ByVal ProviderId As String, ByVal ProgramCd As String, ByVal DealerId As String, ByVal Year As String, ByVal ZipCd As String, ByVal userState As Object)
            If (Me.PingDealerOperationCompleted Is Nothing) Then
                Me.PingDealerOperationCompleted = AddressOf Me.OnPingDealerOperationCompleted
            End If
            Me.InvokeAsync("PingDealer", New Object() {Username, Password, ProviderId, ProgramCd, DealerId, Year, ZipCd}, Me.PingDealerOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This handler builds a PingDealerCompletedEventArgs, whose Result is typed as String to
        ''' match the synchronous method.
        ''' </summary>
        Private Sub OnPingDealerOperationCompleted(ByVal arg As Object)
            If (Not (Me.PingDealerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PingDealerCompleted(Me, New PingDealerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' pingDealerLocator has the same seven parameters as pingAffinity and differs only in the
        ''' SOAP action and element name, so the two calls cannot be swapped on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/pingDealerLocator", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function pingDealerLocator(ByVal ProviderID As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal PgmCd As String) As System.Xml.XmlNode
            ' The seventh argument, PgmCd, goes last, after Trim, in this operation's array.
            Dim results() As Object = Me.Invoke("pingDealerLocator", New Object() {ProviderID, Year, Make, Model, Zip, Trim, PgmCd})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginpingDealerLocator(ByVal ProviderID As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal PgmCd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("pingDealerLocator", New Object() {ProviderID, Year, Make, Model, Zip, Trim, PgmCd}, callback, asyncState)
        End Function
        
        Public Function EndpingDealerLocator(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub pingDealerLocatorAsync(ByVal ProviderID As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal PgmCd As String)
            Me.pingDealerLocatorAsync(ProviderID, Year, Make, Model, Zip, Trim, PgmCd, Nothing)
        End Sub
        
        ''' <summary>
        ''' The pingDealerLocatorOperationCompleted field is filled on the first call and shared by
        ''' all later calls to this method.
        ''' </summary>
        Public Overloads Sub pingDealerLocatorAsync(ByVal ProviderID As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal PgmCd As String, ByVal userState As Object)
            If (Me.pingDealerLocatorOperationCompleted Is Nothing) Then
                Me.pingDealerLocatorOperationCompleted = AddressOf Me.OnpingDealerLocatorOperationCompleted
            End If
            Me.InvokeAsync("pingDealerLocator", New Object() {ProviderID, Year, Make, Model, Zip, Trim, PgmCd}, Me.pingDealerLocatorOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' An error reported by the server is not raised here. It travels inside the event args and
        ''' appears when a handler reads Result.
        ''' </summary>
        Private Sub OnpingDealerLocatorOperationCompleted(ByVal arg As Object)
            If (Not (Me.pingDealerLocatorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent pingDealerLocatorCompleted(Me, New pingDealerLocatorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' pingAffinity sends the same parameter list as pingDealerLocator under its own action and
        ''' returns an XmlNode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/pingAffinity", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function pingAffinity(ByVal ProviderID As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal PgmCd As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("pingAffinity", New Object() {ProviderID, Year, Make, Model, Zip, Trim, PgmCd})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginpingAffinity(ByVal ProviderID As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal PgmCd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("pingAffinity", New Object() {ProviderID, Year, Make, Model, Zip, Trim, PgmCd}, callback, asyncState)
        End Function
        
        Public Function EndpingAffinity(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub pingAffinityAsync(ByVal ProviderID As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal PgmCd As String)
            Me.pingAffinityAsync(ProviderID, Year, Make, Model, Zip, Trim, PgmCd, Nothing)
        End Sub
        
        ''' <summary>
        ''' The operation name string passed to InvokeAsync must match the method carrying the
        ''' SoapDocumentMethod attribute, because the base class finds the request shape by that
        ''' name.
        ''' </summary>
        Public Overloads Sub pingAffinityAsync(ByVal ProviderID As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Zip As String, ByVal Trim As String, ByVal PgmCd As String, ByVal userState As Object)
            If (Me.pingAffinityOperationCompleted Is Nothing) Then
                Me.pingAffinityOperationCompleted = AddressOf Me.OnpingAffinityOperationCompleted
            End If
            Me.InvokeAsync("pingAffinity", New Object() {ProviderID, Year, Make, Model, Zip, Trim, PgmCd}, Me.pingAffinityOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This handler wraps the completion in pingAffinityCompletedEventArgs and raises
        ''' pingAffinityCompleted only if a handler is attached.
        ''' </summary>
        Private Sub OnpingAffinityOperationCompleted(ByVal arg As Object)
            If (Not (Me.pingAffinityCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent pingAffinityCompleted(Me, New pingAffinityCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' POXPost takes no parameters, so the request carries only the wrapper element, and the
        ''' response is an XmlNode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POXPost", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function POXPost() As System.Xml.XmlNode
            ' New Object(-1) {} creates an array with zero elements: an upper bound of -1 means no
            ' slots.
            Dim results() As Object = Me.Invoke("POXPost", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginPOXPost(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POXPost", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndPOXPost(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub POXPostAsync()
            Me.POXPostAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Even with no arguments, the call still goes through InvokeAsync, so completion and
        ''' cancellation work as they do for the other operations.
        ''' </summary>
        Public Overloads Sub POXPostAsync(ByVal userState As Object)
            If (Me.POXPostOperationCompleted Is Nothing) Then
                Me.POXPostOperationCompleted = AddressOf Me.OnPOXPostOperationCompleted
            End If
            Me.InvokeAsync("POXPost", New Object(-1) {}, Me.POXPostOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOXPostOperationCompleted(ByVal arg As Object)
            If (Not (Me.POXPostCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent POXPostCompleted(Me, New POXPostCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Post sends its XML argument as a single string parameter, not as a node, so the text is
        ''' carried as element content.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Post", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Post(ByVal XML As String) As System.Xml.XmlNode
            ' The one-element array carries the XML string. A Nothing value is passed to the
            ' serializer as given.
            Dim results() As Object = Me.Invoke("Post", New Object() {XML})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginPost(ByVal XML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Post", New Object() {XML}, callback, asyncState)
        End Function
        
        Public Function EndPost(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub PostAsync(ByVal XML As String)
            Me.PostAsync(XML, Nothing)
        End Sub
        
        ''' <summary>
        ''' This follows the same lazy setup pattern as the other operations, using
        ''' PostOperationCompleted.
        ''' </summary>
        Public Overloads Sub PostAsync(ByVal XML As String, ByVal userState As Object)
            If (Me.PostOperationCompleted Is Nothing) Then
                Me.PostOperationCompleted = AddressOf Me.OnPostOperationCompleted
            End If
            Me.InvokeAsync("Post", New Object() {XML}, Me.PostOperationCompleted, userState)
        End Sub
        
        Private Sub OnPostOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PostCompleted(Me, New PostCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' pullLeadStatus takes a username, password and message and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/pullLeadStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function pullLeadStatus(ByVal Username As String, ByVal Password As String, ByVal Message As String) As String
            ' The three arguments are sent in the order Username, Password, Message.
            Dim results() As Object = Me.Invoke("pullLeadStatus", New Object() {Username, Password, Message})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginpullLeadStatus(ByVal Username As String, ByVal Password As String, ByVal Message As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("pullLeadStatus", New Object() {Username, Password, Message}, callback, asyncState)
        End Function
        
        Public Function EndpullLeadStatus(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub pullLeadStatusAsync(ByVal Username As String, ByVal Password As String, ByVal Message As String)
            Me.pullLeadStatusAsync(Username, Password, Message, Nothing)
        End Sub
        
        ''' <summary>
        ''' Calls that overlap should pass different userState objects, so that handlers and
        ''' CancelAsync can tell them apart.
        ''' </summary>
        Public Overloads Sub pullLeadStatusAsync(ByVal Username As String, ByVal Password As String, ByVal Message As String, ByVal userState As Object)
            If (Me.pullLeadStatusOperationCompleted Is Nothing) Then
                Me.pullLeadStatusOperationCompleted = AddressOf Me.OnpullLeadStatusOperationCompleted
            End If
            Me.InvokeAsync("pullLeadStatus", New Object() {Username, Password, Message}, Me.pullLeadStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnpullLeadStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.pullLeadStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent pullLeadStatusCompleted(Me, New pullLeadStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CancelAsync forwards to the base class. A pending Async call started with a matching
        ''' userState then completes with Cancelled set, and its Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing, or the shared empty-string instance, returns False before any parsing. This
            ' keeps construction safe when no URL is configured yet.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or badly formed URL makes the Uri constructor throw. That exception
            ' reaches the caller of the constructor or of the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' PingTrimCompletedEventArgs carries one PingTrim completion to event handlers and exposes the
    ''' returned XmlNode through Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PingTrimCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This holds the raw results array from InvokeAsync. Element 0 is the operation's return
        ''' value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly, in practice the proxy's
        ''' completion handler, creates these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' RaiseExceptionIfNecessary throws when the call failed or was cancelled, so
                ' handlers should check Error or Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' PingDealerCompletedEventArgs has the same shape as the PingTrim args class, but its Result
    ''' is a String cast from element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PingDealerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading Result on a failed or cancelled call throws instead of returning Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' pingDealerLocatorCompletedEventArgs delivers the locator call's XmlNode result, with the
    ''' same guard on Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class pingDealerLocatorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' pingAffinityCompletedEventArgs delivers the affinity call's XmlNode result. Error and
    ''' Cancelled can be read without throwing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class pingAffinityCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' POXPostCompletedEventArgs wraps the parameterless POXPost completion. Element 0 still holds
    ''' its XmlNode return value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class POXPostCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' PostCompletedEventArgs returns the XmlNode reply to a Post call, and throws from Result if
    ''' that call failed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PostCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' pullLeadStatusCompletedEventArgs exposes the lead status reply as a String, cast from
    ''' element 0 of the results array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class pullLeadStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Each delegate is the handler signature for one Completed event. The sender is the
    ''' DRARIVANPost instance that ran the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub PingTrimCompletedEventHandler(ByVal sender As Object, ByVal e As PingTrimCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub PingDealerCompletedEventHandler(ByVal sender As Object, ByVal e As PingDealerCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub pingDealerLocatorCompletedEventHandler(ByVal sender As Object, ByVal e As pingDealerLocatorCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub pingAffinityCompletedEventHandler(ByVal sender As Object, ByVal e As pingAffinityCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub POXPostCompletedEventHandler(ByVal sender As Object, ByVal e As POXPostCompletedEventArgs)
    
    ''' <summary>
    ''' PostCompletedEventHandler receives PostCompletedEventArgs, so handlers get the typed XmlNode
    ''' Result without casting.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub PostCompletedEventHandler(ByVal sender As Object, ByVal e As PostCompletedEventArgs)
    
    ''' <summary>
    ''' pullLeadStatusCompletedEventHandler receives the String-typed args for pullLeadStatus
    ''' completions raised by OnpullLeadStatusOperationCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub pullLeadStatusCompletedEventHandler(ByVal sender As Object, ByVal e As pullLeadStatusCompletedEventArgs)
    
End Namespace
