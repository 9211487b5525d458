' Stand-in for the SOAP 1.1 services the program calls. The company's own services build the lead's
' document from its rows in etradein: AutoLead GetADF and BelteBex ADF GetADF (the ADF prospect),
' LeadManager GetADFLead (the ADF as text) and SelrozoTLF GetSalesLead (the STAR sales lead). The
' partners check the posted ADF and accept it with an id they issue or refuse it with a reason:
' BelteBex DRARIVANPost Post, DTX DTExchangeAuto NEWCAR_SellGX_ADF and Hyundai ThirdPartyLeadService
' ProcessMessage. Each partner keeps the last message it received in /tmp/pelvevel/soap/<operation>.xml.
' Answers use the program's own proxy types, so each envelope is the one its proxy expects.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports PelveVel

Public Module Soap
    Private Const ConnStr As String = "Data Source=127.0.0.1,14330;Initial Catalog=etradein;User ID=leadposting;Password=leadposting;Connect Timeout=10"
    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const Miveren As String = "http://www.miveren.com"
    Private Issued As Integer
    Private ReadOnly Taken As New HashSet(Of String)

    Public Function Handle(ByVal request As HttpListenerRequest, ByVal body As String, ByRef status As Integer) As String
        Dim doc As New XmlDocument
        doc.LoadXml(body)
        Dim op As XmlElement = doc.SelectSingleNode("/*/*[local-name()='Body']/*")
        Try
            Select Case request.Headers("SOAPAction").Trim(""""c)
                Case Miveren & "/GetADF"
                    ' AutoLead and BelteBex ADF share the action; their request namespaces differ.
                    Dim lead As DataRow = ReadLead(Arg(op, "intTransId"), True)
                    If op.NamespaceURI = Miveren & "/" Then
                        Return Answer(op, "adf", Miveren, New Miveren_BeltebexADF.adf With {.prospect = Prospect(New Miveren_BeltebexADF.Prospect, lead)})
                    End If
                    Return Answer(op, "adf", Miveren, New AutoADF.adf With {.prospect = Prospect(New AutoADF.prospect, lead)})
                Case "http://Miveren.Globals.Leads.ServiceContracts/2008/04/GetADFLead"
                    ' Only the standard ADF (format 0) is kept here. An unknown lead or format is answered
                    ' with no result, which the caller reads as Nothing.
                    Dim lead As DataRow = ReadLead(Arg(op, "LeadID"), False)
                    Return Answer(op, "GetADFLeadResult", op.NamespaceURI, If(lead Is Nothing Or Arg(op, "FormatID") <> "0", Nothing, AdfText(lead)))
                Case "http://www.openapplications.org/star/GetSalesLead"
                    Return Answer(op, "ProcessSalesLead", op.NamespaceURI, SalesLead(ReadLead(Arg(op, "_transId"), True)))
                Case "http://tempuri.org/Post"
                    Return Answer(op, "PostResult", op.NamespaceURI, BelteBexReply(Receive(op, "XML")))
                Case "http://tempuri.org/NEWCAR_SellGX_ADF"
                    Return Answer(op, "NEWCAR_SellGX_ADFResult", op.NamespaceURI, DtxReply(Receive(op, "Message")))
                Case "http://www.hyundaidealer.com/ThirdPartyLeadService/ProcessMessage"
                    Return Answer(op, "ProcessMessageResult", op.NamespaceURI, HyundaiReply(Receive(op, "adfInput")))
            End Select
            Throw New InvalidOperationException("No operation for SOAPAction " & request.Headers("SOAPAction"))
        Catch ex As Exception
            status = 500
            Return "<soap:Envelope xmlns:soap=""" & SoapNs & """><soap:Body><soap:Fault><faultcode>soap:Server</faultcode><faultstring>" &
                Escape(ex.Message) & "</faultstring></soap:Fault></soap:Body></soap:Envelope>"
        End Try
    End Function

    Private Function Escape(ByVal text As String) As String
        Return System.Security.SecurityElement.Escape(text)
    End Function

    Private Function Arg(ByVal op As XmlElement, ByVal name As String) As String
        Return op.SelectSingleNode("*[local-name()='" & name & "']").InnerText
    End Function

    ''' <summary>Keeps the partner's message where a person or a test can read it.</summary>
    Private Function Receive(ByVal op As XmlElement, ByVal name As String) As String
        Dim message As String = Arg(op, name)
        Directory.CreateDirectory("/tmp/pelvevel/soap")
        File.WriteAllText("/tmp/pelvevel/soap/" & op.LocalName & ".xml", message)
        Return message
    End Function

    ''' <summary>The response envelope: the operation's Response element holding the result element.</summary>
    Private Function Answer(ByVal op As XmlElement, ByVal result As String, ByVal resultNs As String, ByVal value As Object) As String
        Dim text As New StringWriter
        Using w As XmlWriter = XmlWriter.Create(text, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            w.WriteStartElement("soap", "Envelope", SoapNs)
            w.WriteStartElement("soap", "Body", SoapNs)
            w.WriteStartElement(op.LocalName & "Response", op.NamespaceURI)
            If TypeOf value Is String Then
                w.WriteElementString(result, resultNs, value)
            ElseIf TypeOf value Is XmlNode Then
                w.WriteStartElement(result, resultNs)
                CType(value, XmlNode).WriteTo(w)
                w.WriteEndElement()
            ElseIf value IsNot Nothing Then
                Dim names As New XmlSerializerNamespaces
                names.Add("", resultNs)
                Call New XmlSerializer(value.GetType(), New XmlRootAttribute(result) With {.Namespace = resultNs}).Serialize(w, value, names)
            End If
            w.WriteEndDocument()
        End Using
        Return text.ToString()
    End Function

    ''' <summary>The lead's trade row with its dealer's name; an unknown lead fails or gives Nothing.</summary>
    Private Function ReadLead(ByVal transid As String, ByVal required As Boolean) As DataRow
        Dim table As New DataTable
        Using connection As New SqlConnection(ConnStr)
            Dim cmd As New SqlCommand("SELECT t.*, d.name AS dealername FROM trade t LEFT JOIN dealers d ON d.dealerid = t.dealercode WHERE t.transid = @id", connection)
            cmd.Parameters.AddWithValue("@id", CLng(transid))
            Call New SqlDataAdapter(cmd).Fill(table)
        End Using
        If table.Rows.Count = 0 And required Then Throw New ArgumentException("Unknown transaction " & transid)
        Return If(table.Rows.Count = 0, Nothing, table.Rows(0))
    End Function

    Private Function Value(ByVal row As DataRow, ByVal column As String) As String
        Return row(column).ToString().Trim()
    End Function

    ''' <summary>The ADF prospect of the lead: customer, new vehicle, trade-in with its price, vendor.</summary>
    Private Function Prospect(Of T As AutoADF.prospect)(ByVal p As T, ByVal r As DataRow) As T
        Dim names As New List(Of AutoADF.name)
        If Value(r, "name") <> "" Then names.Add(New AutoADF.name With {.part = "first", .Value = Value(r, "name")})
        If Value(r, "lastname") <> "" Then names.Add(New AutoADF.name With {.part = "last", .Value = Value(r, "lastname")})
        p.id = New AutoADF.id With {.sequence = "1", .source = "Miveren", .Value = Value(r, "transid")}
        ' The request date is the local time the lead was made, written with its offset.
        p.requestdate = Date.SpecifyKind(CDate(r("createddate")), DateTimeKind.Local)
        p.vehicle = New AutoADF.vehicle With {.interest = "buy", .status = "new", .id = New AutoADF.id With {.Value = Value(r, "newvehicleid")},
            .year = Value(r, "newyear"), .make = Value(r, "newmake"), .model = Value(r, "newmodel"), .trim = Value(r, "newstyle")}
        p.vehicle1 = New AutoADF.vehicle With {.interest = "trade-in", .status = "used", .id = New AutoADF.id With {.Value = Value(r, "vin")},
            .year = Value(r, "year"), .make = Value(r, "make"), .model = Value(r, "model"), .trim = Value(r, "style"),
            .price = New AutoADF.price With {.type = "appraisal", .currency = "USD", .Value = Format(r("price"), "0")},
            .pricecomments = "Trade-in value " & Format(r("price"), "0") & " to " & Format(r("higherprice"), "0"),
            .comments = "Color: " & Value(r, "color") & ", Mileage: " & Value(r, "miles") & ". "}
        p.customer = New AutoADF.customer With {.contact = New AutoADF.contact With {.name = names.ToArray(), .email = Value(r, "email"),
            .phone = Phone(r, "phone", "day"), .phone1 = Phone(r, "phone1", "evening"),
            .address = New AutoADF.address With {.street = Value(r, "staddress"), .postalcode = Value(r, "zip")}}}
        p.vendor = New AutoADF.vendor With {.id = New AutoADF.id With {.Value = Value(r, "dealercode")}, .vendorname = Value(r, "dealername"),
            .contact = New AutoADF.contact With {.name = {New AutoADF.name With {.part = "full", .Value = Value(r, "dealername")}}}}
        p.provider = New AutoADF.provider With {.name = "Miveren", .service = "Trade-In Appraisal"}
        Return p
    End Function

    ''' <summary>A phone with its extension after "  Ext: ", as the program expects it.</summary>
    Private Function Phone(ByVal r As DataRow, ByVal column As String, ByVal time As String) As AutoADF.phone
        Dim number As String = Value(r, column)
        If Value(r, column & "ext") <> "" Then number &= "  Ext: " & Value(r, column & "ext")
        Return New AutoADF.phone With {.type = "voice", .time = time, .Value = number}
    End Function

    ''' <summary>LeadManager's ADF document as text.</summary>
    Private Function AdfText(ByVal lead As DataRow) As String
        Dim text As New StringWriter
        Dim names As New XmlSerializerNamespaces
        names.Add("", Miveren)
        Using w As XmlWriter = XmlWriter.Create(text, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            Call New XmlSerializer(GetType(AutoADF.adf), New XmlRootAttribute("adf") With {.Namespace = Miveren}).Serialize(w, New AutoADF.adf With {.prospect = Prospect(New AutoADF.prospect, lead)}, names)
        End Using
        ' Plain ADF: no namespace, and the second vehicle and phone under their ADF names.
        Return "<?xml version=""1.0""?><?adf version=""1.0""?>" & text.ToString().Replace(" xmlns=""" & Miveren & """", "").Replace("_x007E_", "")
    End Function

    Private Function SalesLead(ByVal r As DataRow) As StarLead.ProcessSalesLead
        Return New StarLead.ProcessSalesLead With {.revision = "1.0",
            .ApplicationArea = New StarLead.ApplicationAreaNode With {.Sender = New StarLead.SenderNode With {.Component = "Miveren", .Task = "SalesLead"},
                .CreationDateTime = Now.ToString("s"), .Destination = New StarLead.DestinationNode With {.DestinationNameCode = Value(r, "dealercode")}},
            .DataArea = New StarLead.DataAreaNode With {.Process = "", .SalesLead = New StarLead.SalesLeadNode With {
                .Header = New StarLead.HeaderNode With {.DocumentDateTime = CDate(r("createddate")).ToString("s"), .DocumentId = Value(r, "transid"), .LeadSource = "Miveren",
                    .IndividualProspect = New StarLead.IndividualProspectNode With {
                        .PersonName = New StarLead.PersonNameNode With {.GivenName = Value(r, "name"), .FamilyName = Value(r, "lastname")},
                        .Address = New StarLead.AddressNode With {.AddressLine = Value(r, "staddress"), .PostalCode = Value(r, "zip")},
                        .Contact = New StarLead.ContactNode With {.Telephone = New StarLead.TelephoneElementWithAttrib With {.desc = "Day Phone", .Value = Value(r, "phone")}, .EMailAddress = Value(r, "email")},
                        .OwnedVehicle = New StarLead.OwnedVehicleNode With {.Make = Value(r, "make"), .ModelDescription = Value(r, "model"), .ModelYear = Value(r, "year"), .TradeInInd = "1",
                            .CurrentMileage = New StarLead.CurrentMileageElementWithAttrib With {.uom = "M", .Value = Value(r, "miles")}}},
                    .Dealer = New StarLead.DealerNode With {.PartyId = Value(r, "dealercode"), .DealerName = Value(r, "dealername")},
                    .CustomerComments = "Trade-in value " & Format(r("price"), "0") & " to " & Format(r("higherprice"), "0")},
                .Detail = New StarLead.DetailNode With {.LeadStatus = "New", .SalesVehicle = New StarLead.SalesVehicleNode With {
                    .Make = Value(r, "newmake"), .Model = Value(r, "newmodel"), .ModelYear = Value(r, "newyear"), .ModelDescription = Value(r, "newstyle")}}}}}
    End Function

    ''' <summary>Why a partner refuses the posted ADF, or "" when it takes it.</summary>
    Private Function Refusal(ByVal adf As String, ByRef doc As XmlDocument) As String
        doc = New XmlDocument
        Try
            doc.LoadXml(adf)
        Catch ex As XmlException
            Return "The ADF does not parse: " & ex.Message
        End Try
        If doc.SelectSingleNode("//*[local-name()='customer']//*[local-name()='name'][normalize-space()!='']") Is Nothing Then Return "The ADF names no customer"
        If doc.SelectSingleNode("//*[local-name()='vehicle']/*[local-name()='make'][normalize-space()!='']") Is Nothing Then Return "The ADF names no vehicle"
        Return ""
    End Function

    Private Function NewId(ByVal prefix As String) As String
        Return prefix & Threading.Interlocked.Increment(Issued)
    End Function

    ''' <summary>BelteBex's status reply: success with its lead id as id sequence 2, or the reason it rejected.</summary>
    Private Function BelteBexReply(ByVal adf As String) As XmlNode
        Dim doc As XmlDocument = Nothing
        Dim reason As String = Refusal(adf, doc)
        Dim reply As New XmlDocument
        reply.LoadXml("<leadresponse><status>success</status></leadresponse>")
        If reason = "" Then
            reply.DocumentElement.InnerXml &= "<id sequence=""1"" source=""Miveren"">" & doc.SelectSingleNode("//*[local-name()='prospect']/*[local-name()='id']").InnerText &
                "</id><id sequence=""2"" source=""BelteBex"">" & NewId("BX-") & "</id>"
        Else
            reply.DocumentElement.InnerXml &= "<rejected><code>" & Escape(reason) & "</code></rejected>"
        End If
        Return reply.DocumentElement
    End Function

    Private Function DtxReply(ByVal adf As String) As String
        Dim reason As String = Refusal(adf, Nothing)
        If reason = "" Then Return "<DTX_RESPONSE><SUCCESS>TRUE</SUCCESS><DTX_LEAD_ID>" & NewId("DTX-") & "</DTX_LEAD_ID></DTX_RESPONSE>"
        Return "<DTX_RESPONSE><SUCCESS>FALSE</SUCCESS><REASON>INVALID_LEAD</REASON><REASON_MESSAGE>" & Escape(reason) & "</REASON_MESSAGE></DTX_RESPONSE>"
    End Function

    ''' <summary>Hyundai's outcome as escaped XML; a lead of the same customer and vehicles taken before is a duplicate.</summary>
    Private Function HyundaiReply(ByVal adf As String) As String
        Dim doc As XmlDocument = Nothing
        Dim reason As String = Refusal(adf, doc)
        Dim outcome As String = "Success"
        If reason <> "" Then
            outcome = "Failure"
        Else
            SyncLock Taken
                If Not Taken.Add(String.Join("|", doc.SelectNodes("//*[local-name()='contact' or local-name()='vehicle']/*[local-name()!='comments']").Cast(Of XmlNode).Select(Function(n) n.InnerText))) Then outcome = "Duplicate"
            End SyncLock
        End If
        Return Escape("<ThirdPartyLeadResponse><ProcessOutcome>" & outcome & "</ProcessOutcome><LeadId>" & If(outcome = "Success", NewId("HY-"), "") &
            "</LeadId><Message>" & Escape(reason) & "</Message></ThirdPartyLeadResponse>")
    End Function
End Module
