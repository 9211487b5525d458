' A SOAP client for three remote operations: NEWCAR_SellGX, Place and NEWCAR_SellGX_ADF. Each
' operation can be called three ways: a blocking call through Invoke, a Begin/End pair built on
' IAsyncResult, or an Async overload that finishes by raising a typed Completed event. For that
' last path, the Async method stores a SendOrPostCallback, InvokeAsync calls it when the call
' ends, and it wraps the outcome in a CompletedEventArgs class whose Result property either
' returns the value or throws. The constructor takes its endpoint from application settings. The
' shadowed Url and UseDefaultCredentials properties share one flag that decides whether
' automatically enabled default credentials are dropped when the endpoint changes. PostResponse is
' the XML-mapped object that Place returns.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DTX
    
    ''' <summary>
    ''' Proxy for the DTExchangeAuto binding. It inherits SOAP serialization, HTTP transport and
    ''' async bookkeeping from SoapHttpClientProtocol, so each operation method only packs its
    ''' arguments and unpacks the first result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DTExchangeAutoSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class DTExchangeAuto
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first NEWCAR_SellGXAsync call and reused by later calls. It points at
        ''' OnNEWCAR_SellGXOperationCompleted, so each call does not allocate a new delegate.
        ''' </summary>
        Private NEWCAR_SellGXOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PlaceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private NEWCAR_SellGX_ADFOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor turned default credentials on by itself for a localhost
        ''' URL. Any assignment through UseDefaultCredentials sets it to True, and so does a
        ''' non-local URL at construction. The Url setter reads it to decide whether it may turn the
        ''' credentials off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The URL assignment on the next line goes through the shadowed Url setter. The flag is
        ''' still False at that point, so the setter clears default credentials only if the base URL
        ''' was already a local one.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.PelveVel_DTX_DTExchangeAuto
            ' Example: a localhost URL on port 8080 passes the local test, so default credentials
            ' are turned on and the flag stays False. A later move to a remote host then turns
            ' them off again. For any other URL the flag becomes True and the base default is left
            ' alone.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows, not Overrides: code that holds this object as a SoapHttpClientProtocol sets
        ''' MyBase.Url directly and skips this credential check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. For example, moving from localhost:8080 to a
                ' remote host turns default credentials off, while moving from localhost:8080 to
                ' localhost:9090 keeps them. Once a caller has set credentials explicitly, no URL
                ' change touches them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, not the shadowed one, so the flag stays
                    ' False and the choice still counts as automatic.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment here counts as the caller's own decision. After that, the Url setter
        ''' never overrides it, even when the value matches what the constructor chose.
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
        
        Public Event NEWCAR_SellGXCompleted As NEWCAR_SellGXCompletedEventHandler
        
        Public Event PlaceCompleted As PlaceCompletedEventHandler
        
        Public Event NEWCAR_SellGX_ADFCompleted As NEWCAR_SellGX_ADFCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. Invoke writes the four values as a wrapped literal SOAP body under the
        ''' NEWCAR_SellGX action, waits for the reply and returns the response values. Element 0 is
        ''' the operation's string result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NEWCAR_SellGX", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NEWCAR_SellGX(ByVal User As String, ByVal Password As String, ByVal Message As String, ByVal DebugMode As Boolean) As String
            ' Invoke matches array entries to the method's parameters by position, so this order
            ' must match the order in the signature.
            Dim results() As Object = Me.Invoke("NEWCAR_SellGX", New Object() {User, Password, Message, DebugMode})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The returned IAsyncResult must later be passed
        ''' to EndNEWCAR_SellGX, which is where the result, or an exception from the call, comes
        ''' back.
        ''' </summary>
        Public Function BeginNEWCAR_SellGX(ByVal User As String, ByVal Password As String, ByVal Message As String, ByVal DebugMode As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("NEWCAR_SellGX", New Object() {User, Password, Message, DebugMode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke blocks until the call tied to asyncResult finishes, then returns the same
        ''' response array as Invoke.
        ''' </summary>
        Public Function EndNEWCAR_SellGX(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. Both overloads finish through the same
        ''' NEWCAR_SellGXCompleted event.
        ''' </summary>
        Public Overloads Sub NEWCAR_SellGXAsync(ByVal User As String, ByVal Password As String, ByVal Message As String, ByVal DebugMode As Boolean)
            Me.NEWCAR_SellGXAsync(User, Password, Message, DebugMode, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is made once and cached in the field. InvokeAsync runs the request and then
        ''' calls it with InvokeCompletedEventArgs that carry the results, the error, the cancelled
        ''' flag and userState.
        ''' </summary>
        Public Overloads Sub NEWCAR_SellGXAsync(ByVal User As String, ByVal Password As String, ByVal Message As String, ByVal DebugMode As Boolean, ByVal userState As Object)
            If (Me.NEWCAR_SellGXOperationCompleted Is Nothing) Then
                Me.NEWCAR_SellGXOperationCompleted = AddressOf Me.OnNEWCAR_SellGXOperationCompleted
            End If
            Me.InvokeAsync("NEWCAR_SellGX", New Object() {User, Password, Message, DebugMode}, Me.NEWCAR_SellGXOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the untyped completion into NEWCAR_SellGXCompletedEventArgs. Errors and
        ''' cancellation are not thrown here; a handler sees them through Error and Cancelled, or as
        ''' an exception when it reads Result.
        ''' </summary>
        Private Sub OnNEWCAR_SellGXOperationCompleted(ByVal arg As Object)
            ' NEWCAR_SellGXCompletedEvent is the hidden delegate field that Visual Basic creates
            ' for the event. With no subscriber, the completion is dropped without building any
            ' arguments.
            If (Not (Me.NEWCAR_SellGXCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent NEWCAR_SellGXCompleted(Me, New NEWCAR_SellGXCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends 22 string fields under the Place action. The reply's postresponse element is read
        ''' into a PostResponse. Because that element allows null, the result can be Nothing, and
        ''' callers should check before reading fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Place", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Place(ByVal generatorID As String, ByVal password As String, ByVal leadID As String, ByVal firstName As String, ByVal lastName As String, ByVal address As String, ByVal city As String, ByVal state As String, ByVal zipCode As String, ByVal email As String, ByVal homePhone As String, ByVal workPhone As String, ByVal workPhoneExt As String, ByVal year As String, ByVal make As String, ByVal model As String, ByVal trim As String, ByVal interiorColor As String, ByVal exteriorColor As String, ByVal financing As String, ByVal timeframe As String, ByVal contactTime As String) As <System.Xml.Serialization.XmlElementAttribute("postresponse", IsNullable:=true)> PostResponse
            ' The 22 values are matched to parameters by position, so adding, removing or
            ' reordering a field means changing this array, both Begin and Async arrays and the
            ' signatures together.
            Dim results() As Object = Me.Invoke("Place", New Object() {generatorID, password, leadID, firstName, lastName, address, city, state, zipCode, email, homePhone, workPhone, workPhoneExt, year, make, model, trim, interiorColor, exteriorColor, financing, timeframe, contactTime})
            Return CType(results(0),PostResponse)
        End Function
        
        Public Function BeginPlace(ByVal generatorID As String, ByVal password As String, ByVal leadID As String, ByVal firstName As String, ByVal lastName As String, ByVal address As String, ByVal city As String, ByVal state As String, ByVal zipCode As String, ByVal email As String, ByVal homePhone As String, ByVal workPhone As String, ByVal workPhoneExt As String, ByVal year As String, ByVal make As String, ByVal model As String, ByVal trim As String, ByVal interiorColor As String, ByVal exteriorColor As String, ByVal financing As String, ByVal timeframe As String, ByVal contactTime As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Place", New Object() {generatorID, password, leadID, firstName, lastName, address, city, state, zipCode, email, homePhone, workPhone, workPhoneExt, year, make, model, trim, interiorColor, exteriorColor, financing, timeframe, contactTime}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns element 0 of the response as a PostResponse, or Nothing when the reply carried a
        ''' null postresponse.
        ''' </summary>
        Public Function EndPlace(ByVal asyncResult As System.IAsyncResult) As PostResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),PostResponse)
        End Function
        
        Public Overloads Sub PlaceAsync(ByVal generatorID As String, ByVal password As String, ByVal leadID As String, ByVal firstName As String, ByVal lastName As String, ByVal address As String, ByVal city As String, ByVal state As String, ByVal zipCode As String, ByVal email As String, ByVal homePhone As String, ByVal workPhone As String, ByVal workPhoneExt As String, ByVal year As String, ByVal make As String, ByVal model As String, ByVal trim As String, ByVal interiorColor As String, ByVal exteriorColor As String, ByVal financing As String, ByVal timeframe As String, ByVal contactTime As String)
            Me.PlaceAsync(generatorID, password, leadID, firstName, lastName, address, city, state, zipCode, email, homePhone, workPhone, workPhoneExt, year, make, model, trim, interiorColor, exteriorColor, financing, timeframe, contactTime, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy callback pattern as NEWCAR_SellGXAsync, with its own cached field and its own
        ''' completion handler.
        ''' </summary>
        Public Overloads Sub PlaceAsync(ByVal generatorID As String, ByVal password As String, ByVal leadID As String, ByVal firstName As String, ByVal lastName As String, ByVal address As String, ByVal city As String, ByVal state As String, ByVal zipCode As String, ByVal email As String, ByVal homePhone As String, ByVal workPhone As String, ByVal workPhoneExt As String, ByVal year As String, ByVal make As String, ByVal model As String, ByVal trim As String, ByVal interiorColor As String, ByVal exteriorColor As String, ByVal financing As String, ByVal timeframe As String, ByVal contactTime As String, ByVal userState As Object)
            If (Me.PlaceOperationCompleted Is Nothing) Then
                Me.PlaceOperationCompleted = AddressOf Me.OnPlaceOperationCompleted
            End If
            Me.InvokeAsync("Place", New Object() {generatorID, password, leadID, firstName, lastName, address, city, state, zipCode, email, homePhone, workPhone, workPhoneExt, year, make, model, trim, interiorColor, exteriorColor, financing, timeframe, contactTime}, Me.PlaceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Checks for a PlaceCompleted subscriber before wrapping the outcome in
        ''' PlaceCompletedEventArgs.
        ''' </summary>
        Private Sub OnPlaceOperationCompleted(ByVal arg As Object)
            If (Not (Me.PlaceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PlaceCompleted(Me, New PlaceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same signature and result type as NEWCAR_SellGX, but sent under its own SOAP action, so
        ''' the server treats it as a separate operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NEWCAR_SellGX_ADF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NEWCAR_SellGX_ADF(ByVal User As String, ByVal Password As String, ByVal Message As String, ByVal DebugMode As Boolean) As String
            Dim results() As Object = Me.Invoke("NEWCAR_SellGX_ADF", New Object() {User, Password, Message, DebugMode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginNEWCAR_SellGX_ADF(ByVal User As String, ByVal Password As String, ByVal Message As String, ByVal DebugMode As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("NEWCAR_SellGX_ADF", New Object() {User, Password, Message, DebugMode}, callback, asyncState)
        End Function
        
        Public Function EndNEWCAR_SellGX_ADF(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub NEWCAR_SellGX_ADFAsync(ByVal User As String, ByVal Password As String, ByVal Message As String, ByVal DebugMode As Boolean)
            Me.NEWCAR_SellGX_ADFAsync(User, Password, Message, DebugMode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches its own callback, so completions of this operation never fire
        ''' NEWCAR_SellGXCompleted.
        ''' </summary>
        Public Overloads Sub NEWCAR_SellGX_ADFAsync(ByVal User As String, ByVal Password As String, ByVal Message As String, ByVal DebugMode As Boolean, ByVal userState As Object)
            If (Me.NEWCAR_SellGX_ADFOperationCompleted Is Nothing) Then
                Me.NEWCAR_SellGX_ADFOperationCompleted = AddressOf Me.OnNEWCAR_SellGX_ADFOperationCompleted
            End If
            Me.InvokeAsync("NEWCAR_SellGX_ADF", New Object() {User, Password, Message, DebugMode}, Me.NEWCAR_SellGX_ADFOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises NEWCAR_SellGX_ADFCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnNEWCAR_SellGX_ADFOperationCompleted(ByVal arg As Object)
            If (Not (Me.NEWCAR_SellGX_ADFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent NEWCAR_SellGX_ADFCompleted(Me, New NEWCAR_SellGX_ADFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending Async call that was started with the same userState. Its Completed
        ''' event then reports Cancelled as True, and reading Result throws.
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
    ''' Holds a Place reply. XmlSerializer fills each property from a child element of the same name
    ''' in that namespace. Nothing here checks the values: success and error are separate flags that
    ''' callers must read together.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class PostResponse
        
        Private successField As Boolean
        
        Private errorField As Boolean
        
        Private errormessageField As String
        
        Private buyerField As String
        
        Private buyeridField As String
        
        ''' <summary>
        ''' A value type, so it stays 0 when the reply has no tier element.
        ''' </summary>
        Private tierField As Integer
        
        ''' <summary>
        ''' Stays 0 when the reply has no price element, which looks the same as a real price of
        ''' zero.
        ''' </summary>
        Private priceField As Decimal
        
        Private referenceField As String
        
        Private messageField As String
        
        ''' <summary>
        ''' Another independent Boolean; nothing here acts on it.
        ''' </summary>
        Private retryrequestField As Boolean
        
        Public Property success() As Boolean
            Get
                Return Me.successField
            End Get
            Set
                Me.successField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Brackets are needed because Error is a Visual Basic keyword. The XML element name is
        ''' still error.
        ''' </summary>
        Public Property [error]() As Boolean
            Get
                Return Me.errorField
            End Get
            Set
                Me.errorField = value
            End Set
        End Property
        
        Public Property errormessage() As String
            Get
                Return Me.errormessageField
            End Get
            Set
                Me.errormessageField = value
            End Set
        End Property
        
        Public Property buyer() As String
            Get
                Return Me.buyerField
            End Get
            Set
                Me.buyerField = value
            End Set
        End Property
        
        Public Property buyerid() As String
            Get
                Return Me.buyeridField
            End Get
            Set
                Me.buyeridField = value
            End Set
        End Property
        
        Public Property tier() As Integer
            Get
                Return Me.tierField
            End Get
            Set
                Me.tierField = value
            End Set
        End Property
        
        Public Property price() As Decimal
            Get
                Return Me.priceField
            End Get
            Set
                Me.priceField = value
            End Set
        End Property
        
        Public Property reference() As String
            Get
                Return Me.referenceField
            End Get
            Set
                Me.referenceField = value
            End Set
        End Property
        
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
        
        Public Property retryrequest() As Boolean
            Get
                Return Me.retryrequestField
            End Get
            Set
                Me.retryrequestField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one NEWCAR_SellGXAsync call to handlers, with the raw results kept
    ''' private until Result is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class NEWCAR_SellGXCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only the proxy in this assembly builds these. results is Nothing when the
        ''' call failed or was cancelled.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws instead of returning when the call was cancelled or failed. That check
                ' keeps the lookup below from indexing an array that is Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PlaceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the deserialized PostResponse. It can be Nothing even on success, because the
        ''' response element allows null.
        ''' </summary>
        Public ReadOnly Property Result() As PostResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PostResponse)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class NEWCAR_SellGX_ADFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same guard as the other Result properties; on success, element 0 is the string the
        ''' server returned.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Signature handlers need in order to subscribe to NEWCAR_SellGXCompleted; sender is the
    ''' DTExchangeAuto instance.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub NEWCAR_SellGXCompletedEventHandler(ByVal sender As Object, ByVal e As NEWCAR_SellGXCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PlaceCompletedEventHandler(ByVal sender As Object, ByVal e As PlaceCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub NEWCAR_SellGX_ADFCompletedEventHandler(ByVal sender As Object, ByVal e As NEWCAR_SellGX_ADFCompletedEventArgs)
    
End Namespace
