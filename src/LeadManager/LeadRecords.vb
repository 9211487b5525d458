' Declares plain data classes for lead records that XmlSerializer can read and write. LeadInfo is
' the root: it holds a ConsumerInfo, which in turn holds a ConsumerInfoOptional, plus single
' objects and arrays for comments, preferences, distributions, custom parameters and LeadAppLog
' entries. The survey, lead-type, delivery-parameter, CustomParam and TradeView classes are
' separate records that link to the rest only through matching ID values such as LeadID, ParamID
' or TransID. Every property is a bare get/set over a private backing field, with no validation,
' defaulting or cross-field logic, so data comes back exactly as it was assigned. No call order is
' required, and nothing keeps the repeated ID fields in step across objects.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LeadManager
    
    ''' <summary>
    ''' LeadInfo gathers one consumer, transaction, appointment, trade, desired vehicle and finance
    ''' object, along with five arrays of child records. The XmlType namespace qualifies the
    ''' elements the XmlSerializer writes for this type, and a reader using a different namespace
    ''' will not match them, so both ends must keep it the same. Serializable lets runtime
    ''' formatters copy the whole graph, which also requires every non-null referenced object to be
    ''' serializable. DebuggerStepThrough makes the debugger step over these accessors rather than
    ''' into them.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LeadInfo
        
        ''' <summary>
        ''' Long key for the lead. An unassigned instance reports 0, which cannot be told apart from
        ''' an explicit 0. ConsumerInfo, ConsumerInfoOptional and LeadAppLog each keep their own
        ''' leadID, and assigning this one does not change theirs.
        ''' </summary>
        Private leadIDField As Long
        
        ''' <summary>
        ''' Byte, so only 0 through 255 fit. A caller converting a wider number, such as an Integer
        ''' 300, must range-check it first because the value cannot be stored here. The same Byte
        ''' ServerID appears in ConsumerInfo, ConsumerInfoOptional and LeadAppLog, and each copy is
        ''' independent.
        ''' </summary>
        Private serverIDField As Byte
        
        ''' <summary>
        ''' A Guid is a structure, so it is never Nothing. An unassigned instance still serializes a
        ''' value, which means callers cannot test for Nothing to find out whether the guid was
        ''' supplied.
        ''' </summary>
        Private leadGuidField As System.Guid
        
        ''' <summary>
        ''' Nothing until a caller assigns it. Code that reaches through to
        ''' consumerInfo.OptionalInfo must check both levels, because either object may be missing.
        ''' XmlSerializer writes no element for a reference property that is Nothing.
        ''' </summary>
        Private consumerInfoField As ConsumerInfo
        
        ''' <summary>
        ''' Reference fields such as this one, apptField, tradeInfoField, vehDesiredField and
        ''' financeInfoField start as Nothing and stay that way unless assigned, so every consumer
        ''' of LeadInfo must check them for Nothing before use.
        ''' </summary>
        Private leadTransactionField As TransDetails
        
        Private apptField As Appt
        
        ''' <summary>
        ''' Array fields start as Nothing rather than empty, so enumerating ConsumerComments without
        ''' a check throws a NullReferenceException on a fresh instance. The getter hands back the
        ''' stored array itself, so changing an element through it changes this LeadInfo. Changing
        ''' the length needs a new array passed to the setter.
        ''' </summary>
        Private consumerCommentsField() As ConsumerComment
        
        Private tradeInfoField As TradeInfo
        
        ''' <summary>
        ''' Like the other array fields, this is Nothing until set. A caller that wants to add one
        ''' preference must build a longer array and assign it, because .NET arrays cannot grow in
        ''' place.
        ''' </summary>
        Private consumerPreferencesField() As ConsumerPreference
        
        Private vehDesiredField As VehicleDesired
        
        ''' <summary>
        ''' Distributions is a plain array with no ordering or uniqueness rule here. Duplicate or
        ''' unordered entries are stored exactly as given.
        ''' </summary>
        Private distributionsField() As LeadDistribution
        
        Private financeInfoField As FinanceInfo
        
        ''' <summary>
        ''' The element type is CustomParamInfo. It is not the CustomParam or
        ''' DeliveryCustomParamInfo classes declared below, so values cannot be assigned across them
        ''' without explicit conversion.
        ''' </summary>
        Private customParamsField() As CustomParamInfo
        
        ''' <summary>
        ''' Each LeadAppLog entry carries its own leadID and ServerID. Placing an entry in this
        ''' array does not set them to match this LeadInfo, so callers must fill them in themselves.
        ''' </summary>
        Private leadAppLogsField() As LeadAppLog
        
        ''' <summary>
        ''' XmlSerializer uses the property name as the element name by default, so renaming a
        ''' property here changes the XML it reads and writes. Existing documents would then stop
        ''' binding to that property.
        ''' </summary>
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
        ''' XML names are case-sensitive, so this property reads and writes an element spelled
        ''' leadGuid with a lowercase l. That element will not match LeadGuid.
        ''' </summary>
        Public Property leadGuid() As System.Guid
            Get
                Return Me.leadGuidField
            End Get
            Set
                Me.leadGuidField = value
            End Set
        End Property
        
        ''' <summary>
        ''' As with leadGuid, the lowercase spelling becomes the element name, even though the type
        ''' name is capitalized. tradeInfo, financeInfo and leadTransaction follow the same rule.
        ''' </summary>
        Public Property consumerInfo() As ConsumerInfo
            Get
                Return Me.consumerInfoField
            End Get
            Set
                Me.consumerInfoField = value
            End Set
        End Property
        
        Public Property leadTransaction() As TransDetails
            Get
                Return Me.leadTransactionField
            End Get
            Set
                Me.leadTransactionField = value
            End Set
        End Property
        
        Public Property Appt() As Appt
            Get
                Return Me.apptField
            End Get
            Set
                Me.apptField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The setter stores the caller's array reference without copying it. If the caller later
        ''' changes that array, the changes show up here.
        ''' </summary>
        Public Property ConsumerComments() As ConsumerComment()
            Get
                Return Me.consumerCommentsField
            End Get
            Set
                Me.consumerCommentsField = value
            End Set
        End Property
        
        Public Property tradeInfo() As TradeInfo
            Get
                Return Me.tradeInfoField
            End Get
            Set
                Me.tradeInfoField = value
            End Set
        End Property
        
        Public Property ConsumerPreferences() As ConsumerPreference()
            Get
                Return Me.consumerPreferencesField
            End Get
            Set
                Me.consumerPreferencesField = value
            End Set
        End Property
        
        Public Property VehDesired() As VehicleDesired
            Get
                Return Me.vehDesiredField
            End Get
            Set
                Me.vehDesiredField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Assigning Nothing is accepted and simply clears the array, because the setter never
        ''' checks its value.
        ''' </summary>
        Public Property Distributions() As LeadDistribution()
            Get
                Return Me.distributionsField
            End Get
            Set
                Me.distributionsField = value
            End Set
        End Property
        
        Public Property financeInfo() As FinanceInfo
            Get
                Return Me.financeInfoField
            End Get
            Set
                Me.financeInfoField = value
            End Set
        End Property
        
        Public Property CustomParams() As CustomParamInfo()
            Get
                Return Me.customParamsField
            End Get
            Set
                Me.customParamsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Returns the stored array directly. An empty array and Nothing are different states, and
        ''' callers should handle both.
        ''' </summary>
        Public Property LeadAppLogs() As LeadAppLog()
            Get
                Return Me.leadAppLogsField
            End Get
            Set
                Me.leadAppLogsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' ConsumerInfo holds the primary contact fields, and OptionalInfo holds the secondary ones.
    ''' Its LeadID and ServerID repeat the values in LeadInfo but are stored separately, so a caller
    ''' building a lead must set the key in both places to keep them consistent.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ConsumerInfo
        
        ''' <summary>
        ''' String fields here default to Nothing, not an empty string. Code that concatenates or
        ''' measures them must allow for Nothing.
        ''' </summary>
        Private cityField As String
        
        ''' <summary>
        ''' Stored exactly as given. Nothing here checks its format, so any text, or Nothing, is
        ''' accepted.
        ''' </summary>
        Private emailAddressField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        Private stateField As String
        
        ''' <summary>
        ''' Date is a structure that defaults to Date.MinValue. An instance whose LastChanged was
        ''' never assigned still serializes that value, so readers cannot tell an unset time from a
        ''' real one.
        ''' </summary>
        Private lastChangedField As Date
        
        ''' <summary>
        ''' An Integer keeps no leading zeros, so a postal code typed as 02134 is stored as 2134.
        ''' Displaying it needs padding, for example 2134.ToString("00000") gives 02134. A
        ''' hyphenated code such as 02134-1234 cannot be stored here at all. TradeView.zip is a
        ''' String, so moving a value between the two needs a conversion.
        ''' </summary>
        Private zipField As Integer
        
        ''' <summary>
        ''' Nothing until set. Secondary contact data lives only in this nested object, so a lead
        ''' without it has no address lines or phone numbers.
        ''' </summary>
        Private optionalInfoField As ConsumerInfoOptional
        
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        Public Property EmailAddress() As String
            Get
                Return Me.emailAddressField
            End Get
            Set
                Me.emailAddressField = value
            End Set
        End Property
        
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
        
        Public Property State() As String
            Get
                Return Me.stateField
            End Get
            Set
                Me.stateField = value
            End Set
        End Property
        
        Public Property LastChanged() As Date
            Get
                Return Me.lastChangedField
            End Get
            Set
                Me.lastChangedField = value
            End Set
        End Property
        
        Public Property Zip() As Integer
            Get
                Return Me.zipField
            End Get
            Set
                Me.zipField = value
            End Set
        End Property
        
        Public Property OptionalInfo() As ConsumerInfoOptional
            Get
                Return Me.optionalInfoField
            End Get
            Set
                Me.optionalInfoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' ConsumerInfoOptional holds address lines, two phone slots and a buy-time code. It keeps its
    ''' own LeadID, ServerID and LastChanged, which are not tied to those on ConsumerInfo.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ConsumerInfoOptional
        
        Private address1Field As String
        
        Private address2Field As String
        
        ''' <summary>
        ''' An Integer code whose meaning is not defined here. An unassigned instance reports 0.
        ''' </summary>
        Private buyTimeIDField As Integer
        
        Private leadIDField As Long
        
        ''' <summary>
        ''' Extensions are Strings while the phone numbers themselves are Long, so an extension can
        ''' keep leading zeros or letters and the number cannot.
        ''' </summary>
        Private phoneExt1Field As String
        
        Private phoneExt2Field As String
        
        ''' <summary>
        ''' A Long holds digits only. Text such as (555) 123-4567 must be stripped to 5551234567
        ''' before it is converted, and a leading plus sign or zero is not kept. 0 is the default,
        ''' so a missing number looks the same as an explicit 0.
        ''' </summary>
        Private phoneNum1Field As Long
        
        ''' <summary>
        ''' This second slot follows the same digits-only rule as PhoneNum1 and is independent of
        ''' it. Setting one never fills the other.
        ''' </summary>
        Private phoneNum2Field As Long
        
        Private serverIDField As Byte
        
        Private lastChangedField As Date
        
        Public Property Address1() As String
            Get
                Return Me.address1Field
            End Get
            Set
                Me.address1Field = value
            End Set
        End Property
        
        Public Property Address2() As String
            Get
                Return Me.address2Field
            End Get
            Set
                Me.address2Field = value
            End Set
        End Property
        
        Public Property BuyTimeID() As Integer
            Get
                Return Me.buyTimeIDField
            End Get
            Set
                Me.buyTimeIDField = value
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
        
        Public Property PhoneExt1() As String
            Get
                Return Me.phoneExt1Field
            End Get
            Set
                Me.phoneExt1Field = value
            End Set
        End Property
        
        Public Property PhoneExt2() As String
            Get
                Return Me.phoneExt2Field
            End Get
            Set
                Me.phoneExt2Field = value
            End Set
        End Property
        
        Public Property PhoneNum1() As Long
            Get
                Return Me.phoneNum1Field
            End Get
            Set
                Me.phoneNum1Field = value
            End Set
        End Property
        
        Public Property PhoneNum2() As Long
            Get
                Return Me.phoneNum2Field
            End Get
            Set
                Me.phoneNum2Field = value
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
        
        Public Property LastChanged() As Date
            Get
                Return Me.lastChangedField
            End Get
            Set
                Me.lastChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' SurveyQuestion records one answer: which survey, which question, which answer and free text.
    ''' It uses a different XML namespace from LeadInfo, so its elements are qualified differently
    ''' when serialized.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2013/02"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SurveyQuestion
        
        ''' <summary>
        ''' Short, so only -32768 through 32767 fit. This matches SurveyInfo.SurveyID, and a
        ''' question row is tied to its survey only by this value being equal.
        ''' </summary>
        Private surveyIDField As Short
        
        Private questionIDField As Integer
        
        ''' <summary>
        ''' AnswerID and QuestionID default to 0. A row whose IDs were never assigned serializes 0
        ''' for both.
        ''' </summary>
        Private answerIDField As Integer
        
        ''' <summary>
        ''' Free text, Nothing by default. No length limit is applied here.
        ''' </summary>
        Private commentField As String
        
        Public Property SurveyID() As Short
            Get
                Return Me.surveyIDField
            End Get
            Set
                Me.surveyIDField = value
            End Set
        End Property
        
        Public Property QuestionID() As Integer
            Get
                Return Me.questionIDField
            End Get
            Set
                Me.questionIDField = value
            End Set
        End Property
        
        Public Property AnswerID() As Integer
            Get
                Return Me.answerIDField
            End Get
            Set
                Me.answerIDField = value
            End Set
        End Property
        
        Public Property Comment() As String
            Get
                Return Me.commentField
            End Get
            Set
                Me.commentField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' SurveyInfo is a survey header with its question rows in SurveyQuestions. Each row repeats
    ''' SurveyID, but nothing here checks that the rows match this header's SurveyID.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2013/02"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SurveyInfo
        
        Private surveyIDField As Short
        
        ''' <summary>
        ''' Same Long type as LeadInfo.LeadID, but there is no object reference. The survey connects
        ''' to a lead only by this number.
        ''' </summary>
        Private leadIDField As Long
        
        Private surveyCommentField As String
        
        Private repNameField As String
        
        ''' <summary>
        ''' Nothing until assigned, so a survey with no answers may carry Nothing or an empty array,
        ''' and readers must handle both.
        ''' </summary>
        Private surveyQuestionsField() As SurveyQuestion
        
        ''' <summary>
        ''' A String dealer key. Related classes spell it DealerCD (CustomParam) and dealercode
        ''' (TradeView), so mapping between them is by hand.
        ''' </summary>
        Private dealerIDField As String
        
        Public Property SurveyID() As Short
            Get
                Return Me.surveyIDField
            End Get
            Set
                Me.surveyIDField = value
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
        
        Public Property SurveyComment() As String
            Get
                Return Me.surveyCommentField
            End Get
            Set
                Me.surveyCommentField = value
            End Set
        End Property
        
        Public Property repName() As String
            Get
                Return Me.repNameField
            End Get
            Set
                Me.repNameField = value
            End Set
        End Property
        
        Public Property SurveyQuestions() As SurveyQuestion()
            Get
                Return Me.surveyQuestionsField
            End Get
            Set
                Me.surveyQuestionsField = value
            End Set
        End Property
        
        Public Property dealerID() As String
            Get
                Return Me.dealerIDField
            End Get
            Set
                Me.dealerIDField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' LeadType describes one lead category: its ID, description, source and a rule string. None of
    ''' these fields is linked to the other classes in this namespace.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LeadType
        
        Private leadTypeDescField As String
        
        Private leadTypeIDField As Integer
        
        ''' <summary>
        ''' Defaults to Date.MinValue. The element name waschanged differs in case from the
        ''' WasChanged used elsewhere, and XML treats them as different names.
        ''' </summary>
        Private waschangedField As Date
        
        Private leadSourceField As String
        
        ''' <summary>
        ''' An opaque String stored verbatim. Nothing in this class parses or checks it.
        ''' </summary>
        Private leadTypeRuleField As String
        
        Public Property leadTypeDesc() As String
            Get
                Return Me.leadTypeDescField
            End Get
            Set
                Me.leadTypeDescField = value
            End Set
        End Property
        
        Public Property leadTypeID() As Integer
            Get
                Return Me.leadTypeIDField
            End Get
            Set
                Me.leadTypeIDField = value
            End Set
        End Property
        
        Public Property waschanged() As Date
            Get
                Return Me.waschangedField
            End Get
            Set
                Me.waschangedField = value
            End Set
        End Property
        
        Public Property leadSource() As String
            Get
                Return Me.leadSourceField
            End Get
            Set
                Me.leadSourceField = value
            End Set
        End Property
        
        Public Property leadTypeRule() As String
            Get
                Return Me.leadTypeRuleField
            End Get
            Set
                Me.leadTypeRuleField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' DeliveryCustomParamInfo is one parameter value for one transaction, identified by ParamID
    ''' together with TransID. It is the innermost level of the DeliveryCustomParam →
    ''' DeliveryCustomParamService → DeliveryCustomParamInfo chain.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2010/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeliveryCustomParamInfo
        
        Private wasChangedField As Date
        
        ''' <summary>
        ''' ParamID is Short here but Integer in DeliveryCustomParamService and CustomParam. A value
        ''' such as 40000 fits those but not this field, so copies into it need a range check.
        ''' </summary>
        Private paramIDField As Short
        
        Private paramValueField As String
        
        ''' <summary>
        ''' Decimal, the same type as TradeView.transid. Whole-number IDs of up to 28 digits are
        ''' held exactly, so matching on equality is reliable.
        ''' </summary>
        Private transIDField As Decimal
        
        Public Property WasChanged() As Date
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
        
        Public Property ParamID() As Short
            Get
                Return Me.paramIDField
            End Get
            Set
                Me.paramIDField = value
            End Set
        End Property
        
        Public Property ParamValue() As String
            Get
                Return Me.paramValueField
            End Get
            Set
                Me.paramValueField = value
            End Set
        End Property
        
        Public Property TransID() As Decimal
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' DeliveryCustomParamService binds a parameter to a service type. It adds a MapTo target name
    ''' and a ReadOnlyControl flag, and may hold the parameter's current value in CustomParamInfo.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2010/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeliveryCustomParamService
        
        Private paramIDField As Integer
        
        ''' <summary>
        ''' Integer here, but Short in DeliveryCustomParam. A service type above 32767 cannot be
        ''' carried back up to the parent definition.
        ''' </summary>
        Private serviceTypeIDField As Integer
        
        ''' <summary>
        ''' A target name kept as plain text. Nothing here resolves or validates what it refers to.
        ''' </summary>
        Private mapToField As String
        
        ''' <summary>
        ''' Defaults to False. This class only stores the flag and does nothing to make anything
        ''' read-only.
        ''' </summary>
        Private readOnlyControlField As Boolean
        
        ''' <summary>
        ''' Nothing until set. Readers walking down from DeliveryCustomParam must check this level
        ''' and the one above it for Nothing.
        ''' </summary>
        Private customParamInfoField As DeliveryCustomParamInfo
        
        Private wasChangedField As Date
        
        Public Property ParamID() As Integer
            Get
                Return Me.paramIDField
            End Get
            Set
                Me.paramIDField = value
            End Set
        End Property
        
        Public Property ServiceTypeID() As Integer
            Get
                Return Me.serviceTypeIDField
            End Get
            Set
                Me.serviceTypeIDField = value
            End Set
        End Property
        
        Public Property MapTo() As String
            Get
                Return Me.mapToField
            End Get
            Set
                Me.mapToField = value
            End Set
        End Property
        
        Public Property ReadOnlyControl() As Boolean
            Get
                Return Me.readOnlyControlField
            End Get
            Set
                Me.readOnlyControlField = value
            End Set
        End Property
        
        Public Property CustomParamInfo() As DeliveryCustomParamInfo
            Get
                Return Me.customParamInfoField
            End Get
            Set
                Me.customParamInfoField = value
            End Set
        End Property
        
        Public Property WasChanged() As Date
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' DeliveryCustomParam defines a delivery parameter by name, description and service type, and
    ''' nests oCustomParamService, which nests the value. Each level of that three-level chain is
    ''' set on its own, so any of them may be missing.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2010/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeliveryCustomParam
        
        Private vYTIDField As String
        
        Private paramDescField As String
        
        ''' <summary>
        ''' ParamID is Short, and so is the one in DeliveryCustomParamInfo. The nested service
        ''' stores its own Integer ParamID, and nothing here keeps the copies equal.
        ''' </summary>
        Private paramIDField As Short
        
        Private paramNameField As String
        
        ''' <summary>
        ''' ServiceTypeID is stored here and again in the nested service. The two copies can differ,
        ''' because no setter updates the other.
        ''' </summary>
        Private serviceTypeIDField As Short
        
        Private wasChangedField As Date
        
        ''' <summary>
        ''' The "o" prefix is part of the property name and therefore part of the XML element name,
        ''' so it must be kept as written.
        ''' </summary>
        Private oCustomParamServiceField As DeliveryCustomParamService
        
        Public Property VYTID() As String
            Get
                Return Me.vYTIDField
            End Get
            Set
                Me.vYTIDField = value
            End Set
        End Property
        
        Public Property ParamDesc() As String
            Get
                Return Me.paramDescField
            End Get
            Set
                Me.paramDescField = value
            End Set
        End Property
        
        Public Property ParamID() As Short
            Get
                Return Me.paramIDField
            End Get
            Set
                Me.paramIDField = value
            End Set
        End Property
        
        Public Property ParamName() As String
            Get
                Return Me.paramNameField
            End Get
            Set
                Me.paramNameField = value
            End Set
        End Property
        
        Public Property ServiceTypeID() As Short
            Get
                Return Me.serviceTypeIDField
            End Get
            Set
                Me.serviceTypeIDField = value
            End Set
        End Property
        
        Public Property WasChanged() As Date
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
        
        Public Property oCustomParamService() As DeliveryCustomParamService
            Get
                Return Me.oCustomParamServiceField
            End Get
            Set
                Me.oCustomParamServiceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' CustomParam is a dealer-scoped parameter definition identified by DealerCD and ProfileID. It
    ''' is a separate type from DeliveryCustomParam and uses Integer instead of Short for ParamID.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2010/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CustomParam
        
        Private dealerCDField As String
        
        Private paramDescField As String
        
        ''' <summary>
        ''' Integer, which is wider than the Short ParamID used by the delivery classes. Values
        ''' copied into those must lie between -32768 and 32767.
        ''' </summary>
        Private paramIDField As Integer
        
        Private paramNameField As String
        
        Private profileIDField As Integer
        
        Private wasChangedField As Date
        
        Public Property DealerCD() As String
            Get
                Return Me.dealerCDField
            End Get
            Set
                Me.dealerCDField = value
            End Set
        End Property
        
        Public Property ParamDesc() As String
            Get
                Return Me.paramDescField
            End Get
            Set
                Me.paramDescField = value
            End Set
        End Property
        
        Public Property ParamID() As Integer
            Get
                Return Me.paramIDField
            End Get
            Set
                Me.paramIDField = value
            End Set
        End Property
        
        Public Property ParamName() As String
            Get
                Return Me.paramNameField
            End Get
            Set
                Me.paramNameField = value
            End Set
        End Property
        
        Public Property ProfileID() As Integer
            Get
                Return Me.profileIDField
            End Get
            Set
                Me.profileIDField = value
            End Set
        End Property
        
        Public Property WasChanged() As Date
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' TradeView is a flat record of one trade-in valuation: vehicle, consumer, pricing steps,
    ''' status flags and delivery state. Every field is stored on its own, so no property is
    ''' computed from another. For example, finalprice does not change when baseprice or a deduct
    ''' field is set.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TradeView
        
        ''' <summary>
        ''' dealercode and origdealercode are separate Strings. Changing one leaves the other as it
        ''' was.
        ''' </summary>
        Private dealercodeField As String
        
        Private transidField As Decimal
        
        Private transnoField As String
        
        ''' <summary>
        ''' vinorig and vin are two independent fields. Nothing here copies or compares one against
        ''' the other.
        ''' </summary>
        Private vinorigField As String
        
        ''' <summary>
        ''' year is text. Ordering years as strings compares them character by character, so 999
        ''' sorts after 2005 because 9 is greater than 2. Numeric comparisons need parsing first.
        ''' </summary>
        Private yearField As String
        
        Private makeField As String
        
        Private modelField As String
        
        Private styleField As String
        
        Private colorField As String
        
        Private vehtypeField As String
        
        Private bbgroupField As String
        
        Private bbuvcField As String
        
        ''' <summary>
        ''' Stored as text, unlike the Integer milesfromdealer. Turning a value such as 45,000 into
        ''' a number depends on the culture and number style used to parse it.
        ''' </summary>
        Private milesField As String
        
        ''' <summary>
        ''' Prices and deductions are Decimal, so cent amounts are exact. In Decimal, 0.1 plus 0.2
        ''' equals 0.3 exactly, which is not true of Double.
        ''' </summary>
        Private halpriceField As Decimal
        
        Private basepriceField As Decimal
        
        Private lowerpriceField As Decimal
        
        Private higherpriceField As Decimal
        
        ''' <summary>
        ''' adds, deducts and otherdeduct1 are stored independently of price. A caller that wants
        ''' price to reflect them must compute and assign it explicitly.
        ''' </summary>
        Private addsField As Decimal
        
        Private deductsField As Decimal
        
        Private otherdeduct1Field As Decimal
        
        Private priceField As Decimal
        
        Private pricedbyField As String
        
        ''' <summary>
        ''' The flag and date pairs (printed/printeddate, leadsent/leadsentdate,
        ''' certifsent/certifsentdate) are independent. A True flag can sit beside a Date.MinValue
        ''' date, so neither value should be inferred from the other.
        ''' </summary>
        Private printedField As Boolean
        
        ''' <summary>
        ''' A certificate number held as Decimal. It defaults to 0, which reads the same as an
        ''' explicit 0.
        ''' </summary>
        Private certifnoField As Decimal
        
        Private processedField As Boolean
        
        Private priceddateField As Date
        
        ''' <summary>
        ''' kickout is a Boolean, while kickout2 further down is a Byte. They are separate fields
        ''' with no link between them.
        ''' </summary>
        Private kickoutField As Boolean
        
        Private kickformField As String
        
        Private kickmsgField As String
        
        Private createddateField As Date
        
        Private printeddateField As Date
        
        ''' <summary>
        ''' expires is only stored. Nothing here compares it with the current time or flags an
        ''' expired record.
        ''' </summary>
        Private expiresField As Date
        
        Private leadsentField As Boolean
        
        Private leadsentdateField As Date
        
        Private certifsentField As Boolean
        
        Private certifsentdateField As Date
        
        Private browserField As String
        
        Private nameField As String
        
        Private lastnameField As String
        
        ''' <summary>
        ''' Phone numbers are Strings here but Long in ConsumerInfoOptional. Moving a value across
        ''' requires stripping any non-digit characters first.
        ''' </summary>
        Private phoneField As String
        
        Private phoneextField As String
        
        Private phone1Field As String
        
        Private phone1extField As String
        
        Private staddressField As String
        
        Private cityField As String
        
        Private stateField As String
        
        ''' <summary>
        ''' A String, so a value such as 02134 keeps its leading zero. Assigning it to
        ''' ConsumerInfo.Zip turns it into 2134.
        ''' </summary>
        Private zipField As String
        
        Private emailField As String
        
        ''' <summary>
        ''' Five fixed answer slots, question1 through question5. A sixth answer has nowhere to go,
        ''' and these slots are not connected to SurveyQuestion.
        ''' </summary>
        Private question1Field As String
        
        Private question2Field As String
        
        Private question3Field As String
        
        Private question4Field As String
        
        Private question5Field As String
        
        ''' <summary>
        ''' The new* fields describe the vehicle wanted. They sit beside the trade-in's own year,
        ''' make, model, style and color, and the two sets are not tied together.
        ''' </summary>
        Private newyearField As String
        
        Private newmakeField As String
        
        Private newmodelField As String
        
        Private newstyleField As String
        
        Private newcolorField As String
        
        Private contactmeField As Boolean
        
        ''' <summary>
        ''' A Guid structure, so it is never Nothing. An unset row still writes a value when
        ''' serialized.
        ''' </summary>
        Private rowguidField As System.Guid
        
        Private addleadField As String
        
        Private leadresponseField As String
        
        ''' <summary>
        ''' Short, so the counter tops out at 32767. Incrementing past that raises an
        ''' OverflowException while VB integer overflow checks are enabled, as they are by default.
        ''' </summary>
        Private posttriesField As Short
        
        Private bbpriceField As Decimal
        
        ''' <summary>
        ''' halfactor is text while intellipricefactor is Decimal. Arithmetic with halfactor
        ''' requires parsing it first.
        ''' </summary>
        Private halfactorField As String
        
        ''' <summary>
        ''' Each deduct* field is stored separately. Nothing sums them or checks them against
        ''' deducts or finalprice.
        ''' </summary>
        Private deducttransmissionField As Decimal
        
        Private deductmileageField As Decimal
        
        Private intellipricefactorField As Decimal
        
        Private deducttimingField As Decimal
        
        Private deductdamageField As Decimal
        
        Private deductauctionfeestranspField As Decimal
        
        Private deductdealerprofitField As Decimal
        
        ''' <summary>
        ''' Stored as assigned, not derived from the base price and deductions above it.
        ''' </summary>
        Private finalpriceField As Decimal
        
        ''' <summary>
        ''' lowpricerange and highpricerange are independent, so nothing prevents low from being
        ''' greater than high.
        ''' </summary>
        Private lowpricerangeField As Decimal
        
        Private highpricerangeField As Decimal
        
        Private adjustbbavgField As Decimal
        
        Private halbasepriceField As Decimal
        
        Private halregionaladjField As Decimal
        
        ''' <summary>
        ''' Byte status codes such as invalidstatus, kickout2, distributionstatus, VersionId and
        ''' cartype hold only 0 through 255.
        ''' </summary>
        Private invalidstatusField As Byte
        
        Private kickout2Field As Byte
        
        Private newinteriorcolorField As String
        
        Private invalidmsgField As String
        
        Private sqlerrormsgField As String
        
        ''' <summary>
        ''' checkemail is a Short, not a Boolean, so it can hold more than two states. Its default
        ''' is 0.
        ''' </summary>
        Private checkemailField As Short
        
        Private distributionstatusField As Byte
        
        ''' <summary>
        ''' An Integer distance, unlike the text miles field. It defaults to 0.
        ''' </summary>
        Private milesfromdealerField As Integer
        
        Private spanishField As Boolean
        
        Private origdealercodeField As String
        
        Private seriesField As String
        
        Private engineField As String
        
        Private vinField As String
        
        Private liteversionField As Boolean
        
        Private badphoneField As Boolean
        
        Private timeframeField As String
        
        Private newvehicleidField As String
        
        ''' <summary>
        ''' leadstatus is a Short code, range -32768 to 32767. It is separate from the Byte
        ''' distributionstatus and the String LeadDisposition.
        ''' </summary>
        Private leadstatusField As Short
        
        ''' <summary>
        ''' sqlr1upd and sqlr2upd are two independent Booleans. Each defaults to False until
        ''' assigned.
        ''' </summary>
        Private sqlr1updField As Boolean
        
        Private sqlr2updField As Boolean
        
        Private locationidField As String
        
        ''' <summary>
        ''' The backing field is versionIdField, but the XML element name comes from the property,
        ''' VersionId, with a capital V.
        ''' </summary>
        Private versionIdField As Byte
        
        Private curURLField As String
        
        Private cartypeField As Byte
        
        ''' <summary>
        ''' promomsg is an Integer code rather than message text. Its meaning is not defined in this
        ''' class.
        ''' </summary>
        Private promomsgField As Integer
        
        ''' <summary>
        ''' LeadDisposition is capitalized while most other TradeView properties are lowercase. Its
        ''' element name follows that capital L.
        ''' </summary>
        Private leadDispositionField As String
        
        Private leadsavedField As Boolean
        
        Public Property dealercode() As String
            Get
                Return Me.dealercodeField
            End Get
            Set
                Me.dealercodeField = value
            End Set
        End Property
        
        Public Property transid() As Decimal
            Get
                Return Me.transidField
            End Get
            Set
                Me.transidField = value
            End Set
        End Property
        
        Public Property transno() As String
            Get
                Return Me.transnoField
            End Get
            Set
                Me.transnoField = value
            End Set
        End Property
        
        Public Property vinorig() As String
            Get
                Return Me.vinorigField
            End Get
            Set
                Me.vinorigField = value
            End Set
        End Property
        
        Public Property year() As String
            Get
                Return Me.yearField
            End Get
            Set
                Me.yearField = value
            End Set
        End Property
        
        Public Property make() As String
            Get
                Return Me.makeField
            End Get
            Set
                Me.makeField = value
            End Set
        End Property
        
        Public Property model() As String
            Get
                Return Me.modelField
            End Get
            Set
                Me.modelField = value
            End Set
        End Property
        
        Public Property style() As String
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
        Public Property color() As String
            Get
                Return Me.colorField
            End Get
            Set
                Me.colorField = value
            End Set
        End Property
        
        Public Property vehtype() As String
            Get
                Return Me.vehtypeField
            End Get
            Set
                Me.vehtypeField = value
            End Set
        End Property
        
        Public Property bbgroup() As String
            Get
                Return Me.bbgroupField
            End Get
            Set
                Me.bbgroupField = value
            End Set
        End Property
        
        Public Property bbuvc() As String
            Get
                Return Me.bbuvcField
            End Get
            Set
                Me.bbuvcField = value
            End Set
        End Property
        
        Public Property miles() As String
            Get
                Return Me.milesField
            End Get
            Set
                Me.milesField = value
            End Set
        End Property
        
        Public Property halprice() As Decimal
            Get
                Return Me.halpriceField
            End Get
            Set
                Me.halpriceField = value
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
        
        Public Property lowerprice() As Decimal
            Get
                Return Me.lowerpriceField
            End Get
            Set
                Me.lowerpriceField = value
            End Set
        End Property
        
        Public Property higherprice() As Decimal
            Get
                Return Me.higherpriceField
            End Get
            Set
                Me.higherpriceField = value
            End Set
        End Property
        
        Public Property adds() As Decimal
            Get
                Return Me.addsField
            End Get
            Set
                Me.addsField = value
            End Set
        End Property
        
        Public Property deducts() As Decimal
            Get
                Return Me.deductsField
            End Get
            Set
                Me.deductsField = value
            End Set
        End Property
        
        Public Property otherdeduct1() As Decimal
            Get
                Return Me.otherdeduct1Field
            End Get
            Set
                Me.otherdeduct1Field = value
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
        
        Public Property pricedby() As String
            Get
                Return Me.pricedbyField
            End Get
            Set
                Me.pricedbyField = value
            End Set
        End Property
        
        Public Property printed() As Boolean
            Get
                Return Me.printedField
            End Get
            Set
                Me.printedField = value
            End Set
        End Property
        
        Public Property certifno() As Decimal
            Get
                Return Me.certifnoField
            End Get
            Set
                Me.certifnoField = value
            End Set
        End Property
        
        Public Property processed() As Boolean
            Get
                Return Me.processedField
            End Get
            Set
                Me.processedField = value
            End Set
        End Property
        
        Public Property priceddate() As Date
            Get
                Return Me.priceddateField
            End Get
            Set
                Me.priceddateField = value
            End Set
        End Property
        
        Public Property kickout() As Boolean
            Get
                Return Me.kickoutField
            End Get
            Set
                Me.kickoutField = value
            End Set
        End Property
        
        Public Property kickform() As String
            Get
                Return Me.kickformField
            End Get
            Set
                Me.kickformField = value
            End Set
        End Property
        
        Public Property kickmsg() As String
            Get
                Return Me.kickmsgField
            End Get
            Set
                Me.kickmsgField = value
            End Set
        End Property
        
        Public Property createddate() As Date
            Get
                Return Me.createddateField
            End Get
            Set
                Me.createddateField = value
            End Set
        End Property
        
        Public Property printeddate() As Date
            Get
                Return Me.printeddateField
            End Get
            Set
                Me.printeddateField = value
            End Set
        End Property
        
        Public Property expires() As Date
            Get
                Return Me.expiresField
            End Get
            Set
                Me.expiresField = value
            End Set
        End Property
        
        Public Property leadsent() As Boolean
            Get
                Return Me.leadsentField
            End Get
            Set
                Me.leadsentField = value
            End Set
        End Property
        
        Public Property leadsentdate() As Date
            Get
                Return Me.leadsentdateField
            End Get
            Set
                Me.leadsentdateField = value
            End Set
        End Property
        
        Public Property certifsent() As Boolean
            Get
                Return Me.certifsentField
            End Get
            Set
                Me.certifsentField = value
            End Set
        End Property
        
        Public Property certifsentdate() As Date
            Get
                Return Me.certifsentdateField
            End Get
            Set
                Me.certifsentdateField = value
            End Set
        End Property
        
        Public Property browser() As String
            Get
                Return Me.browserField
            End Get
            Set
                Me.browserField = value
            End Set
        End Property
        
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property lastname() As String
            Get
                Return Me.lastnameField
            End Get
            Set
                Me.lastnameField = value
            End Set
        End Property
        
        Public Property phone() As String
            Get
                Return Me.phoneField
            End Get
            Set
                Me.phoneField = value
            End Set
        End Property
        
        Public Property phoneext() As String
            Get
                Return Me.phoneextField
            End Get
            Set
                Me.phoneextField = value
            End Set
        End Property
        
        Public Property phone1() As String
            Get
                Return Me.phone1Field
            End Get
            Set
                Me.phone1Field = value
            End Set
        End Property
        
        Public Property phone1ext() As String
            Get
                Return Me.phone1extField
            End Get
            Set
                Me.phone1extField = value
            End Set
        End Property
        
        Public Property staddress() As String
            Get
                Return Me.staddressField
            End Get
            Set
                Me.staddressField = value
            End Set
        End Property
        
        Public Property city() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        Public Property state() As String
            Get
                Return Me.stateField
            End Get
            Set
                Me.stateField = value
            End Set
        End Property
        
        Public Property zip() As String
            Get
                Return Me.zipField
            End Get
            Set
                Me.zipField = value
            End Set
        End Property
        
        Public Property email() As String
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
            End Set
        End Property
        
        Public Property question1() As String
            Get
                Return Me.question1Field
            End Get
            Set
                Me.question1Field = value
            End Set
        End Property
        
        Public Property question2() As String
            Get
                Return Me.question2Field
            End Get
            Set
                Me.question2Field = value
            End Set
        End Property
        
        Public Property question3() As String
            Get
                Return Me.question3Field
            End Get
            Set
                Me.question3Field = value
            End Set
        End Property
        
        Public Property question4() As String
            Get
                Return Me.question4Field
            End Get
            Set
                Me.question4Field = value
            End Set
        End Property
        
        Public Property question5() As String
            Get
                Return Me.question5Field
            End Get
            Set
                Me.question5Field = value
            End Set
        End Property
        
        Public Property newyear() As String
            Get
                Return Me.newyearField
            End Get
            Set
                Me.newyearField = value
            End Set
        End Property
        
        Public Property newmake() As String
            Get
                Return Me.newmakeField
            End Get
            Set
                Me.newmakeField = value
            End Set
        End Property
        
        Public Property newmodel() As String
            Get
                Return Me.newmodelField
            End Get
            Set
                Me.newmodelField = value
            End Set
        End Property
        
        Public Property newstyle() As String
            Get
                Return Me.newstyleField
            End Get
            Set
                Me.newstyleField = value
            End Set
        End Property
        
        Public Property newcolor() As String
            Get
                Return Me.newcolorField
            End Get
            Set
                Me.newcolorField = value
            End Set
        End Property
        
        Public Property contactme() As Boolean
            Get
                Return Me.contactmeField
            End Get
            Set
                Me.contactmeField = value
            End Set
        End Property
        
        Public Property rowguid() As System.Guid
            Get
                Return Me.rowguidField
            End Get
            Set
                Me.rowguidField = value
            End Set
        End Property
        
        Public Property addlead() As String
            Get
                Return Me.addleadField
            End Get
            Set
                Me.addleadField = value
            End Set
        End Property
        
        Public Property leadresponse() As String
            Get
                Return Me.leadresponseField
            End Get
            Set
                Me.leadresponseField = value
            End Set
        End Property
        
        Public Property posttries() As Short
            Get
                Return Me.posttriesField
            End Get
            Set
                Me.posttriesField = value
            End Set
        End Property
        
        Public Property bbprice() As Decimal
            Get
                Return Me.bbpriceField
            End Get
            Set
                Me.bbpriceField = value
            End Set
        End Property
        
        Public Property halfactor() As String
            Get
                Return Me.halfactorField
            End Get
            Set
                Me.halfactorField = value
            End Set
        End Property
        
        Public Property deducttransmission() As Decimal
            Get
                Return Me.deducttransmissionField
            End Get
            Set
                Me.deducttransmissionField = value
            End Set
        End Property
        
        Public Property deductmileage() As Decimal
            Get
                Return Me.deductmileageField
            End Get
            Set
                Me.deductmileageField = value
            End Set
        End Property
        
        Public Property intellipricefactor() As Decimal
            Get
                Return Me.intellipricefactorField
            End Get
            Set
                Me.intellipricefactorField = value
            End Set
        End Property
        
        Public Property deducttiming() As Decimal
            Get
                Return Me.deducttimingField
            End Get
            Set
                Me.deducttimingField = value
            End Set
        End Property
        
        Public Property deductdamage() As Decimal
            Get
                Return Me.deductdamageField
            End Get
            Set
                Me.deductdamageField = value
            End Set
        End Property
        
        Public Property deductauctionfeestransp() As Decimal
            Get
                Return Me.deductauctionfeestranspField
            End Get
            Set
                Me.deductauctionfeestranspField = value
            End Set
        End Property
        
        Public Property deductdealerprofit() As Decimal
            Get
                Return Me.deductdealerprofitField
            End Get
            Set
                Me.deductdealerprofitField = value
            End Set
        End Property
        
        Public Property finalprice() As Decimal
            Get
                Return Me.finalpriceField
            End Get
            Set
                Me.finalpriceField = value
            End Set
        End Property
        
        Public Property lowpricerange() As Decimal
            Get
                Return Me.lowpricerangeField
            End Get
            Set
                Me.lowpricerangeField = value
            End Set
        End Property
        
        Public Property highpricerange() As Decimal
            Get
                Return Me.highpricerangeField
            End Get
            Set
                Me.highpricerangeField = value
            End Set
        End Property
        
        Public Property adjustbbavg() As Decimal
            Get
                Return Me.adjustbbavgField
            End Get
            Set
                Me.adjustbbavgField = value
            End Set
        End Property
        
        Public Property halbaseprice() As Decimal
            Get
                Return Me.halbasepriceField
            End Get
            Set
                Me.halbasepriceField = value
            End Set
        End Property
        
        Public Property halregionaladj() As Decimal
            Get
                Return Me.halregionaladjField
            End Get
            Set
                Me.halregionaladjField = value
            End Set
        End Property
        
        Public Property invalidstatus() As Byte
            Get
                Return Me.invalidstatusField
            End Get
            Set
                Me.invalidstatusField = value
            End Set
        End Property
        
        Public Property kickout2() As Byte
            Get
                Return Me.kickout2Field
            End Get
            Set
                Me.kickout2Field = value
            End Set
        End Property
        
        Public Property newinteriorcolor() As String
            Get
                Return Me.newinteriorcolorField
            End Get
            Set
                Me.newinteriorcolorField = value
            End Set
        End Property
        
        Public Property invalidmsg() As String
            Get
                Return Me.invalidmsgField
            End Get
            Set
                Me.invalidmsgField = value
            End Set
        End Property
        
        Public Property sqlerrormsg() As String
            Get
                Return Me.sqlerrormsgField
            End Get
            Set
                Me.sqlerrormsgField = value
            End Set
        End Property
        
        Public Property checkemail() As Short
            Get
                Return Me.checkemailField
            End Get
            Set
                Me.checkemailField = value
            End Set
        End Property
        
        Public Property distributionstatus() As Byte
            Get
                Return Me.distributionstatusField
            End Get
            Set
                Me.distributionstatusField = value
            End Set
        End Property
        
        Public Property milesfromdealer() As Integer
            Get
                Return Me.milesfromdealerField
            End Get
            Set
                Me.milesfromdealerField = value
            End Set
        End Property
        
        Public Property spanish() As Boolean
            Get
                Return Me.spanishField
            End Get
            Set
                Me.spanishField = value
            End Set
        End Property
        
        Public Property origdealercode() As String
            Get
                Return Me.origdealercodeField
            End Get
            Set
                Me.origdealercodeField = value
            End Set
        End Property
        
        Public Property series() As String
            Get
                Return Me.seriesField
            End Get
            Set
                Me.seriesField = value
            End Set
        End Property
        
        Public Property engine() As String
            Get
                Return Me.engineField
            End Get
            Set
                Me.engineField = value
            End Set
        End Property
        
        Public Property vin() As String
            Get
                Return Me.vinField
            End Get
            Set
                Me.vinField = value
            End Set
        End Property
        
        Public Property liteversion() As Boolean
            Get
                Return Me.liteversionField
            End Get
            Set
                Me.liteversionField = value
            End Set
        End Property
        
        Public Property badphone() As Boolean
            Get
                Return Me.badphoneField
            End Get
            Set
                Me.badphoneField = value
            End Set
        End Property
        
        Public Property timeframe() As String
            Get
                Return Me.timeframeField
            End Get
            Set
                Me.timeframeField = value
            End Set
        End Property
        
        Public Property newvehicleid() As String
            Get
                Return Me.newvehicleidField
            End Get
            Set
                Me.newvehicleidField = value
            End Set
        End Property
        
        Public Property leadstatus() As Short
            Get
                Return Me.leadstatusField
            End Get
            Set
                Me.leadstatusField = value
            End Set
        End Property
        
        Public Property sqlr1upd() As Boolean
            Get
                Return Me.sqlr1updField
            End Get
            Set
                Me.sqlr1updField = value
            End Set
        End Property
        
        Public Property sqlr2upd() As Boolean
            Get
                Return Me.sqlr2updField
            End Get
            Set
                Me.sqlr2updField = value
            End Set
        End Property
        
        Public Property locationid() As String
            Get
                Return Me.locationidField
            End Get
            Set
                Me.locationidField = value
            End Set
        End Property
        
        Public Property VersionId() As Byte
            Get
                Return Me.versionIdField
            End Get
            Set
                Me.versionIdField = value
            End Set
        End Property
        
        Public Property curURL() As String
            Get
                Return Me.curURLField
            End Get
            Set
                Me.curURLField = value
            End Set
        End Property
        
        Public Property cartype() As Byte
            Get
                Return Me.cartypeField
            End Get
            Set
                Me.cartypeField = value
            End Set
        End Property
        
        Public Property promomsg() As Integer
            Get
                Return Me.promomsgField
            End Get
            Set
                Me.promomsgField = value
            End Set
        End Property
        
        Public Property LeadDisposition() As String
            Get
                Return Me.leadDispositionField
            End Get
            Set
                Me.leadDispositionField = value
            End Set
        End Property
        
        Public Property leadsaved() As Boolean
            Get
                Return Me.leadsavedField
            End Get
            Set
                Me.leadsavedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' LeadAppLog records one application run for a lead. Duration can be computed as AppEnd minus
    ''' AppStart, giving a TimeSpan; for example, a start at 10:00 and an end at 10:05 give five
    ''' minutes. If AppEnd was never set, it is Date.MinValue and the subtraction yields a large
    ''' negative span.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Miveren.Globals.Leads.DataTypes/2008/04"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LeadAppLog
        
        ''' <summary>
        ''' An Integer identifier that defaults to 0. Nothing here looks it up or checks it.
        ''' </summary>
        Private appVerIDField As Integer
        
        Private appStartField As Date
        
        Private appEndField As Date
        
        ''' <summary>
        ''' The property is named leadID with a lowercase l, so its XML element differs from the
        ''' LeadID used in LeadInfo and ConsumerInfo. Code that maps between them must allow for the
        ''' different spelling.
        ''' </summary>
        Private leadIDField As Long
        
        Private serverIDField As Byte
        
        ''' <summary>
        ''' Defaults to Date.MinValue. Nothing updates it automatically when another field of this
        ''' log entry changes.
        ''' </summary>
        Private wasChangedField As Date
        
        Public Property appVerID() As Integer
            Get
                Return Me.appVerIDField
            End Get
            Set
                Me.appVerIDField = value
            End Set
        End Property
        
        Public Property AppStart() As Date
            Get
                Return Me.appStartField
            End Get
            Set
                Me.appStartField = value
            End Set
        End Property
        
        Public Property AppEnd() As Date
            Get
                Return Me.appEndField
            End Get
            Set
                Me.appEndField = value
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
        
        Public Property ServerID() As Byte
            Get
                Return Me.serverIDField
            End Get
            Set
                Me.serverIDField = value
            End Set
        End Property
        
        Public Property wasChanged() As Date
            Get
                Return Me.wasChangedField
            End Get
            Set
                Me.wasChangedField = value
            End Set
        End Property
    End Class
    
End Namespace
