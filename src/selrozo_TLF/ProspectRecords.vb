Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace selrozo_TLF
    
    ''' <summary>
    ''' One financing arrangement, reached from OwnedVehicle.CurrentFinancing and Detail.Financing.
    ''' The XmlType namespace is the STAR namespace shared by every type in this file, and it also
    ''' qualifies the child elements written for these properties. Incoming elements in another
    ''' namespace are skipped without an error, so a namespace mismatch shows up as properties left
    ''' Nothing, not as an exception.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Financing
        
        ''' <summary>
        ''' Each private field holds exactly what its property's setter was given, with no copy,
        ''' trim or check. XmlSerializer works through the public properties, not these fields.
        ''' SerializableAttribute, however, lets field-based formatters such as BinaryFormatter use
        ''' the field names, so renaming a field changes that format even though the XML stays the
        ''' same.
        ''' </summary>
        Private financeTypeField As String
        
        ''' <summary>
        ''' Amount and Mileage members stay Nothing until set. A Nothing member is left out of the
        ''' written XML entirely rather than written as an empty element.
        ''' </summary>
        Private paymentAmountField As Amount
        
        ''' <summary>
        ''' BalanceAmount, FinalAmount and ResidualAmount are independent references. Nothing
        ''' relates them to PaymentAmount or to each other, so no balance or total is recomputed
        ''' when one of them changes.
        ''' </summary>
        Private balanceAmountField As Amount
        
        Private finalAmountField As Amount
        
        Private residualAmountField As Amount
        
        ''' <summary>
        ''' Dates in these messages are plain strings. They are carried as the text received or set,
        ''' with no parsing or format check on either side of the serializer.
        ''' </summary>
        Private maturityDateField As String
        
        ''' <summary>
        ''' A Nothing name drops the FinanceCompanyName element. An empty string still writes an
        ''' empty element, and reading that back gives an empty string rather than Nothing, so
        ''' callers that test for Nothing must also handle the empty case.
        ''' </summary>
        Private financeCompanyNameField As String
        
        ''' <summary>
        ''' WholesaleValueAmount and TradeAllowanceAmount belong to the financing record, and
        ''' OwnedVehicle has no amount members of its own. These values therefore appear in the XML
        ''' only when a Financing object is attached.
        ''' </summary>
        Private wholesaleValueAmountField As Amount
        
        Private tradeAllowanceAmountField As Amount
        
        ''' <summary>
        ''' BasePaymentAmount is separate from PaymentAmount. Setting one leaves the other
        ''' unchanged, and either can be present without the other.
        ''' </summary>
        Private basePaymentAmountField As Amount
        
        Private lastPaymentDateField As String
        
        ''' <summary>
        ''' OwnedVehicle.CurrentMileage also uses the Mileage type. If one Mileage instance is
        ''' assigned to both, it is written twice, and reading the XML back yields two separate
        ''' instances, because XmlSerializer keeps no object identity.
        ''' </summary>
        Private contractTermMileageField As Mileage
        
        ''' <summary>
        ''' Each property name is also its XML element name. Renaming a property changes the element
        ''' on the wire, and the other side then ignores it.
        ''' </summary>
        Public Property FinanceType() As String
            Get
                ' A getter never creates a value. FinanceType therefore reads Nothing until it is
                ' set, or until an incoming FinanceType element fills it. DebuggerStepThrough on
                ' the class makes the debugger step over accessor bodies like this one.
                Return Me.financeTypeField
            End Get
            Set
                ' Setters take any value, including Nothing, and do no validation or
                ' normalization. A Nothing value drops the element from the next serialized
                ' output.
                Me.financeTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This member is written as a PaymentAmount element in the STAR namespace, and its content
        ''' comes from the Amount type. The element name comes from this property, not from the type
        ''' name, so another Amount property gets a different element name.
        ''' </summary>
        Public Property PaymentAmount() As Amount
            Get
                Return Me.paymentAmountField
            End Get
            Set
                Me.paymentAmountField = value
            End Set
        End Property
        
        Public Property BalanceAmount() As Amount
            Get
                Return Me.balanceAmountField
            End Get
            Set
                Me.balanceAmountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer writes members in declaration order, so this class emits FinanceType, then
        ''' PaymentAmount, BalanceAmount and FinalAmount, and so on through ContractTermMileage.
        ''' Moving a property within the class moves its element in the output.
        ''' </summary>
        Public Property FinalAmount() As Amount
            Get
                Return Me.finalAmountField
            End Get
            Set
                Me.finalAmountField = value
            End Set
        End Property
        
        Public Property ResidualAmount() As Amount
            Get
                Return Me.residualAmountField
            End Get
            Set
                Me.residualAmountField = value
            End Set
        End Property
        
        Public Property MaturityDate() As String
            Get
                Return Me.maturityDateField
            End Get
            Set
                Me.maturityDateField = value
            End Set
        End Property
        
        Public Property FinanceCompanyName() As String
            Get
                Return Me.financeCompanyNameField
            End Get
            Set
                Me.financeCompanyNameField = value
            End Set
        End Property
        
        Public Property WholesaleValueAmount() As Amount
            Get
                Return Me.wholesaleValueAmountField
            End Get
            Set
                Me.wholesaleValueAmountField = value
            End Set
        End Property
        
        Public Property TradeAllowanceAmount() As Amount
            Get
                Return Me.tradeAllowanceAmountField
            End Get
            Set
                Me.tradeAllowanceAmountField = value
            End Set
        End Property
        
        Public Property BasePaymentAmount() As Amount
            Get
                Return Me.basePaymentAmountField
            End Get
            Set
                Me.basePaymentAmountField = value
            End Set
        End Property
        
        Public Property LastPaymentDate() As String
            Get
                Return Me.lastPaymentDateField
            End Get
            Set
                Me.lastPaymentDateField = value
            End Set
        End Property
        
        Public Property ContractTermMileage() As Mileage
            Get
                Return Me.contractTermMileageField
            End Get
            Set
                Me.contractTermMileageField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Name of the dealer's sales contact. FullName is stored on its own, and nothing here builds
    ''' it from FirstName and LastName or keeps it in step with them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class SalesContactPersonName
        
        ''' <summary>
        ''' FirstName, LastName and FullName map one-to-one to child elements of the PersonName
        ''' element under SalesContact. When one of those elements is absent, the matching field
        ''' keeps its default of Nothing.
        ''' </summary>
        Private firstNameField As String
        
        Private lastNameField As String
        
        Private fullNameField As String
        
        ''' <summary>
        ''' SalesContactPersonName is a separate type from PersonName, so the dealer contact's name
        ''' uses only these three elements. GivenName or FamilyName elements sent under a
        ''' SalesContact are not known members here, and the serializer skips them.
        ''' </summary>
        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        Public Property FullName() As String
            Get
                Return Me.fullNameField
            End Get
            Set
                Me.fullNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Contact data for the dealer side of a lead. Unlike Contact, EMailAddress and Fax here are
    ''' plain strings and carry no desc attribute, and Telephone is written in the wrapped array
    ''' form.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class SalesContact
        
        ''' <summary>
        ''' IndividualProspect.PersonName is typed PersonName, while this field uses
        ''' SalesContactPersonName. Both are written under the element name PersonName, so the same
        ''' element name carries different child elements depending on its parent.
        ''' </summary>
        Private personNameField As SalesContactPersonName
        
        ''' <summary>
        ''' The array reference is stored as given. A .NET array cannot grow in place, so adding a
        ''' telephone means building a new array and assigning it through the setter.
        ''' </summary>
        Private telephoneField() As Telephone
        
        ''' <summary>
        ''' This is a bare string, so only the element's text is kept here. A desc attribute on an
        ''' incoming EMailAddress element has no member to land in.
        ''' </summary>
        Private eMailAddressField As String
        
        Private faxField As String
        
        ''' <summary>
        ''' PreferredContactMethod and ContactTime are free text. No list of allowed methods and no
        ''' time format is enforced, so any string is written as given.
        ''' </summary>
        Private preferredContactMethodField As String
        
        Private contactTimeField As String
        
        Public Property PersonName() As SalesContactPersonName
            Get
                Return Me.personNameField
            End Get
            Set
                Me.personNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This array has no XmlElement attribute, so it is written wrapped, as
        ''' &lt;Telephone&gt;&lt;Telephone desc=".."&gt;..&lt;/Telephone&gt;&lt;/Telephone&gt;.
        ''' Contact.Telephone writes repeated sibling elements instead. The two shapes are not
        ''' interchangeable, so a message in one shape does not fill the other property.
        ''' </summary>
        Public Property Telephone() As Telephone()
            Get
                Return Me.telephoneField
            End Get
            Set
                Me.telephoneField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element name keeps the capital M of the property name, which matches
        ''' Contact.EMailAddress even though that property is typed EmailAddress. XML names are
        ''' case-sensitive, so an incoming element spelled EmailAddress would fill neither property.
        ''' </summary>
        Public Property EMailAddress() As String
            Get
                Return Me.eMailAddressField
            End Get
            Set
                Me.eMailAddressField = value
            End Set
        End Property
        
        Public Property Fax() As String
            Get
                Return Me.faxField
            End Get
            Set
                Me.faxField = value
            End Set
        End Property
        
        Public Property PreferredContactMethod() As String
            Get
                Return Me.preferredContactMethodField
            End Get
            Set
                Me.preferredContactMethodField = value
            End Set
        End Property
        
        Public Property ContactTime() As String
            Get
                Return Me.contactTimeField
            End Get
            Set
                Me.contactTimeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A number with an optional desc attribute. For example, desc "home" with Value "555-0100"
    ''' serializes as &lt;Telephone desc="home"&gt;555-0100&lt;/Telephone&gt;.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Telephone
        
        ''' <summary>
        ''' Both fields default to Nothing. A new Telephone with neither field set still serializes
        ''' as a Telephone element, empty and with no attribute, because the object itself is
        ''' present.
        ''' </summary>
        Private descField As String
        
        ''' <summary>
        ''' The number text is kept exactly as received. Separators such as dashes or parentheses
        ''' stay in Value, and nothing splits or normalizes the number.
        ''' </summary>
        Private valueField As String
        
        ''' <summary>
        ''' The lowercase name is the attribute name on the wire, so its casing must stay. A Nothing
        ''' desc is omitted from the element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property desc() As String
            Get
                Return Me.descField
            End Get
            Set
                Me.descField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlText makes this the element's content, so a Telephone element has text and an
        ''' attribute but no child elements.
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
    ''' Dealer and organization identification attached to a lead header, including the dealer's
    ''' sales contact.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Dealer
        
        ''' <summary>
        ''' Dealer.PartyId is separate from IndividualProspect.PartyId. They are different elements
        ''' under different parents, and nothing links or compares them. Dealer has only the
        ''' implicit parameterless constructor, which XmlSerializer needs in order to create the
        ''' object while reading.
        ''' </summary>
        Private partyIdField As String
        
        Private dealerNameField As String
        
        ''' <summary>
        ''' DistrictCode and ZoneCode are plain strings, so codes with leading zeros keep them
        ''' exactly. A numeric type would not keep them.
        ''' </summary>
        Private districtCodeField As String
        
        Private uRIField As String
        
        Private zoneCodeField As String
        
        ''' <summary>
        ''' This is the only link from Dealer to SalesContact. When it is Nothing, no SalesContact
        ''' element is written, and SalespersonName is the only person field left on the dealer.
        ''' </summary>
        Private salesContactField As SalesContact
        
        ''' <summary>
        ''' This is a flat name string unrelated to SalesContact.PersonName. Setting one does not
        ''' fill the other, so the two can disagree or both be present.
        ''' </summary>
        Private salespersonNameField As String
        
        Private departmentTypeField As String
        
        ''' <summary>
        ''' OrganizationId and OrganizationName are independent of PartyId and DealerName, and
        ''' nothing copies values between them.
        ''' </summary>
        Private organizationIdField As String
        
        Private organizationNameField As String
        
        Private selectionMethodField As String
        
        Public Property PartyId() As String
            Get
                Return Me.partyIdField
            End Get
            Set
                Me.partyIdField = value
            End Set
        End Property
        
        Public Property DealerName() As String
            Get
                Return Me.dealerNameField
            End Get
            Set
                Me.dealerNameField = value
            End Set
        End Property
        
        Public Property DistrictCode() As String
            Get
                Return Me.districtCodeField
            End Get
            Set
                Me.districtCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' URI is a plain string, and nothing here checks that it is a valid URI.
        ''' </summary>
        Public Property URI() As String
            Get
                Return Me.uRIField
            End Get
            Set
                Me.uRIField = value
            End Set
        End Property
        
        Public Property ZoneCode() As String
            Get
                Return Me.zoneCodeField
            End Get
            Set
                Me.zoneCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element name is SalesContact, and its content uses the wrapped telephone shape
        ''' described on SalesContact.Telephone. Assigning one SalesContact to two Dealer objects
        ''' writes it twice, and the XML reads back as two separate objects.
        ''' </summary>
        Public Property SalesContact() As SalesContact
            Get
                Return Me.salesContactField
            End Get
            Set
                Me.salesContactField = value
            End Set
        End Property
        
        Public Property SalespersonName() As String
            Get
                Return Me.salespersonNameField
            End Get
            Set
                Me.salespersonNameField = value
            End Set
        End Property
        
        Public Property DepartmentType() As String
            Get
                Return Me.departmentTypeField
            End Get
            Set
                Me.departmentTypeField = value
            End Set
        End Property
        
        Public Property OrganizationId() As String
            Get
                Return Me.organizationIdField
            End Get
            Set
                Me.organizationIdField = value
            End Set
        End Property
        
        Public Property OrganizationName() As String
            Get
                Return Me.organizationNameField
            End Get
            Set
                Me.organizationNameField = value
            End Set
        End Property
        
        Public Property SelectionMethod() As String
            Get
                Return Me.selectionMethodField
            End Get
            Set
                Me.selectionMethodField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A vehicle the prospect already has. CurrentFinancing and CurrentMileage are optional
    ''' references and are omitted from the XML when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class OwnedVehicle
        
        ''' <summary>
        ''' The Financing held here is written as a nested CurrentFinancing element. Any change to
        ''' the Financing class changes this nested element too.
        ''' </summary>
        Private currentFinancingField As Financing
        
        Private makeField As String
        
        Private modelField As String
        
        Private modelDescriptionField As String
        
        Private modelYearField As String
        
        ''' <summary>
        ''' A Boolean has no Specified companion, so it is always written. An unset vehicle goes out
        ''' as false, and a missing element reads back as false, so "not stated" and "no" look the
        ''' same. Only true, false, 1 and 0 parse; other text makes deserialization throw.
        ''' </summary>
        Private tradeInIndField As Boolean
        
        Private currentMileageField As Mileage
        
        ''' <summary>
        ''' OwnedType, SaleClass and SalesPersonName are free-text strings with no enforced values.
        ''' OwnedVehicle.SaleClass is independent of Header.SaleClass.
        ''' </summary>
        Private ownedTypeField As String
        
        Private saleClassField As String
        
        Private salesPersonNameField As String
        
        Private vINField As String
        
        Private purchaseDateField As String
        
        Public Property CurrentFinancing() As Financing
            Get
                Return Me.currentFinancingField
            End Get
            Set
                Me.currentFinancingField = value
            End Set
        End Property
        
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
        
        ''' <summary>
        ''' ModelYear is a string, so no numeric or range check applies and any text is passed
        ''' through.
        ''' </summary>
        Public Property ModelYear() As String
            Get
                Return Me.modelYearField
            End Get
            Set
                Me.modelYearField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer writes a Boolean as lowercase true or false, the XML Schema form,
        ''' regardless of the current culture. A VB True therefore goes out as the text true.
        ''' </summary>
        Public Property TradeInInd() As Boolean
            Get
                Return Me.tradeInIndField
            End Get
            Set
                Me.tradeInIndField = value
            End Set
        End Property
        
        Public Property CurrentMileage() As Mileage
            Get
                Return Me.currentMileageField
            End Get
            Set
                Me.currentMileageField = value
            End Set
        End Property
        
        Public Property OwnedType() As String
            Get
                Return Me.ownedTypeField
            End Get
            Set
                Me.ownedTypeField = value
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
        
        ''' <summary>
        ''' The capital P makes this element SalesPersonName, while Dealer uses SalespersonName.
        ''' Element names are case-sensitive, so data sent under one spelling does not fill the
        ''' property with the other spelling.
        ''' </summary>
        Public Property SalesPersonName() As String
            Get
                Return Me.salesPersonNameField
            End Get
            Set
                Me.salesPersonNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The VIN is passed through exactly as given. No length or check-digit validation happens
        ''' here.
        ''' </summary>
        Public Property VIN() As String
            Get
                Return Me.vINField
            End Get
            Set
                Me.vINField = value
            End Set
        End Property
        
        Public Property PurchaseDate() As String
            Get
                Return Me.purchaseDateField
            End Get
            Set
                Me.purchaseDateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as Telephone: a desc attribute plus the value as element text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Fax
        
        ''' <summary>
        ''' Fax has the same desc and Value layout as Telephone but is a distinct type, so a
        ''' Telephone object cannot be assigned to Contact.Fax. Moving data between them means
        ''' copying desc and Value by hand.
        ''' </summary>
        Private descField As String
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property desc() As String
            Get
                Return Me.descField
            End Get
            Set
                Me.descField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With XmlText, the fax number is the element's text. A Nothing Value writes a Fax element
        ''' with no text whenever the Fax object itself is present.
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
    ''' Same shape as Telephone and Fax. Only Contact uses this type, since SalesContact keeps its
    ''' e-mail as a plain string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class EmailAddress
        
        ''' <summary>
        ''' desc is free text with no list of allowed labels. Contact keeps a single EmailAddress,
        ''' so each desc value labels the only address the prospect has.
        ''' </summary>
        Private descField As String
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property desc() As String
            Get
                Return Me.descField
            End Get
            Set
                Me.descField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The address text is written exactly as given, and nothing checks its form.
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
    ''' Contact data of the prospect. Unlike SalesContact, e-mail and fax are typed elements that
    ''' can carry a desc attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Contact
        
        ''' <summary>
        ''' Each array item becomes one Telephone element under Contact. The getter returns this
        ''' same array, so replacing an entry in the returned array changes this Contact directly.
        ''' </summary>
        Private telephoneField() As Telephone
        
        ''' <summary>
        ''' This holds a single EmailAddress object, so a prospect's Contact carries at most one
        ''' e-mail here, while it can carry many telephones.
        ''' </summary>
        Private eMailAddressField As EmailAddress
        
        Private faxField As Fax
        
        Private preferredContactMethodField As String
        
        Private contactTimeField As String
        
        ''' <summary>
        ''' XmlElement("Telephone") flattens the array into repeated &lt;Telephone&gt; siblings with
        ''' no wrapper element, in array order. A Nothing or empty array writes no Telephone element
        ''' at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Telephone")>  _
        Public Property Telephone() As Telephone()
            Get
                Return Me.telephoneField
            End Get
            Set
                Me.telephoneField = value
            End Set
        End Property
        
        Public Property EMailAddress() As EmailAddress
            Get
                Return Me.eMailAddressField
            End Get
            Set
                Me.eMailAddressField = value
            End Set
        End Property
        
        Public Property Fax() As Fax
            Get
                Return Me.faxField
            End Get
            Set
                Me.faxField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is the same free-text field as on SalesContact. Nothing shares or synchronizes the
        ''' values between the prospect's Contact and the dealer's SalesContact.
        ''' </summary>
        Public Property PreferredContactMethod() As String
            Get
                Return Me.preferredContactMethodField
            End Get
            Set
                Me.preferredContactMethodField = value
            End Set
        End Property
        
        Public Property ContactTime() As String
            Get
                Return Me.contactTimeField
            End Get
            Set
                Me.contactTimeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One postal address. A prospect may hold several through IndividualProspect.Address.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Address
        
        ''' <summary>
        ''' Address has one AddressLine member, so a street address that spans several lines must
        ''' fit into this one string.
        ''' </summary>
        Private addressLineField As String
        
        Private cityField As String
        
        Private stateOrProvinceField As String
        
        ''' <summary>
        ''' PostalCode is kept as a string, so leading zeros and letters survive. No format check by
        ''' country or by StateOrProvince is made.
        ''' </summary>
        Private postalCodeField As String
        
        Public Property AddressLine() As String
            Get
                Return Me.addressLineField
            End Get
            Set
                Me.addressLineField = value
            End Set
        End Property
        
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        Public Property StateOrProvince() As String
            Get
                Return Me.stateOrProvinceField
            End Get
            Set
                Me.stateOrProvinceField = value
            End Set
        End Property
        
        Public Property PostalCode() As String
            Get
                Return Me.postalCodeField
            End Get
            Set
                Me.postalCodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Structured name of the prospect. FormattedName and SortName are independent values, so
    ''' setting GivenName or FamilyName does not update them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class PersonName
        
        Private salutationField As String
        
        Private givenNameField As String
        
        Private middleNameField As String
        
        Private familyNameField As String
        
        ''' <summary>
        ''' MiddleInitial is separate from MiddleName. Nothing derives one from the other or limits
        ''' MiddleInitial to one character.
        ''' </summary>
        Private middleInitialField As String
        
        Private suffixField As String
        
        Private formattedNameField As String
        
        Private sortNameField As String
        
        Public Property Salutation() As String
            Get
                Return Me.salutationField
            End Get
            Set
                Me.salutationField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Members are written in declaration order, so a PersonName element lists Salutation,
        ''' GivenName, MiddleName, FamilyName, MiddleInitial, Suffix, FormattedName and SortName.
        ''' Any member that is Nothing is skipped.
        ''' </summary>
        Public Property GivenName() As String
            Get
                Return Me.givenNameField
            End Get
            Set
                Me.givenNameField = value
            End Set
        End Property
        
        Public Property MiddleName() As String
            Get
                Return Me.middleNameField
            End Get
            Set
                Me.middleNameField = value
            End Set
        End Property
        
        Public Property FamilyName() As String
            Get
                Return Me.familyNameField
            End Get
            Set
                Me.familyNameField = value
            End Set
        End Property
        
        Public Property MiddleInitial() As String
            Get
                Return Me.middleInitialField
            End Get
            Set
                Me.middleInitialField = value
            End Set
        End Property
        
        Public Property Suffix() As String
            Get
                Return Me.suffixField
            End Get
            Set
                Me.suffixField = value
            End Set
        End Property
        
        Public Property FormattedName() As String
            Get
                Return Me.formattedNameField
            End Get
            Set
                Me.formattedNameField = value
            End Set
        End Property
        
        Public Property SortName() As String
            Get
                Return Me.sortNameField
            End Get
            Set
                Me.sortNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The person a lead is about: identity, name, addresses, contact data, vehicles already owned
    ''' and the mail preference flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class IndividualProspect
        
        ''' <summary>
        ''' This is the prospect's identifier as text. Nothing ensures it is unique across SalesLead
        ''' entries or that it differs from Dealer.PartyId.
        ''' </summary>
        Private partyIdField As String
        
        Private personNameField As PersonName
        
        ''' <summary>
        ''' The array reference is kept as set and returned as is. Replacing an entry in the
        ''' returned array changes this prospect's addresses without going through the setter.
        ''' </summary>
        Private addressField() As Address
        
        Private contactField As Contact
        
        ''' <summary>
        ''' Each OwnedVehicle carries its own TradeInInd, so whether a vehicle is a trade-in is
        ''' decided per item. IndividualProspect has no lead-level trade-in flag.
        ''' </summary>
        Private ownedVehicleField() As OwnedVehicle
        
        ''' <summary>
        ''' This is an Integer, not a Boolean, so values other than 0 and 1 are accepted and written
        ''' as given. For example, 2 goes out as the element text 2 and reads back as 2.
        ''' </summary>
        Private marketingMailIndField As Integer
        
        Public Property PartyId() As String
            Get
                Return Me.partyIdField
            End Get
            Set
                Me.partyIdField = value
            End Set
        End Property
        
        Public Property PersonName() As PersonName
            Get
                Return Me.personNameField
            End Get
            Set
                Me.personNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written as repeated &lt;Address&gt; elements without a wrapper, and array order becomes
        ''' element order. A Nothing or empty array writes no Address element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Address")>  _
        Public Property Address() As Address()
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        ''' <summary>
        ''' There is a single Contact per prospect. When it is Nothing, no telephone, e-mail or fax
        ''' data for the prospect is written at all.
        ''' </summary>
        Public Property Contact() As Contact
            Get
                Return Me.contactField
            End Get
            Set
                Me.contactField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written as repeated &lt;OwnedVehicle&gt; siblings in array order, with no wrapper. A
        ''' Nothing or empty array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("OwnedVehicle")>  _
        Public Property OwnedVehicle() As OwnedVehicle()
            Get
                Return Me.ownedVehicleField
            End Get
            Set
                Me.ownedVehicleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is always written, as 0 when never set, and a missing element also reads back as 0.
        ''' Non-numeric text, or a value outside the Int32 range, makes deserialization throw
        ''' instead of defaulting.
        ''' </summary>
        Public Property MarketingMailInd() As Integer
            Get
                Return Me.marketingMailIndField
            End Get
            Set
                Me.marketingMailIndField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds the marketing program data of a lead: program id and description, offer and offer
    ''' code, opportunity type and method, effective date and phase code. Every member is a string
    ''' that is stored and written without any check. Header.Marketing refers to it, and a Nothing
    ''' Marketing drops the whole element from the header.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Marketing
        
        ''' <summary>
        ''' ProgramId and ProgramIdDescription are independent strings. Nothing looks up the
        ''' description from the id, so the two can disagree.
        ''' </summary>
        Private programIdField As String
        
        Private programIdDescriptionField As String
        
        ''' <summary>
        ''' ProgramOffer and ProgramOfferCode are likewise separate, so the offer text and its code
        ''' are set and checked by callers, not here.
        ''' </summary>
        Private programOfferField As String
        
        Private programOfferCodeField As String
        
        Private opportunityTypeField As String
        
        Private opportunityMethodField As String
        
        ''' <summary>
        ''' EffectiveDate is a string like the other dates. Nothing compares it with
        ''' Header.ExpirationDate or with the purchase window.
        ''' </summary>
        Private effectiveDateField As String
        
        Private phaseCodeField As String
        
        Public Property ProgramId() As String
            Get
                Return Me.programIdField
            End Get
            Set
                Me.programIdField = value
            End Set
        End Property
        
        Public Property ProgramIdDescription() As String
            Get
                Return Me.programIdDescriptionField
            End Get
            Set
                Me.programIdDescriptionField = value
            End Set
        End Property
        
        Public Property ProgramOffer() As String
            Get
                Return Me.programOfferField
            End Get
            Set
                Me.programOfferField = value
            End Set
        End Property
        
        Public Property ProgramOfferCode() As String
            Get
                Return Me.programOfferCodeField
            End Get
            Set
                Me.programOfferCodeField = value
            End Set
        End Property
        
        Public Property OpportunityType() As String
            Get
                Return Me.opportunityTypeField
            End Get
            Set
                Me.opportunityTypeField = value
            End Set
        End Property
        
        Public Property OpportunityMethod() As String
            Get
                Return Me.opportunityMethodField
            End Get
            Set
                Me.opportunityMethodField = value
            End Set
        End Property
        
        Public Property EffectiveDate() As String
            Get
                Return Me.effectiveDateField
            End Get
            Set
                Me.effectiveDateField = value
            End Set
        End Property
        
        Public Property PhaseCode() As String
            Get
                Return Me.phaseCodeField
            End Get
            Set
                Me.phaseCodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Lead-level data of one SalesLead: document identity and time, purchase window, lead
    ''' classification, marketing data, the prospect, the dealer and free-text comments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Header
        
        ''' <summary>
        ''' The date and time are carried as text, so any time zone or format in the incoming value
        ''' survives unchanged. Nothing fills in this value when a Header is created.
        ''' </summary>
        Private documentDateTimeField As String
        
        Private secondaryPasswordField As String
        
        Private secondaryDealerNumberField As String
        
        ''' <summary>
        ''' The field is 0 on a new Header, and it is also 0 after reading a message that has no
        ''' DocumentId element. Callers cannot tell either case apart from an explicit 0.
        ''' </summary>
        Private documentIdField As Long
        
        ''' <summary>
        ''' The value is only stored and written. Nothing here compares it with DocumentDateTime or
        ''' drops an expired lead.
        ''' </summary>
        Private expirationDateField As String
        
        Private purchaseEarliestDateField As String
        
        Private purchaseLatestDateField As String
        
        ''' <summary>
        ''' LeadInterest, LeadType, LeadSource, LeadReceipt and DiscountEligibility are free-text
        ''' codes with no enumeration. A misspelled code is written and read like any other value.
        ''' </summary>
        Private leadInterestField As String
        
        ''' <summary>
        ''' Header.SaleClass is separate from OwnedVehicle.SaleClass, and setting one leaves the
        ''' other unchanged.
        ''' </summary>
        Private saleClassField As String
        
        Private leadTypeField As String
        
        Private leadSourceField As String
        
        Private leadReceiptField As String
        
        Private discountEligibilityField As String
        
        Private marketingField As Marketing
        
        ''' <summary>
        ''' A Header holds one IndividualProspect reference, so each header has room for exactly one
        ''' prospect.
        ''' </summary>
        Private individualProspectField As IndividualProspect
        
        ''' <summary>
        ''' There is one Dealer per header. The routing dealer, store and area numbers live on
        ''' Destination, and nothing copies values between Dealer and Destination.
        ''' </summary>
        Private dealerField As Dealer
        
        ''' <summary>
        ''' CustomerComments and LeadComments are separate free-text strings. No length limit or
        ''' content check is applied here.
        ''' </summary>
        Private customerCommentsField As String
        
        Private leadCommentsField As String
        
        ''' <summary>
        ''' Element order follows declaration order, so DocumentDateTime is written first within a
        ''' Header and LeadComments last.
        ''' </summary>
        Public Property DocumentDateTime() As String
            Get
                Return Me.documentDateTimeField
            End Get
            Set
                Me.documentDateTimeField = value
            End Set
        End Property
        
        Public Property SecondaryPassword() As String
            Get
                Return Me.secondaryPasswordField
            End Get
            Set
                Me.secondaryPasswordField = value
            End Set
        End Property
        
        Public Property SecondaryDealerNumber() As String
            Get
                Return Me.secondaryDealerNumberField
            End Get
            Set
                Me.secondaryDealerNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' As a Long this is always written, so a header that never had an id still goes out with
        ''' &lt;DocumentId&gt;0&lt;/DocumentId&gt;. Text that does not parse as a 64-bit integer
        ''' makes deserialization throw.
        ''' </summary>
        Public Property DocumentId() As Long
            Get
                Return Me.documentIdField
            End Get
            Set
                Me.documentIdField = value
            End Set
        End Property
        
        Public Property ExpirationDate() As String
            Get
                Return Me.expirationDateField
            End Get
            Set
                Me.expirationDateField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The purchase window dates are plain strings. Nothing checks that the earliest date comes
        ''' before the latest.
        ''' </summary>
        Public Property PurchaseEarliestDate() As String
            Get
                Return Me.purchaseEarliestDateField
            End Get
            Set
                Me.purchaseEarliestDateField = value
            End Set
        End Property
        
        Public Property PurchaseLatestDate() As String
            Get
                Return Me.purchaseLatestDateField
            End Get
            Set
                Me.purchaseLatestDateField = value
            End Set
        End Property
        
        Public Property LeadInterest() As String
            Get
                Return Me.leadInterestField
            End Get
            Set
                Me.leadInterestField = value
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
        
        Public Property LeadType() As String
            Get
                Return Me.leadTypeField
            End Get
            Set
                Me.leadTypeField = value
            End Set
        End Property
        
        Public Property LeadSource() As String
            Get
                Return Me.leadSourceField
            End Get
            Set
                Me.leadSourceField = value
            End Set
        End Property
        
        Public Property LeadReceipt() As String
            Get
                Return Me.leadReceiptField
            End Get
            Set
                Me.leadReceiptField = value
            End Set
        End Property
        
        Public Property DiscountEligibility() As String
            Get
                Return Me.discountEligibilityField
            End Get
            Set
                Me.discountEligibilityField = value
            End Set
        End Property
        
        Public Property Marketing() As Marketing
            Get
                Return Me.marketingField
            End Get
            Set
                Me.marketingField = value
            End Set
        End Property
        
        Public Property IndividualProspect() As IndividualProspect
            Get
                Return Me.individualProspectField
            End Get
            Set
                Me.individualProspectField = value
            End Set
        End Property
        
        Public Property Dealer() As Dealer
            Get
                Return Me.dealerField
            End Get
            Set
                Me.dealerField = value
            End Set
        End Property
        
        Public Property CustomerComments() As String
            Get
                Return Me.customerCommentsField
            End Get
            Set
                Me.customerCommentsField = value
            End Set
        End Property
        
        Public Property LeadComments() As String
            Get
                Return Me.leadCommentsField
            End Get
            Set
                Me.leadCommentsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One lead: a single Header plus any number of Detail entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class SalesLead
        
        ''' <summary>
        ''' A SalesLead holds one Header reference. When it is Nothing, the lead is written with
        ''' only its Detail elements and reads back with Header still Nothing.
        ''' </summary>
        Private headerField As Header
        
        Private detailField() As Detail
        
        Public Property Header() As Header
            Get
                Return Me.headerField
            End Get
            Set
                Me.headerField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Detail entries are written as repeated &lt;Detail&gt; siblings in array order. A Nothing
        ''' or empty array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Detail")>  _
        Public Property Detail() As Detail()
            Get
                Return Me.detailField
            End Get
            Set
                Me.detailField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the confirm and acknowledge attributes of the Process element. Both names are
    ''' lowercase on the wire, and each is omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Process
        
        ''' <summary>
        ''' The attribute strings are written as given. No fixed set of values is enforced, so any
        ''' text can appear in confirm or acknowledge.
        ''' </summary>
        Private confirmField As String
        
        Private acknowledgeField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property confirm() As String
            Get
                Return Me.confirmField
            End Get
            Set
                Me.confirmField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property acknowledge() As String
            Get
                Return Me.acknowledgeField
            End Get
            Set
                Me.acknowledgeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The data area of a message: the Process element followed by the leads it applies to. One
    ''' message may carry several SalesLead entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class DataArea
        
        ''' <summary>
        ''' Process is declared before SalesLead, so it is written first within DataArea. A Nothing
        ''' Process omits the element together with its attributes.
        ''' </summary>
        Private processField As Process
        
        ''' <summary>
        ''' There is one Process for the whole array of SalesLead entries. DataArea keeps no
        ''' per-lead copy of confirm or acknowledge.
        ''' </summary>
        Private salesLeadField() As SalesLead
        
        Public Property Process() As Process
            Get
                Return Me.processField
            End Get
            Set
                Me.processField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written as repeated &lt;SalesLead&gt; siblings in array order, with no wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SalesLead")>  _
        Public Property SalesLead() As SalesLead()
            Get
                Return Me.salesLeadField
            End Get
            Set
                Me.salesLeadField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Routing data for a message: the receiving system's name, URI and software, plus dealer,
    ''' store and area numbers and the dealer country, all as strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.openapplications.org/star")>  _
    Public Class Destination
        
        ''' <summary>
        ''' DestinationNameCode and DestinationSoftwareCode are codes kept as strings next to the
        ''' free-text DestinationSoftware. Nothing checks that the codes and the text agree.
        ''' </summary>
        Private destinationNameCodeField As String
        
        ''' <summary>
        ''' Like Dealer.URI, this is plain text that is not checked as a URI.
        ''' </summary>
        Private destinationURIField As String
        
        Private destinationSoftwareCodeField As String
        
        Private destinationSoftwareField As String
        
        ''' <summary>
        ''' Dealer, store and area numbers are strings, so a value such as 00123 keeps its leading
        ''' zeros. Changing these members to a numeric type would write 123 instead, changing the
        ''' text on the wire.
        ''' </summary>
        Private dealerNumberField As String
        
        Private storeNumberField As String
        
        Private areaNumberField As String
        
        ''' <summary>
        ''' No list of country codes is enforced, and the value is written as given.
        ''' </summary>
        Private dealerCountryField As String
        
        ''' <summary>
        ''' Declaration order sets the element order: DestinationNameCode, DestinationURI,
        ''' DestinationSoftwareCode, DestinationSoftware, DealerNumber, StoreNumber, AreaNumber and
        ''' DealerCountry. Any member that is Nothing is left out.
        ''' </summary>
        Public Property DestinationNameCode() As String
            Get
                Return Me.destinationNameCodeField
            End Get
            Set
                Me.destinationNameCodeField = value
            End Set
        End Property
        
        Public Property DestinationURI() As String
            Get
                Return Me.destinationURIField
            End Get
            Set
                Me.destinationURIField = value
            End Set
        End Property
        
        Public Property DestinationSoftwareCode() As String
            Get
                Return Me.destinationSoftwareCodeField
            End Get
            Set
                Me.destinationSoftwareCodeField = value
            End Set
        End Property
        
        Public Property DestinationSoftware() As String
            Get
                Return Me.destinationSoftwareField
            End Get
            Set
                Me.destinationSoftwareField = value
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
    End Class
    
End Namespace
