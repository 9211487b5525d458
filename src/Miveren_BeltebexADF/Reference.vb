Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Miveren_BeltebexADF
    
    ''' <summary>
    ''' Client proxy for the SOAP GetADF operation. The blocking call, the Begin/End pair and the
    ''' event-based GetADFAsync all send the same one-integer request, and each returns or reports
    ''' the adf found at index 0 of the result array. The shadowed Url and UseDefaultCredentials
    ''' track whether credentials were chosen by the caller or came from a localhost address.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BelteBex-ADFSoap", [Namespace]:="http://www.miveren.com/")>  _
    Public Class BelteBexADF
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first GetADFAsync call and reused after that. The base class posts each
        ''' completion through it to OnGetADFOperationCompleted.
        ''' </summary>
        Private GetADFOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials came from a localhost Url, so the Url setter may
        ''' still clear them. Setting UseDefaultCredentials makes it true for good.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter below before the constructor
            ' decides the credential flag.
            Me.Url = My.MySettings.Default.PelveVel_Miveren_BeltebexADF_BelteBex_ADF
            ' A localhost URL on port 1024 or above turns default credentials on but leaves the
            ' flag false, so a later switch to a remote Url turns them off again. Any other URL
            ' counts as explicitly set, so later Url changes never alter credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This shadows rather than overrides the base Url. Code that holds this object as a
        ''' SoapHttpClientProtocol sets MyBase.Url directly and skips the credential check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' This tests the old MyBase.Url before it is replaced. It writes through MyBase so
                ' that the explicit flag stays false.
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
                ' Any explicit set, even to false, pins the value against later Url changes.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event GetADFCompleted As GetADFCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal with wrapped parameters: the request element is GetADF holding
        ''' intTransId, and the response is read as an element named adf in the namespace given on
        ''' the return type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.miveren.com/GetADF", RequestNamespace:="http://www.miveren.com/", ResponseNamespace:="http://www.miveren.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetADF(ByVal intTransId As Integer) As <System.Xml.Serialization.XmlElementAttribute("adf", [Namespace]:="http://www.miveren.com")> adf
            ' The operation name must match this method's name. results(0) holds the deserialized
            ' adf.
            Dim results() As Object = Me.Invoke("GetADF", New Object() {intTransId})
            Return CType(results(0),adf)
        End Function
        
        ''' <summary>
        ''' The callback and asyncState go to the base class unchanged. The IAsyncResult returned
        ''' here is what EndGetADF needs.
        ''' </summary>
        Public Function BeginGetADF(ByVal intTransId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetADF", New Object() {intTransId}, callback, asyncState)
        End Function
        
        Public Function EndGetADF(ByVal asyncResult As System.IAsyncResult) As adf
            ' EndInvoke waits for the call if it is still running and throws any error the call
            ' raised.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),adf)
        End Function
        
        Public Overloads Sub GetADFAsync(ByVal intTransId As Integer)
            ' Passes Nothing as the user state, which is also what CancelAsync must be given to
            ' target this call.
            Me.GetADFAsync(intTransId, Nothing)
        End Sub
        
        Public Overloads Sub GetADFAsync(ByVal intTransId As Integer, ByVal userState As Object)
            If (Me.GetADFOperationCompleted Is Nothing) Then
                Me.GetADFOperationCompleted = AddressOf Me.OnGetADFOperationCompleted
            End If
            ' The userState comes back in the completed event args and serves as the key
            ' CancelAsync uses. The completion is raised through the SynchronizationContext
            ' captured when this call starts.
            Me.InvokeAsync("GetADF", New Object() {intTransId}, Me.GetADFOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetADFOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the result is dropped, including any error.
            If (Not (Me.GetADFCompletedEvent) Is Nothing) Then
                ' The base class always hands this callback an InvokeCompletedEventArgs, so the
                ' cast holds.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The result, error, cancel flag and user state are passed on as they are. Only
                ' reading Result raises a stored error.
                RaiseEvent GetADFCompleted(Me, New GetADFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Give it the same userState that was passed to GetADFAsync; the call then completes with
        ''' Cancelled set.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class adf
        
        Private prospectField As Prospect
        
        ''' <summary>
        ''' Holds the single prospect of the response. Its type Prospect inherits AutoADF.prospect
        ''' and adds nothing.
        ''' </summary>
        Public Property prospect() As Prospect
            Get
                Return Me.prospectField
            End Get
            Set
                Me.prospectField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetADFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This is the array from the invocation, with the adf at index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As adf
            Get
                ' Throws a TargetInvocationException wrapping the error if the call failed, or an
                ' InvalidOperationException if it was cancelled, before results is touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),adf)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The ADF prospect of this service is the one AutoADF describes.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class Prospect
        Inherits AutoADF.prospect
    End Class
    
    ''' <summary>
    ''' Handlers receive the proxy as sender. They should read e.Error or e.Cancelled before Result,
    ''' because Result throws in either case.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetADFCompletedEventHandler(ByVal sender As Object, ByVal e As GetADFCompletedEventArgs)
    
End Namespace
