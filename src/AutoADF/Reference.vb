Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AutoADF
    
    ''' <summary>
    ''' SOAP client proxy for the GetADF call. Invoke turns the call into a document/literal
    ''' request, and the attributes here and on the method must match the service's binding name and
    ''' namespace, or the request or reply will not map.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AutoLeadSoap", [Namespace]:="http://www.miveren.com")>  _
    Public Class AutoLead
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings once, at construction. A changed
            ' setting only reaches instances created afterwards, though Url can still be
            ' reassigned on an existing instance.
            Me.Url = My.MySettings.Default.PelveVel_AutoADF_AutoLead
        End Sub
        
        ''' <summary>
        ''' With the Wrapped parameter style, the arguments travel as child elements named
        ''' intTransId and ConfCode inside a GetADF element. The SOAPAction and both namespaces must
        ''' equal the service's exactly.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.miveren.com/GetADF", RequestNamespace:="http://www.miveren.com", ResponseNamespace:="http://www.miveren.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetADF(ByVal intTransId As Integer, ByVal ConfCode As String) As <System.Xml.Serialization.XmlElementAttribute("adf")> adf
            ' Invoke blocks until the reply arrives, and a SOAP fault from the service surfaces as
            ' a SoapException. Slot 0 of the returned array holds the deserialized return value.
            Dim results() As Object = Me.Invoke("GetADF", New Object() {intTransId, ConfCode})
            ' CType passes Nothing through, so a reply without an adf element returns Nothing.
            ' Callers must check it, and then prospect, before walking down to customer or
            ' vehicle.
            Return CType(results(0),adf)
        End Function
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class adf
        ''' <summary>
        ''' The only child of the root. It stays Nothing when the reply has no prospect element.
        ''' </summary>
        Public prospect As prospect
    End Class
    
    ''' <summary>
    ''' The second vehicle and phone are written as "vehicle~" and "phone~"; XmlSerializer escapes
    ''' the "~" as _x007E_, which CleanADF removes, so both come out under their ADF names.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class prospect
        Public id As id
        ''' <summary>
        ''' Date is a value type, so an absent requestdate element leaves DateTime.MinValue rather
        ''' than Nothing.
        ''' </summary>
        Public requestdate As Date
        Public vehicle As vehicle
        <System.Xml.Serialization.XmlElementAttribute("vehicle~")> Public vehicle1 As vehicle
        Public customer As customer
        Public vendor As vendor
        Public provider As provider
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class id
        <System.Xml.Serialization.XmlAttributeAttribute()> Public sequence As String
        <System.Xml.Serialization.XmlAttributeAttribute()> Public source As String
        ''' <summary>
        ''' Attributes plus XmlText give the shape &lt;id sequence=".."
        ''' source=".."&gt;text&lt;/id&gt;. A second plain public member here would conflict with
        ''' the text node mapping.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()> Public Value As String
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class vehicle
        <System.Xml.Serialization.XmlAttributeAttribute()> Public interest As String
        <System.Xml.Serialization.XmlAttributeAttribute()> Public status As String
        Public id As id
        Public year As String
        Public make As String
        Public model As String
        Public trim As String
        Public price As price
        Public pricecomments As String
        Public comments As String
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class price
        <System.Xml.Serialization.XmlAttributeAttribute()> Public type As String
        <System.Xml.Serialization.XmlAttributeAttribute()> Public currency As String
        <System.Xml.Serialization.XmlAttributeAttribute()> Public source As String
        ''' <summary>
        ''' Value is kept as a String, so the price text is never parsed or checked as a number. The
        ''' type and currency attributes are stored exactly as received.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()> Public Value As String
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class customer
        Public contact As contact
        Public comments As String
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class contact
        ''' <summary>
        ''' XmlElement on the array makes each name a repeated sibling element, with no wrapper
        ''' element around them. When no name element is present the array stays Nothing, not empty.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("name")> Public name() As name
        Public email As String
        Public phone As phone
        <System.Xml.Serialization.XmlElementAttribute("phone~")> Public phone1 As phone
        Public address As address
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class name
        <System.Xml.Serialization.XmlAttributeAttribute()> Public part As String
        <System.Xml.Serialization.XmlTextAttribute()> Public Value As String
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class phone
        <System.Xml.Serialization.XmlAttributeAttribute()> Public type As String
        <System.Xml.Serialization.XmlAttributeAttribute()> Public time As String
        ''' <summary>
        ''' The phone number is the element's text, and type and time are its attributes. Any of the
        ''' three can be Nothing independently.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()> Public Value As String
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class address
        Public street As String
        Public city As String
        Public regioncode As String
        Public postalcode As String
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class vendor
        Public id As id
        Public vendorname As String
        Public contact As contact
    End Class
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.miveren.com")>  _
    Public Class provider
        ''' <summary>
        ''' Here name is a plain String element, unlike contact.name, which is an array of name
        ''' objects carrying a part attribute.
        ''' </summary>
        Public name As String
        Public service As String
    End Class
    
End Namespace
