' Client proxy for a sales-lead SOAP web service, together with the XML-serializable classes that
' form its request and response. A caller either builds a ProcessSalesLead object tree or supplies
' a ready XML string, then passes it to IntermarkSTARSalesLeadService. The proxy serializes the
' input with XmlSerializer, posts it to the URL read from the application settings, and turns the
' reply into an array of STARResponse key/value pairs. Each of the two operations can be called in
' three ways: synchronously, through a Begin/End pair, or through an ...Async method whose
' Completed event carries arguments that rethrow any failure when Result is read. Across calls the
' proxy keeps one flag recording whether default credentials were chosen by the caller or switched
' on automatically for a local URL, and the Url setter reads that flag.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace selrozo_TLF
    
    ''' <summary>
    ''' SOAP client for the two lead operations. The base SoapHttpClientProtocol does the HTTP
    ''' transport and the XML serialization, and the binding attribute ties the class to the named
    ''' binding and namespace in the service description. DebuggerStepThrough makes the debugger
    ''' skip over these members, so breakpoints belong in the calling code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Intermark STAR Sales Lead ServiceSoap", [Namespace]:="http://cieservices.programhq.com/star"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class IntermarkSTARSalesLeadService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for the async lead call. It is created on the first
        ''' STARProcessSalesLeadRequestAsync call and reused by every later one, so each call hands
        ''' InvokeAsync the same delegate instance.
        ''' </summary>
        Private STARProcessSalesLeadRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazily created, reused completion delegate, but for the XML-string operation.
        ''' </summary>
        Private STARProcessSalesLeadXMLRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only in one case: the constructor switched default credentials on by itself
        ''' because the URL pointed at localhost. It becomes true once a caller sets
        ''' UseDefaultCredentials through this class, or when the constructor found a non-local URL.
        ''' While it is false, moving Url to a non-local address turns default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Points the proxy at the configured endpoint and decides the initial credential mode from
        ''' that URL.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigning through Me runs the shadowed Url setter below rather than the base one. To
            ' change the endpoint, change this setting, not code.
            Me.Url = Global.PelveVel.My.MySettings.Default.PelveVel_selrozo_TLF_Intermark_x0020_STAR_x0020_Sales_x0020_Lead_x0020_Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed UseDefaultCredentials setter, which sets the
                ' explicit flag to true. The next line must therefore come after it.
                Me.UseDefaultCredentials = true
                ' Resets the flag so this automatic choice is undone if Url later moves to a
                ' non-local host.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting URL leaves default credentials at the base default. Marking
                ' the flag true stops the Url setter from ever changing them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Wraps the base Url so that changing the endpoint can also undo the automatic local-host
        ''' credential choice.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays false. Going
                    ' through Me would mark the change as the caller's own.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The URL is stored only after the check, because the check has to compare the old
                ' URL with the new one.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Wraps the base property so that any caller assignment is remembered as explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' After this, the Url setter never changes credentials again. Example: setting
                ' True and then moving Url from localhost to a remote host keeps True.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised once per STARProcessSalesLeadRequestAsync call after it finishes, fails or is
        ''' cancelled. The handler's arguments hold the response or the error.
        ''' </summary>
        Public Event STARProcessSalesLeadRequestCompleted As STARProcessSalesLeadRequestCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per STARProcessSalesLeadXMLRequestAsync call when it completes, with the
        ''' same outcome and error reporting as the other event.
        ''' </summary>
        Public Event STARProcessSalesLeadXMLRequestCompleted As STARProcessSalesLeadXMLRequestCompletedEventHandler
        
        ''' <summary>
        ''' The attribute sets the SOAPAction header and both namespaces. Literal, wrapped style
        ''' means the body is an element named after the operation, with the ProcessSalesLead object
        ''' as its child element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cieservices.programhq.com/star/STARProcessSalesLeadRequest", RequestNamespace:="http://cieservices.programhq.com/star", ResponseNamespace:="http://cieservices.programhq.com/star", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function STARProcessSalesLeadRequest(ByVal ProcessSalesLead As ProcessSalesLead) As STARResponse()
            ' Blocks until the reply arrives. The name passed to Invoke must match this method,
            ' because the base class finds the SOAP attributes through it. A SOAP fault comes back
            ' as a SoapException rather than as a return value.
            Dim results() As Object = Me.Invoke("STARProcessSalesLeadRequest", New Object() {ProcessSalesLead})
            ' Index 0 of the results array is the deserialized return value; the cast fixes its
            ' type.
            Return CType(results(0),STARResponse())
        End Function
        
        ''' <summary>
        ''' Starts the same call without blocking. The callback runs when the reply is in, and
        ''' asyncState comes back on the IAsyncResult.
        ''' </summary>
        Public Function BeginSTARProcessSalesLeadRequest(ByVal ProcessSalesLead As ProcessSalesLead, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("STARProcessSalesLeadRequest", New Object() {ProcessSalesLead}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass the IAsyncResult returned by BeginSTARProcessSalesLeadRequest. This call waits if
        ''' the call has not finished and rethrows any transport or SOAP error.
        ''' </summary>
        Public Function EndSTARProcessSalesLeadRequest(ByVal asyncResult As System.IAsyncResult) As STARResponse()
            ' EndInvoke returns the same results array shape as Invoke, so index 0 again holds the
            ' return value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),STARResponse())
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state, so the call cannot be told apart from other stateless
        ''' calls in the Completed event.
        ''' </summary>
        Public Overloads Sub STARProcessSalesLeadRequestAsync(ByVal ProcessSalesLead As ProcessSalesLead)
            Me.STARProcessSalesLeadRequestAsync(ProcessSalesLead, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is handed back unchanged in the Completed event and is the key that
        ''' CancelAsync uses. A distinct object per pending call keeps concurrent calls apart.
        ''' </summary>
        Public Overloads Sub STARProcessSalesLeadRequestAsync(ByVal ProcessSalesLead As ProcessSalesLead, ByVal userState As Object)
            ' The delegate is built only once; later calls reuse the cached one.
            If (Me.STARProcessSalesLeadRequestOperationCompleted Is Nothing) Then
                Me.STARProcessSalesLeadRequestOperationCompleted = AddressOf Me.OnSTARProcessSalesLeadRequestOperationCompleted
            End If
            ' Returns at once. When the call ends, the base class calls the delegate with an
            ' InvokeCompletedEventArgs, going through the synchronization context that was current
            ' at this call, so a UI caller gets its event on its own thread.
            Me.InvokeAsync("STARProcessSalesLeadRequest", New Object() {ProcessSalesLead}, Me.STARProcessSalesLeadRequestOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the untyped completion data from the base class into the typed event for this
        ''' operation.
        ''' </summary>
        Private Sub OnSTARProcessSalesLeadRequestOperationCompleted(ByVal arg As Object)
            ' Checks the backing field that Visual Basic creates for the event. With no handlers
            ' attached it is Nothing, and the outcome, including any error, is dropped without
            ' notice.
            If (Not (Me.STARProcessSalesLeadRequestCompletedEvent) Is Nothing) Then
                ' The base class always passes InvokeCompletedEventArgs here, so this cast only
                ' narrows the type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies results, error, cancel flag and user state into the typed arguments.
                ' Nothing is thrown at this point; an error surfaces only when a handler reads
                ' Result.
                RaiseEvent STARProcessSalesLeadRequestCompleted(Me, New STARProcessSalesLeadRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding settings as the typed operation. The body wrapper is named after this
        ''' operation and holds one string element called xml.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cieservices.programhq.com/star/STARProcessSalesLeadXMLRequest", RequestNamespace:="http://cieservices.programhq.com/star", ResponseNamespace:="http://cieservices.programhq.com/star", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function STARProcessSalesLeadXMLRequest(ByVal xml As String) As STARResponse()
            ' The string is sent as element text, not parsed. XmlSerializer escapes its markup, so
            ' the service receives the XML as character data inside the xml element.
            Dim results() As Object = Me.Invoke("STARProcessSalesLeadXMLRequest", New Object() {xml})
            ' The return value at index 0 is cast to the same STARResponse array type as the typed
            ' operation returns.
            Return CType(results(0),STARResponse())
        End Function
        
        ''' <summary>
        ''' Non-blocking start of the XML-string call; pair it with
        ''' EndSTARProcessSalesLeadXMLRequest.
        ''' </summary>
        Public Function BeginSTARProcessSalesLeadXMLRequest(ByVal xml As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("STARProcessSalesLeadXMLRequest", New Object() {xml}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Accepts only the IAsyncResult from BeginSTARProcessSalesLeadXMLRequest. It waits for
        ''' completion and rethrows any failure before returning the responses.
        ''' </summary>
        Public Function EndSTARProcessSalesLeadXMLRequest(ByVal asyncResult As System.IAsyncResult) As STARResponse()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),STARResponse())
        End Function
        
        ''' <summary>
        ''' Forwards Nothing as the user state, so this call cannot be singled out by CancelAsync or
        ''' told apart from other stateless calls in the event.
        ''' </summary>
        Public Overloads Sub STARProcessSalesLeadXMLRequestAsync(ByVal xml As String)
            Me.STARProcessSalesLeadXMLRequestAsync(xml, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form of the XML-string call; userState plays the same role as in the typed
        ''' operation's overload.
        ''' </summary>
        Public Overloads Sub STARProcessSalesLeadXMLRequestAsync(ByVal xml As String, ByVal userState As Object)
            ' The completion delegate is created on the first async XML call and cached for later
            ' ones.
            If (Me.STARProcessSalesLeadXMLRequestOperationCompleted Is Nothing) Then
                Me.STARProcessSalesLeadXMLRequestOperationCompleted = AddressOf Me.OnSTARProcessSalesLeadXMLRequestOperationCompleted
            End If
            ' Returns immediately and later calls
            ' OnSTARProcessSalesLeadXMLRequestOperationCompleted through the captured
            ' synchronization context.
            Me.InvokeAsync("STARProcessSalesLeadXMLRequest", New Object() {xml}, Me.STARProcessSalesLeadXMLRequestOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Translates the base class's completion data into
        ''' STARProcessSalesLeadXMLRequestCompleted.
        ''' </summary>
        Private Sub OnSTARProcessSalesLeadXMLRequestOperationCompleted(ByVal arg As Object)
            ' Without subscribers the completion, including any error, is silently ignored.
            If (Not (Me.STARProcessSalesLeadXMLRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors travel inside the arguments and are rethrown only when Result is read.
                RaiseEvent STARProcessSalesLeadXMLRequestCompleted(Me, New STARProcessSalesLeadXMLRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base cancellation. Only a pending call started with this same userState
        ''' object is cancelled, and its event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL names a service on this machine, judged only from its host name
        ''' and port.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as not local and is never parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed address. Because the
            ' constructor and the Url setter both call this method, a bad URL fails at assignment.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Root object of the typed request, serialized as the child of the operation's wrapper
    ''' element. Its elements use the namespace given in XmlTypeAttribute, which differs from the
    ''' service namespace used for the wrapper and for STARResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class ProcessSalesLead
        
        ''' <summary>
        ''' Message header element; its contents are defined by ApplicationArea.
        ''' </summary>
        Private applicationAreaField As ApplicationArea
        
        ''' <summary>
        ''' Payload element. Null values of reference-type properties like this one are left out of
        ''' the XML by XmlSerializer.
        ''' </summary>
        Private dataAreaField As DataArea
        
        ''' <summary>
        ''' Written as an attribute on the root element. A Decimal has no null state and no
        ''' Specified companion, so an unset value is still sent as 0.
        ''' </summary>
        Private revisionField As Decimal
        
        ''' <summary>
        ''' Also a Decimal attribute; it is sent as 0 when never assigned.
        ''' </summary>
        Private releaseField As Decimal
        
        ''' <summary>
        ''' String attribute, omitted from the output while it is Nothing.
        ''' </summary>
        Private environmentField As String
        
        ''' <summary>
        ''' String attribute, omitted from the output while it is Nothing.
        ''' </summary>
        Private langField As String
        
        Public Property ApplicationArea() As ApplicationArea
            Get
                Return Me.applicationAreaField
            End Get
            Set
                Me.applicationAreaField = value
            End Set
        End Property
        
        Public Property DataArea() As DataArea
            Get
                Return Me.dataAreaField
            End Get
            Set
                Me.dataAreaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlAttribute turns the property into an attribute of the ProcessSalesLead element
        ''' instead of a child element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property revision() As Decimal
            Get
                Return Me.revisionField
            End Get
            Set
                Me.revisionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property release() As Decimal
            Get
                Return Me.releaseField
            End Get
            Set
                Me.releaseField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like the other attributes here, it carries no validation; any string is written as is.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property environment() As String
            Get
                Return Me.environmentField
            End Get
            Set
                Me.environmentField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property lang() As String
            Get
                Return Me.langField
            End Get
            Set
                Me.langField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Header part of the request, listing who sent the message, when, and where it goes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class ApplicationArea
        
        ''' <summary>
        ''' Identity and credentials of the sending party; see Sender.
        ''' </summary>
        Private senderField As Sender
        
        ''' <summary>
        ''' A plain string, so the serializer applies no date format or check. The caller must
        ''' supply the timestamp text in whatever form the receiver expects.
        ''' </summary>
        Private creationDateTimeField As String
        
        ''' <summary>
        ''' Routing target. Destination is used here but not defined among the classes shown.
        ''' </summary>
        Private destinationField As Destination
        
        ''' <summary>
        ''' XmlSerializer writes these three elements in the order they are declared, so reordering
        ''' the properties changes the element order on the wire.
        ''' </summary>
        Public Property Sender() As Sender
            Get
                Return Me.senderField
            End Get
            Set
                Me.senderField = value
            End Set
        End Property
        
        Public Property CreationDateTime() As String
            Get
                Return Me.creationDateTimeField
            End Get
            Set
                Me.creationDateTimeField = value
            End Set
        End Property
        
        Public Property Destination() As Destination
            Get
                Return Me.destinationField
            End Get
            Set
                Me.destinationField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Identifies the sending system and dealer. Every member is a string: a Nothing value leaves
    ''' its element out, and an empty string writes an empty element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Sender
        
        ''' <summary>
        ''' Each field below backs the public property of the matching name, and the element name is
        ''' that property name.
        ''' </summary>
        Private logicalIdField As String
        
        Private componentField As String
        
        Private taskField As String
        
        Private creatorNameCodeField As String
        
        Private senderNameCodeField As String
        
        Private referenceIdField As String
        
        Private authorizationIdField As String
        
        Private senderURIField As String
        
        ''' <summary>
        ''' Dealer, store and area numbers are kept as text, so leading zeros survive the round trip
        ''' unchanged.
        ''' </summary>
        Private dealerNumberField As String
        
        Private storeNumberField As String
        
        Private areaNumberField As String
        
        Private dealerCountryField As String
        
        Private languageField As String
        
        ''' <summary>
        ''' Despite the indicator name this is a string, not a Boolean, so the caller supplies the
        ''' exact text value.
        ''' </summary>
        Private deliverPendingMailIndField As String
        
        ''' <summary>
        ''' Sent as ordinary element text inside Sender, in the same way as the other fields.
        ''' </summary>
        Private passwordField As String
        
        ''' <summary>
        ''' Element names come from the property names, so renaming a property changes the XML the
        ''' service receives.
        ''' </summary>
        Public Property LogicalId() As String
            Get
                Return Me.logicalIdField
            End Get
            Set
                Me.logicalIdField = value
            End Set
        End Property
        
        Public Property Component() As String
            Get
                Return Me.componentField
            End Get
            Set
                Me.componentField = value
            End Set
        End Property
        
        Public Property Task() As String
            Get
                Return Me.taskField
            End Get
            Set
                Me.taskField = value
            End Set
        End Property
        
        Public Property CreatorNameCode() As String
            Get
                Return Me.creatorNameCodeField
            End Get
            Set
                Me.creatorNameCodeField = value
            End Set
        End Property
        
        Public Property SenderNameCode() As String
            Get
                Return Me.senderNameCodeField
            End Get
            Set
                Me.senderNameCodeField = value
            End Set
        End Property
        
        Public Property ReferenceId() As String
            Get
                Return Me.referenceIdField
            End Get
            Set
                Me.referenceIdField = value
            End Set
        End Property
        
        Public Property AuthorizationId() As String
            Get
                Return Me.authorizationIdField
            End Get
            Set
                Me.authorizationIdField = value
            End Set
        End Property
        
        Public Property SenderURI() As String
            Get
                Return Me.senderURIField
            End Get
            Set
                Me.senderURIField = value
            End Set
        End Property
        
        Public Property DealerNumber() As String
            Get
                Return Me.dealerNumberField
            End Get
            Set
                Me.dealerNumberField = value
            End Set
        End Property
        
        Public Property StoreNumber() As String
            Get
                Return Me.storeNumberField
            End Get
            Set
                Me.storeNumberField = value
            End Set
        End Property
        
        Public Property AreaNumber() As String
            Get
                Return Me.areaNumberField
            End Get
            Set
                Me.areaNumberField = value
            End Set
        End Property
        
        Public Property DealerCountry() As String
            Get
                Return Me.dealerCountryField
            End Get
            Set
                Me.dealerCountryField = value
            End Set
        End Property
        
        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        Public Property DeliverPendingMailInd() As String
            Get
                Return Me.deliverPendingMailIndField
            End Get
            Set
                Me.deliverPendingMailIndField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One entry of the service reply. Its type lives in the service namespace rather than the
    ''' message namespace used by the request classes. Both typed and XML-string operations return
    ''' an array of these pairs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://cieservices.programhq.com/star")>  _
    Public Class STARResponse
        
        ''' <summary>
        ''' Both members are strings, and nothing here restricts which keys may appear or stops a
        ''' key from repeating across the array.
        ''' </summary>
        Private keyField As String
        
        Private valueField As String
        
        Public Property Key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Named bundle of options for a vehicle: a code plus any number of Option entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Package
        
        Private packageCodeField As String
        
        ''' <summary>
        ''' Kept as an array; it stays Nothing until assigned, and Nothing writes no Option
        ''' elements.
        ''' </summary>
        Private optionField() As [Option]
        
        Public Property PackageCode() As String
            Get
                Return Me.packageCodeField
            End Get
            Set
                Me.packageCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlElement with a name flattens the array: each item becomes its own Option element
        ''' directly inside Package, with no wrapping list element. Example: two options give two
        ''' sibling Option elements after PackageCode.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Option")>  _
        Public Property [Option]() As [Option]()
            Get
                Return Me.optionField
            End Get
            Set
                Me.optionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One vehicle option, with prices, installation flags and identifiers. The name is bracketed
    ''' because Option is a Visual Basic keyword.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class [Option]
        
        Private optionNameField As String
        
        Private optionStockNumberField As String
        
        Private manufacturerField As String
        
        ''' <summary>
        ''' Amount values are whole numbers with a currency attribute; see Amount.
        ''' </summary>
        Private optionPriceField As Amount
        
        Private optionSecurityCodeField As String
        
        ''' <summary>
        ''' Boolean fields have no Specified companion, so they are always written; an unset flag
        ''' goes out as false.
        ''' </summary>
        Private manufacturerInstalledIndField As Boolean
        
        Private optionCostField As Amount
        
        Private optionMSRPField As Amount
        
        Private optionOriginField As String
        
        Private optionSerialNumberField As String
        
        Private itemIdField As String
        
        Private partTypeField As String
        
        Private optionNotesField As String
        
        ''' <summary>
        ''' Always serialized, defaulting to false, like the other indicator fields.
        ''' </summary>
        Private dealerInstallationIndField As Boolean
        
        Private miscellaneousCodeField As String
        
        Private optionPackageIdField As String
        
        Private optionSalesCodeField As String
        
        ''' <summary>
        ''' Always serialized, defaulting to false.
        ''' </summary>
        Private portInstalledIndField As Boolean
        
        ''' <summary>
        ''' Properties are emitted in declaration order, from OptionName through PortInstalledInd.
        ''' </summary>
        Public Property OptionName() As String
            Get
                Return Me.optionNameField
            End Get
            Set
                Me.optionNameField = value
            End Set
        End Property
        
        Public Property OptionStockNumber() As String
            Get
                Return Me.optionStockNumberField
            End Get
            Set
                Me.optionStockNumberField = value
            End Set
        End Property
        
        Public Property Manufacturer() As String
            Get
                Return Me.manufacturerField
            End Get
            Set
                Me.manufacturerField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Null Amount references are skipped in the output, unlike the Boolean indicators, which
        ''' are always present.
        ''' </summary>
        Public Property OptionPrice() As Amount
            Get
                Return Me.optionPriceField
            End Get
            Set
                Me.optionPriceField = value
            End Set
        End Property
        
        Public Property OptionSecurityCode() As String
            Get
                Return Me.optionSecurityCodeField
            End Get
            Set
                Me.optionSecurityCodeField = value
            End Set
        End Property
        
        Public Property ManufacturerInstalledInd() As Boolean
            Get
                Return Me.manufacturerInstalledIndField
            End Get
            Set
                Me.manufacturerInstalledIndField = value
            End Set
        End Property
        
        Public Property OptionCost() As Amount
            Get
                Return Me.optionCostField
            End Get
            Set
                Me.optionCostField = value
            End Set
        End Property
        
        Public Property OptionMSRP() As Amount
            Get
                Return Me.optionMSRPField
            End Get
            Set
                Me.optionMSRPField = value
            End Set
        End Property
        
        Public Property OptionOrigin() As String
            Get
                Return Me.optionOriginField
            End Get
            Set
                Me.optionOriginField = value
            End Set
        End Property
        
        Public Property OptionSerialNumber() As String
            Get
                Return Me.optionSerialNumberField
            End Get
            Set
                Me.optionSerialNumberField = value
            End Set
        End Property
        
        Public Property ItemId() As String
            Get
                Return Me.itemIdField
            End Get
            Set
                Me.itemIdField = value
            End Set
        End Property
        
        Public Property PartType() As String
            Get
                Return Me.partTypeField
            End Get
            Set
                Me.partTypeField = value
            End Set
        End Property
        
        Public Property OptionNotes() As String
            Get
                Return Me.optionNotesField
            End Get
            Set
                Me.optionNotesField = value
            End Set
        End Property
        
        Public Property DealerInstallationInd() As Boolean
            Get
                Return Me.dealerInstallationIndField
            End Get
            Set
                Me.dealerInstallationIndField = value
            End Set
        End Property
        
        Public Property MiscellaneousCode() As String
            Get
                Return Me.miscellaneousCodeField
            End Get
            Set
                Me.miscellaneousCodeField = value
            End Set
        End Property
        
        Public Property OptionPackageId() As String
            Get
                Return Me.optionPackageIdField
            End Get
            Set
                Me.optionPackageIdField = value
            End Set
        End Property
        
        Public Property OptionSalesCode() As String
            Get
                Return Me.optionSalesCodeField
            End Get
            Set
                Me.optionSalesCodeField = value
            End Set
        End Property
        
        Public Property PortInstalledInd() As Boolean
            Get
                Return Me.portInstalledIndField
            End Get
            Set
                Me.portInstalledIndField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Money value with its currency code carried as an attribute. Example: currency "USD" with
    ''' Value 1500 serializes as an element with a currency="USD" attribute and the text 1500.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Amount
        
        ''' <summary>
        ''' Omitted as an attribute while it is Nothing.
        ''' </summary>
        Private currencyField As String
        
        ''' <summary>
        ''' An Integer, so only whole amounts in the Int32 range fit. Text such as "1499.99" in a
        ''' reply cannot be read into it and fails deserialization.
        ''' </summary>
        Private valueField As Integer
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlText makes the number the element's text content rather than a child element.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As Integer
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Image reference for a vehicle: a URI string with pixel dimensions and alternate text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class ImageAttachment
        
        Private uRIField As String
        
        ''' <summary>
        ''' Width and height are Integers, always written; unset values go out as 0.
        ''' </summary>
        Private imageWidthField As Integer
        
        Private imageHeightField As Integer
        
        Private imageAlternateTextField As String
        
        ''' <summary>
        ''' Kept as text; nothing checks that it is a well-formed URI.
        ''' </summary>
        Public Property URI() As String
            Get
                Return Me.uRIField
            End Get
            Set
                Me.uRIField = value
            End Set
        End Property
        
        Public Property ImageWidth() As Integer
            Get
                Return Me.imageWidthField
            End Get
            Set
                Me.imageWidthField = value
            End Set
        End Property
        
        Public Property ImageHeight() As Integer
            Get
                Return Me.imageHeightField
            End Get
            Set
                Me.imageHeightField = value
            End Set
        End Property
        
        Public Property ImageAlternateText() As String
            Get
                Return Me.imageAlternateTextField
            End Get
            Set
                Me.imageAlternateTextField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Title-branding details of a vehicle. The date is plain text and the indicator is always
    ''' written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class BrandedInfo
        
        ''' <summary>
        ''' Always serialized; false when never set.
        ''' </summary>
        Private brandedTitleIndField As Boolean
        
        ''' <summary>
        ''' Free text with no date parsing or format check.
        ''' </summary>
        Private brandedTitleDateField As String
        
        Private brandingStateCodeField As String
        
        Private brandingStateReferenceField As String
        
        Private brandingSourceField As String
        
        Public Property BrandedTitleInd() As Boolean
            Get
                Return Me.brandedTitleIndField
            End Get
            Set
                Me.brandedTitleIndField = value
            End Set
        End Property
        
        Public Property BrandedTitleDate() As String
            Get
                Return Me.brandedTitleDateField
            End Get
            Set
                Me.brandedTitleDateField = value
            End Set
        End Property
        
        Public Property BrandingStateCode() As String
            Get
                Return Me.brandingStateCodeField
            End Get
            Set
                Me.brandingStateCodeField = value
            End Set
        End Property
        
        Public Property BrandingStateReference() As String
            Get
                Return Me.brandingStateReferenceField
            End Get
            Set
                Me.brandingStateReferenceField = value
            End Set
        End Property
        
        Public Property BrandingSource() As String
            Get
                Return Me.brandingSourceField
            End Get
            Set
                Me.brandingSourceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One price entry for a vehicle; SalesVehicle holds an array of these.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Pricing
        
        ''' <summary>
        ''' Amount carries a whole-number value plus currency.
        ''' </summary>
        Private vehiclePriceField As Amount
        
        Private priceExplanationField As String
        
        Private pricingTypeField As String
        
        Private pricingTypeSourceField As String
        
        ''' <summary>
        ''' A string, not a number, so any sign or formatting is the caller's to supply.
        ''' </summary>
        Private pricingDeltaField As String
        
        Public Property VehiclePrice() As Amount
            Get
                Return Me.vehiclePriceField
            End Get
            Set
                Me.vehiclePriceField = value
            End Set
        End Property
        
        Public Property PriceExplanation() As String
            Get
                Return Me.priceExplanationField
            End Get
            Set
                Me.priceExplanationField = value
            End Set
        End Property
        
        Public Property PricingType() As String
            Get
                Return Me.pricingTypeField
            End Get
            Set
                Me.pricingTypeField = value
            End Set
        End Property
        
        Public Property PricingTypeSource() As String
            Get
                Return Me.pricingTypeSourceField
            End Get
            Set
                Me.pricingTypeSourceField = value
            End Set
        End Property
        
        Public Property PricingDelta() As String
            Get
                Return Me.pricingDeltaField
            End Get
            Set
                Me.pricingDeltaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Exterior color with a code in an attribute and the display text as element content. Example:
    ''' code "PW" with Value "Pearl White" becomes an element with code="PW" and the text Pearl
    ''' White.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class ExteriorColor
        
        Private codeField As String
        
        Private valueField As String
        
        ''' <summary>
        ''' A lowercase property name gives a lowercase attribute name, matching the expected XML
        ''' exactly.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Interior color in the same code-attribute plus text form as ExteriorColor.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class InteriorColor
        
        Private codeField As String
        
        Private valueField As String
        
        ''' <summary>
        ''' Omitted when Nothing; the text value is written independently of it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Full description of one vehicle in a lead, holding nested colors, prices, mileage, branding,
    ''' image, options and packages. Reference-type members that are Nothing are left out.
    ''' Value-type members are always written with their defaults, such as 0 doors or false flags.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class SalesVehicle
        
        Private makeField As String
        
        Private modelField As String
        
        Private modelDescriptionField As String
        
        ''' <summary>
        ''' Model year is text, so values like "2015" are not checked as numbers.
        ''' </summary>
        Private modelYearField As String
        
        Private saleClassField As String
        
        Private bodyStyleField As String
        
        Private seriesCodeField As String
        
        Private seriesNameField As String
        
        Private engineTypeField As String
        
        Private interiorTypeField As String
        
        Private trimCodeField As String
        
        Private interiorColorField As InteriorColor
        
        Private exteriorColorField As ExteriorColor
        
        Private transmissionTypeField As String
        
        ''' <summary>
        ''' Array field, flattened on output by its property's XmlElement attribute.
        ''' </summary>
        Private pricingField() As Pricing
        
        Private conditionField As String
        
        ''' <summary>
        ''' Always sent; false when unset.
        ''' </summary>
        Private certifiedPreownedIndField As Boolean
        
        Private vehicleNoteField As String
        
        Private vINField As String
        
        ''' <summary>
        ''' Mileage value and its unit; see Mileage.
        ''' </summary>
        Private deliveryMileageField As Mileage
        
        Private vehicleStockField As String
        
        ''' <summary>
        ''' An Integer with no Specified flag, so an unset value goes out as 0.
        ''' </summary>
        Private doorsQuantityField As Integer
        
        Private odometerStatusField As String
        
        Private nonUSVehicleIndField As Boolean
        
        Private vehicleDemoIndField As Boolean
        
        Private licenseNumberField As String
        
        Private brandedInfoField As BrandedInfo
        
        Private restrictionIndField As Boolean
        
        Private restrictionDescriptionField As String
        
        Private telematicsServiceIndField As Boolean
        
        ''' <summary>
        ''' Options directly on the vehicle, separate from options grouped inside Package entries.
        ''' </summary>
        Private optionField() As [Option]
        
        Private imageAttachmentField As ImageAttachment
        
        ''' <summary>
        ''' Nothing means no Package elements are written.
        ''' </summary>
        Private packageField() As Package
        
        ''' <summary>
        ''' Declaration order from Make to Package is the element order on the wire.
        ''' </summary>
        Public Property Make() As String
            Get
                Return Me.makeField
            End Get
            Set
                Me.makeField = value
            End Set
        End Property
        
        Public Property Model() As String
            Get
                Return Me.modelField
            End Get
            Set
                Me.modelField = value
            End Set
        End Property
        
        Public Property ModelDescription() As String
            Get
                Return Me.modelDescriptionField
            End Get
            Set
                Me.modelDescriptionField = value
            End Set
        End Property
        
        Public Property ModelYear() As String
            Get
                Return Me.modelYearField
            End Get
            Set
                Me.modelYearField = value
            End Set
        End Property
        
        Public Property SaleClass() As String
            Get
                Return Me.saleClassField
            End Get
            Set
                Me.saleClassField = value
            End Set
        End Property
        
        Public Property BodyStyle() As String
            Get
                Return Me.bodyStyleField
            End Get
            Set
                Me.bodyStyleField = value
            End Set
        End Property
        
        Public Property SeriesCode() As String
            Get
                Return Me.seriesCodeField
            End Get
            Set
                Me.seriesCodeField = value
            End Set
        End Property
        
        Public Property SeriesName() As String
            Get
                Return Me.seriesNameField
            End Get
            Set
                Me.seriesNameField = value
            End Set
        End Property
        
        Public Property EngineType() As String
            Get
                Return Me.engineTypeField
            End Get
            Set
                Me.engineTypeField = value
            End Set
        End Property
        
        Public Property InteriorType() As String
            Get
                Return Me.interiorTypeField
            End Get
            Set
                Me.interiorTypeField = value
            End Set
        End Property
        
        Public Property TrimCode() As String
            Get
                Return Me.trimCodeField
            End Get
            Set
                Me.trimCodeField = value
            End Set
        End Property
        
        Public Property InteriorColor() As InteriorColor
            Get
                Return Me.interiorColorField
            End Get
            Set
                Me.interiorColorField = value
            End Set
        End Property
        
        Public Property ExteriorColor() As ExteriorColor
            Get
                Return Me.exteriorColorField
            End Get
            Set
                Me.exteriorColorField = value
            End Set
        End Property
        
        Public Property TransmissionType() As String
            Get
                Return Me.transmissionTypeField
            End Get
            Set
                Me.transmissionTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each Pricing item becomes a separate Pricing element directly inside SalesVehicle, with
        ''' no list wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Pricing")>  _
        Public Property Pricing() As Pricing()
            Get
                Return Me.pricingField
            End Get
            Set
                Me.pricingField = value
            End Set
        End Property
        
        Public Property Condition() As String
            Get
                Return Me.conditionField
            End Get
            Set
                Me.conditionField = value
            End Set
        End Property
        
        Public Property CertifiedPreownedInd() As Boolean
            Get
                Return Me.certifiedPreownedIndField
            End Get
            Set
                Me.certifiedPreownedIndField = value
            End Set
        End Property
        
        Public Property VehicleNote() As String
            Get
                Return Me.vehicleNoteField
            End Get
            Set
                Me.vehicleNoteField = value
            End Set
        End Property
        
        Public Property VIN() As String
            Get
                Return Me.vINField
            End Get
            Set
                Me.vINField = value
            End Set
        End Property
        
        Public Property DeliveryMileage() As Mileage
            Get
                Return Me.deliveryMileageField
            End Get
            Set
                Me.deliveryMileageField = value
            End Set
        End Property
        
        Public Property VehicleStock() As String
            Get
                Return Me.vehicleStockField
            End Get
            Set
                Me.vehicleStockField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Sent as 0 doors when left unset.
        ''' </summary>
        Public Property DoorsQuantity() As Integer
            Get
                Return Me.doorsQuantityField
            End Get
            Set
                Me.doorsQuantityField = value
            End Set
        End Property
        
        Public Property OdometerStatus() As String
            Get
                Return Me.odometerStatusField
            End Get
            Set
                Me.odometerStatusField = value
            End Set
        End Property
        
        Public Property NonUSVehicleInd() As Boolean
            Get
                Return Me.nonUSVehicleIndField
            End Get
            Set
                Me.nonUSVehicleIndField = value
            End Set
        End Property
        
        Public Property VehicleDemoInd() As Boolean
            Get
                Return Me.vehicleDemoIndField
            End Get
            Set
                Me.vehicleDemoIndField = value
            End Set
        End Property
        
        Public Property LicenseNumber() As String
            Get
                Return Me.licenseNumberField
            End Get
            Set
                Me.licenseNumberField = value
            End Set
        End Property
        
        Public Property BrandedInfo() As BrandedInfo
            Get
                Return Me.brandedInfoField
            End Get
            Set
                Me.brandedInfoField = value
            End Set
        End Property
        
        Public Property RestrictionInd() As Boolean
            Get
                Return Me.restrictionIndField
            End Get
            Set
                Me.restrictionIndField = value
            End Set
        End Property
        
        Public Property RestrictionDescription() As String
            Get
                Return Me.restrictionDescriptionField
            End Get
            Set
                Me.restrictionDescriptionField = value
            End Set
        End Property
        
        Public Property TelematicsServiceInd() As Boolean
            Get
                Return Me.telematicsServiceIndField
            End Get
            Set
                Me.telematicsServiceIndField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Flattened like Package.Option: one Option element per item.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Option")>  _
        Public Property [Option]() As [Option]()
            Get
                Return Me.optionField
            End Get
            Set
                Me.optionField = value
            End Set
        End Property
        
        Public Property ImageAttachment() As ImageAttachment
            Get
                Return Me.imageAttachmentField
            End Get
            Set
                Me.imageAttachmentField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each package becomes a sibling Package element; an empty array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Package")>  _
        Public Property Package() As Package()
            Get
                Return Me.packageField
            End Get
            Set
                Me.packageField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Distance value with its unit in the uom attribute. The amount is text, so formatting such as
    ''' thousands separators passes through unchecked.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Mileage
        
        Private uomField As String
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property uom() As String
            Get
                Return Me.uomField
            End Get
            Set
                Me.uomField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlText places the mileage text directly inside the element.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Lead detail: a status string, optional financing data and any number of vehicles.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Detail
        
        Private leadStatusField As String
        
        ''' <summary>
        ''' Financing is referenced here but not among the classes shown.
        ''' </summary>
        Private financingField As Financing
        
        Private salesVehicleField() As SalesVehicle
        
        Public Property LeadStatus() As String
            Get
                Return Me.leadStatusField
            End Get
            Set
                Me.leadStatusField = value
            End Set
        End Property
        
        Public Property Financing() As Financing
            Get
                Return Me.financingField
            End Get
            Set
                Me.financingField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Vehicles are written as repeated SalesVehicle elements with no wrapping list.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SalesVehicle")>  _
        Public Property SalesVehicle() As SalesVehicle()
            Get
                Return Me.salesVehicleField
            End Get
            Set
                Me.salesVehicleField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for STARProcessSalesLeadRequestCompleted; sender is the proxy that ran the
    ''' call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub STARProcessSalesLeadRequestCompletedEventHandler(ByVal sender As Object, ByVal e As STARProcessSalesLeadRequestCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for STARProcessSalesLeadXMLRequestCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub STARProcessSalesLeadXMLRequestCompletedEventHandler(ByVal sender As Object, ByVal e As STARProcessSalesLeadXMLRequestCompletedEventArgs)
    
    ''' <summary>
    ''' Outcome of an async typed lead call. It holds the raw results array along with the error,
    ''' cancel flag and user state kept by the base class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class STARProcessSalesLeadRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results from the completed invocation; index 0 holds the deserialized response
        ''' array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, here the proxy's completion handler, can create
        ''' these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading the result first calls RaiseExceptionIfNecessary. A cancelled call throws
        ''' InvalidOperationException, and a failed call throws TargetInvocationException wrapping
        ''' the Error. The results are touched only after both checks pass.
        ''' </summary>
        Public ReadOnly Property Result() As STARResponse()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),STARResponse())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Outcome of an async XML-string call, with the same shape and rules as the typed operation's
    ''' arguments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class STARProcessSalesLeadXMLRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds the STARResponse array once the call has succeeded.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws instead of returning when the call was cancelled or failed. Check Cancelled and
        ''' Error first to avoid the exception.
        ''' </summary>
        Public ReadOnly Property Result() As STARResponse()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),STARResponse())
            End Get
        End Property
    End Class
    
End Namespace
