' Calls one remote SOAP operation that fetches a sales lead by an integer transaction id, and maps
' the XML reply onto a tree of plain property classes. SalesLead offers three ways to make the
' call: blocking GetSalesLead, the Begin/End pair, and GetSalesLeadAsync. The async reply returns
' through OnGetSalesLeadOperationCompleted as a GetSalesLeadCompleted event carrying
' GetSalesLeadCompletedEventArgs. The constructor reads the endpoint from application settings and
' turns on default credentials for a localhost endpoint; the shadowed Url and
' UseDefaultCredentials properties share a flag so that this automatic choice is undone when the
' endpoint moves away from localhost, while an explicit setting is kept. The reply is a
' ProcessSalesLead whose ApplicationArea branch holds the routing data and whose DataArea branch
' holds the lead.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace StarLead
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SalesLeadSoap", [Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class SalesLead
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' This delegate is created on the first async call and reused after that. InvokeAsync
        ''' invokes it through the synchronization context captured when the call started, so
        ''' a call started on the UI thread completes on that thread.
        ''' </summary>
        Private GetSalesLeadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials are the constructor's automatic choice for a
        ''' localhost endpoint; it becomes true once UseDefaultCredentials is assigned through this
        ''' class, or at construction when the endpoint is not local. The Url setter reverts the
        ''' credentials only while this is false.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The settings value passes through the shadowed Url setter below, which compares it
            ' against whatever URL the base class held before.
            Me.Url = My.MySettings.Default.PelveVel_StarLead_SalesLead
            ' A localhost endpoint on port 1024 or above gets the current user's default
            ' credentials without the caller asking for them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Order matters: the assignment above went through the shadowed
                ' UseDefaultCredentials setter, which marked the choice as explicit, and this line
                ' clears that mark so that a later move to a remote Url can switch the credentials
                ' back off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Any other endpoint is marked explicit from the start, so later Url changes never
                ' alter UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows, not Overrides: the credential bookkeeping runs only when the property is
        ''' reached through a SalesLead-typed reference, while code holding the object as its base
        ''' type sets the URL without it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Reverts the automatic credentials only when all three conditions hold: the
                ' current URL is local, credentials were never set explicitly, and the new URL is
                ' not local. Example: built with a localhost endpoint on port 8080 and then
                ' pointed at a remote host, UseDefaultCredentials becomes False; pointed instead
                ' at localhost port 9090, it stays True.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays false; going
                    ' through Me.UseDefaultCredentials would mark it explicit and stop future
                    ' resets.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored only after the check, because the check reads the old value from
                ' MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Every assignment, even of the value already in effect, counts as an explicit choice and
        ''' keeps the Url setter from changing credentials afterwards. It is shadowed like Url, so
        ''' assigning through a base-typed reference skips the flag.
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
        
        '''<remarks/>
        Public Event GetSalesLeadCompleted As GetSalesLeadCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.openapplications.org/star/GetSalesLead", RequestNamespace:="http://www.openapplications.org/star", ResponseNamespace:="http://www.openapplications.org/star", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSalesLead(ByVal _transId As Integer) As <System.Xml.Serialization.XmlElementAttribute("ProcessSalesLead")> ProcessSalesLead
            ' Blocks until the reply arrives. The first argument must equal this method's name,
            ' because the base class finds the SOAP metadata from the attribute above by that
            ' name; the Object array carries the parameters in declaration order. A SOAP fault or
            ' a transport failure comes out of this call as an exception, not as a result.
            Dim results() As Object = Me.Invoke("GetSalesLead", New Object() {_transId})
            ' The single return value is at index 0; a Nothing element comes back as Nothing, and
            ' an element of another type throws InvalidCastException.
            Return CType(results(0),ProcessSalesLead)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSalesLead(ByVal _transId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking; callback and asyncState pass through
            ' unchanged, and the IAsyncResult returned must later go to EndGetSalesLead to obtain
            ' the reply or the failure.
            Return Me.BeginInvoke("GetSalesLead", New Object() {_transId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSalesLead(ByVal asyncResult As System.IAsyncResult) As <System.Xml.Serialization.XmlElementAttribute("ProcessSalesLead")> ProcessSalesLead
            ' Waits if the request is still running, then throws any failure captured during the
            ' call, so errors from a BeginGetSalesLead call appear here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ProcessSalesLead)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSalesLeadAsync(ByVal _transId As Integer)
            ' With Nothing as userState, this call cannot be told apart from others started the
            ' same way, either in CancelAsync or in the completion event.
            Me.GetSalesLeadAsync(_transId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSalesLeadAsync(ByVal _transId As Integer, ByVal userState As Object)
            If (Me.GetSalesLeadOperationCompleted Is Nothing) Then
                Me.GetSalesLeadOperationCompleted = AddressOf Me.OnGetSalesLeadOperationCompleted
            End If
            ' Returns at once; when the request ends, the base class calls the delegate with an
            ' InvokeCompletedEventArgs holding Results, Error, Cancelled and the userState given
            ' here.
            Me.InvokeAsync("GetSalesLead", New Object() {_transId}, Me.GetSalesLeadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the untyped callback into the typed event: its four parts are repackaged so
        ''' handlers read a ProcessSalesLead through Result instead of indexing an Object array.
        ''' </summary>
        Private Sub OnGetSalesLeadOperationCompleted(ByVal arg As Object)
            ' GetSalesLeadCompletedEvent is the hidden delegate field VB creates for the event;
            ' with no handler attached, the reply and any error are dropped without notice.
            If (Not (Me.GetSalesLeadCompletedEvent) Is Nothing) Then
                ' The cast holds for calls started by GetSalesLeadAsync, the one place in this
                ' class that registers this callback.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Sender is this proxy, so a handler shared by several proxies can tell which one
                ' finished.
                RaiseEvent GetSalesLeadCompleted(Me, New GetSalesLeadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The base CancelAsync is Protected, and this Shadows makes it public; it cancels the
            ' pending GetSalesLeadAsync call started with the same userState.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' An unset URL counts as not local, so it never triggers the credential logic.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that System.Uri cannot read as an absolute URI throws UriFormatException
            ' here, and the exception leaves the constructor or the Url setter that called this.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' A URL without an explicit port reports its scheme's default, so plain http to
            ' localhost gives port 80 and counts as not local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class ProcessSalesLead
        
        ''' <summary>
        ''' Routing block of the message: sender, creation time and destination. It and DataArea are
        ''' child elements of the root, whose name comes from the XmlElement attribute on
        ''' GetSalesLead's return value.
        ''' </summary>
        Private applicationAreaField As ApplicationAreaNode
        
        ''' <summary>
        ''' The lead itself sits below here, at DataArea.SalesLead.Header and
        ''' DataArea.SalesLead.Detail.
        ''' </summary>
        Private dataAreaField As DataAreaNode
        
        ''' <summary>
        ''' With XmlAttribute on its property, this becomes an attribute of the root element, not a
        ''' child element; release below is handled the same way, and both keep the lower-case
        ''' property names as their XML names.
        ''' </summary>
        Private revisionField As String
        
        Private releaseField As String
        
        '''<remarks/>
        Public Property ApplicationArea() As ApplicationAreaNode
            Get
                Return Me.applicationAreaField
            End Get
            Set
                Me.applicationAreaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DataArea() As DataAreaNode
            Get
                Return Me.dataAreaField
            End Get
            Set
                Me.dataAreaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property revision() As String
            Get
                Return Me.revisionField
            End Get
            Set
                Me.revisionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property release() As String
            Get
                Return Me.releaseField
            End Get
            Set
                Me.releaseField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class ApplicationAreaNode
        
        ''' <summary>
        ''' Who sent the message; each of its six values is a plain string.
        ''' </summary>
        Private senderField As SenderNode
        
        ''' <summary>
        ''' Timestamp kept as the text received; nothing in these classes parses or validates it.
        ''' </summary>
        Private creationDateTimeField As String
        
        ''' <summary>
        ''' Where the message is addressed, as a name code and a URI string.
        ''' </summary>
        Private destinationField As DestinationNode
        
        '''<remarks/>
        Public Property Sender() As SenderNode
            Get
                Return Me.senderField
            End Get
            Set
                Me.senderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CreationDateTime() As String
            Get
                Return Me.creationDateTimeField
            End Get
            Set
                Me.creationDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Destination() As DestinationNode
            Get
                Return Me.destinationField
            End Get
            Set
                Me.destinationField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class SenderNode
        
        Private logicalIdField As String
        
        Private componentField As String
        
        Private taskField As String
        
        Private creatorNameCodeField As String
        
        ''' <summary>
        ''' The serializer matches the element by this exact property name, so renaming
        ''' SendorNameCode would stop the value from being read.
        ''' </summary>
        Private sendorNameCodeField As String
        
        ''' <summary>
        ''' A string element missing from the reply is never assigned, so its field stays Nothing;
        ''' this holds for every string property in these classes.
        ''' </summary>
        Private referenceIdField As String
        
        '''<remarks/>
        Public Property LogicalId() As String
            Get
                Return Me.logicalIdField
            End Get
            Set
                Me.logicalIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Component() As String
            Get
                Return Me.componentField
            End Get
            Set
                Me.componentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Task() As String
            Get
                Return Me.taskField
            End Get
            Set
                Me.taskField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CreatorNameCode() As String
            Get
                Return Me.creatorNameCodeField
            End Get
            Set
                Me.creatorNameCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SendorNameCode() As String
            Get
                Return Me.sendorNameCodeField
            End Get
            Set
                Me.sendorNameCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReferenceId() As String
            Get
                Return Me.referenceIdField
            End Get
            Set
                Me.referenceIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class OptionNode
        
        ''' <summary>
        ''' One option name; a vehicle carries any number of these through SalesVehicleNode.Option.
        ''' </summary>
        Private optionNameField As String
        
        '''<remarks/>
        Public Property OptionName() As String
            Get
                Return Me.optionNameField
            End Get
            Set
                Me.optionNameField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class SalesVehicleNode
        
        Private makeField As String
        
        Private modelField As String
        
        Private modelDescriptionField As String
        
        ''' <summary>
        ''' Year kept as text, so no numeric range is enforced.
        ''' </summary>
        Private modelYearField As String
        
        Private seriesCodeField As String
        
        Private seriesNameField As String
        
        ''' <summary>
        ''' The XmlElement attribute on the property maps each Option child directly to one array
        ''' entry, in document order, with no wrapping list element; the name is bracketed in VB
        ''' only because Option is a keyword.
        ''' </summary>
        Private optionField() As OptionNode
        
        '''<remarks/>
        Public Property Make() As String
            Get
                Return Me.makeField
            End Get
            Set
                Me.makeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Model() As String
            Get
                Return Me.modelField
            End Get
            Set
                Me.modelField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ModelDescription() As String
            Get
                Return Me.modelDescriptionField
            End Get
            Set
                Me.modelDescriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ModelYear() As String
            Get
                Return Me.modelYearField
            End Get
            Set
                Me.modelYearField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SeriesCode() As String
            Get
                Return Me.seriesCodeField
            End Get
            Set
                Me.seriesCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SeriesName() As String
            Get
                Return Me.seriesNameField
            End Get
            Set
                Me.seriesNameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Option")>  _
        Public Property [Option]() As OptionNode()
            Get
                ' Returns the stored array itself, not a copy.
                Return Me.optionField
            End Get
            Set
                Me.optionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class DetailNode
        
        ''' <summary>
        ''' Lead status as sent, with no fixed set of values enforced here.
        ''' </summary>
        Private leadStatusField As String
        
        ''' <summary>
        ''' Vehicle details with its option list; distinct from the prospect's OwnedVehicle, which
        ''' uses a different type.
        ''' </summary>
        Private salesVehicleField As SalesVehicleNode
        
        '''<remarks/>
        Public Property LeadStatus() As String
            Get
                Return Me.leadStatusField
            End Get
            Set
                Me.leadStatusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SalesVehicle() As SalesVehicleNode
            Get
                Return Me.salesVehicleField
            End Get
            Set
                Me.salesVehicleField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class SalesContactNode
        
        ''' <summary>
        ''' E-mail kept as a plain string; ContactNode has its own separate e-mail field.
        ''' </summary>
        Private eMailAddressField As String
        
        '''<remarks/>
        Public Property EMailAddress() As String
            Get
                Return Me.eMailAddressField
            End Get
            Set
                Me.eMailAddressField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class DealerNode
        
        ''' <summary>
        ''' Party identifier kept as text; IndividualProspectNode has a field of the same name, and
        ''' the two are separate values.
        ''' </summary>
        Private partyIdField As String
        
        Private dealerNameField As String
        
        ''' <summary>
        ''' Nested element holding only an e-mail address.
        ''' </summary>
        Private salesContactField As SalesContactNode
        
        '''<remarks/>
        Public Property PartyId() As String
            Get
                Return Me.partyIdField
            End Get
            Set
                Me.partyIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DealerName() As String
            Get
                Return Me.dealerNameField
            End Get
            Set
                Me.dealerNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SalesContact() As SalesContactNode
            Get
                Return Me.salesContactField
            End Get
            Set
                Me.salesContactField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class CurrentMileageElementWithAttrib
        
        ''' <summary>
        ''' XmlAttribute makes uom an attribute of the CurrentMileage element, and XmlText makes
        ''' Value its text content: &lt;CurrentMileage uom="X"&gt;42000&lt;/CurrentMileage&gt;
        ''' yields uom "X" and Value "42000", both strings, so the number is not parsed.
        ''' </summary>
        Private uomField As String
        
        Private valueField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property uom() As String
            Get
                Return Me.uomField
            End Get
            Set
                Me.uomField = value
            End Set
        End Property
        
        '''<remarks/>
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
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class OwnedVehicleNode
        
        Private makeField As String
        
        Private modelDescriptionField As String
        
        Private modelYearField As String
        
        ''' <summary>
        ''' Trade-in indicator kept as the raw text received, not converted to a Boolean.
        ''' </summary>
        Private tradeInIndField As String
        
        ''' <summary>
        ''' Mileage with its unit attribute; see CurrentMileageElementWithAttrib.
        ''' </summary>
        Private currentMileageField As CurrentMileageElementWithAttrib
        
        '''<remarks/>
        Public Property Make() As String
            Get
                Return Me.makeField
            End Get
            Set
                Me.makeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ModelDescription() As String
            Get
                Return Me.modelDescriptionField
            End Get
            Set
                Me.modelDescriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ModelYear() As String
            Get
                Return Me.modelYearField
            End Get
            Set
                Me.modelYearField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TradeInInd() As String
            Get
                Return Me.tradeInIndField
            End Get
            Set
                Me.tradeInIndField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CurrentMileage() As CurrentMileageElementWithAttrib
            Get
                Return Me.currentMileageField
            End Get
            Set
                Me.currentMileageField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class TelephoneElementWithAttrib
        
        ''' <summary>
        ''' Same attribute-plus-text layout as the mileage type: desc is an attribute of the
        ''' Telephone element and Value is its text.
        ''' </summary>
        Private descField As String
        
        Private valueField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property desc() As String
            Get
                Return Me.descField
            End Get
            Set
                Me.descField = value
            End Set
        End Property
        
        '''<remarks/>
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
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class ContactNode
        
        ''' <summary>
        ''' A single Telephone element with its desc attribute; the property type is not an array.
        ''' </summary>
        Private telephoneField As TelephoneElementWithAttrib
        
        Private eMailAddressField As String
        
        '''<remarks/>
        Public Property Telephone() As TelephoneElementWithAttrib
            Get
                Return Me.telephoneField
            End Get
            Set
                Me.telephoneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EMailAddress() As String
            Get
                Return Me.eMailAddressField
            End Get
            Set
                Me.eMailAddressField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class AddressNode
        
        ''' <summary>
        ''' Postal address parts, each a plain string with no format checks.
        ''' </summary>
        Private addressLineField As String
        
        Private cityField As String
        
        Private stateField As String
        
        Private postalCodeField As String
        
        '''<remarks/>
        Public Property AddressLine() As String
            Get
                Return Me.addressLineField
            End Get
            Set
                Me.addressLineField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property State() As String
            Get
                Return Me.stateField
            End Get
            Set
                Me.stateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PostalCode() As String
            Get
                Return Me.postalCodeField
            End Get
            Set
                Me.postalCodeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class PersonNameNode
        
        ''' <summary>
        ''' Given and family name as separate strings.
        ''' </summary>
        Private givenNameField As String
        
        Private familyNameField As String
        
        '''<remarks/>
        Public Property GivenName() As String
            Get
                Return Me.givenNameField
            End Get
            Set
                Me.givenNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FamilyName() As String
            Get
                Return Me.familyNameField
            End Get
            Set
                Me.familyNameField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class IndividualProspectNode
        
        Private partyIdField As String
        
        ''' <summary>
        ''' Prospect details are grouped into separate nested elements for name, address, contact
        ''' and currently owned vehicle.
        ''' </summary>
        Private personNameField As PersonNameNode
        
        Private addressField As AddressNode
        
        Private contactField As ContactNode
        
        Private ownedVehicleField As OwnedVehicleNode
        
        '''<remarks/>
        Public Property PartyId() As String
            Get
                Return Me.partyIdField
            End Get
            Set
                Me.partyIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PersonName() As PersonNameNode
            Get
                Return Me.personNameField
            End Get
            Set
                Me.personNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Address() As AddressNode
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Contact() As ContactNode
            Get
                Return Me.contactField
            End Get
            Set
                Me.contactField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OwnedVehicle() As OwnedVehicleNode
            Get
                Return Me.ownedVehicleField
            End Get
            Set
                Me.ownedVehicleField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class HeaderNode
        
        ''' <summary>
        ''' Document timestamp and identifier stay text; DocumentDateTime is separate from
        ''' ApplicationArea.CreationDateTime, and nothing here compares them.
        ''' </summary>
        Private documentDateTimeField As String
        
        Private documentIdField As String
        
        Private leadSourceField As String
        
        ''' <summary>
        ''' The prospect and the dealer sit side by side under the header, with CustomerComments
        ''' last.
        ''' </summary>
        Private individualProspectField As IndividualProspectNode
        
        Private dealerField As DealerNode
        
        Private customerCommentsField As String
        
        '''<remarks/>
        Public Property DocumentDateTime() As String
            Get
                Return Me.documentDateTimeField
            End Get
            Set
                Me.documentDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DocumentId() As String
            Get
                Return Me.documentIdField
            End Get
            Set
                Me.documentIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LeadSource() As String
            Get
                Return Me.leadSourceField
            End Get
            Set
                Me.leadSourceField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IndividualProspect() As IndividualProspectNode
            Get
                Return Me.individualProspectField
            End Get
            Set
                Me.individualProspectField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Dealer() As DealerNode
            Get
                Return Me.dealerField
            End Get
            Set
                Me.dealerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CustomerComments() As String
            Get
                Return Me.customerCommentsField
            End Get
            Set
                Me.customerCommentsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class SalesLeadNode
        
        ''' <summary>
        ''' Header carries the parties and the lead source; Detail carries the status and the
        ''' vehicle.
        ''' </summary>
        Private headerField As HeaderNode
        
        Private detailField As DetailNode
        
        '''<remarks/>
        Public Property Header() As HeaderNode
            Get
                Return Me.headerField
            End Get
            Set
                Me.headerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Detail() As DetailNode
            Get
                Return Me.detailField
            End Get
            Set
                Me.detailField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class DataAreaNode
        
        ''' <summary>
        ''' Process is a plain string element alongside the SalesLead branch.
        ''' </summary>
        Private processField As String
        
        Private salesLeadField As SalesLeadNode
        
        '''<remarks/>
        Public Property Process() As String
            Get
                Return Me.processField
            End Get
            Set
                Me.processField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SalesLead() As SalesLeadNode
            Get
                Return Me.salesLeadField
            End Get
            Set
                Me.salesLeadField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Partial Public Class DestinationNode
        
        Private destinationNameCodeField As String
        
        ''' <summary>
        ''' Destination address kept as text; it is not parsed into a System.Uri.
        ''' </summary>
        Private destinationURIField As String
        
        '''<remarks/>
        Public Property DestinationNameCode() As String
            Get
                Return Me.destinationNameCodeField
            End Get
            Set
                Me.destinationNameCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DestinationURI() As String
            Get
                Return Me.destinationURIField
            End Get
            Set
                Me.destinationURIField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetSalesLeadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw reply array from InvokeCompletedEventArgs.Results; element 0 is the
        ''' ProcessSalesLead.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built by OnGetSalesLeadOperationCompleted from the Results, Error, Cancelled and
        ''' UserState of the finished call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ProcessSalesLead
            Get
                ' A failed or cancelled GetSalesLeadAsync call throws here instead of returning,
                ' so handlers should check Error and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ProcessSalesLead)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for SalesLead.GetSalesLeadCompleted; sender is the proxy that raised the
    ''' event, and e holds the reply or the failure.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub GetSalesLeadCompletedEventHandler(ByVal sender As Object, ByVal e As GetSalesLeadCompletedEventArgs)
    
End Namespace
