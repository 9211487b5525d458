' Wraps a remote SOAP lead service so the program can call its operations as ordinary typed
' methods, building on SoapHttpClientProtocol for transport, XML serialization and fault handling.
' Each remote operation is offered three ways: a blocking method that calls Invoke, a Begin/End
' pair built on BeginInvoke and EndInvoke, and an Async method that calls InvokeAsync and later
' reports through a matching Completed event. All three forms pass the operation name as a string,
' and the base class uses that name to find the attributed blocking method whose SOAP settings
' describe the message, so the strings and method names must stay in step. The endpoint is read
' from application settings at construction. The Url and UseDefaultCredentials properties share a
' private flag, so default credentials switched on automatically for a local address are switched
' off again when the address moves elsewhere.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LeadManager
    
    ''' <summary>
    ''' Names the SOAP binding and its XML namespace. The per-operation attributes below set the
    ''' SOAP actions and message namespaces, and all of them must agree with what the service
    ''' publishes, or requests are rejected or replies fail to deserialize. The class only adds
    ''' typed signatures and event plumbing; the base class does the HTTP work.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="LeadManager", [Namespace]:="http://Miveren.Globals.Leads.ServiceContracts/2008/04")>  _
    Public Class LeadManager
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached callback for GetLeadInfoAsync. It is created on the first async call and then
        ''' reused; InvokeAsync posts the finished call to it, and it forwards the outcome to the
        ''' GetLeadInfoCompleted event. The OperationCompleted fields that follow work the same way,
        ''' each for the operation in its name.
        ''' </summary>
        Private GetLeadInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveLeadInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetADFLeadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTradeViewsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomParamByDealerCDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomParamByProfileIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVYTCustomParamByVYTIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVYTCustomParamServicesByLeadIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveVYTCustomParamInfosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAssignedDealerOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Like the others, but the handler it points to raises its event with plain
        ''' AsyncCompletedEventArgs, because ProcessLeads returns no value.
        ''' </summary>
        Private ProcessLeadsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcessNextLeadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAppraisalForLeadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Like the ProcessLeads field above: ProcessLeadDisposition has no return value, so its
        ''' completion carries only error, cancellation and userState.
        ''' </summary>
        Private ProcessLeadDispositionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLeadInsightOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTaxSavingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLeadInsightLinkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLeadTypeByLeadTypeIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveSurveyInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Is False only when the constructor turned default credentials on by itself for a local
        ''' address and no caller has set them since. Is True when the constructor found a non-local
        ''' address or any caller has assigned UseDefaultCredentials. The Url setter reads it to
        ''' decide whether it may undo the automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below rather than straight to MyBase.Url, so
            ' the credential check there also runs during construction.
            Me.Url = My.MySettings.Default.PelveVel_LeadManager_LeadManager
            ' The local check builds a Uri, so a relative or malformed address in the settings
            ' throws UriFormatException here, and construction fails.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment runs through the shadowed property, which sets the flag to True.
                ' The next line must therefore come after it, to record that the choice was
                ' automatic. If the two were swapped, the flag would stay True and the Url setter
                ' would never clear these credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local address, setting the flag to True means the Url setter will not
                ' change credentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that pointing the client away from a local address also drops
        ''' credentials the constructor enabled on its own. Reading it simply returns the base
        ''' value.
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
                ' The old address must be checked above before this assignment replaces it, since
                ' the rule compares the address being replaced with the new one.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that assignments can be told apart from the constructor's
        ''' automatic choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the current value, counts as a caller's choice. Nothing
                ' after the constructor sets the flag back to False, so from then on the Url
                ' setter never touches credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised through the synchronization context captured when GetLeadInfoAsync was called.
        ''' Handlers receive the result, error, cancellation flag and userState. Calls made through
        ''' the blocking or Begin/End forms never raise it.
        ''' </summary>
        Public Event GetLeadInfoCompleted As GetLeadInfoCompletedEventHandler
        
        ''' <summary>
        ''' Raised only for calls started by SaveLeadInfoAsync; its args carry the Long result the
        ''' service returned, or the error.
        ''' </summary>
        Public Event SaveLeadInfoCompleted As SaveLeadInfoCompletedEventHandler
        
        Public Event GetADFLeadCompleted As GetADFLeadCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetTradeViewsAsync calls. A failed call still raises it, with the exception
        ''' in Error instead of a thrown exception.
        ''' </summary>
        Public Event GetTradeViewsCompleted As GetTradeViewsCompletedEventHandler
        
        Public Event GetCustomParamByDealerCDCompleted As GetCustomParamByDealerCDCompletedEventHandler
        
        Public Event GetCustomParamByProfileIDCompleted As GetCustomParamByProfileIDCompletedEventHandler
        
        Public Event GetVYTCustomParamByVYTIDCompleted As GetVYTCustomParamByVYTIDCompletedEventHandler
        
        Public Event GetVYTCustomParamServicesByLeadIDCompleted As GetVYTCustomParamServicesByLeadIDCompletedEventHandler
        
        Public Event SaveVYTCustomParamInfosCompleted As SaveVYTCustomParamInfosCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetAssignedDealerAsync calls, which use the bare message style described on
        ''' that operation.
        ''' </summary>
        Public Event GetAssignedDealerCompleted As GetAssignedDealerCompletedEventHandler
        
        ''' <summary>
        ''' Uses the framework's AsyncCompletedEventArgs, because ProcessLeads returns nothing.
        ''' Handlers can only check Error, Cancelled and UserState.
        ''' </summary>
        Public Event ProcessLeadsCompleted As ProcessLeadsCompletedEventHandler
        
        Public Event ProcessNextLeadCompleted As ProcessNextLeadCompletedEventHandler
        
        Public Event GetAppraisalForLeadCompleted As GetAppraisalForLeadCompletedEventHandler
        
        ''' <summary>
        ''' Same shape as ProcessLeadsCompleted, because ProcessLeadDisposition also has no result.
        ''' </summary>
        Public Event ProcessLeadDispositionCompleted As ProcessLeadDispositionCompletedEventHandler
        
        Public Event GetLeadInsightCompleted As GetLeadInsightCompletedEventHandler
        
        Public Event GetTaxSavingsCompleted As GetTaxSavingsCompletedEventHandler
        
        Public Event GetLeadInsightLinkCompleted As GetLeadInsightLinkCompletedEventHandler
        
        Public Event GetLeadTypeByLeadTypeIDCompleted As GetLeadTypeByLeadTypeIDCompletedEventHandler
        
        Public Event SaveSurveyInfoCompleted As SaveSurveyInfoCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call: it writes LeadID and ServerID into a wrapped document-literal request,
        ''' waits for the reply and returns its deserialized LeadInfo. The result element is read
        ''' from the namespace given on the return attribute, not the operation's namespace. A SOAP
        ''' fault surfaces as SoapException and a transport failure as WebException.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetLeadInfo", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLeadInfo(ByVal LeadID As Long, ByVal ServerID As Byte) As <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04")> LeadInfo
            ' The string must equal this method's name. The base class finds the attributed method
            ' by it to learn parameter order and types, and the Begin and Async forms rely on the
            ' same lookup.
            Dim results() As Object = Me.Invoke("GetLeadInfo", New Object() {LeadID, ServerID})
            ' Index 0 of the results array holds the return value; any out parameters would follow
            ' it, and this operation has none.
            Return CType(results(0),LeadInfo)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and returns at once. The callback runs on
        ''' whatever thread completes the request, not through the caller's synchronization context,
        ''' and asyncState comes back on the IAsyncResult.
        ''' </summary>
        Public Function BeginGetLeadInfo(ByVal LeadID As Long, ByVal ServerID As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLeadInfo", New Object() {LeadID, ServerID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginGetLeadInfo on this instance. It waits if the
        ''' reply has not arrived, and rethrows any fault or transport error from the request.
        ''' </summary>
        Public Function EndGetLeadInfo(ByVal asyncResult As System.IAsyncResult) As LeadInfo
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),LeadInfo)
        End Function
        
        ''' <summary>
        ''' The short overload passes Nothing as userState, and Nothing is one shared key. A second
        ''' call through it while one is still pending completes with an ArgumentException in its
        ''' Completed event's Error, and CancelAsync(Nothing) reaches the pending call.
        ''' </summary>
        Public Overloads Sub GetLeadInfoAsync(ByVal LeadID As Long, ByVal ServerID As Byte)
            Me.GetLeadInfoAsync(LeadID, ServerID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is posted back through the synchronization context that is current when this
        ''' method is called, so a call made on a UI thread raises its Completed event on that
        ''' thread. A userState, Nothing included, must not equal one that is still pending, or the
        ''' call completes with an ArgumentException in its Completed event's Error. CancelAsync
        ''' also uses userState to find the call.
        ''' </summary>
        Public Overloads Sub GetLeadInfoAsync(ByVal LeadID As Long, ByVal ServerID As Byte, ByVal userState As Object)
            ' The callback delegate is built once per instance and reused, so repeated calls share
            ' one delegate instead of allocating a new one each time.
            If (Me.GetLeadInfoOperationCompleted Is Nothing) Then
                Me.GetLeadInfoOperationCompleted = AddressOf Me.OnGetLeadInfoOperationCompleted
            End If
            ' Returns at once. The base class sends the request and later hands an
            ' InvokeCompletedEventArgs to OnGetLeadInfoOperationCompleted.
            Me.InvokeAsync("GetLeadInfo", New Object() {LeadID, ServerID}, Me.GetLeadInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base class's InvokeCompletedEventArgs into the typed
        ''' GetLeadInfoCompletedEventArgs, passing results, error, cancellation and userState
        ''' through unchanged.
        ''' </summary>
        Private Sub OnGetLeadInfoOperationCompleted(ByVal arg As Object)
            ' GetLeadInfoCompletedEvent is the hidden backing field Visual Basic declares for the
            ' event. When no handler is attached, the outcome, including any error, is dropped
            ' without being reported anywhere.
            If (Not (Me.GetLeadInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLeadInfoCompleted(Me, New GetLeadInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one LeadInfo and returns a Long from the reply. The parameter is written in the
        ''' same element namespace that GetLeadInfo reads its result from, so the two operations
        ''' exchange LeadInfo in the same XML shape.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/SaveLeadInfo", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveLeadInfo(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04")> ByVal leadInfo As LeadInfo) As Long
            ' The single argument is wrapped in a one-element array; the base class serializes it
            ' by position against this method's parameter list.
            Dim results() As Object = Me.Invoke("SaveLeadInfo", New Object() {leadInfo})
            ' The reply's return value arrives boxed at index 0, and CType unboxes it to Long.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Keep the LeadInfo unchanged until EndSaveLeadInfo returns, because nothing here
        ''' guarantees the request has been serialized by the time this method returns.
        ''' </summary>
        Public Function BeginSaveLeadInfo(ByVal leadInfo As LeadInfo, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveLeadInfo", New Object() {leadInfo}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the request started by BeginSaveLeadInfo to finish, then returns the Long the
        ''' service sent, or rethrows its failure.
        ''' </summary>
        Public Function EndSaveLeadInfo(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the userState rule stated on GetLeadInfoAsync limits
        ''' this overload to one pending call at a time.
        ''' </summary>
        Public Overloads Sub SaveLeadInfoAsync(ByVal leadInfo As LeadInfo)
            Me.SaveLeadInfoAsync(leadInfo, Nothing)
        End Sub
        
        ''' <summary>
        ''' Pass a distinct userState to run several saves at once and to cancel a particular one
        ''' through CancelAsync.
        ''' </summary>
        Public Overloads Sub SaveLeadInfoAsync(ByVal leadInfo As LeadInfo, ByVal userState As Object)
            If (Me.SaveLeadInfoOperationCompleted Is Nothing) Then
                Me.SaveLeadInfoOperationCompleted = AddressOf Me.OnSaveLeadInfoOperationCompleted
            End If
            Me.InvokeAsync("SaveLeadInfo", New Object() {leadInfo}, Me.SaveLeadInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unlike the blocking form, a failure here is not thrown; it is passed into the event args
        ''' as invokeArgs.Error.
        ''' </summary>
        Private Sub OnSaveLeadInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveLeadInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveLeadInfoCompleted(Me, New SaveLeadInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends LeadID, NPL, FormatID and ServerID in that order and returns the single string in
        ''' the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetADFLead", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetADFLead(ByVal LeadID As Long, ByVal NPL As Boolean, ByVal FormatID As Integer, ByVal ServerID As Byte) As String
            ' The array order must match the parameter order of the signature, since the base
            ' class pairs values with parameters by position. Reordering one without the other
            ' sends values under the wrong element names.
            Dim results() As Object = Me.Invoke("GetADFLead", New Object() {LeadID, NPL, FormatID, ServerID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same four values as the blocking call, followed by the standard callback and state pair.
        ''' </summary>
        Public Function BeginGetADFLead(ByVal LeadID As Long, ByVal NPL As Boolean, ByVal FormatID As Integer, ByVal ServerID As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetADFLead", New Object() {LeadID, NPL, FormatID, ServerID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the reply string or rethrows the request's failure; it must be given the
        ''' IAsyncResult from BeginGetADFLead.
        ''' </summary>
        Public Function EndGetADFLead(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards the four values with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetADFLeadAsync(ByVal LeadID As Long, ByVal NPL As Boolean, ByVal FormatID As Integer, ByVal ServerID As Byte)
            Me.GetADFLeadAsync(LeadID, NPL, FormatID, ServerID, Nothing)
        End Sub
        
        ''' <summary>
        ''' The cached completion delegate routes the result to OnGetADFLeadOperationCompleted,
        ''' which raises GetADFLeadCompleted.
        ''' </summary>
        Public Overloads Sub GetADFLeadAsync(ByVal LeadID As Long, ByVal NPL As Boolean, ByVal FormatID As Integer, ByVal ServerID As Byte, ByVal userState As Object)
            If (Me.GetADFLeadOperationCompleted Is Nothing) Then
                Me.GetADFLeadOperationCompleted = AddressOf Me.OnGetADFLeadOperationCompleted
            End If
            Me.InvokeAsync("GetADFLead", New Object() {LeadID, NPL, FormatID, ServerID}, Me.GetADFLeadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetADFLeadCompleted only when a handler is attached; otherwise the string result
        ''' is discarded.
        ''' </summary>
        Private Sub OnGetADFLeadOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetADFLeadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetADFLeadCompleted(Me, New GetADFLeadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends eight filter values and returns an array of TradeView. transid travels as an XML
        ''' decimal, dtFrom and dtTo as XML dateTime, and processed and invalidstatus as 16-bit
        ''' integers.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetTradeViews", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTradeViews(ByVal transid As Decimal, ByVal email As String, ByVal origDealercd As String, ByVal dealercd As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal processed As Short, ByVal invalidstatus As Short) As TradeView()
            ' The eight values must stay in the same order as the signature; several share a type
            ' (three Strings, two Dates, two Shorts), so a swap would compile and still send wrong
            ' data.
            Dim results() As Object = Me.Invoke("GetTradeViews", New Object() {transid, email, origDealercd, dealercd, dtFrom, dtTo, processed, invalidstatus})
            ' The deserialized reply is cast straight to TradeView(); callers should handle the
            ' array being empty.
            Return CType(results(0),TradeView())
        End Function
        
        ''' <summary>
        ''' Takes the eight filters of the blocking form plus callback and asyncState.
        ''' </summary>
        Public Function BeginGetTradeViews(ByVal transid As Decimal, ByVal email As String, ByVal origDealercd As String, ByVal dealercd As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal processed As Short, ByVal invalidstatus As Short, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTradeViews", New Object() {transid, email, origDealercd, dealercd, dtFrom, dtTo, processed, invalidstatus}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the TradeView array from a finished BeginGetTradeViews call, or rethrows its
        ''' error.
        ''' </summary>
        Public Function EndGetTradeViews(ByVal asyncResult As System.IAsyncResult) As TradeView()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),TradeView())
        End Function
        
        Public Overloads Sub GetTradeViewsAsync(ByVal transid As Decimal, ByVal email As String, ByVal origDealercd As String, ByVal dealercd As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal processed As Short, ByVal invalidstatus As Short)
            ' Forwards all eight filters unchanged with Nothing as userState.
            Me.GetTradeViewsAsync(transid, email, origDealercd, dealercd, dtFrom, dtTo, processed, invalidstatus, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the completion delegate on first use, then queues the same eight-value request as
        ''' the blocking form.
        ''' </summary>
        Public Overloads Sub GetTradeViewsAsync(ByVal transid As Decimal, ByVal email As String, ByVal origDealercd As String, ByVal dealercd As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal processed As Short, ByVal invalidstatus As Short, ByVal userState As Object)
            If (Me.GetTradeViewsOperationCompleted Is Nothing) Then
                Me.GetTradeViewsOperationCompleted = AddressOf Me.OnGetTradeViewsOperationCompleted
            End If
            Me.InvokeAsync("GetTradeViews", New Object() {transid, email, origDealercd, dealercd, dtFrom, dtTo, processed, invalidstatus}, Me.GetTradeViewsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the raw results in GetTradeViewsCompletedEventArgs, so handlers get the TradeView
        ''' array from typed args instead of the object array.
        ''' </summary>
        Private Sub OnGetTradeViewsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTradeViewsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTradeViewsCompleted(Me, New GetTradeViewsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one DealerCD string and returns an array of CustomParam. GetCustomParamByProfileID
        ''' returns the same array type from an Integer argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetCustomParamByDealerCD", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomParamByDealerCD(ByVal DealerCD As String) As CustomParam()
            ' The dealer code string is serialized as the single wrapped element of the request.
            Dim results() As Object = Me.Invoke("GetCustomParamByDealerCD", New Object() {DealerCD})
            Return CType(results(0),CustomParam())
        End Function
        
        ''' <summary>
        ''' Non-blocking form of GetCustomParamByDealerCD; pair it with EndGetCustomParamByDealerCD.
        ''' </summary>
        Public Function BeginGetCustomParamByDealerCD(ByVal DealerCD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCustomParamByDealerCD", New Object() {DealerCD}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the CustomParam array once the request is done, or rethrows its failure.
        ''' </summary>
        Public Function EndGetCustomParamByDealerCD(ByVal asyncResult As System.IAsyncResult) As CustomParam()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),CustomParam())
        End Function
        
        Public Overloads Sub GetCustomParamByDealerCDAsync(ByVal DealerCD As String)
            Me.GetCustomParamByDealerCDAsync(DealerCD, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the request and returns at once; the result comes through
        ''' GetCustomParamByDealerCDCompleted.
        ''' </summary>
        Public Overloads Sub GetCustomParamByDealerCDAsync(ByVal DealerCD As String, ByVal userState As Object)
            If (Me.GetCustomParamByDealerCDOperationCompleted Is Nothing) Then
                Me.GetCustomParamByDealerCDOperationCompleted = AddressOf Me.OnGetCustomParamByDealerCDOperationCompleted
            End If
            Me.InvokeAsync("GetCustomParamByDealerCD", New Object() {DealerCD}, Me.GetCustomParamByDealerCDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the finished call to GetCustomParamByDealerCDCompleted when that event has a
        ''' handler.
        ''' </summary>
        Private Sub OnGetCustomParamByDealerCDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCustomParamByDealerCDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCustomParamByDealerCDCompleted(Me, New GetCustomParamByDealerCDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends an Integer ProfileID and returns an array of CustomParam, the same element type as
        ''' GetCustomParamByDealerCD.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetCustomParamByProfileID", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomParamByProfileID(ByVal ProfileID As Integer) As CustomParam()
            ' The one Integer argument is boxed into the argument array the base class serializes.
            Dim results() As Object = Me.Invoke("GetCustomParamByProfileID", New Object() {ProfileID})
            Return CType(results(0),CustomParam())
        End Function
        
        Public Function BeginGetCustomParamByProfileID(ByVal ProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCustomParamByProfileID", New Object() {ProfileID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the CustomParam array of a finished BeginGetCustomParamByProfileID call.
        ''' </summary>
        Public Function EndGetCustomParamByProfileID(ByVal asyncResult As System.IAsyncResult) As CustomParam()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),CustomParam())
        End Function
        
        Public Overloads Sub GetCustomParamByProfileIDAsync(ByVal ProfileID As Integer)
            Me.GetCustomParamByProfileIDAsync(ProfileID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the request under userState and returns without waiting.
        ''' </summary>
        Public Overloads Sub GetCustomParamByProfileIDAsync(ByVal ProfileID As Integer, ByVal userState As Object)
            If (Me.GetCustomParamByProfileIDOperationCompleted Is Nothing) Then
                Me.GetCustomParamByProfileIDOperationCompleted = AddressOf Me.OnGetCustomParamByProfileIDOperationCompleted
            End If
            Me.InvokeAsync("GetCustomParamByProfileID", New Object() {ProfileID}, Me.GetCustomParamByProfileIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetCustomParamByProfileIDCompleted with typed args when a handler is attached.
        ''' </summary>
        Private Sub OnGetCustomParamByProfileIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCustomParamByProfileIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCustomParamByProfileIDCompleted(Me, New GetCustomParamByProfileIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one VYTID string and returns an array of DeliveryCustomParam.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetVYTCustomParamByVYTID", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVYTCustomParamByVYTID(ByVal VYTID As String) As DeliveryCustomParam()
            ' The VYTID string becomes the single element of the wrapped request.
            Dim results() As Object = Me.Invoke("GetVYTCustomParamByVYTID", New Object() {VYTID})
            Return CType(results(0),DeliveryCustomParam())
        End Function
        
        Public Function BeginGetVYTCustomParamByVYTID(ByVal VYTID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetVYTCustomParamByVYTID", New Object() {VYTID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the DeliveryCustomParam array, or rethrows the error of the call started by
        ''' BeginGetVYTCustomParamByVYTID.
        ''' </summary>
        Public Function EndGetVYTCustomParamByVYTID(ByVal asyncResult As System.IAsyncResult) As DeliveryCustomParam()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),DeliveryCustomParam())
        End Function
        
        Public Overloads Sub GetVYTCustomParamByVYTIDAsync(ByVal VYTID As String)
            Me.GetVYTCustomParamByVYTIDAsync(VYTID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion arrives through GetVYTCustomParamByVYTIDCompleted on the context captured
        ''' here.
        ''' </summary>
        Public Overloads Sub GetVYTCustomParamByVYTIDAsync(ByVal VYTID As String, ByVal userState As Object)
            If (Me.GetVYTCustomParamByVYTIDOperationCompleted Is Nothing) Then
                Me.GetVYTCustomParamByVYTIDOperationCompleted = AddressOf Me.OnGetVYTCustomParamByVYTIDOperationCompleted
            End If
            Me.InvokeAsync("GetVYTCustomParamByVYTID", New Object() {VYTID}, Me.GetVYTCustomParamByVYTIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the raw completion into GetVYTCustomParamByVYTIDCompletedEventArgs before
        ''' raising the event.
        ''' </summary>
        Private Sub OnGetVYTCustomParamByVYTIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVYTCustomParamByVYTIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVYTCustomParamByVYTIDCompleted(Me, New GetVYTCustomParamByVYTIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAP action is split across two string pieces joined with &amp;; they form one
        ''' action string and must be edited as a whole. Here LeadID is a Decimal, unlike the Long
        ''' used by GetLeadInfo, so callers holding a Long convert it before calling. ServiceTypeID
        ''' is a Short.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetVYTCustomParamServic"& _ 
            "esByLeadID", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVYTCustomParamServicesByLeadID(ByVal LeadID As Decimal, ByVal ServiceTypeID As Short) As DeliveryCustomParamService()
            ' LeadID and ServiceTypeID are sent in signature order as XML decimal and short.
            Dim results() As Object = Me.Invoke("GetVYTCustomParamServicesByLeadID", New Object() {LeadID, ServiceTypeID})
            Return CType(results(0),DeliveryCustomParamService())
        End Function
        
        Public Function BeginGetVYTCustomParamServicesByLeadID(ByVal LeadID As Decimal, ByVal ServiceTypeID As Short, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetVYTCustomParamServicesByLeadID", New Object() {LeadID, ServiceTypeID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the DeliveryCustomParamService array from the finished request.
        ''' </summary>
        Public Function EndGetVYTCustomParamServicesByLeadID(ByVal asyncResult As System.IAsyncResult) As DeliveryCustomParamService()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),DeliveryCustomParamService())
        End Function
        
        Public Overloads Sub GetVYTCustomParamServicesByLeadIDAsync(ByVal LeadID As Decimal, ByVal ServiceTypeID As Short)
            Me.GetVYTCustomParamServicesByLeadIDAsync(LeadID, ServiceTypeID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the request; the result arrives through
        ''' GetVYTCustomParamServicesByLeadIDCompleted.
        ''' </summary>
        Public Overloads Sub GetVYTCustomParamServicesByLeadIDAsync(ByVal LeadID As Decimal, ByVal ServiceTypeID As Short, ByVal userState As Object)
            If (Me.GetVYTCustomParamServicesByLeadIDOperationCompleted Is Nothing) Then
                Me.GetVYTCustomParamServicesByLeadIDOperationCompleted = AddressOf Me.OnGetVYTCustomParamServicesByLeadIDOperationCompleted
            End If
            Me.InvokeAsync("GetVYTCustomParamServicesByLeadID", New Object() {LeadID, ServiceTypeID}, Me.GetVYTCustomParamServicesByLeadIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds typed args from the raw completion and raises the event only when subscribed.
        ''' </summary>
        Private Sub OnGetVYTCustomParamServicesByLeadIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVYTCustomParamServicesByLeadIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVYTCustomParamServicesByLeadIDCompleted(Me, New GetVYTCustomParamServicesByLeadIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a whole array of DeliveryCustomParamInfo in one request and returns a Boolean from
        ''' the reply. The action string is assembled from two pieces joined with &amp;.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/SaveVYTCustomParamInfos"& _ 
            "", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveVYTCustomParamInfos(ByVal DeliveryCustomParamInfos() As DeliveryCustomParamInfo) As Boolean
            ' The array is placed as one element of the argument array, so the base class
            ' serializes it as a single parameter holding all entries, not as separate parameters.
            Dim results() As Object = Me.Invoke("SaveVYTCustomParamInfos", New Object() {DeliveryCustomParamInfos})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginSaveVYTCustomParamInfos(ByVal DeliveryCustomParamInfos() As DeliveryCustomParamInfo, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveVYTCustomParamInfos", New Object() {DeliveryCustomParamInfos}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Boolean reply of a finished BeginSaveVYTCustomParamInfos call, or rethrows
        ''' its error.
        ''' </summary>
        Public Function EndSaveVYTCustomParamInfos(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveVYTCustomParamInfosAsync(ByVal DeliveryCustomParamInfos() As DeliveryCustomParamInfo)
            Me.SaveVYTCustomParamInfosAsync(DeliveryCustomParamInfos, Nothing)
        End Sub
        
        ''' <summary>
        ''' Keep the array and its entries unchanged until the completion event fires, since the
        ''' request is written after this method returns.
        ''' </summary>
        Public Overloads Sub SaveVYTCustomParamInfosAsync(ByVal DeliveryCustomParamInfos() As DeliveryCustomParamInfo, ByVal userState As Object)
            If (Me.SaveVYTCustomParamInfosOperationCompleted Is Nothing) Then
                Me.SaveVYTCustomParamInfosOperationCompleted = AddressOf Me.OnSaveVYTCustomParamInfosOperationCompleted
            End If
            Me.InvokeAsync("SaveVYTCustomParamInfos", New Object() {DeliveryCustomParamInfos}, Me.SaveVYTCustomParamInfosOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Passes the Boolean result and any error to SaveVYTCustomParamInfosCompleted.
        ''' </summary>
        Private Sub OnSaveVYTCustomParamInfosOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveVYTCustomParamInfosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveVYTCustomParamInfosCompleted(Me, New SaveVYTCustomParamInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the other operations, this one uses the bare parameter style. LeadID is written
        ''' as the body element itself, not wrapped in an element named after the operation. That is
        ''' why the parameter and the return carry their own namespace attributes and no request or
        ''' response namespace is set. Its SOAP action also sits under a different namespace path
        ''' from the rest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2010/04/GetAssignedDealer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetAssignedDealer(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://Miveren.Globals.Leads.ServiceContracts/2008/04")> ByVal LeadID As Long) As <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://Miveren.Globals.Leads.ServiceContracts/2008/04")> String
            ' Same Invoke call as the wrapped operations; the bare layout comes entirely from the
            ' attributes on this method.
            Dim results() As Object = Me.Invoke("GetAssignedDealer", New Object() {LeadID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAssignedDealer(ByVal LeadID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAssignedDealer", New Object() {LeadID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the string reply of a finished BeginGetAssignedDealer call.
        ''' </summary>
        Public Function EndGetAssignedDealer(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetAssignedDealerAsync(ByVal LeadID As Long)
            Me.GetAssignedDealerAsync(LeadID, Nothing)
        End Sub
        
        ''' <summary>
        ''' The async form keeps the bare layout, because InvokeAsync looks up this method's
        ''' attributes by the name passed.
        ''' </summary>
        Public Overloads Sub GetAssignedDealerAsync(ByVal LeadID As Long, ByVal userState As Object)
            If (Me.GetAssignedDealerOperationCompleted Is Nothing) Then
                Me.GetAssignedDealerOperationCompleted = AddressOf Me.OnGetAssignedDealerOperationCompleted
            End If
            Me.InvokeAsync("GetAssignedDealer", New Object() {LeadID}, Me.GetAssignedDealerOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetAssignedDealerCompleted with the string result when a handler is attached.
        ''' </summary>
        Private Sub OnGetAssignedDealerOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAssignedDealerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAssignedDealerCompleted(Me, New GetAssignedDealerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends an empty request and returns nothing; success shows only as the absence of an
        ''' exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/ProcessLeads", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ProcessLeads()
            ' New Object(-1) {} is a zero-length array: the upper bound -1 means no elements,
            ' which matches the empty parameter list.
            Me.Invoke("ProcessLeads", New Object(-1) {})
        End Sub
        
        Public Function BeginProcessLeads(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form with no operation arguments, only callback and state.
            Return Me.BeginInvoke("ProcessLeads", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Sub EndProcessLeads(ByVal asyncResult As System.IAsyncResult)
            ' Has no result to return, but it is where a failed request's exception is rethrown,
            ' so call it to learn whether the call worked.
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub ProcessLeadsAsync()
            Me.ProcessLeadsAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the parameterless request under userState.
        ''' </summary>
        Public Overloads Sub ProcessLeadsAsync(ByVal userState As Object)
            If (Me.ProcessLeadsOperationCompleted Is Nothing) Then
                Me.ProcessLeadsOperationCompleted = AddressOf Me.OnProcessLeadsOperationCompleted
            End If
            Me.InvokeAsync("ProcessLeads", New Object(-1) {}, Me.ProcessLeadsOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessLeadsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessLeadsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Uses the framework's AsyncCompletedEventArgs, because there are no results to
                ' carry; invokeArgs.Results is not read.
                RaiseEvent ProcessLeadsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one Byte serverID and returns the Boolean in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/ProcessNextLead", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessNextLead(ByVal serverID As Byte) As Boolean
            ' The Byte is sent as an XML unsignedByte, so only values 0 to 255 are possible.
            Dim results() As Object = Me.Invoke("ProcessNextLead", New Object() {serverID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginProcessNextLead(ByVal serverID As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ProcessNextLead", New Object() {serverID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Boolean from a finished BeginProcessNextLead call, or rethrows its failure.
        ''' </summary>
        Public Function EndProcessNextLead(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ProcessNextLeadAsync(ByVal serverID As Byte)
            Me.ProcessNextLeadAsync(serverID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the request; ProcessNextLeadCompleted later carries the Boolean.
        ''' </summary>
        Public Overloads Sub ProcessNextLeadAsync(ByVal serverID As Byte, ByVal userState As Object)
            If (Me.ProcessNextLeadOperationCompleted Is Nothing) Then
                Me.ProcessNextLeadOperationCompleted = AddressOf Me.OnProcessNextLeadOperationCompleted
            End If
            Me.InvokeAsync("ProcessNextLead", New Object() {serverID}, Me.ProcessNextLeadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ProcessNextLeadCompleted with typed args only when subscribed.
        ''' </summary>
        Private Sub OnProcessNextLeadOperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessNextLeadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessNextLeadCompleted(Me, New ProcessNextLeadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same LeadID and ServerID pair as GetLeadInfo, but returns a plain string
        ''' instead of a LeadInfo.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetAppraisalForLead", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAppraisalForLead(ByVal LeadID As Long, ByVal ServerID As Byte) As String
            ' Arguments go out in signature order, LeadID then ServerID.
            Dim results() As Object = Me.Invoke("GetAppraisalForLead", New Object() {LeadID, ServerID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAppraisalForLead(ByVal LeadID As Long, ByVal ServerID As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAppraisalForLead", New Object() {LeadID, ServerID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the string reply once BeginGetAppraisalForLead's request has finished.
        ''' </summary>
        Public Function EndGetAppraisalForLead(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetAppraisalForLeadAsync(ByVal LeadID As Long, ByVal ServerID As Byte)
            Me.GetAppraisalForLeadAsync(LeadID, ServerID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Result comes through GetAppraisalForLeadCompleted on the context captured at this call.
        ''' </summary>
        Public Overloads Sub GetAppraisalForLeadAsync(ByVal LeadID As Long, ByVal ServerID As Byte, ByVal userState As Object)
            If (Me.GetAppraisalForLeadOperationCompleted Is Nothing) Then
                Me.GetAppraisalForLeadOperationCompleted = AddressOf Me.OnGetAppraisalForLeadOperationCompleted
            End If
            Me.InvokeAsync("GetAppraisalForLead", New Object() {LeadID, ServerID}, Me.GetAppraisalForLeadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the raw completion in GetAppraisalForLeadCompletedEventArgs before raising the
        ''' event.
        ''' </summary>
        Private Sub OnGetAppraisalForLeadOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAppraisalForLeadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAppraisalForLeadCompleted(Me, New GetAppraisalForLeadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Another parameterless operation with no result, shaped like ProcessLeads; only an
        ''' exception reports failure.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/ProcessLeadDisposition", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ProcessLeadDisposition()
            ' The empty array matches the operation's empty parameter list.
            Me.Invoke("ProcessLeadDisposition", New Object(-1) {})
        End Sub
        
        Public Function BeginProcessLeadDisposition(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ProcessLeadDisposition", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Sub EndProcessLeadDisposition(ByVal asyncResult As System.IAsyncResult)
            ' Nothing is returned, but any fault from the request is rethrown here.
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub ProcessLeadDispositionAsync()
            Me.ProcessLeadDispositionAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the request under userState; ProcessLeadDispositionCompleted reports the outcome.
        ''' </summary>
        Public Overloads Sub ProcessLeadDispositionAsync(ByVal userState As Object)
            If (Me.ProcessLeadDispositionOperationCompleted Is Nothing) Then
                Me.ProcessLeadDispositionOperationCompleted = AddressOf Me.OnProcessLeadDispositionOperationCompleted
            End If
            Me.InvokeAsync("ProcessLeadDisposition", New Object(-1) {}, Me.ProcessLeadDispositionOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessLeadDispositionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ProcessLeadDispositionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No results exist, so only error, cancellation and userState are passed on.
                RaiseEvent ProcessLeadDispositionCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a LeadInfo read from the same element namespace as GetLeadInfo's result, but it
        ''' takes dealerID and leadGUID as strings in addition to leadID and serverID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetLeadInsight", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLeadInsight(ByVal dealerID As String, ByVal leadID As Long, ByVal serverID As Byte, ByVal leadGUID As String) As <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04")> LeadInfo
            ' The four values go out in signature order; dealerID and leadGUID are both Strings,
            ' so swapping them would still compile.
            Dim results() As Object = Me.Invoke("GetLeadInsight", New Object() {dealerID, leadID, serverID, leadGUID})
            Return CType(results(0),LeadInfo)
        End Function
        
        Public Function BeginGetLeadInsight(ByVal dealerID As String, ByVal leadID As Long, ByVal serverID As Byte, ByVal leadGUID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLeadInsight", New Object() {dealerID, leadID, serverID, leadGUID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the LeadInfo from a finished BeginGetLeadInsight call, or rethrows its error.
        ''' </summary>
        Public Function EndGetLeadInsight(ByVal asyncResult As System.IAsyncResult) As LeadInfo
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),LeadInfo)
        End Function
        
        Public Overloads Sub GetLeadInsightAsync(ByVal dealerID As String, ByVal leadID As Long, ByVal serverID As Byte, ByVal leadGUID As String)
            Me.GetLeadInsightAsync(dealerID, leadID, serverID, leadGUID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the four-value request and returns at once.
        ''' </summary>
        Public Overloads Sub GetLeadInsightAsync(ByVal dealerID As String, ByVal leadID As Long, ByVal serverID As Byte, ByVal leadGUID As String, ByVal userState As Object)
            If (Me.GetLeadInsightOperationCompleted Is Nothing) Then
                Me.GetLeadInsightOperationCompleted = AddressOf Me.OnGetLeadInsightOperationCompleted
            End If
            Me.InvokeAsync("GetLeadInsight", New Object() {dealerID, leadID, serverID, leadGUID}, Me.GetLeadInsightOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetLeadInsightCompleted with the LeadInfo result when a handler is attached.
        ''' </summary>
        Private Sub OnGetLeadInsightOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLeadInsightCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLeadInsightCompleted(Me, New GetLeadInsightCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a zipCode string and a Decimal lowPrice and returns an Integer from the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetTaxSavings", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTaxSavings(ByVal zipCode As String, ByVal lowPrice As Decimal) As Integer
            ' lowPrice goes out as an XML decimal, so its decimal fraction is kept.
            Dim results() As Object = Me.Invoke("GetTaxSavings", New Object() {zipCode, lowPrice})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginGetTaxSavings(ByVal zipCode As String, ByVal lowPrice As Decimal, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTaxSavings", New Object() {zipCode, lowPrice}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The reply's boxed Integer is unboxed at index 0.
        ''' </summary>
        Public Function EndGetTaxSavings(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GetTaxSavingsAsync(ByVal zipCode As String, ByVal lowPrice As Decimal)
            Me.GetTaxSavingsAsync(zipCode, lowPrice, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Integer result arrives later through GetTaxSavingsCompleted.
        ''' </summary>
        Public Overloads Sub GetTaxSavingsAsync(ByVal zipCode As String, ByVal lowPrice As Decimal, ByVal userState As Object)
            If (Me.GetTaxSavingsOperationCompleted Is Nothing) Then
                Me.GetTaxSavingsOperationCompleted = AddressOf Me.OnGetTaxSavingsOperationCompleted
            End If
            Me.InvokeAsync("GetTaxSavings", New Object() {zipCode, lowPrice}, Me.GetTaxSavingsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetTaxSavingsCompleted only when subscribed; otherwise the result is discarded.
        ''' </summary>
        Private Sub OnGetTaxSavingsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTaxSavingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTaxSavingsCompleted(Me, New GetTaxSavingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes leadGUID as a System.Guid, while GetLeadInsight takes its leadGUID as a String, so
        ''' callers convert differently for the two. distribID is a Long. Returns a string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetLeadInsightLink", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLeadInsightLink(ByVal dealerID As String, ByVal distribID As Long, ByVal leadGUID As System.Guid) As String
            ' dealerID, distribID and leadGUID are serialized in that order.
            Dim results() As Object = Me.Invoke("GetLeadInsightLink", New Object() {dealerID, distribID, leadGUID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetLeadInsightLink(ByVal dealerID As String, ByVal distribID As Long, ByVal leadGUID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLeadInsightLink", New Object() {dealerID, distribID, leadGUID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the string reply of a finished BeginGetLeadInsightLink call.
        ''' </summary>
        Public Function EndGetLeadInsightLink(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetLeadInsightLinkAsync(ByVal dealerID As String, ByVal distribID As Long, ByVal leadGUID As System.Guid)
            Me.GetLeadInsightLinkAsync(dealerID, distribID, leadGUID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the three-value request under userState.
        ''' </summary>
        Public Overloads Sub GetLeadInsightLinkAsync(ByVal dealerID As String, ByVal distribID As Long, ByVal leadGUID As System.Guid, ByVal userState As Object)
            If (Me.GetLeadInsightLinkOperationCompleted Is Nothing) Then
                Me.GetLeadInsightLinkOperationCompleted = AddressOf Me.OnGetLeadInsightLinkOperationCompleted
            End If
            Me.InvokeAsync("GetLeadInsightLink", New Object() {dealerID, distribID, leadGUID}, Me.GetLeadInsightLinkOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Passes the string result to GetLeadInsightLinkCompleted when a handler exists.
        ''' </summary>
        Private Sub OnGetLeadInsightLinkOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLeadInsightLinkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLeadInsightLinkCompleted(Me, New GetLeadInsightLinkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends an Integer LeadTypeID and returns one LeadType, read from the element namespace
        ''' named on the return attribute.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetLeadTypeByLeadTypeID", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLeadTypeByLeadTypeID(ByVal LeadTypeID As Integer) As <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04")> LeadType
            ' The single Integer is sent as the wrapped request's only element.
            Dim results() As Object = Me.Invoke("GetLeadTypeByLeadTypeID", New Object() {LeadTypeID})
            Return CType(results(0),LeadType)
        End Function
        
        Public Function BeginGetLeadTypeByLeadTypeID(ByVal LeadTypeID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLeadTypeByLeadTypeID", New Object() {LeadTypeID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the LeadType from a finished BeginGetLeadTypeByLeadTypeID call.
        ''' </summary>
        Public Function EndGetLeadTypeByLeadTypeID(ByVal asyncResult As System.IAsyncResult) As LeadType
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),LeadType)
        End Function
        
        Public Overloads Sub GetLeadTypeByLeadTypeIDAsync(ByVal LeadTypeID As Integer)
            Me.GetLeadTypeByLeadTypeIDAsync(LeadTypeID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the request; the LeadType arrives through GetLeadTypeByLeadTypeIDCompleted.
        ''' </summary>
        Public Overloads Sub GetLeadTypeByLeadTypeIDAsync(ByVal LeadTypeID As Integer, ByVal userState As Object)
            If (Me.GetLeadTypeByLeadTypeIDOperationCompleted Is Nothing) Then
                Me.GetLeadTypeByLeadTypeIDOperationCompleted = AddressOf Me.OnGetLeadTypeByLeadTypeIDOperationCompleted
            End If
            Me.InvokeAsync("GetLeadTypeByLeadTypeID", New Object() {LeadTypeID}, Me.GetLeadTypeByLeadTypeIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds typed args around the raw LeadType result before raising the event.
        ''' </summary>
        Private Sub OnGetLeadTypeByLeadTypeIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLeadTypeByLeadTypeIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLeadTypeByLeadTypeIDCompleted(Me, New GetLeadTypeByLeadTypeIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAP action, the request wrapper namespace and the SurveyInfo element namespace do
        ''' not all share one namespace path here. Each must match the service separately, so change
        ''' them one by one, not together. Returns a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Miveren.Globals.Leads.ServiceContracts/2013/02/SaveSurveyInfo", RequestNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", ResponseNamespace:="http://Miveren.Globals.Leads.ServiceContracts/2008/04", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveSurveyInfo(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2013/02")> ByVal SurveyInfo As SurveyInfo) As Boolean
            ' The SurveyInfo object becomes the single wrapped parameter.
            Dim results() As Object = Me.Invoke("SaveSurveyInfo", New Object() {SurveyInfo})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginSaveSurveyInfo(ByVal SurveyInfo As SurveyInfo, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveSurveyInfo", New Object() {SurveyInfo}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Boolean reply of a finished BeginSaveSurveyInfo call, or rethrows its
        ''' failure.
        ''' </summary>
        Public Function EndSaveSurveyInfo(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveSurveyInfoAsync(ByVal SurveyInfo As SurveyInfo)
            Me.SaveSurveyInfoAsync(SurveyInfo, Nothing)
        End Sub
        
        ''' <summary>
        ''' Keep the SurveyInfo unchanged until the completion event fires, since the request is
        ''' written after this method returns.
        ''' </summary>
        Public Overloads Sub SaveSurveyInfoAsync(ByVal SurveyInfo As SurveyInfo, ByVal userState As Object)
            If (Me.SaveSurveyInfoOperationCompleted Is Nothing) Then
                Me.SaveSurveyInfoOperationCompleted = AddressOf Me.OnSaveSurveyInfoOperationCompleted
            End If
            Me.InvokeAsync("SaveSurveyInfo", New Object() {SurveyInfo}, Me.SaveSurveyInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SaveSurveyInfoCompleted with the Boolean result when a handler is attached.
        ''' </summary>
        Private Sub OnSaveSurveyInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveSurveyInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveSurveyInfoCompleted(Me, New SaveSurveyInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Makes the base cancellation callable from outside this class. Pass the same userState
        ''' given to an Async method; the matching pending call then completes with Cancelled set in
        ''' its event args.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string, so a bad
            ' address fails here instead of returning False.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port is the explicit port or else the scheme's default, so an address without a port
            ' never passes for http (80) or https (443).
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Handler signature for GetLeadInfoCompleted; sender is the LeadManager instance that started
    ''' the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetLeadInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetLeadInfoCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for SaveLeadInfoCompleted; the typed args carry the Long the service
    ''' returned.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub SaveLeadInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SaveLeadInfoCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for GetADFLeadCompleted, whose args carry the string reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetADFLeadCompletedEventHandler(ByVal sender As Object, ByVal e As GetADFLeadCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for GetTradeViewsCompleted, whose args carry the TradeView array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetTradeViewsCompletedEventHandler(ByVal sender As Object, ByVal e As GetTradeViewsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetCustomParamByDealerCDCompletedEventHandler(ByVal sender As Object, ByVal e As GetCustomParamByDealerCDCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetCustomParamByProfileIDCompletedEventHandler(ByVal sender As Object, ByVal e As GetCustomParamByProfileIDCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetVYTCustomParamByVYTIDCompletedEventHandler(ByVal sender As Object, ByVal e As GetVYTCustomParamByVYTIDCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetVYTCustomParamServicesByLeadIDCompletedEventHandler(ByVal sender As Object, ByVal e As GetVYTCustomParamServicesByLeadIDCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub SaveVYTCustomParamInfosCompletedEventHandler(ByVal sender As Object, ByVal e As SaveVYTCustomParamInfosCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for GetAssignedDealerCompleted, used by the bare-style operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetAssignedDealerCompletedEventHandler(ByVal sender As Object, ByVal e As GetAssignedDealerCompletedEventArgs)
    
    ''' <summary>
    ''' Takes the framework's AsyncCompletedEventArgs instead of a custom args type, because
    ''' ProcessLeads has no result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub ProcessLeadsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub ProcessNextLeadCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessNextLeadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetAppraisalForLeadCompletedEventHandler(ByVal sender As Object, ByVal e As GetAppraisalForLeadCompletedEventArgs)
    
    ''' <summary>
    ''' Like the ProcessLeads handler, it uses plain AsyncCompletedEventArgs because
    ''' ProcessLeadDisposition returns nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub ProcessLeadDispositionCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetLeadInsightCompletedEventHandler(ByVal sender As Object, ByVal e As GetLeadInsightCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for GetTaxSavingsCompleted, whose args carry the Integer result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetTaxSavingsCompletedEventHandler(ByVal sender As Object, ByVal e As GetTaxSavingsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetLeadInsightLinkCompletedEventHandler(ByVal sender As Object, ByVal e As GetLeadInsightLinkCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetLeadTypeByLeadTypeIDCompletedEventHandler(ByVal sender As Object, ByVal e As GetLeadTypeByLeadTypeIDCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for SaveSurveyInfoCompleted, whose args carry the Boolean result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub SaveSurveyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SaveSurveyInfoCompletedEventArgs)
    
End Namespace
