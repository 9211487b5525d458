' Holds plain records that XmlSerializer converts to and from XML. Each record carries a LeadID
' and usually a ServerID, plus its own data: transaction details, an appointment, comments, a
' trade-in vehicle, a desired vehicle, finance data, distributions, preferences or custom
' parameters. Every class keeps one private backing field per public property, and each accessor
' only stores or returns that field, with no checks, conversions or side effects. Composite
' records hold others by reference: TradeInfo holds a TradeInfoSupplied and arrays of Equipment,
' TradePrice and Condition; FinanceInfo holds a Finance array; VehicleDesired holds a
' VehicleDesiredSupplied; CustomParamInfo holds a CustomParamService. Element names come from
' property names exactly as spelled, so a property's case and spelling are part of the XML format
' and changing them breaks readers and writers of existing documents.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LeadManager
    
    ''' <summary>
    ''' This type is bound to the 2010/04 XML namespace, while every other record in this file uses
    ''' 2008/04. Inside a CustomParamInfo, the child elements of oCustomParamService must therefore
    ''' be in 2010/04. XmlSerializer skips elements in any other namespace and leaves these
    ''' properties at their defaults: 0, False, Nothing and DateTime.MinValue.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2010/04")>  _
    Public Class CustomParamService
        
        ''' <summary>
        ''' The private fields serve two serializers. SerializableAttribute-based runtime
        ''' serialization stores these fields under their exact names, while XmlSerializer reads and
        ''' writes the public properties instead. Renaming a field therefore breaks stored
        ''' runtime-serialized data, and renaming a property breaks the XML.
        ''' </summary>
        Private paramIDField As Integer
        
        Private serviceTypeIDField As Integer
        
        Private mapToField As String
        
        Private readOnlyControlField As Boolean
        
        Private wasChangedField As System.DateTime
        
        ''' <summary>
        ''' Value-type properties such as this one are always written. An unset ParamID therefore
        ''' goes out as 0 rather than being left out, and a reader cannot tell an unset ID from a
        ''' real 0.
        ''' </summary>
        Public Property ParamID() As Integer
            Get
                Return Me.paramIDField
            End Get
            Set
                Me.paramIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing in this type checks ServiceTypeID against any list of service types. Any
        ''' Integer, negative values included, is stored and written back unchanged.
        ''' </summary>
        Public Property ServiceTypeID() As Integer
            Get
                Return Me.serviceTypeIDField
            End Get
            Set
                Me.serviceTypeIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A string property that is Nothing is left out of the output entirely. Reading that XML
        ''' back therefore gives Nothing again, so callers must allow for Nothing here.
        ''' </summary>
        Public Property MapTo() As String
            Get
                Return Me.mapToField
            End Get
            Set
                Me.mapToField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer reads XML booleans, which accept only the texts true, false, 1 and 0. Text
        ''' such as yes or True with a capital letter cannot be converted and makes the whole
        ''' deserialization fail.
        ''' </summary>
        Public Property ReadOnlyControl() As Boolean
            Get
                Return Me.readOnlyControlField
            End Get
            Set
                Me.readOnlyControlField = value
            End Set
        End Property
        
        ''' <summary>
        ''' An absent element leaves this at MinValue, and MinValue is then written out like any
        ''' other date on the next serialization. A read-then-write round trip thus turns a missing
        ''' timestamp into an explicit minimum date.
        ''' </summary>
        Public Property WasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Pairs one text parameter value with a lead and, through oCustomParamService, with the
    ''' settings record for that parameter. This record's own elements use the namespace shared by
    ''' the rest of the file, while the nested record's children use the other one, so a document
    ''' carrying both needs both namespace declarations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class CustomParamInfo
        
        ''' <summary>
        ''' LeadID is Long in every record of this file that has one. Any variable it is copied into
        ''' must also be Long: converting a value such as 3,000,000,000 to Integer overflows,
        ''' because Integer stops at 2,147,483,647.
        ''' </summary>
        Private leadIDField As Long
        
        ''' <summary>
        ''' ServerID is a Byte wherever it appears here, so it holds only 0 to 255. An element
        ''' containing 256 or -1 cannot be converted, and the failure aborts deserialization of the
        ''' whole document, not just this field.
        ''' </summary>
        Private serverIDField As Byte
        
        Private paramIDField As Integer
        
        Private paramValueField As String
        
        Private wasChangedField As System.DateTime
        
        ''' <summary>
        ''' Held by reference, so two CustomParamInfo objects can share one CustomParamService, and
        ''' a change made through one shows in the other. XmlSerializer writes a shared object once
        ''' per reference, so reading the XML back yields two separate copies that no longer share
        ''' changes.
        ''' </summary>
        Private oCustomParamServiceField As CustomParamService
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing keeps this ParamID equal to oCustomParamService.ParamID. Both are stored and
        ''' written independently, so a mismatch passes through unnoticed.
        ''' </summary>
        Public Property ParamID() As Integer
            Get
                Return Me.paramIDField
            End Get
            Set
                Me.paramIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The value is kept as text whatever it represents. A number such as 42 arrives as the
        ''' string "42", and any conversion to another type is left to the caller.
        ''' </summary>
        Public Property ParamValue() As String
            Get
                Return Me.paramValueField
            End Get
            Set
                Me.paramValueField = value
            End Set
        End Property
        
        Public Property WasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing when the XML had no oCustomParamService element. Code reading MapTo or
        ''' ReadOnlyControl through it must check for Nothing first, or it gets a
        ''' NullReferenceException.
        ''' </summary>
        Public Property oCustomParamService() As CustomParamService
            Get
                Return Me.oCustomParamServiceField
            End Get
            Set
                Me.oCustomParamServiceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike FinanceInfo, most of this type's members start in lowercase: balPayment, leadID,
    ''' wasChanged. Those exact spellings are its element names. The payment fields are Integer, so
    ''' they hold only whole amounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class Finance
        
        ''' <summary>
        ''' The payment fields here are Integer, so a payment written in the XML as 199.99 cannot be
        ''' converted and fails deserialization. The largest storable amount is 2,147,483,647.
        ''' </summary>
        Private balPaymentField As Integer
        
        Private creditScoreField As Integer
        
        Private currentPaymentField As Integer
        
        Private financeTypeField As Integer
        
        Private leadIDField As Long
        
        Private newPaymentField As Integer
        
        Private serverIDField As Byte
        
        Private wasChangedField As System.DateTime
        
        ''' <summary>
        ''' XML names are case-sensitive. An incoming element spelled BalPayment would not match
        ''' this property, would be skipped, and would leave balPayment at 0 without any error.
        ''' </summary>
        Public Property balPayment() As Integer
            Get
                Return Me.balPaymentField
            End Get
            Set
                Me.balPaymentField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No range is enforced on creditScore. Any Integer, including negatives or values far
        ''' above a usual score scale, is stored and written as given.
        ''' </summary>
        Public Property creditScore() As Integer
            Get
                Return Me.creditScoreField
            End Get
            Set
                Me.creditScoreField = value
            End Set
        End Property
        
        Public Property currentPayment() As Integer
            Get
                Return Me.currentPaymentField
            End Get
            Set
                Me.currentPaymentField = value
            End Set
        End Property
        
        ''' <summary>
        ''' financeType is a bare Integer. No enumeration in this file limits it, so its meaning
        ''' depends entirely on what the code producing and consuming the XML agrees on.
        ''' </summary>
        Public Property financeType() As Integer
            Get
                Return Me.financeTypeField
            End Get
            Set
                Me.financeTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element here is leadID, while the enclosing FinanceInfo uses LeadID. The same ID is
        ''' therefore spelled two ways in one document, and nothing keeps the two values equal.
        ''' </summary>
        Public Property leadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' newPayment and currentPayment are stored side by side with no link between them. Nothing
        ''' here computes one from the other or checks that they differ.
        ''' </summary>
        Public Property newPayment() As Integer
            Get
                Return Me.newPaymentField
            End Get
            Set
                Me.newPaymentField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This property keeps the capital S even in an otherwise lowercase type, so its element is
        ''' ServerID, not serverID. Condition and Equipment use serverID, so code matching this
        ''' element must know which record it is reading.
        ''' </summary>
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property wasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Groups a lead's Finance entries with score flags. Finances is written as a Finances element
    ''' wrapping one Finance element per array item: an array of two entries gives a Finances
    ''' element containing two Finance elements, each with its own lowercase children.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class FinanceInfo
        
        Private serverIDField As Byte
        
        ''' <summary>
        ''' Nothing here ties InvalidScoreReasonCode to InvalidScoreFlag. A record can carry a
        ''' nonzero reason code with the flag False, or the flag True with code 0, and both are
        ''' written unchanged.
        ''' </summary>
        Private invalidScoreFlagField As Boolean
        
        Private invalidScoreReasonCodeField As Integer
        
        Private leadIDField As Long
        
        ''' <summary>
        ''' QuestionnaireVersionId ends in Id rather than ID, unlike the other identifiers in this
        ''' file. Its element name uses exactly that spelling.
        ''' </summary>
        Private questionnaireVersionIdField As Long
        
        Private wasChangedField As System.DateTime
        
        Private financesField() As Finance
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property InvalidScoreFlag() As Boolean
            Get
                Return Me.invalidScoreFlagField
            End Get
            Set
                Me.invalidScoreFlagField = value
            End Set
        End Property
        
        Public Property InvalidScoreReasonCode() As Integer
            Get
                Return Me.invalidScoreReasonCodeField
            End Get
            Set
                Me.invalidScoreReasonCodeField = value
            End Set
        End Property
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property QuestionnaireVersionId() As Long
            Get
                Return Me.questionnaireVersionIdField
            End Get
            Set
                Me.questionnaireVersionIdField = value
            End Set
        End Property
        
        Public Property WasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The getter returns the stored array itself, not a copy, so changing an element through
        ''' it changes this record. The value is Nothing when the XML had no Finances element, so
        ''' check for Nothing before looping over it.
        ''' </summary>
        Public Property Finances() As Finance()
            Get
                Return Me.financesField
            End Get
            Set
                Me.financesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Links a DistribID to a lead and a receiver, with a status, a disposition and a distance.
    ''' Every member is a scalar, so an unset record still serializes with zeros for the numeric
    ''' fields and MinValue for WasChanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class LeadDistribution
        
        ''' <summary>
        ''' DistribID is Long like LeadID, so it must not be narrowed to Integer when copied.
        ''' </summary>
        Private distribIDField As Long
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        Private receiverIDField As Integer
        
        ''' <summary>
        ''' The receiver is identified twice, by the Integer ReceiverID and by this string code.
        ''' Nothing checks that the two refer to the same receiver.
        ''' </summary>
        Private receiverDealerCDField As String
        
        Private dispositionField As Integer
        
        Private statusField As Integer
        
        ''' <summary>
        ''' Whole miles only: a distance such as 12.5 in the XML cannot be converted to Integer and
        ''' fails deserialization, while negative values are accepted as they are.
        ''' </summary>
        Private milesFromDealerField As Integer
        
        Private wasChangedField As System.DateTime
        
        Public Property DistribID() As Long
            Get
                Return Me.distribIDField
            End Get
            Set
                Me.distribIDField = value
            End Set
        End Property
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property ReceiverID() As Integer
            Get
                Return Me.receiverIDField
            End Get
            Set
                Me.receiverIDField = value
            End Set
        End Property
        
        Public Property ReceiverDealerCD() As String
            Get
                Return Me.receiverDealerCDField
            End Get
            Set
                Me.receiverDealerCDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Disposition and Status are independent bare Integers. No combination of the two is
        ''' rejected, and no enumeration in this file names their values.
        ''' </summary>
        Public Property Disposition() As Integer
            Get
                Return Me.dispositionField
            End Get
            Set
                Me.dispositionField = value
            End Set
        End Property
        
        Public Property Status() As Integer
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property MilesFromDealer() As Integer
            Get
                Return Me.milesFromDealerField
            End Get
            Set
                Me.milesFromDealerField = value
            End Set
        End Property
        
        Public Property WasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes a vehicle in free text, apart from the numeric VehicleYear. None of the strings is
    ''' checked for length or format, so a VIN of any length, or Nothing, is stored and written as
    ''' given.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class VehicleDesiredSupplied
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        ''' <summary>
        ''' VehicleYear is an Integer with no range check. A year of 0 cannot be told apart from an
        ''' unset value, since both are written as 0.
        ''' </summary>
        Private vehicleYearField As Integer
        
        Private makeField As String
        
        Private modelField As String
        
        Private styleField As String
        
        Private seriesField As String
        
        Private stockNumField As String
        
        ''' <summary>
        ''' The backing field is vINField, but the property, and so the element, is VIN in capitals.
        ''' Renaming the property would change the element name.
        ''' </summary>
        Private vINField As String
        
        Private colorField As String
        
        ''' <summary>
        ''' This type, VehicleDesired, Appt and TransDetails name their timestamp LastChanged, while
        ''' the others use WasChanged, wasChanged or waschanged. Code matching on the timestamp
        ''' element must know which record it is reading.
        ''' </summary>
        Private lastChangedField As System.DateTime
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property VehicleYear() As Integer
            Get
                Return Me.vehicleYearField
            End Get
            Set
                Me.vehicleYearField = value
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
        
        Public Property Style() As String
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
        Public Property Series() As String
            Get
                Return Me.seriesField
            End Get
            Set
                Me.seriesField = value
            End Set
        End Property
        
        Public Property StockNum() As String
            Get
                Return Me.stockNumField
            End Get
            Set
                Me.stockNumField = value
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
        
        Public Property Color() As String
            Get
                Return Me.colorField
            End Get
            Set
                Me.colorField = value
            End Set
        End Property
        
        Public Property LastChanged() As System.DateTime
            Get
                Return Me.lastChangedField
            End Get
            Set
                Me.lastChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes the desired vehicle by numeric IDs and optionally by the free-text SuppliedInfo.
    ''' The two parts are independent: a StyleID and a SuppliedInfo.Style can disagree, and nothing
    ''' here notices.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class VehicleDesired
        
        ''' <summary>
        ''' carTypeID, colorID and styleID are plain Integers that default to 0. A reader cannot
        ''' distinguish "not chosen" from an ID whose value is 0.
        ''' </summary>
        Private carTypeIDField As Integer
        
        Private colorIDField As Integer
        
        Private leadIDField As Long
        
        Private styleIDField As Integer
        
        Private serverIDField As Byte
        
        Private lastChangedField As System.DateTime
        
        Private suppliedInfoField As VehicleDesiredSupplied
        
        Public Property CarTypeID() As Integer
            Get
                Return Me.carTypeIDField
            End Get
            Set
                Me.carTypeIDField = value
            End Set
        End Property
        
        Public Property ColorID() As Integer
            Get
                Return Me.colorIDField
            End Get
            Set
                Me.colorIDField = value
            End Set
        End Property
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property StyleID() As Integer
            Get
                Return Me.styleIDField
            End Get
            Set
                Me.styleIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property LastChanged() As System.DateTime
            Get
                Return Me.lastChangedField
            End Get
            Set
                Me.lastChangedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element is named SuppliedInfo after the property, not VehicleDesiredSupplied after
        ''' the type. It is Nothing when the XML lacks it, so check before reading Make or VIN
        ''' through it.
        ''' </summary>
        Public Property SuppliedInfo() As VehicleDesiredSupplied
            Get
                Return Me.suppliedInfoField
            End Get
            Set
                Me.suppliedInfoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Records one preference value per PrefID for a lead. A lead with several preferences needs
    ''' several ConsumerPreference objects, and nothing here rejects two with the same PrefID.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class ConsumerPreference
        
        Private leadIDField As Long
        
        Private prefIDField As Integer
        
        Private serverIDField As Byte
        
        Private prefValueField As Byte
        
        Private wasChangedField As System.DateTime
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property PrefID() As Integer
            Get
                Return Me.prefIDField
            End Get
            Set
                Me.prefIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' PrefValue is a Byte, so it holds 0 to 255. A value of 300 or -1 in the XML stops
        ''' deserialization, and code that assigns it from an Integer overflows above 255.
        ''' </summary>
        Public Property PrefValue() As Byte
            Get
                Return Me.prefValueField
            End Get
            Set
                Me.prefValueField = value
            End Set
        End Property
        
        Public Property WasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' All element names in this record are lowercase, including serverID and waschanged with a
    ''' lowercase c. Incoming XML spelled ServerID or WasChanged is silently skipped and leaves 0
    ''' and MinValue.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class Condition
        
        ''' <summary>
        ''' conditionGroup and conditionName are free text stored next to the numeric conditionID.
        ''' Nothing keeps the text consistent with the ID.
        ''' </summary>
        Private conditionGroupField As String
        
        Private conditionIDField As Integer
        
        Private conditionNameField As String
        
        ''' <summary>
        ''' conditionVal is a string, so values of any kind arrive as text and are never converted
        ''' here.
        ''' </summary>
        Private conditionValField As String
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        Private waschangedField As System.DateTime
        
        Public Property conditionGroup() As String
            Get
                Return Me.conditionGroupField
            End Get
            Set
                Me.conditionGroupField = value
            End Set
        End Property
        
        Public Property conditionID() As Integer
            Get
                Return Me.conditionIDField
            End Get
            Set
                Me.conditionIDField = value
            End Set
        End Property
        
        Public Property conditionName() As String
            Get
                Return Me.conditionNameField
            End Get
            Set
                Me.conditionNameField = value
            End Set
        End Property
        
        Public Property conditionVal() As String
            Get
                Return Me.conditionValField
            End Get
            Set
                Me.conditionValField = value
            End Set
        End Property
        
        Public Property leadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property serverID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property waschanged() As System.DateTime
            Get
                Return Me.waschangedField
            End Get
            Set
                Me.waschangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds one priced result for a lead as Decimal amounts, with an expiry and a selected flag.
    ''' TradeInfo.Prices can hold several of these, and nothing here limits how many have selected
    ''' set to True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class TradePrice
        
        ''' <summary>
        ''' Expiration is stored only. Nothing compares it with the current time or with wasChanged,
        ''' so an expired price is written and read like any other.
        ''' </summary>
        Private expirationField As System.DateTime
        
        Private serverIDField As Byte
        
        ''' <summary>
        ''' Decimal keeps amounts such as 0.10 exact, unlike Double. XML text such as 12500.50
        ''' converts directly, but exponent forms such as 1.25E4 are not accepted for decimal and
        ''' fail deserialization.
        ''' </summary>
        Private adjPriceField As Decimal
        
        ''' <summary>
        ''' The field and the property are spelled baseprice in all lowercase, unlike adjPrice and
        ''' finalPrice. The element is therefore baseprice, and BasePrice in incoming XML would be
        ''' skipped.
        ''' </summary>
        Private basepriceField As Decimal
        
        Private leadIDField As Long
        
        Private mileageAdjField As Decimal
        
        ''' <summary>
        ''' conditionID here is an Integer with no reference to a Condition object. Matching it
        ''' against TradeInfo.Condition entries is left to the caller.
        ''' </summary>
        Private conditionIDField As Integer
        
        Private regionalAdjField As Decimal
        
        Private equipAdjField As Decimal
        
        ''' <summary>
        ''' finalPrice is stored as given. Nothing here computes it from baseprice and the
        ''' adjustment fields, so the stored total need not equal their sum.
        ''' </summary>
        Private finalPriceField As Decimal
        
        Private selectedField As Boolean
        
        Private taxSavingsField As Decimal
        
        Private wasChangedField As System.DateTime
        
        Public Property Expiration() As System.DateTime
            Get
                Return Me.expirationField
            End Get
            Set
                Me.expirationField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property adjPrice() As Decimal
            Get
                Return Me.adjPriceField
            End Get
            Set
                Me.adjPriceField = value
            End Set
        End Property
        
        Public Property baseprice() As Decimal
            Get
                Return Me.basepriceField
            End Get
            Set
                Me.basepriceField = value
            End Set
        End Property
        
        Public Property leadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property mileageAdj() As Decimal
            Get
                Return Me.mileageAdjField
            End Get
            Set
                Me.mileageAdjField = value
            End Set
        End Property
        
        Public Property conditionID() As Integer
            Get
                Return Me.conditionIDField
            End Get
            Set
                Me.conditionIDField = value
            End Set
        End Property
        
        Public Property regionalAdj() As Decimal
            Get
                Return Me.regionalAdjField
            End Get
            Set
                Me.regionalAdjField = value
            End Set
        End Property
        
        Public Property equipAdj() As Decimal
            Get
                Return Me.equipAdjField
            End Get
            Set
                Me.equipAdjField = value
            End Set
        End Property
        
        Public Property finalPrice() As Decimal
            Get
                Return Me.finalPriceField
            End Get
            Set
                Me.finalPriceField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element is named selected in lowercase. As a Boolean it is always written, so an
        ''' unset price goes out as false rather than being omitted.
        ''' </summary>
        Public Property selected() As Boolean
            Get
                Return Me.selectedField
            End Get
            Set
                Me.selectedField = value
            End Set
        End Property
        
        Public Property taxSavings() As Decimal
            Get
                Return Me.taxSavingsField
            End Get
            Set
                Me.taxSavingsField = value
            End Set
        End Property
        
        Public Property wasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One equipment line for a lead. Its groupNum and leadID are stored separately from the owning
    ''' TradeInfo's GroupNum and LeadID, and nothing keeps them equal.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class Equipment
        
        ''' <summary>
        ''' equipdesc is all lowercase while equipID capitalizes ID. Each spelling is its own
        ''' element name and must be matched exactly.
        ''' </summary>
        Private equipdescField As String
        
        Private equipIDField As Integer
        
        Private groupNumField As Integer
        
        Private leadIDField As Long
        
        ''' <summary>
        ''' recID is a separate Integer from equipID. Nothing here makes either unique within a
        ''' TradeInfo.Equipments array.
        ''' </summary>
        Private recIDField As Integer
        
        Private serverIDField As Byte
        
        ''' <summary>
        ''' valueChange is a Decimal and may be negative or zero. It is not added into any
        ''' TradePrice here.
        ''' </summary>
        Private valueChangeField As Decimal
        
        Private waschangedField As System.DateTime
        
        Public Property equipdesc() As String
            Get
                Return Me.equipdescField
            End Get
            Set
                Me.equipdescField = value
            End Set
        End Property
        
        Public Property equipID() As Integer
            Get
                Return Me.equipIDField
            End Get
            Set
                Me.equipIDField = value
            End Set
        End Property
        
        Public Property groupNum() As Integer
            Get
                Return Me.groupNumField
            End Get
            Set
                Me.groupNumField = value
            End Set
        End Property
        
        Public Property leadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property recID() As Integer
            Get
                Return Me.recIDField
            End Get
            Set
                Me.recIDField = value
            End Set
        End Property
        
        Public Property serverID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property valueChange() As Decimal
            Get
                Return Me.valueChangeField
            End Get
            Set
                Me.valueChangeField = value
            End Set
        End Property
        
        Public Property waschanged() As System.DateTime
            Get
                Return Me.waschangedField
            End Get
            Set
                Me.waschangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The free-text counterpart to TradeInfo's numeric fields. Color here is a string, while
    ''' TradeInfo.Color is an Integer, so the same element name holds text in one record and a
    ''' number in the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class TradeInfoSupplied
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        Private makeField As String
        
        Private modelField As String
        
        Private styleField As String
        
        Private seriesField As String
        
        Private colorField As String
        
        Private wasChangedField As System.DateTime
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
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
        
        Public Property Style() As String
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
        Public Property Series() As String
            Get
                Return Me.seriesField
            End Get
            Set
                Me.seriesField = value
            End Set
        End Property
        
        Public Property Color() As String
            Get
                Return Me.colorField
            End Get
            Set
                Me.colorField = value
            End Set
        End Property
        
        Public Property WasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Gathers a trade-in record: scalar fields, the supplied text in TradeInfoSupplied, and three
    ''' arrays. Each array is written as a wrapper element named after the property containing one
    ''' element per item named after the item type, such as Equipments wrapping Equipment elements
    ''' and Prices wrapping TradePrice elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class TradeInfo
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        Private seriesIDField As Integer
        
        ''' <summary>
        ''' InvalidPrice is independent of the Prices array. It can be True while prices are
        ''' present, or False with no prices at all, and both states are written as given.
        ''' </summary>
        Private invalidPriceField As Boolean
        
        ''' <summary>
        ''' An Integer colour code, unlike the string Color in TradeInfoSupplied and
        ''' VehicleDesiredSupplied. Text such as Red in this element fails conversion and aborts
        ''' deserialization.
        ''' </summary>
        Private colorField As Integer
        
        ''' <summary>
        ''' Mileage is an Integer, so readings above 2,147,483,647 or with a decimal part, such as
        ''' 45000.5, fail to convert.
        ''' </summary>
        Private mileageField As Integer
        
        ''' <summary>
        ''' LeadYear is a bare Integer with no range check. An unset year is written as 0.
        ''' </summary>
        Private leadYearField As Integer
        
        Private groupNumField As Integer
        
        Private wasChangedField As System.DateTime
        
        Private tradeInfoSuppliedField As TradeInfoSupplied
        
        Private equipmentsField() As Equipment
        
        Private pricesField() As TradePrice
        
        Private conditionField() As Condition
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property SeriesID() As Integer
            Get
                Return Me.seriesIDField
            End Get
            Set
                Me.seriesIDField = value
            End Set
        End Property
        
        Public Property InvalidPrice() As Boolean
            Get
                Return Me.invalidPriceField
            End Get
            Set
                Me.invalidPriceField = value
            End Set
        End Property
        
        Public Property Color() As Integer
            Get
                Return Me.colorField
            End Get
            Set
                Me.colorField = value
            End Set
        End Property
        
        Public Property Mileage() As Integer
            Get
                Return Me.mileageField
            End Get
            Set
                Me.mileageField = value
            End Set
        End Property
        
        Public Property LeadYear() As Integer
            Get
                Return Me.leadYearField
            End Get
            Set
                Me.leadYearField = value
            End Set
        End Property
        
        Public Property GroupNum() As Integer
            Get
                Return Me.groupNumField
            End Get
            Set
                Me.groupNumField = value
            End Set
        End Property
        
        Public Property WasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property has the same name as its type, so inside this class the bare name
        ''' TradeInfoSupplied refers to the property. The type must be qualified when it is meant,
        ''' for example when creating a new one.
        ''' </summary>
        Public Property TradeInfoSupplied() As TradeInfoSupplied
            Get
                Return Me.tradeInfoSuppliedField
            End Get
            Set
                Me.tradeInfoSuppliedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like the other array properties here, this returns the stored array, not a copy, and is
        ''' Nothing when the wrapper element was absent. Callers must check for Nothing before using
        ''' Length or For Each.
        ''' </summary>
        Public Property Equipments() As Equipment()
            Get
                Return Me.equipmentsField
            End Get
            Set
                Me.equipmentsField = value
            End Set
        End Property
        
        Public Property Prices() As TradePrice()
            Get
                Return Me.pricesField
            End Get
            Set
                Me.pricesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property shares its name with the Condition type, so the XML nests a Condition
        ''' wrapper around Condition items. Two conditions look like an outer Condition element
        ''' holding two inner Condition elements, each with lowercase children such as conditionID.
        ''' </summary>
        Public Property Condition() As Condition()
            Get
                Return Me.conditionField
            End Get
            Set
                Me.conditionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One free-text comment filed under a CatID. A lead with several comments needs several of
    ''' these objects, and nothing here limits the length of Comments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class ConsumerComment
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        Private catIDField As Integer
        
        ''' <summary>
        ''' Comments is Nothing when the element is absent. Because Nothing strings are omitted on
        ''' output, a comment that was never set disappears from the written XML.
        ''' </summary>
        Private commentsField As String
        
        Private wasChangedField As System.DateTime
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property CatID() As Integer
            Get
                Return Me.catIDField
            End Get
            Set
                Me.catIDField = value
            End Set
        End Property
        
        Public Property Comments() As String
            Get
                Return Me.commentsField
            End Get
            Set
                Me.commentsField = value
            End Set
        End Property
        
        Public Property WasChanged() As System.DateTime
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds a single appointment date and time for a lead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class Appt
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        ''' <summary>
        ''' Despite its name, ApptInfo is a DateTime, not text. An element holding anything but XML
        ''' dateTime text fails deserialization, and a missing element leaves MinValue, which is
        ''' then written back as a real date.
        ''' </summary>
        Private apptInfoField As System.DateTime
        
        Private lastChangedField As System.DateTime
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property ApptInfo() As System.DateTime
            Get
                Return Me.apptInfoField
            End Get
            Set
                Me.apptInfoField = value
            End Set
        End Property
        
        Public Property LastChanged() As System.DateTime
            Get
                Return Me.lastChangedField
            End Get
            Set
                Me.lastChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds the transaction-level details of a lead: source, status, timing, tracking, browser and
    ''' version data. All scalar fields are written even when unset, so a freshly created record
    ''' still produces a full set of zero, false and MinValue elements, leaving out only the string
    ''' fields that are Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://Miveren.Globals.Leads.DataTypes/2008/04")>  _
    Public Class TransDetails
        
        ''' <summary>
        ''' The source appears twice, as the string SourceCD and the Integer Source. Nothing checks
        ''' that they agree.
        ''' </summary>
        Private sourceCDField As String
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        Private langIDField As Integer
        
        Private entityIDField As Integer
        
        ''' <summary>
        ''' OptOut is a Boolean that defaults to False. A record whose XML lacks this element
        ''' therefore reads as not opted out.
        ''' </summary>
        Private optOutField As Boolean
        
        Private originField As Integer
        
        Private programIDField As Integer
        
        Private sourceField As Integer
        
        Private statusField As Integer
        
        ''' <summary>
        ''' CreationTime and EndTime are stored independently. Nothing checks that EndTime is later
        ''' than CreationTime, or set at all.
        ''' </summary>
        Private creationTimeField As System.DateTime
        
        Private endTimeField As System.DateTime
        
        ''' <summary>
        ''' TrackingID, BannerID, BrowserVersion and IncomingURL are kept as raw strings. None is
        ''' parsed or checked for format here.
        ''' </summary>
        Private trackingIDField As String
        
        Private lastChangedField As System.DateTime
        
        Private abandonedPageIDField As Integer
        
        Private bannerIDField As String
        
        Private browserVersionField As String
        
        Private incomingURLField As String
        
        Private invalidStatusIDField As Integer
        
        ''' <summary>
        ''' ProductVersion and PackageVersion are Integers. A dotted version text such as 2.1 cannot
        ''' be converted and fails deserialization.
        ''' </summary>
        Private productVersionField As Integer
        
        Private packageVersionField As Integer
        
        Private leadTypeIDField As Integer
        
        ''' <summary>
        ''' LeadGuid is a value type, so it is always written. It must be in standard Guid text form
        ''' in the XML, or deserialization fails.
        ''' </summary>
        Private leadGuidField As System.Guid
        
        ''' <summary>
        ''' TimeLapse is a string, not a TimeSpan, so any duration arrives as text in whatever form
        ''' the sender used. Any conversion is left to the caller.
        ''' </summary>
        Private timeLapseField As String
        
        Public Property SourceCD() As String
            Get
                Return Me.sourceCDField
            End Get
            Set
                Me.sourceCDField = value
            End Set
        End Property
        
        Public Property LeadID() As Long
            Get
                Return Me.leadIDField
            End Get
            Set
                Me.leadIDField = value
            End Set
        End Property
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property LangID() As Integer
            Get
                Return Me.langIDField
            End Get
            Set
                Me.langIDField = value
            End Set
        End Property
        
        Public Property EntityID() As Integer
            Get
                Return Me.entityIDField
            End Get
            Set
                Me.entityIDField = value
            End Set
        End Property
        
        Public Property OptOut() As Boolean
            Get
                Return Me.optOutField
            End Get
            Set
                Me.optOutField = value
            End Set
        End Property
        
        Public Property Origin() As Integer
            Get
                Return Me.originField
            End Get
            Set
                Me.originField = value
            End Set
        End Property
        
        Public Property ProgramID() As Integer
            Get
                Return Me.programIDField
            End Get
            Set
                Me.programIDField = value
            End Set
        End Property
        
        Public Property Source() As Integer
            Get
                Return Me.sourceField
            End Get
            Set
                Me.sourceField = value
            End Set
        End Property
        
        Public Property Status() As Integer
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property CreationTime() As System.DateTime
            Get
                Return Me.creationTimeField
            End Get
            Set
                Me.creationTimeField = value
            End Set
        End Property
        
        Public Property EndTime() As System.DateTime
            Get
                Return Me.endTimeField
            End Get
            Set
                Me.endTimeField = value
            End Set
        End Property
        
        Public Property TrackingID() As String
            Get
                Return Me.trackingIDField
            End Get
            Set
                Me.trackingIDField = value
            End Set
        End Property
        
        Public Property LastChanged() As System.DateTime
            Get
                Return Me.lastChangedField
            End Get
            Set
                Me.lastChangedField = value
            End Set
        End Property
        
        Public Property AbandonedPageID() As Integer
            Get
                Return Me.abandonedPageIDField
            End Get
            Set
                Me.abandonedPageIDField = value
            End Set
        End Property
        
        Public Property BannerID() As String
            Get
                Return Me.bannerIDField
            End Get
            Set
                Me.bannerIDField = value
            End Set
        End Property
        
        Public Property BrowserVersion() As String
            Get
                Return Me.browserVersionField
            End Get
            Set
                Me.browserVersionField = value
            End Set
        End Property
        
        Public Property IncomingURL() As String
            Get
                Return Me.incomingURLField
            End Get
            Set
                Me.incomingURLField = value
            End Set
        End Property
        
        Public Property InvalidStatusID() As Integer
            Get
                Return Me.invalidStatusIDField
            End Get
            Set
                Me.invalidStatusIDField = value
            End Set
        End Property
        
        Public Property ProductVersion() As Integer
            Get
                Return Me.productVersionField
            End Get
            Set
                Me.productVersionField = value
            End Set
        End Property
        
        Public Property PackageVersion() As Integer
            Get
                Return Me.packageVersionField
            End Get
            Set
                Me.packageVersionField = value
            End Set
        End Property
        
        Public Property LeadTypeID() As Integer
            Get
                Return Me.leadTypeIDField
            End Get
            Set
                Me.leadTypeIDField = value
            End Set
        End Property
        
        Public Property LeadGuid() As System.Guid
            Get
                Return Me.leadGuidField
            End Get
            Set
                Me.leadGuidField = value
            End Set
        End Property
        
        Public Property TimeLapse() As String
            Get
                Return Me.timeLapseField
            End Get
            Set
                Me.timeLapseField = value
            End Set
        End Property
    End Class
    
End Namespace
