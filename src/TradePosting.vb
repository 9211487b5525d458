' Builds a lead for one trade-in transaction, posts it to the dealer's endpoint and records how
' the receiver answered. SendPostData is the entry point: GetPostData reads the dealer's template
' and post URL and fills the template with one of four payloads: an ADF document (from
' fnc_GetADFLead, fnc_GetADFLeadNew or fnc_GetBelteBexADF), a StarLead document, or {#...#} tokens
' filled from the trade record. SendPostData then picks a content type and a transport by dealer
' code prefix, posts, and passes the reply to fnc_ParseResponse. The parser sets a disposition
' letter (A, R, P or U) and a result text, and the letter is stored through
' stp_ldpt_UpdateLeadDisposition. Dealer code prefixes steer nearly every branch, and the same
' prefix lists recur in several methods, so a new dealer group must be matched in each of them.
' SQL is built as text: SqlText doubles apostrophes in quoted values and SqlId reduces ids to a
' number or NULL.
Imports System.Xml
Imports System.Text
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security

Public Class TradePosting
    ''' <summary>
    ''' Returns the LeadManager ADF for the transaction. When the service gives Nothing or an empty
    ''' string it returns the fixed text "Error in LeadManager.GetADFLead WebService", and on any
    ''' exception it returns an empty string. GetPostData puts the result into the template, and
    ''' because the fixed text contains "Error", SendPostData then stops before posting.
    ''' </summary>
    Private Function fnc_GetADFLeadNew(ByVal pcTransId As String, Optional ByVal NPL As Boolean = False, Optional ByVal formatID As Int32 = 0) As String
        Dim myLeadManager As New LeadManager.LeadManager
        Dim strADFXml As String = ""
        Try
            Dim debugLog As New System.Diagnostics.EventLog()
            debugLog.Log = "LeadPosting"
            debugLog.Source = "LeadPosting"

            ' Debug entries are written only when the WriteDebugLog app setting compares equal to
            ' 1. The event log object is built on every call either way.
            If System.Configuration.ConfigurationManager.AppSettings("WriteDebugLog") = 1 Then
                debugLog.WriteEntry("fnc_GetADFLeadNew() Enter", System.Diagnostics.EventLogEntryType.SuccessAudit)
            End If

            strADFXml = myLeadManager.GetADFLead(pcTransId, NPL, formatID, 1)

            If Not IsNothing(strADFXml) AndAlso strADFXml.Length > 0 Then
                fnc_GetADFLeadNew = strADFXml
            Else
                fnc_GetADFLeadNew = "Error in LeadManager.GetADFLead WebService"
            End If

            If System.Configuration.ConfigurationManager.AppSettings("WriteDebugLog") = 1 Then
                debugLog.WriteEntry("fnc_GetADFLeadNew() Exit", System.Diagnostics.EventLogEntryType.SuccessAudit)
            End If
        Catch ex As Exception
            Return ""
        Finally
            myLeadManager = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Builds the ADF for the {#ADF#} template path. It fetches the base document from AutoADF,
    ''' adds dealer comments, an appointment note and city/state from the zip, then applies
    ''' per-prefix edits and serializes. The first prefix branch that matches returns; dealers that
    ''' match none go through the CRM check and the vendor-brand path at the end. A failure in the
    ''' zip or DX vehicle lookups, or any exception outside the inner Try blocks, returns an empty
    ''' string, so the {#ADF#} token is replaced by nothing.
    ''' </summary>
    Private Function fnc_GetADFLead(ByVal pcTransId As String, _
                                     ByVal strNewVehicleId As String, _
                                     ByVal strDealer As String, _
                                     Optional ByVal StyleCode As String = "", _
                                     Optional ByVal ConfCode As String = "", _
                                     Optional ByVal NPL As Boolean = False) As String
        Dim myADF As New AutoADF.AutoLead
        Dim myADFObject As AutoADF.adf
        Dim objXmlSerial As System.Xml.Serialization.XmlSerializer
        Dim sw As System.IO.StringWriter
        Dim myRow As System.Data.DataRow
        Dim myLib As New Library.Sql
        Dim myDS As New DataSet
        Dim strVisitorId As String
        Dim strTrackingCode As String
        Dim ADFstr As String = ""
        Dim comments As String = ""

        ' One serializer and one StringWriter serve every branch, and each return path serializes
        ' exactly once. A second Serialize into the same writer would append a second document to
        ' the first.
        objXmlSerial = New System.Xml.Serialization.XmlSerializer(GetType(AutoADF.adf))
        sw = New System.IO.StringWriter

        Try

            myADFObject = myADF.GetADF(pcTransId, ConfCode)

            'veritrac leads require the LeadSource info

            Dim leadSource As String = GetDealerAttribute(strDealer, "leadcomments")

            ' The dealer's leadcomments value is appended with no separator. GetDealerAttribute
            ' returns "" when the dealer has no row or the lookup fails, and the comments are then
            ' unchanged.
            myADFObject.prospect.vehicle1.comments = myADFObject.prospect.vehicle1.comments & leadSource

            comments = myADFObject.prospect.vehicle1.comments


            Try

                ' The appointment lookup has its own Try with an empty Catch. A transaction with
                ' no appointment row (Rows(0) throws), or a date CDate cannot read, therefore adds
                ' nothing and the build continues. The date is shown with a full weekday name, an
                ' abbreviated month, and a 12-hour time with AM/PM.
                myDS = myLib.ReturnDataset("stp_etradein_getAppointmentInfo " & SqlId(pcTransId), 120)

                Dim myRow1 As DataRow = myDS.Tables(0).Rows(0)

                If myRow1.Table.Rows.Count > 0 Then
                    Dim selectedDate As String = Format(CDate(myDS.Tables(0).Rows(0)("selecteddate").ToString()), "dddd, MMM d, yyyy h:mm tt")
                    myADFObject.prospect.vehicle1.comments = myADFObject.prospect.vehicle1.comments & "  [Appointment]: IMPORTANT, This customer has requested an appointment at the dealership on " & selectedDate & ". Please contact them ASAP to confirm "
                    comments = " Customer requested an APPOINTMENT on " & selectedDate & ". Please contact them ASAP to confirm " & myADFObject.prospect.vehicle1.comments

                End If


            Catch ex As Exception

            End Try


            Try

                ' Every zip row overwrites state and city, so the last row wins; with no rows the
                ' values from GetADF stay. Unlike the appointment lookup, any exception here
                ' abandons the whole ADF with "".
                myDS = myLib.ReturnDataset("stp_ldpt_getZipInfo '" & SqlText(myADFObject.prospect.customer.contact.address.postalcode) & "'", 120)

                If (myDS.Tables(0).Rows.Count <> 0) Then
                    For Each myRow In myDS.Tables(0).Rows
                        myADFObject.prospect.customer.contact.address.regioncode = myRow("state").ToString().Trim()
                        myADFObject.prospect.customer.contact.address.city = myRow("city").ToString().Trim()
                    Next myRow
                End If
            Catch ex As Exception
                Return ""
            End Try

            ' This group covers 1195 to 1198, 1225 and the single code 3021001. It takes the style
            ' code and ConfCode as vehicle and vendor ids, and replaces year, make, model and trim
            ' from the DX vehicle procedure, with the last row winning. 1225 dealers pass through
            ' here and then also enter their own branch below.
            If (strDealer.StartsWith("1198") Or strDealer.StartsWith("1197") Or strDealer.StartsWith("1196") Or strDealer = "3021001" Or strDealer.StartsWith("1225") Or strDealer.StartsWith("1195")) Then
                myADFObject.prospect.vehicle.id.Value = StyleCode.Trim()
                myADFObject.prospect.vendor.id.Value = ConfCode.Trim()
                Try

                    myDS = myLib.ReturnDataset("stp_ldpt_GetDXVehicleData " & SqlId(pcTransId), 120)

                    If (myDS.Tables(0).Rows.Count <> 0) Then
                        For Each myRow In myDS.Tables(0).Rows
                            myADFObject.prospect.vehicle.year = Trim(myRow("year"))
                            myADFObject.prospect.vehicle.make = Trim(myRow("make"))
                            myADFObject.prospect.vehicle.model = Trim(myRow("model"))
                            myADFObject.prospect.vehicle.trim = Trim(myRow("style"))
                        Next myRow
                    End If
                Catch ex As Exception
                    Return ""
                End Try
                ' The extension marker, two spaces plus "Ext: ", is rewritten as "x", so "5550100
                ' Ext: 12" becomes "5550100x12". Both phone numbers get the "anytime" contact
                ' time.
                myADFObject.prospect.customer.contact.phone1.Value = Replace(myADFObject.prospect.customer.contact.phone1.Value, "  Ext: ", "x")
                myADFObject.prospect.customer.contact.phone.Value = Replace(myADFObject.prospect.customer.contact.phone.Value, "  Ext: ", "x")
                myADFObject.prospect.customer.contact.phone.time = "anytime"
                myADFObject.prospect.customer.contact.phone1.time = "anytime"
            End If

            Dim xmlRep As New Library.XML
            If strDealer.StartsWith("1225") Then

                ' For 1225 the customer comments are replaced, not appended, by the trade-in
                ' summary, whose length fnc_GetTradeInInformation caps near 255 characters.
                myADFObject.prospect.customer.comments = fnc_GetTradeInInformation(pcTransId)

                Dim locationid As String = ""
                Try
                    Dim myDS1 As New System.Data.DataSet
                    Dim myLib1 As New Library.Sql
                    ' When the location lookup is missing or fails, locationid stays empty and the
                    ' empty value is still passed to AddNode.
                    myDS1 = myLib1.ReturnDataset("stp_LDPT_getLocationID " & SqlId(pcTransId), 120)
                    locationid = myDS1.Tables(0).Rows(0)("locationid")
                Catch ex As Exception

                End Try

                ' The document is serialized and cleaned first and only then edited through
                ' Library.XML. The node edits therefore work on markup that no longer has the
                ' namespace declarations CleanADF strips.
                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)
                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(str)
                xmlRep.RemoveChildNode("vehicle", xmlDoc, "prospect", 1)
                xmlRep.AddNode("locationid", locationid, xmlDoc, "vendor", "", "", "")
                str = xmlDoc.InnerXml

                ' Any CR LF pairs left in the markup become single spaces, so the payload goes out
                ' as one line.
                str = Replace(str, vbCrLf, " ")

                Return str

            ElseIf (strDealer.StartsWith("909") Or strDealer.StartsWith("904")) Then
                ' 909 and 904 only get vendor id sequence "1". The cleaned XML is loaded and
                ' re-emitted through InnerXml, without the CR LF replacement that other branches
                ' do.
                myADFObject.prospect.vendor.id.sequence = "1"
                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)
                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(str)
                Return xmlDoc.InnerXml

            ElseIf (strDealer.StartsWith("970") Or strDealer.StartsWith("975")) Then
                ' 970 and 975 read the tracking code and visitor id for this transaction through
                ' Utility. They then pass them to InsertBefore, positioned by requestdate under
                ' prospect, with sequence 2 for the tracking code and sequence 3 for the visitor
                ' id.
                strVisitorId = Utility.fnc_GetVisitorID(pcTransId)
                strTrackingCode = Utility.fnc_GetTrackingCode(pcTransId)
                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)
                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(str)

                xmlRep.InsertBefore("prospect", "requestdate", "id", strTrackingCode, xmlDoc, "sequence", "2", "source", "TrackingCode")
                xmlRep.InsertBefore("prospect", "requestdate", "id", strVisitorId, xmlDoc, "sequence", "3", "source", "VisitorID")

                str = xmlDoc.InnerXml

                str = Replace(str, vbCrLf, " ")

                Return str

            ElseIf strDealer.StartsWith("3072") Then
                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)
                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(str)
                ' Each later call in this sequence names a node that an earlier call created, so
                ' the order of these four edits matters.
                xmlRep.InsertAfter("vehicle", "pricecomments", "finance", "", xmlDoc)
                xmlRep.AddNode("method", "lease", xmlDoc, "finance", "", "", "")
                xmlRep.AddNode("timeframe", "", xmlDoc, "customer", "", "", "")
                xmlRep.AddNode("description", "One Week", xmlDoc, "timeframe", "", "", "")
                Return xmlDoc.InnerXml

            ElseIf Left(strDealer, 4) = "3045" Or strDealer.StartsWith("921") Then
                Dim myRow1 As DataRow
                Dim myNewVehicleId As String
                Dim myOrigDealerCode As String
                ' 921 and 3045 differ only in the source literal chosen here. That literal is
                ' stamped on both vehicle ids and on the vehicle1 price, and each id gets sequence
                ' "1".
                Dim strFormatSource As String = IIf(strDealer.StartsWith("921"), "SMART", "GM")

                myADFObject.prospect.vehicle.id.source = strFormatSource
                myADFObject.prospect.vehicle.id.sequence = "1"
                myADFObject.prospect.vehicle1.id.source = strFormatSource
                myADFObject.prospect.vehicle1.id.sequence = "1"
                myADFObject.prospect.vehicle1.price.source = strFormatSource
                myOrigDealerCode = Trim(Utility.GetTradeAttribute(pcTransId, "origdealercode"))

                ' Retrieve the New Vehicle ID
                Try
                    Dim myTradeDS As New DataSet
                    Dim myDS1 As New DataSet

                    myTradeDS = myLib.ReturnDataset("stp_etradein_getTradeInfo " & SqlId(pcTransId), 120)

                    ' Exit Try jumps past the Catch to the statement after End Try. With no trade
                    ' row the PVC lookup is skipped, and the vehicle id and model from GetADF stay
                    ' as they were.
                    If (myTradeDS.Tables(0).Rows.Count = 0) Then Exit Try

                    For Each myRow1 In myTradeDS.Tables(0).Rows
                        myNewVehicleId = IIf(IsDBNull(myRow1("newvehicleid")), "", myRow1("newvehicleid"))
                        myOrigDealerCode = Trim(Utility.GetTradeAttribute(pcTransId, "origdealercode"))
                    Next myRow1

                    ' Only the first PVC row is used. Any exception in this block blanks the
                    ' vehicle id and model instead of aborting the ADF.
                    myDS1 = myLib.ReturnDataset("stp_ldpt_GetPVCInfo " & SqlId(pcTransId), 120)

                    If (myDS1.Tables(0).Rows.Count > 0) Then
                        myADFObject.prospect.vehicle.id.Value = myDS1.Tables(0).Rows(0)("PVC_id")
                        myADFObject.prospect.vehicle.model = myDS1.Tables(0).Rows(0)("PVC_desc")
                    End If
                Catch ex As Exception
                    myADFObject.prospect.vehicle.id.Value = ""
                    myADFObject.prospect.vehicle.model = ""
                End Try

                ' As in the 1225 branch, the customer comments become the trade-in summary and
                ' replace whatever GetADF put there.
                myADFObject.prospect.customer.comments = fnc_GetTradeInInformation(pcTransId)

                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)
                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(str)
                xmlRep.RemoveChildNode("vehicle", xmlDoc, "prospect", 1)
                str = xmlDoc.InnerXml

                str = Replace(str, vbCrLf, " ")

                Return str

            ElseIf Mid(strDealer, 1, 4) = "3070" Then
                ' For 3070 the vendor id is ConfCode. id1 and id2 come from the first row only,
                ' however many rows the procedure returns, and stay empty when the lookup fails.
                myADFObject.prospect.vendor.id.Value = ConfCode.Trim()
                Dim id1 As String = ""
                Dim id2 As String = ""
                Try

                    myDS = myLib.ReturnDataset("stp_ldpt_getBelteBexParams " & SqlId(pcTransId), 120)
                    If (myDS.Tables(0).Rows.Count <> 0) Then
                        For Each myRow In myDS.Tables(0).Rows
                            id1 = myDS.Tables(0).Rows(0)("id1")
                            id2 = myDS.Tables(0).Rows(0)("id2")
                        Next myRow
                    End If
                Catch ex As Exception
                End Try

                ' The no-banner return below sends CleanADF's text directly, while the banner path
                ' re-emits it through XmlDocument.InnerXml.
                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)

                'If the branded id's are blank, no banner node is added.
                If (id1 = "" And id2 = "") Then
                    Return str
                End If

                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(str)
                ' The ampersand is sent as "%26amp;", which URL-decodes to "&amp;". For example,
                ' id1 7 and id2 9 give "id1=7%26amp;id2=9".
                xmlRep.InsertAfter("provider", "service", "banner", "id1=" & id1 + "%26amp;id2=" & id2, xmlDoc)
                Return xmlDoc.InnerXml

            ElseIf Mid(strDealer, 1, 4) = "3035" Or Mid(strDealer, 1, 3) = "907" Then
                ' 3035 and 907 differ only in the vendor id source literal; nothing else changes
                ' before serialization.
                If Mid(strDealer, 1, 4) = "3035" Then
                    myADFObject.prospect.vendor.id.source = "Saab Corporate"
                Else
                    myADFObject.prospect.vendor.id.source = "Saab Dealer"
                End If

                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)

                Return str

            ElseIf strDealer.StartsWith("1103") Or strDealer.StartsWith("935") Or strDealer.StartsWith("936") Or strDealer.StartsWith("1240") Then
                ' Prospect id values are fixed per prefix. A 1103 code whose next digits are
                ' neither 001 nor 002 keeps the id from GetADF. The transaction id is then added
                ' as a sequence 2 id before requestdate.
                If strDealer.StartsWith("1103001") Then
                    myADFObject.prospect.id.Value = "323"
                ElseIf strDealer.StartsWith("1103002") Then
                    myADFObject.prospect.id.Value = "324"
                ElseIf strDealer.StartsWith("935") Then
                    myADFObject.prospect.id.Value = "90003"
                ElseIf strDealer.StartsWith("936") Then
                    myADFObject.prospect.id.Value = "7"
                ElseIf strDealer.StartsWith("1240") Then
                    myADFObject.prospect.id.Value = "326"
                End If
                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)
                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(str)
                xmlRep.InsertBefore("prospect", "requestdate", "id", pcTransId, xmlDoc, "sequence", "2", "source", "Miveren")
                Return xmlDoc.InnerXml

            ElseIf strDealer.StartsWith("942") Then

                ' 942 ADFs get no field edits: they are cleaned, round-tripped through XmlDocument
                ' and flattened to one line.
                objXmlSerial.Serialize(sw, myADFObject)
                Dim str As String = CleanADF(sw.ToString)
                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(str)

                str = xmlDoc.InnerXml

                str = Replace(str, vbCrLf, " ")

                Return str

            End If

            Dim crmMessage As String = ""
            Dim toEmail As String = ""

            ' A dealer whose notification address matches a CRM domain gets that address as vendor
            ' contact and the plain ADF. The brand, follow-up and source steps below are skipped,
            ' and crmMessage only receives GetCRM's message.
            If GetCRM(strDealer, GetDealerAttribute(strDealer, "emailleadtonotification"), toEmail, crmMessage) Then

                ' The CRM address found by GetCRM becomes the vendor contact email, and the ADF is
                ' returned without the vendor-brand edits below.
                myADFObject.prospect.vendor.contact.email = toEmail

                objXmlSerial.Serialize(sw, myADFObject)

                Dim str As String = CleanADF(sw.ToString)
                Return str

            End If


            'Logic to change the vendor/vendorbrand info based on the inbound Source string.
            Dim strVendorBrand As String = ""
            Dim ProspectSource As String = ""

            Dim strPrimaryProspectSource_SourceXML As String = ""

            'Start : Fetch the Primary / Secondary Prospect source from the source of Data string
            Dim strPrimaryProspectSource As String = ""
            Dim strSecondaryProspectSource As String = ""

            ' Only 930, 965 and 1107 read the raw source_of_data text and the two prospect sources
            ' here. The raw text is used later for the 930 brand choice and as the first extra id
            ' for 1107.
            If strDealer.StartsWith("930") Or strDealer.StartsWith("965") Or strDealer.StartsWith("1107") Then
                myDS = myLib.ReturnDataset("stp_LDPT_FC_GetSourceOfData " & SqlId(pcTransId), 120)

                If myDS.Tables(0).Rows.Count > 0 Then
                    strPrimaryProspectSource_SourceXML = myDS.Tables(0).Rows(0)("source_of_data").ToString()
                    strPrimaryProspectSource = myDS.Tables(0).Rows(0)("primary_prospect_source")
                    strSecondaryProspectSource = myDS.Tables(0).Rows(0)("secondary_prospect_source")
                End If
            End If

            ' Each dealer row overwrites the brand and, except for 930, both prospect sources, so
            ' the last row wins. For 965 and 1107 the prospect sources read just above are
            ' replaced by this procedure's values, even by empty ones; only 930 keeps them.
            myDS = myLib.ReturnDataset("stp_LDPT_GetADFvalues '" & SqlText(strDealer) & "'", 120)
            Dim serviceType As String = ""

            If myDS.Tables(0).Rows.Count > 0 Then
                For Each myRow In myDS.Tables(0).Rows
                    ProspectSource = IIf(IsDBNull(myRow("prospect_id_source")), "", myRow("prospect_id_source"))
                    'Temporary Source info
                    strVendorBrand = IIf(IsDBNull(myRow("prospect_vendor_vendorbrand")), "", myRow("prospect_vendor_vendorbrand"))
                    If Not strDealer.StartsWith("930") Then
                        'Primary and Seconday prospect source will be returned from this sp without exception
                        'used for ford direct payload
                        strPrimaryProspectSource = IIf(IsDBNull(myRow("primary_prospect_source")), "", myRow("primary_prospect_source"))
                        strSecondaryProspectSource = IIf(IsDBNull(myRow("secondary_prospect_source")), "", myRow("secondary_prospect_source"))
                    End If
                Next

                ' The {#NEWMAKE#} placeholder in the dealer's brand setting stands for the trade's
                ' newmake, title-cased, so "aBC" becomes "Abc". An empty newmake makes Substring
                ' throw, and the outer Catch then returns an empty ADF.
                If strVendorBrand = "{#NEWMAKE#}" Then
                    strVendorBrand = Utility.GetTradeAttribute(pcTransId, "newmake").Trim()
                    strVendorBrand = strVendorBrand.Substring(0, 1).ToUpper() & strVendorBrand.Substring(1, strVendorBrand.Length - 1).ToLower()
                    'Special handling of VendorBrand for Ford Dealers
                    'VendorBrand tag refer the Trade in vehicle make so this translation logic is added through this code
                    If strDealer.StartsWith("930") Then
                        ' IndexOfAny receives the characters of "F", so the test is whether the
                        ' raw source text contains an uppercase F anywhere. A match picks the
                        ' first brand literal; otherwise the second is used.
                        If strPrimaryProspectSource_SourceXML.IndexOfAny("F") >= 0 Then
                            strVendorBrand = "FORD"
                        Else
                            strVendorBrand = "LINCOLN"
                        End If
                    End If
                End If
            End If

            If strDealer.StartsWith("930") Or strDealer.StartsWith("965") Then
                ' 930 and 965 take the vendor id from the dealer PA code when a row exists.
                myDS = myLib.ReturnDataset("stp_leadposting_FC_GetDealerPACode " & SqlId(pcTransId), 120)
                If myDS.Tables(0).Rows.Count > 0 Then
                    myADFObject.prospect.vendor.id.Value = myDS.Tables(0).Rows(0)("DealerPACode").ToString()
                End If

                'Fetching DealerBrand from the tredeinfo table.
                If strDealer.StartsWith("965") Then
                    ' For 965 the DealerBrand value replaces any brand set above, including the
                    ' {#NEWMAKE#} result.
                    myDS = myLib.ReturnDataset("stp_ldpt_FC_GetDealerBrand " & SqlId(pcTransId), 120)
                    If myDS.Tables(0).Rows.Count > 0 Then
                        strVendorBrand = myDS.Tables(0).Rows(0)("DealerBrand").ToString()
                    End If
                End If
            End If

            ' A non-empty primary source moves both prospect sources into the prospect id, with
            ' the secondary one as the value, and sets a fixed vendor id source. The extra id
            ' nodes below are added only if a vendor brand also exists.
            If strPrimaryProspectSource <> "" Then
                myADFObject.prospect.id.source = strPrimaryProspectSource
                myADFObject.prospect.id.Value = strSecondaryProspectSource
                myADFObject.prospect.vendor.id.source = "FordDirect"
            End If

            objXmlSerial.Serialize(sw, myADFObject)

            Dim ADFxml As String = CleanADF(sw.ToString)

            ' With an empty vendor brand the cleaned ADF is returned as is. The vendorbrand node,
            ' the followup attribute and the extra id nodes are then all skipped.
            If strVendorBrand <> "" Then

                Dim xmlDoc As XmlDocument = xmlRep.LoadXML(ADFxml)
                xmlRep.InsertAfter("vendor", "id", "vendorbrand", strVendorBrand, xmlDoc)

                ' Adding Customer follow up based on the "contactme" field in the ADF

                Dim followup As Boolean = False
                Try
                    ' The loop reads Rows(0) on every pass, so only the first row's contactme
                    ' counts. When rows exist the customer node gets followup "1" or "0"; with no
                    ' rows, or on any error, no attribute is added.
                    myDS = myLib.ReturnDataset("stp_leadposting_GetContactMe " & SqlId(pcTransId), 120)

                    If myDS.Tables(0).Rows.Count <> 0 Then
                        For Each myRow In myDS.Tables(0).Rows
                            'Extracting the contactme field from the returned dataset.
                            followup = myDS.Tables(0).Rows(0)("contactme")
                        Next myRow

                        'Adding a new attribute "Customer" node. 
                        xmlRep.AddAttribute("customer", "followup", IIf(followup, "1", "0"), xmlDoc)
                    End If
                Catch ex As Exception
                    'Error while fetching "contactme" field in the ADF from Trade in Info table 
                End Try

                ' 1107 gets two ids before requestdate: the raw source text with sequence 2 and
                ' the transaction id with sequence 3. Other dealers get only the transaction id,
                ' with sequence 2. Both cases use the primary source as the source attribute.
                If strPrimaryProspectSource <> "" Then
                    If strDealer.StartsWith("1107") Then
                        xmlRep.InsertBefore("prospect", "requestdate", "id", strPrimaryProspectSource_SourceXML, xmlDoc, "sequence", "2", "source", strPrimaryProspectSource)
                        xmlRep.InsertBefore("prospect", "requestdate", "id", pcTransId, xmlDoc, "sequence", "3", "source", strPrimaryProspectSource)
                    Else
                        xmlRep.InsertBefore("prospect", "requestdate", "id", pcTransId, xmlDoc, "sequence", "2", "source", strPrimaryProspectSource)
                    End If
                End If
                Return xmlDoc.InnerXml

            Else
                Return ADFxml
            End If

        Catch ex As Exception
            Return ""
        Finally
            myADF = Nothing
            myADFObject = Nothing
        End Try

        Return ADFstr

    End Function

    ''' <summary>
    ''' Fetches the StarLead sales lead, makes its DocumentId differ from call to call, and
    ''' serializes it without CleanADF, so the serializer's own declaration and namespaces stay. Any
    ''' failure returns "".
    ''' </summary>
    Private Function GetStarLead(ByVal pcTransId As String) As String
        Dim salesLeadService As New StarLead.SalesLead
        Dim salesLead As StarLead.ProcessSalesLead
        Try
            salesLead = salesLeadService.GetSalesLead(pcTransId)

            Dim objXmlSerial As System.Xml.Serialization.XmlSerializer
            Dim sw As System.IO.StringWriter

            objXmlSerial = New System.Xml.Serialization.XmlSerializer(GetType(StarLead.ProcessSalesLead))
            sw = New System.IO.StringWriter
            ' The suffix is the first six characters of Now.ToOADate with "." removed: 12345.678
            ' becomes "12345678" and adds "123456". The Double is turned into text in the current
            ' culture, so the period is removed only where that culture uses it as the decimal
            ' separator.
            salesLead.DataArea.SalesLead.Header.DocumentId = salesLead.DataArea.SalesLead.Header.DocumentId & Left(Replace(Now.ToOADate, ".", ""), 6)
            objXmlSerial.Serialize(sw, salesLead)

            Return sw.ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Prefixes fixed seller fields to the ADF as form data, POSTs the body as UTF-8 to a fixed
    ''' endpoint and closes the response unread. Exceptions are swallowed and no return value is
    ''' ever assigned, so the result is always 0.
    ''' </summary>
    Private Function PostBMWTrilogy(ByVal ADFXml As String) As Integer
        Try
            ADFXml = String.Format("sellerid=YOUR_SELLER_ID&password=YOUR_PASSWORD&AdfXml={0}", ADFXml)
            Dim request As HttpWebRequest = DirectCast(WebRequest.Create("https://buyer.example/partners/adfpingpost.asmx?op=SellLead"), HttpWebRequest)

            Dim encoding As New UTF8Encoding()
            Dim requestBody As String = ADFXml
            Dim byte1 As Byte() = encoding.GetBytes(requestBody)

            ' Set the Method property of the request to POST.
            request.Method = "POST"
            ' Set the ContentType property of the WebRequest.
            request.ContentType = "application/x-www-form-urlencoded"
            ' Set the ContentLength property of the WebRequest.
            request.ContentLength = byte1.Length
            ' Get the request stream.
            Using dataStream As Object = request.GetRequestStream()
                ' Write the data to the request stream.
                dataStream.Write(byte1, 0, byte1.Length)
            End Using
            ' Get the response.
            Dim response As WebResponse = request.GetResponse()
            response.Close()

            Dim PostData As String = ""

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds the post body for one dealer and returns the dealer's post URLs through pcPostURL and
    ''' WSpcPostURL. Markers in the template decide the payload kind: ADF1, ADF, STARLEAD, or else
    ''' plain {#...#} tokens filled from the trade record. Failures come back as text in place of a
    ''' payload.
    ''' </summary>
    Private Function GetPostData(ByVal pcDealer As String, _
                                 ByVal pcTransId As String, _
                                 ByVal strNewVehicleId As String, _
                                 ByRef pcPostURL As String, _
                            ByRef WSpcPostURL As String, _
                            Optional ByVal Stylecode As String = "", Optional ByVal KEY As String = "", Optional ByVal NPL As Boolean = False, Optional ByVal formatID As Int32 = 0) As String


        Dim myLib As New Library.Sql
        Dim myDS As New DataSet
        Dim myRow As DataRow
        Dim myRow1 As DataRow
        Dim lcPostData As String = ""
        Dim lcPostURL As String
        Dim strTradeMakeId As String = ""
        Dim lcHyperion As String = ""
        Dim lcPostType As String = ""
        Dim lcComment As String = ""
        Dim lcMessage As String = ""
        Dim lcTradeOptions As String = ""
        Dim lcCondRep As String = ""
        Dim lcPriceRange As Boolean = False


        Try
            ' Every dealer row overwrites these values, so the last row wins. With no row they all
            ' stay empty, no marker matches, and the token path below runs on an empty template.
            myDS = myLib.ReturnDataset("stp_etradein_GetDealerInfo '" & SqlText(Trim(pcDealer)) & "'", 120)

            For Each myRow In myDS.Tables(0).Rows
                lcPostData = myRow("postdata").ToString.Trim
                lcPostURL = myRow("posturl").ToString.Trim
                lcHyperion = myRow("hyperion").ToString.Trim
                WSpcPostURL = myRow("wsposturl").ToString.Trim
                ' {#DEALERID#} in the post URL becomes the dealer's hyperion value as read here,
                ' before any Spanish override further down.
                pcPostURL = lcPostURL
                pcPostURL = Replace(pcPostURL, "{#DEALERID#}", lcHyperion)
                lcPostType = myRow("dealertype").ToString.Trim
            Next myRow
        Catch ex As Exception
            Return "ERROR GETTING POST DATA INFO"
        End Try

        'Adf1 tags are custom adf tags
        If (lcPostData.IndexOf("ADF1") >= 0) Then

            Dim debugLog As New System.Diagnostics.EventLog()
            debugLog.Log = "LeadPosting"
            debugLog.Source = "LeadPosting"

            ' This uses the same WriteDebugLog switch as fnc_GetADFLeadNew.
            If System.Configuration.ConfigurationManager.AppSettings("WriteDebugLog") = 1 Then
                debugLog.WriteEntry("ADF1 Enter", System.Diagnostics.EventLogEntryType.SuccessAudit)
            End If

            Dim ADFXml As String = ""

            ' This test must stay ahead of the "ADF" test, because every template that contains
            ' "ADF1" also contains "ADF". If the filled template trims to empty, the method
            ' returns "", which SendPostData treats as a failed build.
            lcPostData = Replace(lcPostData, "{#ADF1#}", fnc_GetADFLeadNew(pcTransId, NPL, formatID))

            If lcPostData.Trim() <> "" Then
                ADFXml = lcPostData
            End If

            GetPostData = ADFXml
            If System.Configuration.ConfigurationManager.AppSettings("WriteDebugLog") = 1 Then
                debugLog.WriteEntry("ADF1 Exit", System.Diagnostics.EventLogEntryType.SuccessAudit)
            End If

        ElseIf (lcPostData.IndexOf("ADF") >= 0) Then
            ' AN dealers outside the 1116 prefix skip the template entirely. Everyone else has
            ' {#ADF#} replaced in place, so any text around the token is sent as well.
            If lcPostType = "AN" And Not pcDealer.StartsWith("1116") Then
                ' For AN dealers the template is discarded, and the ADF from fnc_GetBelteBexADF is
                ' the whole payload.
                lcPostData = fnc_GetBelteBexADF(pcTransId)
            Else
                ' Stylecode and KEY feed fnc_GetADFLead's StyleCode and ConfCode; when called from
                ' SendPostData they carry its Data and KEY arguments.
                lcPostData = Replace(lcPostData, "{#ADF#}", fnc_GetADFLead(pcTransId, strNewVehicleId, pcDealer, Stylecode, KEY, NPL))
            End If
            Return lcPostData
        ElseIf lcPostData.IndexOf("STARLEAD") > 0 Then
            Dim strStarLead As String = ""
            ' The filled template is returned, or "" when it trims to empty.
            lcPostData = Replace(lcPostData, "{#STARLEAD#}", GetStarLead(pcTransId))

            If Trim(lcPostData) <> "" Then
                strStarLead = lcPostData
            End If

            Return strStarLead
        Else
            Try

                'read transaction: New 
                myDS = myLib.ReturnDataset("stp_ldpt_GetTradeRecord " & SqlId(pcTransId), 120)

                ' Each trade row runs the replacements again, but a token filled by the first row
                ' is gone, so later rows only fill tokens that are still present.
                For Each myRow1 In myDS.Tables(0).Rows

                    ' When kickout2 is 2, the comments carry the fixed dealer-provided text
                    ' instead of the numeric range.
                    lcPriceRange = myRow1("kickout2") = 2

                    lcPostData = Replace(lcPostData, "{#FNAME#}", Trim(myRow1("name").ToString))
                    lcPostData = Replace(lcPostData, "{#LNAME#}", Trim(myRow1("lastname").ToString))
                    lcPostData = Replace(lcPostData, "{#CADDRESS#}", Trim(myRow1("staddress").ToString))
                    lcPostData = Replace(lcPostData, "{#CZIP#}", Trim(myRow1("zip").ToString))
                    lcPostData = Replace(lcPostData, "{#CEMAIL#}", Trim(myRow1("email").ToString))
                    ' The daytime phone comes from PHONE when it is not blank and from phone1
                    ' otherwise, split 3/3/4 by position: "8005551234" gives "800", "555" and
                    ' "1234". Mid past the end yields "", so a six-digit number leaves the last
                    ' part empty.
                    lcPostData = Replace(lcPostData, "{#CDPHONE1#}", IIf(myRow1("PHONE").ToString.Trim <> "", Mid(Trim(myRow1("phone").ToString), 1, 3), Mid(Trim(myRow1("phone1").ToString), 1, 3)))
                    lcPostData = Replace(lcPostData, "{#CDPHONE2#}", IIf(myRow1("PHONE").ToString.Trim <> "", Mid(Trim(myRow1("phone").ToString), 4, 3), Mid(Trim(myRow1("phone1").ToString), 4, 3)))
                    lcPostData = Replace(lcPostData, "{#CDPHONE3#}", IIf(myRow1("PHONE").ToString.Trim <> "", Mid(Trim(myRow1("phone").ToString), 7, 4), Mid(Trim(myRow1("phone1").ToString), 7, 4)))
                    lcPostData = Replace(lcPostData, "{#CDPHONEEXT#}", Trim(myRow1("phoneext").ToString))
                    ' The evening phone always comes from phone1, with the same 3/3/4 split.
                    lcPostData = Replace(lcPostData, "{#CEPHONE1#}", Mid(Trim(myRow1("phone1").ToString), 1, 3))
                    lcPostData = Replace(lcPostData, "{#CEPHONE2#}", Mid(Trim(myRow1("phone1").ToString), 4, 3))
                    lcPostData = Replace(lcPostData, "{#CEPHONE3#}", Mid(Trim(myRow1("phone1").ToString), 7, 4))
                    lcPostData = Replace(lcPostData, "{#CEPHONEEXT#}", Trim(myRow1("phone1ext").ToString))
                    Dim lnIPAddress As String
                    Try
                        ' When the IPAddress setting is missing, ToString on Nothing throws and
                        ' the fixed fallback address is used.
                        lnIPAddress = System.Configuration.ConfigurationManager.AppSettings("IPAddress").ToString()
                    Catch ex As Exception
                        lnIPAddress = "203.0.113.10"
                    End Try
                    lcPostData = Replace(lcPostData, "{#IPADDRESS#}", lnIPAddress)
                    ' {#DATETIME#} is UTC time with a literal T and Z; {#DATETIMELOCAL#} is server
                    ' local time with no zone marker.
                    lcPostData = Replace(lcPostData, "{#DATETIME#}", Format(Now.ToUniversalTime, "yyyy-MM-ddTHH:mm:ssZ"))
                    lcPostData = Replace(lcPostData, "{#DATETIMELOCAL#}", Format(Now, "yyyy-MM-ddTHH:mm:ss"))
                    lcPostData = Replace(lcPostData, "{#TABLEVEHICLEID#}", KEY.Trim())

                    ' The wholesaler step fills the NEW* tokens for its prefixes before this row's
                    ' own newyear, newmake, newmodel and newstyle, which then fill only the tokens
                    ' it left. A False result raises an error, and the outer Catch returns it as
                    ' an "Error:" text.
                    If Not fnc_UpdateWholesalersVehicleData(pcTransId, pcDealer, lcPostData) Then
                        Err.Raise(0, "GetPostData()", "Error while updating vehicle info")
                    End If
                    lcPostData = Replace(lcPostData, "{#NEWYEAR#}", Trim(myRow1("newyear").ToString))
                    lcPostData = Replace(lcPostData, "{#NEWMAKE#}", Trim(myRow1("newmake").ToString))
                    lcPostData = Replace(lcPostData, "{#NEWMODEL#}", Trim(myRow1("newmodel").ToString))
                    lcPostData = Replace(lcPostData, "{#NEWSTYLE#}", Trim(myRow1("newstyle").ToString))
                    ' A blank new color is sent as "UNDECIDED".
                    lcPostData = Replace(lcPostData, "{#NEWCOLOR#}", IIf(myRow1("newcolor").ToString.Trim = "", "UNDECIDED", myRow1("newcolor").ToString.Trim))
                    lcPostData = Replace(lcPostData, "{#TRADEYEAR#}", Trim(myRow1("year").ToString))
                    lcPostData = Replace(lcPostData, "{#TRADEMAKE#}", Trim(myRow1("make").ToString))
                    lcPostData = Replace(lcPostData, "{#TRADEMAKEID#}", strTradeMakeId)
                    lcPostData = Replace(lcPostData, "{#TRADEMODEL#}", Trim(myRow1("model").ToString))
                    lcPostData = Replace(lcPostData, "{#TRADESTYLE#}", Trim(myRow1("style").ToString))
                    lcPostData = Replace(lcPostData, "{#TRADEMILES#}", Trim(myRow1("miles").ToString))
                    lcPostData = Replace(lcPostData, "{#TRADECOLOR#}", Trim(myRow1("color").ToString))
                    ' Prices are rounded to whole numbers with no separators: 12345.6 gives
                    ' "12346", and 0 gives an empty string because "#" shows no zero digits. A
                    ' non-numeric price makes CDbl throw into the outer Catch.
                    lcPostData = Replace(lcPostData, "{#TRADEPRICE#}", Format(CDbl((myRow1("price").ToString())), "######"))
                    ' The range joins the low and high prices with a dash, as in "12346-13500".
                    lcPostData = Replace(lcPostData, "{#TRADEPRICERANGE#}", Format(CDbl((myRow1("price").ToString())), "######") + "-" _
                                                                            + Format(CDbl((myRow1("higherprice").ToString())), "######"))
                    ' Each optional block runs only when its token is in the template; the GoTo
                    ' labels skip it, and its database call, otherwise.
                    If Not (InStr(1, lcPostData, "{#CITY#}", CompareMethod.Text) > 0) Then GoTo skipCityState
                    Dim lcZipSql As String = "stp_ldpt_getZipInfo '" & SqlText(Trim(myRow1("zip").ToString)) & "'"
                    Try
                        Dim myDS1 As DataSet
                        myDS1 = myLib.ReturnDataset(lcZipSql, 120)
                        ' With no zip row the {#CITY#} and {#STATE#} tokens stay in the payload. A
                        ' lookup error stores the error text as the return value, but the loop
                        ' goes on, and a non-empty payload overwrites that text later.
                        If (myDS1.Tables(0).Rows.Count > 0) Then
                            lcPostData = Replace(lcPostData, "{#CITY#}", myDS1.Tables(0).Rows(0)("city").ToString.Trim)
                            lcPostData = Replace(lcPostData, "{#STATE#}", myDS1.Tables(0).Rows(0)("state").ToString.Trim)
                        End If
                    Catch ex As Exception
                        GetPostData = "ERROR GETTING STATE AND CITY "
                    End Try

skipCityState:      If Not (InStr(1, lcPostData, "{#HYPERION#}", CompareMethod.Text) > 0) Then GoTo skipHyperion

                    ' For Spanish trades a non-empty sphyperion replaces the dealer's hyperion; a
                    ' missing row or a lookup error keeps the dealer's value. The replaced value
                    ' persists for later rows, while the post URL keeps the original.
                    If myRow1("spanish") Then
                        Dim myDS2 As DataSet
                        Dim lcHyperionSql As String
                        lcHyperionSql = "SELECT sphyperion FROM spanishprofile  (NOLOCK) WHERE dealercode='" & SqlText(pcDealer) & "'"
                        Try
                            myDS2 = myLib.ReturnDataset(lcHyperionSql, 120)

                            If myDS2.Tables(0).Rows(0)("sphyperion") <> "" Then
                                lcHyperion = myDS2.Tables(0).Rows(0)("sphyperion").ToString
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    lcPostData = Replace(lcPostData, "{#HYPERION#}", lcHyperion)

skipHyperion:
                    If Not (InStr(1, lcPostData, "{#COMMENTS#}", CompareMethod.Text) > 0) Then GoTo skipComments
                    ' 970 and 975 leads use a shorter lead-in without the first word; both forms
                    ' end in year, make and model.
                    If (pcDealer.StartsWith("970") Or pcDealer.StartsWith("975")) Then
                        lcComment = "Trade-In Appraisal for " & Trim(myRow1("year").ToString) & " " & Trim(myRow1("make").ToString) & " " & Trim(myRow1("model").ToString)

                    Else
                        lcComment = "Intelliprice Trade-In Appraisal for " & Trim(myRow1("year").ToString) & " " & Trim(myRow1("make").ToString) & " " & Trim(myRow1("model").ToString)
                    End If
                    ' The range is formatted like {#TRADEPRICERANGE#}, so a row whose price is 0
                    ' shows nothing before the dash.
                    If lcPriceRange Then
                        lcComment = lcComment & "  [Price-Range]: Dealer Provided "
                    Else
                        lcComment = lcComment & "  [Price-Range]:" & Format(CDbl((myRow1("price").ToString())), "######") + "-" _
                                                              + Format(CDbl((myRow1("higherprice").ToString())), "######")
                    End If

                    ' An equipment error clears the options. For 970 and 975 the options go into
                    ' {#TRADEOPTIONS#} with commas turned into bars ("A,B,C" becomes "A|B|C")
                    ' instead of into the comment, and that token is filled only inside this
                    ' comments block.
                    lcTradeOptions = ProcessEquip(pcTransId, lcMessage)
                    If lcMessage <> "" Then lcTradeOptions = ""
                    If (pcDealer.StartsWith("970") Or pcDealer.StartsWith("975")) Then
                        lcTradeOptions = Replace(lcTradeOptions, ",", "|")
                        lcPostData = Replace(lcPostData, "{#TRADEOPTIONS#}", lcTradeOptions)
                    Else
                        lcComment = lcComment & " [Equipment]:" & lcTradeOptions
                    End If

                    ' The condition report is appended even when empty. Its error message is
                    ' discarded, and that variable may also still hold the earlier equipment
                    ' message.
                    lcCondRep = ProcessCondRep(pcTransId, lcMessage)
                    If lcMessage <> "" Then lcMessage = ""
                    lcComment = lcComment & " [Condition-Report]:" & lcCondRep
                    ' The comment is cut to 240 characters and " [more...]" is always appended. A
                    ' 100-character comment therefore still ends with it, and the result is at
                    ' most 250 characters.
                    lcComment = Left(lcComment, 240) & " [more...]"
                    lcPostData = Replace(lcPostData, "{#COMMENTS#}", lcComment)
skipComments:
                Next myRow1

                ' A blank payload leaves the return value as it was, which is Nothing unless the
                ' city lookup stored its error text.
                If Trim(lcPostData) <> "" Then
                    GetPostData = lcPostData
                End If

            Catch ex As Exception
                ' This text contains "Error", which SendPostData checks for before posting.
                Return "Error: An exception was raised during the execution of GetPostData(). Message: " & ex.Message
            End Try
        End If

    End Function
    ''' <summary>
    ''' Certificate callback installed for dealers listed in the CertificatePolicyDealers setting;
    ''' it accepts a server certificate only when the SSL stack reported no policy errors. Once
    ''' assigned to ServicePointManager it applies to all later requests in the process, not only
    ''' this dealer's.
    ''' </summary>
    Private Function ValidateCertificate( _
       ByVal sender As Object, _
       ByVal certificate As X509Certificate, _
       ByVal chain As X509Chain, _
       ByVal sslPolicyErrors As  _
       System.Net.Security.SslPolicyErrors) As Boolean

        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None

    End Function

    ''' <summary>
    ''' Builds the payload, posts it according to the dealer prefix, parses the reply and stores the
    ''' disposition. It returns True whenever fnc_ParseResponse ran without an exception, whatever
    ''' disposition it chose, so a rejected lead also returns True. URL returns the post address,
    ''' and pcResult and LeadDisposition return the parser's outcome.
    ''' </summary>
    Public Function SendPostData(ByVal pcDealer As String, ByVal pcTransid As String, ByVal strNewVehicleId As String, ByRef pcResult As String, ByRef LeadDisposition As String, Optional ByVal Data As String = "", Optional ByVal KEY As String = "", Optional ByRef URL As String = "", Optional ByVal NPL As Boolean = False, Optional ByVal formatID As Int32 = 0) As Boolean

        Dim pcPostURL As String = ""
        Dim strWSPostURL As String = ""
        Dim strAdfData As String = ""
        Dim lcResult As String = ""
        Dim webClientRequest As New WebClientRequest
        Dim strStatusDescription As String = ""
        Dim blnSendPostData As Boolean = False

        Try
            Dim EventLog As New System.Diagnostics.EventLog()
            EventLog.Log = "LeadPosting"
            EventLog.Source = "LeadPosting"

            If System.Configuration.ConfigurationManager.AppSettings("WriteDebugLog") = 1 Then
                EventLog.WriteEntry("GetPostData() Enter", System.Diagnostics.EventLogEntryType.SuccessAudit)
            End If

            ' Data is passed in GetPostData's Stylecode position and KEY in its KEY position.
            strAdfData = GetPostData(pcDealer, pcTransid, strNewVehicleId, pcPostURL, strWSPostURL, Data, KEY, NPL, formatID)

            If System.Configuration.ConfigurationManager.AppSettings("WriteDebugLog") = 1 Then
                EventLog.WriteEntry("GetPostData() Exit", System.Diagnostics.EventLogEntryType.SuccessAudit)
            End If

            ' A payload that contains "Error" (case-sensitive), or is blank, stops the call before
            ' posting. pcResult gets the text, and the jump to the end skips the disposition
            ' update, so the caller's LeadDisposition stays as passed in.
            If strAdfData.IndexOf("Error") >= 0 Or strAdfData.Trim() = "" Then
                pcResult = strAdfData
                lcResult = strAdfData
                GoTo sendPost2End
            End If

            Dim strContentType As String = ""
            Dim dealerPrefix As String = ""

            ' dealerPrefix is the first 3 characters of a 6-character code and the first 4 of a
            ' longer one, e.g. "9091234" gives "9091". Shorter codes leave it empty.
            If Len(pcDealer) = 6 Then dealerPrefix = Left(pcDealer, 3)
            If Len(pcDealer) >= 7 Then dealerPrefix = Left(pcDealer, 4)

            ' The setting is searched as plain text with InStr. A dealerPrefix found inside any
            ' longer entry also matches, and an empty dealerPrefix matches any non-empty setting.
            If (pcDealer.StartsWith("1113") Or pcDealer.StartsWith("902") Or pcDealer.StartsWith("3035") Or _
               pcDealer.StartsWith("907") Or pcDealer.StartsWith("909") Or pcDealer.StartsWith("1103") Or _
               pcDealer.StartsWith("942") Or pcDealer.StartsWith("985") Or pcDealer.StartsWith("904") Or _
                pcDealer.StartsWith("931") Or pcDealer.StartsWith("905") Or pcDealer.StartsWith("915") Or _
               InStr(System.Configuration.ConfigurationManager.AppSettings("FordDealers"), dealerPrefix) > 0) Then

                ' The listed prefixes and the configured dealer list send text/xml, 3056 adds a
                ' quoted utf-8 charset, and every other dealer posts form-urlencoded.
                strContentType = "text/xml"

            ElseIf Mid(pcDealer, 1, 4) = "3056" Then
                strContentType = "application/x-www-form-urlencoded; charset=" & Chr(34) & "utf-8" & Chr(34)
            ElseIf (pcDealer.StartsWith("1113")) Then
                strContentType = "application/x-www-form-urlencoded"
            Else
                strContentType = "application/x-www-form-urlencoded"
            End If

            ' URL is ByRef, so the caller gets back the address the lead was posted to.
            URL = pcPostURL

            ' This uses the same substring match as the content-type test, so an empty
            ' dealerPrefix installs the callback whenever the setting is non-empty.
            If InStr(System.Configuration.ConfigurationManager.AppSettings("CertificatePolicyDealers"), dealerPrefix) > 0 Then
                System.Net.ServicePointManager.ServerCertificateValidationCallback = New  _
                System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateCertificate)
            End If
            'HTTP post Method: Web post
            If pcDealer.StartsWith("3045") Then
                ' The transport tests run in order and the first match wins. 3045 uses
                ' WebRequestPost here, while 921, which shares its ADF branch, goes through the
                ' no-encode post below. The dealertype "AN" test comes after all prefix tests, so
                ' an AN dealer with a listed prefix posts by its prefix.
                lcResult = webClientRequest.WebRequestPost(URL, strAdfData, strContentType, 50000, pcTransid, pcDealer, "Post")

            ElseIf (pcDealer.StartsWith("1198") Or pcDealer.StartsWith("1197") Or pcDealer.StartsWith("1196") Or pcDealer.StartsWith("1195")) Then

                Dim myParams As New System.Collections.Specialized.NameValueCollection
                myParams.Add("xml", strAdfData)
                ' 1195 to 1198 send the ADF as a single form field named xml.
                lcResult = webClientRequest.FormPostWithParameters(URL, myParams, pcTransid, pcDealer, strAdfData)

            ElseIf pcDealer.StartsWith("909") Then
                lcResult = webClientRequest.FormPost(URL, strAdfData, "", strContentType, pcTransid, pcDealer, "Post", False)
            ElseIf pcDealer.StartsWith("942") Then
                Dim myParams As New System.Collections.Specialized.NameValueCollection
                ' 942 sends the partner parameter as leadid and the ADF as adfdata.
                Dim leadId As String = fnc_ReadPartnerParam(pcTransid)
                myParams.Add("leadid", leadId)
                myParams.Add("adfdata", strAdfData)
                lcResult = webClientRequest.FormPostWithParameters(URL, myParams, pcTransid, pcDealer, strAdfData)

            ElseIf pcDealer.StartsWith("917") Then
                Dim myParams As New System.Collections.Specialized.NameValueCollection
                Dim leadId As String = fnc_ReadPartnerParam(pcTransid)
                myParams.Add("affiliateid", System.Configuration.ConfigurationManager.AppSettings("NewCarsAffiliateID"))
                myParams.Add("xml", strAdfData)
                ' 917 sends an affiliate id from app settings with the ADF in the xml field; 918
                ' sends the ADF alone, as lead.
                lcResult = webClientRequest.FormPostWithParameters(URL, myParams, pcTransid, pcDealer, strAdfData)
            ElseIf pcDealer.StartsWith("918") Then
                Dim leadId As String = fnc_ReadPartnerParam(pcTransid)
                Dim myParams As New System.Collections.Specialized.NameValueCollection
                myParams.Add("lead", strAdfData)
                lcResult = webClientRequest.FormPostWithParameters(URL, myParams, pcTransid, pcDealer, strAdfData)

            ElseIf (pcDealer.StartsWith("1103") Or pcDealer.StartsWith("1240") Or pcDealer.StartsWith("935") Or _
                    pcDealer.StartsWith("936") Or pcDealer.StartsWith("904") Or pcDealer.StartsWith("970") Or pcDealer.StartsWith("975") _
                     Or pcDealer.StartsWith("931") Or pcDealer.StartsWith("905") Or pcDealer.StartsWith("915") _
                      Or pcDealer.StartsWith("921") _
                    Or pcDealer.StartsWith("311") Or _
                    InStr(System.Configuration.ConfigurationManager.AppSettings("FordDealers"), dealerPrefix) > 0) Then
                '1103001, 1103002, 904,970,975, 931,905,915,311 + Ford posting
                lcResult = webClientRequest.WebRequestPost_NoEncode(URL, strAdfData, pcDealer, pcTransid, "Post", 50000)
            ElseIf (pcDealer.StartsWith("952") Or pcDealer.StartsWith("9542")) Then
                ' 952 and 9542 prepend a seller id and a password from app settings, and the ADF
                ' follows AdfXml= as is.
                strAdfData = String.Format("sellerid={0}&password={1}&AdfXml={2}", System.Configuration.ConfigurationManager.AppSettings("BMWTrilogyUsername"), System.Configuration.ConfigurationManager.AppSettings("BMWTrilogyPassword"), strAdfData)
                lcResult = webClientRequest.HTTPWebRequestPost_NoEncode(URL, strAdfData, strContentType, 50000, pcDealer, pcTransid, "POST")

            ElseIf pcDealer.StartsWith("985") Then
                ' Removes the serializer's utf-16 declaration and its line break when that exact
                ' text is present.
                strAdfData = strAdfData.Replace("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-16" & Chr(34) & "?>" & vbCrLf, "")
                lcResult = webClientRequest.FormPost(URL, strAdfData, "", strContentType, pcTransid, pcDealer, "POST", False)

            ElseIf GetDealerAttribute(pcDealer, "dealertype") = "AN" Then
                ' The dealertype lookup costs one database query and runs only for dealers that
                ' match none of the prefixes above.
                lcResult = webClientRequest.BelteBex_Post(pcTransid, pcDealer, strAdfData)
            ElseIf pcDealer.StartsWith("3072") Then
                lcResult = webClientRequest.DTX_Post(pcTransid, pcDealer, URL, strAdfData)
            ElseIf pcDealer.StartsWith("1148") Then
                lcResult = webClientRequest.Hyundai_Post(pcTransid, pcDealer, strAdfData)
            ElseIf pcDealer.StartsWith("1142") Or pcDealer.StartsWith("1143") Or pcDealer.StartsWith("3080") Then 'Kia,ABT
                lcResult = webClientRequest.FormPost(URL, strAdfData, "", strContentType, pcTransid, pcDealer, "Post", False)
            ElseIf pcDealer.StartsWith("1199") Then 'fnc_HttpGet
                ' 1199 sends the payload with fnc_HttpGet instead of a POST.
                lcResult = webClientRequest.fnc_HttpGet(URL, strAdfData, pcTransid, pcDealer)
            Else
                lcResult = webClientRequest.WebRequestPost(URL, strAdfData, strContentType, 50000, pcTransid, pcDealer, "Post")

            End If

            ' Timeout texts, matched case-insensitively in three spellings, end the call with
            ' False and skip both the parser and the disposition update.
            lcResult = Trim(lcResult)
            If InStr(LCase(lcResult), "timed-out") > 0 _
            Or InStr(LCase(lcResult), "time out") > 0 _
            Or InStr(LCase(lcResult), "timeout") > 0 Then
                blnSendPostData = False
                GoTo sendPost2End
            End If

            ' 3080 is exempt so that its form-post errors reach the parser, where a reply
            ' containing "(406) Not Acceptable" can be marked as a duplicate.
            If InStr(UCase(lcResult), "ERROR IN FORM POST") > 0 And Not pcDealer.StartsWith("3080") Then
                blnSendPostData = False
                GoTo sendPost2End
            End If

            ' Any reply that contains "exception", in any case, ends the call in the same way.
            If InStr(UCase(lcResult), "EXCEPTION") > 0 Then
                blnSendPostData = False
                GoTo sendPost2End
            End If
            ' If we didn't have an exception we know the Post went out, therefore we can update the LeadDisposition to "P" or Pending.
            ' Begin Lead Disposition Logic ========================================================================================================================================================
            blnSendPostData = fnc_ParseResponse(pcTransid, pcDealer, lcResult, strStatusDescription, LeadDisposition, pcResult)


            ' A parser exception makes the disposition U; a parsed reply keeps whatever
            ' disposition the parser set, R included.
            If blnSendPostData = False Then
                LeadDisposition = "U"
            End If
            ' End Lead Disposition Logic ========================================================================================================================================================

        Catch ex As Exception
            ' Exceptions raised while building or posting set U but, unlike the GoTo exits, fall
            ' through to the disposition update.
            lcResult = "Error: " & ex.Message
            strStatusDescription = "Error: " & ex.Message
            LeadDisposition = "U"
        End Try
        Dim retCode As Integer = 0
        Try
            ' A non-numeric transaction id becomes NULL through SqlId.
            Dim sql As String = "stp_ldpt_UpdateLeadDisposition " & SqlId(pcTransid) & ", '" & SqlText(LeadDisposition) & "'"
            Dim myLibrary As New Library.Sql
            retCode = myLibrary.ExecuteSql(sql, Nothing, CommandType.Text, 120)
        Catch ex As Exception
            lcResult = "Error: " & ex.Message
            strStatusDescription = "Error: " & ex.Message
            LeadDisposition = "U"
        End Try
sendPost2End:
        Return blnSendPostData

    End Function

    ''' <summary>
    ''' Turns serializer output into the ADF text sent to dealers. It replaces the utf-16
    ''' declaration, strips the schema namespace declarations and the default namespace, removes
    ''' "_x007E_" escapes, and cuts text out after the request date tag. Every ADF builder in this
    ''' class passes its serializer output through here.
    ''' </summary>
    Private Function CleanADF(ByVal pstrADF As String) As String
        Dim extractStr As String
        Dim myLoc As Integer
        Dim myOld As Integer
        Dim strADFXML As String = pstrADF


        '<?xml version="1.0" encoding="utf-16"?>

        strADFXML = Replace(strADFXML, "<?xml", "<?adf", 1)
        ' The rename above must run before the new declaration is prepended, or it would rename
        ' that one too.
        strADFXML = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & "?>" & vbCrLf & strADFXML


        ' This also strips the encoding from the renamed old declaration, which then reads "<?adf
        ' version=...?>" and stays in the document as a processing instruction.
        strADFXML = Replace(strADFXML, " encoding=" & Chr(34) & "utf-16" & Chr(34), "")

        'clean up soap envelope
        strADFXML = Replace(strADFXML, " xmlns:xsd=" & Chr(34) & "http://www.w3.org/2001/XMLSchema" & Chr(34), "")
        ' Only these exact quoted attribute texts are removed; any other spelling stays in the
        ' markup.
        strADFXML = Replace(strADFXML, " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34), "")
        strADFXML = Replace(strADFXML, " xmlns=" & Chr(34) & "http://www.miveren.com" & Chr(34), "")

        ' XmlSerializer writes a "~" in an element or attribute name as "_x007E_". Deleting the
        ' escape drops the character from the name rather than restoring it.
        strADFXML = Replace(strADFXML, "_x007E_", "")

        ' The cut starts a fixed offset after the start of "<requestdate>" and ends at the first
        ' "-04:00". If that marker is missing, Mid gets a negative length and throws, and the next
        ' attempt uses "-05:00".
        myOld = InStr(1, strADFXML, "<requestdate>", CompareMethod.Text) + 32
        Try
            myLoc = InStr(1, strADFXML, "-04:00", CompareMethod.Text)
            extractStr = Mid(strADFXML, myOld, (myLoc - myOld))
        Catch ex2 As Exception
            Try
                myLoc = InStr(1, strADFXML, "-05:00", CompareMethod.Text)
                extractStr = Mid(strADFXML, myOld, (myLoc - myOld))
            Catch ex3 As Exception

                ' When neither marker is found, this value is set but execution continues.
                ' extractStr stays Nothing, and Replace with an empty search text returns the
                ' document as it is, so nothing is cut.
                CleanADF = strADFXML
            End Try
        End Try

        ' Replace deletes every occurrence of the extracted text in the document, not only the one
        ' inside requestdate.
        strADFXML = Replace(strADFXML, extractStr, "")
        Return strADFXML

    End Function


    ''' <summary>
    ''' Joins the trade's equipment names from stp_ldpt_GetTradeEquip with commas and drops the
    ''' trailing comma: rows "A" and "B" give "A,B", and no rows give "". pcErrMsg is cleared first
    ''' and holds the error text when "" comes back because of a failure.
    ''' </summary>
    Public Function ProcessEquip(ByVal pcTransId As String, ByRef pcErrMsg As String) As String

        Dim myDS As DataSet
        Dim myRow As DataRow
        Dim lcEquip As String
        Dim myLib As New Library.Sql
        Dim lcSQL As String
        myDS = New DataSet

        pcErrMsg = ""
        lcSQL = "stp_ldpt_GetTradeEquip " & SqlId(pcTransId)

        Try
            myDS = myLib.ReturnDataset(lcSQL, 120)
            lcEquip = ""
            For Each myRow In myDS.Tables(0).Rows
                lcEquip = lcEquip & Trim(myRow("name").ToString) & ","
            Next myRow

            If (lcEquip <> "") Then
                lcEquip = Left(lcEquip, Len(lcEquip) - 1)
            End If
            Return lcEquip
        Catch ex As Exception
            pcErrMsg = "Error: ProcessEquip TransID:" & pcTransId & "-" & ex.Message
            Return ""
        Finally
            myLib = Nothing
            myDS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Joins "Part:Description" pairs with commas: rows (Door, Dent) and (Hood, Chip) give
    ''' "Door:Dent,Hood:Chip". Unlike ProcessEquip it does not clear pcErrMsg first, so on success a
    ''' message already in that variable stays.
    ''' </summary>
    Public Function ProcessCondRep(ByVal pcTransId As String, ByRef pcErrMsg As String) As String

        Dim myDS As DataSet
        Dim myRow As DataRow
        Dim lcTemp As String
        Dim myLib As New Library.Sql
        Dim lcSQL As String
        myDS = New DataSet

        lcSQL = "stp_ldpt_GetTradeCondRep " & SqlId(pcTransId)

        Try
            myDS = myLib.ReturnDataset(lcSQL, 120)
            lcTemp = ""
            For Each myRow In myDS.Tables(0).Rows
                lcTemp = lcTemp & Trim(myRow("Part").ToString) & ":" & Trim(myRow("Description").ToString) & ","
            Next myRow

            If (lcTemp <> "") Then
                lcTemp = Left(lcTemp, Len(lcTemp) - 1)
            End If
            Return lcTemp
        Catch ex As Exception
            pcErrMsg = "Error: ProcessCondrep TransID:" & pcTransId & "-" & ex.Message
            Return ""
        Finally
            myLib = Nothing
            myDS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns lnSpaces copies of "&amp;nbsp;": 3 gives "&amp;nbsp;&amp;nbsp;&amp;nbsp;", and 0 or
    ''' a negative count gives "".
    ''' </summary>
    Public Function GetSpaces(ByVal lnSpaces As Integer) As String
        Dim strSpaces As String = ""

        For lnCnt As Integer = 1 To lnSpaces
            strSpaces = strSpaces & "&nbsp;"
        Next

        Return strSpaces

    End Function


    ''' <summary>
    ''' Plain-text extractor that fnc_ParseResponse uses instead of an XML parser, so it also works
    ''' on replies that are not well-formed. It searches a lower-cased copy, so tag case does not
    ''' matter, but takes each value from the original text at the same positions. Every match is
    ''' collected and joined with "~": searching "&lt;id&gt;1&lt;/id&gt;&lt;id&gt;2&lt;/id&gt;" for
    ''' "&lt;id&gt;" gives "1~2". No match, or any error, returns "".
    ''' </summary>
    Public Function getXMLValue(ByVal str_XML As String, ByVal str_SearchNode As String) As String

        Dim lc_XML As String = LCase(str_XML)
        Dim lc_SearchNode As String = LCase(str_SearchNode)
        Dim myValue As String = ""
        Dim next_is As Boolean = True
        Dim i_myLoc As Integer
        Dim i_myEnd As Integer
        Dim i_offset As Integer = 1
        Dim s_start As String
        Dim s_end As String


        Try
            ' Attribute mode applies when the search text neither has "<" as its second character
            ' nor ends with ">". So "error" looks for error=" up to the next quote, while
            ' "<status>" looks between <status> and </status>. Attribute mode matches any name
            ' ending in the search text, so "id" also finds leadid="7".
            If lc_SearchNode.Substring(1, 1) <> "<" And lc_SearchNode.Substring(Len(lc_SearchNode) - 1, 1) <> ">" Then
                'ATTRIBUTE
                s_start = lc_SearchNode & "=" & Chr(34)
                s_end = Chr(34)
            Else
                s_start = lc_SearchNode
                ' The closing tag is built from the text inside the brackets, so "<status>" gives
                ' "</status>". A tag that carries attributes, like <id sequence="2">, does not
                ' contain "<id>" and is not found.
                s_end = "</" & Mid(lc_SearchNode, 2, Len(lc_SearchNode) - 2) & ">"
            End If

            Do While next_is
                i_myLoc = InStr(i_offset, lc_XML, s_start)
                If i_myLoc > 0 Then
                    i_myLoc = i_myLoc + Len(s_start)
                    i_myEnd = InStr(i_myLoc, lc_XML, s_end)
                    If i_myEnd > 0 Then
                        ' If an opening match has no closing text after it, the search stops and
                        ' keeps the values already collected.
                        myValue = myValue & Mid(str_XML, i_myLoc, (i_myEnd - i_myLoc)) & "~"
                    Else
                        next_is = False
                    End If
                    ' The next search starts at the closing text just found.
                    i_offset = i_myEnd
                Else
                    next_is = False
                End If
            Loop
            myValue = Replace(myValue, vbCrLf, "")
            myValue = Replace(myValue, vbTab, "")
            myValue = Trim(myValue)

            ' With no values, myValue is "", so Substring gets -1 and throws, and the Catch turns
            ' that into "".
            If myValue.Substring(Len(myValue) - 1, 1) = "~" Then
                myValue = Mid(myValue, 1, (Len(myValue) - 1))
            End If
            Return myValue
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fills NEW* tokens in a copy of PostData from new-vehicle data for two dealer groups. 381,
    ''' 1121, 1125, 1126 and 1142 read the ABT procedure and fill year, make and model. 1119 and
    ''' 1199 read PWLeadPost by vehicle source id and also fill style. Only the first row is used,
    ''' and a make of "0" leaves every token in place; if the source id lookup reports an error, the
    ''' input comes back unchanged.
    ''' </summary>
    Public Function ChangePostDataStr(ByVal strTransId As String, ByVal pcDealer As String, ByRef PostData As String, ByVal strNewVehId As String) As String

        Dim myDS As New DataSet
        Dim strErrMsg As String = ""
        Dim myRow As DataRow
        Dim lcVehicleSourceId As String
        Dim lcPostData As String = ""
        Dim myLib As New Library.Sql

        lcPostData = PostData

        If Mid(pcDealer, 1, 3) = "381" _
            Or Mid(pcDealer, 1, 4) = "1121" Or Mid(pcDealer, 1, 4) = "1126" Or Mid(pcDealer, 1, 4) = "1125" _
            Or Mid(pcDealer, 1, 4) = "1142" Then
            lcVehicleSourceId = Utility.str_VehicleSource_Id(strTransId, strNewVehId, strErrMsg, "ABTID")
            If strErrMsg <> "" Then
                strErrMsg = "LeadPosting Internal error: " & strErrMsg
                GoTo ChangePostDataExit
            End If

            myDS = myLib.ReturnDataset(" stp_ldpt_GetABTVehicleData " & SqlId(strTransId), 120)

        ElseIf Mid(pcDealer, 1, 4) = "1119" Or Mid(pcDealer, 1, 4) = "1199" Then
            lcVehicleSourceId = Utility.str_VehicleSource_Id(strTransId, strNewVehId, strErrMsg, "PWID")
            If strErrMsg <> "" Then
                strErrMsg = "LeadPosting Internal error: " & strErrMsg
                GoTo ChangePostDataExit
            End If
            myDS = myLib.ReturnDataset("SELECT year,make, model,style FROM PWLeadPost (NOLOCK) WHERE PWid='" & SqlText(lcVehicleSourceId) & "'", 120)
        End If

        If myDS.Tables(0).Rows.Count > 0 Then
            myRow = myDS.Tables(0).Rows(0)
            If myRow("make").ToString.Trim <> "0" Then
                If Mid(pcDealer, 1, 3) = "381" _
                    Or (Mid(pcDealer, 1, 4) = "1121" Or Mid(pcDealer, 1, 4) = "1126" Or Mid(pcDealer, 1, 4) = "1125" _
                     Or Mid(pcDealer, 1, 4) = "1142") Then
                    lcPostData = Replace(lcPostData, "{#NEWYEAR#}", Trim(myRow("year").ToString))
                    lcPostData = Replace(lcPostData, "{#NEWMAKE#}", Trim(myRow("make").ToString))
                    lcPostData = Replace(lcPostData, "{#NEWMODEL#}", Trim(myRow("model").ToString))
                ElseIf Mid(pcDealer, 1, 4) = "1119" Or Mid(pcDealer, 1, 4) = "1199" Then
                    lcPostData = Replace(lcPostData, "{#NEWYEAR#}", Trim(myRow("year").ToString))
                    lcPostData = Replace(lcPostData, "{#NEWMAKE#}", Trim(myRow("make").ToString))
                    lcPostData = Replace(lcPostData, "{#NEWMODEL#}", Trim(myRow("model").ToString))
                    lcPostData = Replace(lcPostData, "{#NEWSTYLE#}", Trim(myRow("style").ToString))
                End If

            End If
        End If

ChangePostDataExit:
        Return lcPostData

    End Function

    ''' <summary>
    ''' Fills {#NEWYEAR#}, {#NEWMAKE#}, {#NEWMODEL#} and {#NEWSTYLE#} in str_PostData from a vehicle
    ''' procedure chosen by prefix: ABT for 1121, 1125, 1126 and 1142, PW for 1119 and 1199, DX for
    ''' 1195 to 1198, and AM for 1210. Other dealers are left untouched and still get True. Because
    ''' a filled token disappears, the first row's values win. It returns False only on an
    ''' exception, after any replacements already made.
    ''' </summary>
    Public Function fnc_UpdateWholesalersVehicleData(ByVal strTransId As String, _
                                                     ByVal pcDealer As String, _
                                                     ByRef str_PostData As String) As Boolean


        Dim myDS As New DataSet
        Dim myRow As DataRow
        Dim strSQL As String = ""
        Dim myLib As New Library.Sql

        Try

            If pcDealer.StartsWith("1142") _
                Or pcDealer.StartsWith("1121") Or pcDealer.StartsWith("1125") Or pcDealer.StartsWith("1126") Then
                strSQL = " stp_ldpt_GetABTVehicleData " & SqlId(strTransId)
            ElseIf pcDealer.StartsWith("1119") Or pcDealer.StartsWith("1199") Then 'Public Warehouse and PPW
                strSQL = " stp_ldpt_GetPWVehicleData " & SqlId(strTransId)
            ElseIf (pcDealer.StartsWith("1198") Or pcDealer.StartsWith("1197") Or pcDealer.StartsWith("1196") Or pcDealer.StartsWith("1195")) Then
                strSQL = " stp_ldpt_GetDXVehicleData " & SqlId(strTransId)
            ElseIf pcDealer.StartsWith("1210") Then
                strSQL = " stp_ldpt_GetAMVehicleData " & SqlId(strTransId)
            End If

            ' For prefixes outside these groups strSQL stays empty and no query runs.
            If strSQL <> "" Then
                myDS = myLib.ReturnDataset(strSQL, 120)
                If myDS.Tables(0).Rows.Count > 0 Then
                    For Each myRow In myDS.Tables(0).Rows
                        str_PostData = str_PostData.Replace("{#NEWYEAR#}", myRow("year").ToString.Trim)
                        str_PostData = str_PostData.Replace("{#NEWMAKE#}", myRow("make").ToString.Trim)
                        str_PostData = str_PostData.Replace("{#NEWMODEL#}", myRow("model").ToString.Trim)
                        str_PostData = str_PostData.Replace("{#NEWSTYLE#}", myRow("style").ToString.Trim)
                    Next
                End If
            End If

            Return True
        Catch ex As Exception
            Return False
        Finally
            myDS = Nothing
            myLib = Nothing
            myRow = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads one column of the dealer's row. The column name is bracket-quoted with "]" doubled, so
    ''' "a]b" becomes "[a]]b]", and an empty name returns "" without a query. The last row wins, a
    ''' missing row gives "", and an unknown column or any other error returns "".
    ''' </summary>
    Private Function GetDealerAttribute(ByVal lcDealer As String, ByVal pcField As String) As String
        If (pcField = "") Then
            Return ""
        End If

        Dim myLib As New Library.Sql
        Dim myDS As New DataSet
        Dim strValue As String = ""
        Dim myRow As DataRow
        Try
            myDS = myLib.ReturnDataset("SELECT [" & Replace(pcField, "]", "]]") & "] FROM dealers (NOLOCK) WHERE dealerid='" & SqlText(lcDealer) & "'", 120)

            For Each myRow In myDS.Tables(0).Rows
                strValue = myRow(pcField).ToString.Trim
            Next myRow

            Return strValue
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Builds the plain-text trade-in summary that fnc_GetADFLead puts into the customer comments
    ''' for 1225, 3045 and 921. It holds the vehicle, the estimated value, equipment from
    ''' ReadEquipment and condition from ReadCondRep, and the last trade row wins. On an exception
    ''' it returns an error sentence, which then goes into the comments instead of an empty string.
    ''' </summary>
    Public Function fnc_GetTradeInInformation(ByVal str_Transid As String) As String

        Dim myLib As New Library.Sql
        Dim myDS_Tradeinformation As DataSet
        Dim myRow As DataRow
        Dim strSql As String = ""
        Dim trade_year As String = ""
        Dim trade_make As String = ""
        Dim trade_model As String = ""
        Dim trade_style As String = ""
        Dim trade_miles As String = ""
        Dim trade_color As String = ""
        Dim trade_price As String = ""
        Dim trade_price_high As String = ""
        Dim str_TradeInformation As String = ""
        Dim str_Equipment As String = ""
        Dim str_CondRep As String = ""

        strSql = "stp_ldpt_GetTradeInfo " + SqlId(str_Transid)
        myDS_Tradeinformation = New DataSet

        Try
            myDS_Tradeinformation = myLib.ReturnDataset(strSql, 120)

            For Each myRow In myDS_Tradeinformation.Tables(0).Rows
                trade_year = myRow("year").ToString.Trim
                trade_make = myRow("make").ToString.Trim
                trade_model = myRow("model").ToString.Trim
                trade_style = myRow("style").ToString.Trim
                trade_color = myRow("color").ToString.Trim
                trade_miles = myRow("miles").ToString.Trim
                trade_price = myRow("price").ToString.Trim
                trade_price_high = myRow("higherprice").ToString.Trim
            Next

            str_TradeInformation = "[" & "Trade-in Vehicle:" & "]" & " " & trade_year & " "
            str_TradeInformation = str_TradeInformation & trade_make & " "
            str_TradeInformation = str_TradeInformation & trade_model & " "
            str_TradeInformation = str_TradeInformation & trade_style & " "
            str_TradeInformation = str_TradeInformation & trade_color & " "
            str_TradeInformation = str_TradeInformation & trade_miles & " "
            ' A price of exactly "0" gives the inspection sentence instead of a range; otherwise
            ' the text reads like "12000 - 13500". Empty prices give " - ".
            str_TradeInformation = str_TradeInformation & "  [Intelliprice Estimated Trade-in Value] " & IIf(trade_price = "0", " Did not price. Vehicle requires dealer inspection", trade_price & " - " & trade_price_high) & " "

            str_Equipment = ReadEquipment(str_Transid)
            str_TradeInformation = str_TradeInformation & " " & "[Trade-in Equipment]" + str_Equipment & " "

            str_CondRep = ReadCondRep(str_Transid)
            str_TradeInformation = str_TradeInformation & "[Trade-in Condition]" + " " + str_CondRep + " "


            ' At 254 characters or more, the text is cut to 245 characters and " (more...)" is
            ' added, giving 255. A 300-character summary becomes 255 characters, and a
            ' 253-character one is kept whole.
            If str_TradeInformation.Length >= 254 Then
                str_TradeInformation = Left(str_TradeInformation, 245) & " (more...)"
            End If

        Catch ex As Exception
            Return "fnc_GetTradeInInformation(): Error reading Trade-In vehicle information - " + ex.Message()
        Finally
            myLib = Nothing
            myDS_Tradeinformation = Nothing
            myRow = Nothing
        End Try

        Return str_TradeInformation

    End Function
    ''' <summary>
    ''' Lists the trade's condition-report items grouped by area. The query picks desc1, desc2 or
    ''' desc3 by item_no, and '' for any other number, sorted by area and then part. A failed query
    ''' returns "".
    ''' </summary>
    Public Function ReadCondRep(ByVal pcTransId As String) As String

        Dim sSQL As String
        Dim myLib As New Library.Sql

        sSQL = "SELECT Area = (select [group] from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid), " & _
               "Part = (select descrip from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid), " & _
               "Description = case tcr.item_no when 1 then (select desc1 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid) " & _
               vbTab & vbTab & vbTab & "   when 2 then (select desc2 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid) " & _
               vbTab & vbTab & vbTab & "   when 3 then (select desc3 from condrep sc (NOLOCK) where sc.condrepid = tcr.condrepid)                             " & _
               "else '' " & _
               "end " & _
               "from tradecondrep tcr (NOLOCK) " & _
               "where tcr.transid=" & SqlId(pcTransId) & " order by 1,2 "


        Dim myDS As New DataSet
        Try
            myDS = myLib.ReturnDataset(sSQL, 120)
        Catch ex As Exception
            Return ""
        End Try

        Dim myRow As DataRow
        Dim dsValue As String = ""
        Dim area As String = ""
        Dim part As String = ""
        Dim lastArea As String = ""

        For Each myRow In myDS.Tables(0).Rows
            area = Trim(myRow("Area").ToString)

            ' lastArea starts empty, so the first non-empty area is always written.
            If area <> lastArea Then
                lastArea = area
                dsValue = dsValue & area & " "

            End If
            ' Each item ends with two spaces, and an area name is written only when it changes.
            ' Rows (Body, Door, Dent), (Body, Hood, Chip) and (Tire, Front, Worn) give "Body
            ' Door-Dent  Hood-Chip  Tire Front-Worn" plus one space, because only one of the two
            ' trailing spaces is removed below.
            dsValue = dsValue & Trim(myRow("Part").ToString) & "-" & Trim(myRow("Description").ToString) & "  "
        Next myRow

        If Len(dsValue) > 0 Then
            dsValue = Left(dsValue, Len(dsValue) - 1)
        End If

        Return dsValue

    End Function
    ''' <summary>
    ''' Returns the names of EQUIP and ENG detail rows for the transaction, sorted and joined by two
    ''' spaces with the final pair removed, as in "A  B". A failed query or no rows gives "".
    ''' </summary>
    Public Function ReadEquipment(ByVal pcTransId As String) As String

        Dim sSQL As String
        Dim myLib As New Library.Sql
        sSQL = "SELECT name FROM tradedetail (NOLOCK) WHERE transid = " & SqlId(pcTransId) _
             & " AND (type = 'EQUIP' or type='ENG') order by 1"

        Dim myDS As New DataSet
        Try
            myDS = myLib.ReturnDataset(sSQL, 120)
        Catch ex As Exception
            Return ""
        End Try

        Dim myRow As DataRow
        Dim dsValue As String = ""

        For Each myRow In myDS.Tables(0).Rows
            dsValue = dsValue & Trim(myRow("name").ToString) & "  "
        Next myRow


        If Len(dsValue) > 0 Then
            dsValue = Left(dsValue, Len(dsValue) - 2)
        End If

        Return dsValue

    End Function
    ''' <summary>
    ''' Looks for a CRM entry for the dealer among CRMS rows that have a post URL and both posting
    ''' flags set. It picks the first address in the dealer's ";"-separated email field that
    ''' contains that CRM's domain text. The dealer id is used in LIKE, so % or _ in it act as
    ''' wildcards. It returns True with the address in str_ToSendEmail, or False with ErrMsg set
    ''' when nothing matches or the query fails.
    ''' </summary>
    Public Function GetCRM(ByVal dealerid As String, ByVal str_dealerEmailField As String, ByRef str_ToSendEmail As String, ByRef ErrMsg As String) As Boolean

        Dim lcstr_SQL As String
        Dim ds_temp As DataSet
        Dim i As Integer
        Dim c As Integer
        Dim ar_Temp() As String
        Dim myRow As DataRow
        Dim myLib As New Library.Sql
        lcstr_SQL = "select * from CRMS (NOLOCK) where deaLerid like '" & SqlText(dealerid) & "' and postURL <>'' and postlead = 1 and Bl_CRM_post= 1"

        Try
            ds_temp = myLib.ReturnDataset(lcstr_SQL, 120)

            str_ToSendEmail = ""

            ' Entries are not trimmed, so a space after a ";" stays part of the address returned.
            ar_Temp = Split(str_dealerEmailField, ";")

            c = ar_Temp.Length
            For Each myRow In ds_temp.Tables(0).Rows
                i = 0

                Do While i < c And str_ToSendEmail = ""
                    ' InStr returns the match position, which If treats as True when it is
                    ' non-zero. An empty domain value matches the first entry at position 1.
                    If InStr(1, ar_Temp(i), myRow("str_email_domains")) Then
                        str_ToSendEmail = ar_Temp(i)
                        GetCRM = True
                        i = ar_Temp.Length
                        Exit Do
                    End If
                    i = i + 1
                Loop
                ' The first CRM row that yields an address ends the search; rows are checked in
                ' the order the query returns them.
                If str_ToSendEmail <> "" Then Exit For
            Next myRow


            If str_ToSendEmail = "" Then
                ErrMsg = "No email address found  for CRM valid posting"
                GetCRM = False
            End If

            ' Exit Function returns the value last assigned to GetCRM: True after a match, False
            ' otherwise.
            Exit Function
        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Returns the trimmed ParamValue of the last row for the transaction; no rows or an error give
    ''' "".
    ''' </summary>
    Public Function fnc_ReadPartnerParam(ByVal strTransid As String) As String


        Dim str_sql As String
        Dim myLib As New Library.Sql
        Dim myDS As New DataSet
        Dim myRow As DataRow

        str_sql = "stp_ldpt_ReadPartnerParam " & SqlId(strTransid)

        fnc_ReadPartnerParam = ""
        Try
            myDS = myLib.ReturnDataset(str_sql, 120)

            For Each myRow In myDS.Tables(0).Rows
                fnc_ReadPartnerParam = myRow("ParamValue").ToString.Trim
            Next

        Catch ex As Exception
            Exit Function
        Finally
            myDS = Nothing
            myLib = Nothing
            myRow = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Builds the ADF for AN dealers from BelteBexADF. When the transaction has an appointment, it
    ''' adds a testdrive appointment node with the date as its requestdate. CInt needs a numeric
    ''' transaction id; a non-numeric one, like any other error here, returns "". Unlike
    ''' fnc_GetADFLead, an appointment lookup error fails the whole ADF.
    ''' </summary>
    Public Function fnc_GetBelteBexADF(ByVal strTransid As String) As String

        Dim myADF As New Miveren_BeltebexADF.BelteBexADF
        Dim myADFObject As New Miveren_BeltebexADF.adf
        Dim objXmlSerial As System.Xml.Serialization.XmlSerializer
        Dim sw As System.IO.StringWriter


        objXmlSerial = New System.Xml.Serialization.XmlSerializer(GetType(Miveren_BeltebexADF.adf))
        sw = New System.IO.StringWriter

        Try
            myADFObject = myADF.GetADF(CInt(strTransid))
            objXmlSerial.Serialize(sw, myADFObject)
            Dim str As String = CleanADF(sw.ToString)

            ' Adding the appointment as a testdrive in the ADF for beltebex
            Dim myLib As New Library.Sql
            Dim myDS As New DataSet()
            Dim strDate As String = ""
            Dim strSQL As String = "stp_etradein_getAppointmentInfo " & SqlId(strTransid)
            myDS = myLib.ReturnDataset(strSQL, 120)

            If myDS.Tables(0).Rows.Count > 0 Then
                ' This format puts two spaces before a two-digit 12-hour time, unlike the single
                ' space and unpadded hour in fnc_GetADFLead's appointment note.
                strDate = Format(CDate(myDS.Tables(0).Rows(0)("selecteddate").ToString()), "dddd, MMM d, yyyy  hh:mm tt")

                Dim objXMlDoc As XmlDocument
                ' The nodes are added through the Library.XML type, parent before child:
                ' appointment under prospect, then its type attribute, then requestdate inside it.
                objXMlDoc = Library.XML.LoadXML(str)
                Library.XML.AddNode("appointment", "", objXMlDoc, "prospect", "", "", "")
                Library.XML.AddAttribute("appointment", "type", "testdrive", objXMlDoc)
                Library.XML.AddNode("requestdate", strDate, objXMlDoc, "appointment", "", "", "")
                str = objXMlDoc.InnerXml
            End If

            Return str

        Catch ex As Exception
            fnc_GetBelteBexADF = ""
            Dim strMessage As String = ex.Message
        Finally
            myADF = Nothing
            myADFObject = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads a receiver's reply and sets str_LeadDisposition, pcResult and strMessage. The status
    ''' comes from the first of these tags that has text: status, error_mesg, LeadSubmitStatus,
    ''' majorReturnCode, error_msg. The ElseIf chain below then runs in order and the first match
    ''' decides, so the status-based tests take a reply before the prefix-based ones do. It returns
    ''' True when parsing finished, whatever the disposition, and False on any exception, such as a
    ''' missing node that SelectSingleNode returns as Nothing.
    ''' </summary>
    Public Function fnc_ParseResponse(ByVal pcTransid As String, ByVal pcDealer As String, ByVal lcResult As String, ByRef strMessage As String, ByRef str_LeadDisposition As String, ByRef pcResult As String) As Boolean

        Dim strError As String = ""
        Dim lcStatus As String = ""
        Dim vcDoc As XmlDocument = New XmlDocument
        Try
            fnc_ParseResponse = False

            lcStatus = LCase(getXMLValue(lcResult, "<status>"))
            If lcStatus = "" Then
                ' In this case only the error_mesg text is used, as the status; no message is
                ' read.
                lcStatus = LCase(getXMLValue(lcResult, "<error_mesg>"))
                If lcStatus = "" Then
                    ' strMessage is set from FriendlyErrorDescription even when that tag is
                    ' absent, which gives "".
                    lcStatus = LCase(getXMLValue(lcResult, "<LeadSubmitStatus>"))
                    strMessage = getXMLValue(lcResult, "<FriendlyErrorDescription>")
                    If lcStatus = "" Then
                        lcStatus = LCase(getXMLValue(lcResult, "<majorReturnCode>"))
                    End If
                    If lcStatus = "" Then
                        ' This step sets R whether or not error_msg is found. A reply with none of
                        ' the earlier tags therefore enters the chain as rejected unless a branch
                        ' below changes it.
                        lcStatus = LCase(getXMLValue(lcResult, "<error_msg>"))
                        strMessage = getXMLValue(lcResult, "<error_msg>")
                        str_LeadDisposition = "R"
                    End If
                End If
            Else
                ' The error attribute is read in attribute mode, so a reply like <response
                ' error="false"><status>accepted</status> gives strError "false". The message is
                ' then cut to 100 characters and stripped of apostrophes.
                strError = LCase(getXMLValue(lcResult, "error"))
                strMessage = getXMLValue(lcResult, "<message>")
                strMessage = Mid(strMessage, 1, 100)
                strMessage = Replace(strMessage, "'", "")
            End If

            ' Begin Lead Disposition Logic ========================================================================================================================================================

            If (lcStatus = "accepted" And strError = "false") Then
                ' This logic is used for IMS lead posting
                pcResult = getXMLValue(lcResult, "<id>")
                ' An accepted status with error="false" takes the <id> text as its result.
                str_LeadDisposition = "A"
            ElseIf (lcStatus = "accepted" And strError = "") Then
                ' Without an error attribute, the result is searched in this order: <id>, any
                ' attribute ending in id, <TransactionID>, then <leadnumber>. Every path sets A,
                ' even when all four are empty.
                pcResult = getXMLValue(lcResult, "<id>")
                If pcResult = "" Then
                    pcResult = getXMLValue(lcResult, "id")
                    If pcResult = "" Then
                        pcResult = getXMLValue(lcResult, "<TransactionID>")
                        str_LeadDisposition = "A"
                    Else
                        str_LeadDisposition = "A"
                    End If
                    If pcResult = "" Then
                        pcResult = getXMLValue(lcResult, "<leadnumber>")
                        str_LeadDisposition = "A"
                    End If
                Else
                    str_LeadDisposition = "A"
                End If

            ElseIf (lcStatus = "processing") Then
                ' A processing status is marked pending, with a fixed result text.
                pcResult = "Processing"
                str_LeadDisposition = "P"

            ElseIf pcDealer.StartsWith("1148") Then
                ' 1148 replies carry escaped markup, so &gt; and &lt; are unescaped before
                ' ProcessOutcome is read. Matching ignores case: "Duplicate lead" is rejected,
                ' "Success" is accepted, and anything else is unknown.
                pcResult = getXMLValue(lcResult.Replace("&gt;", ">").Replace("&lt;", "<"), "<ProcessOutcome>")
                If (pcResult.ToLower.Contains("success")) Then
                    str_LeadDisposition = "A"
                ElseIf (pcResult.ToLower.Contains("failure") Or pcResult.ToLower.Contains("duplicate") Or pcResult.ToLower.Contains("invalid")) Then
                    str_LeadDisposition = "R"
                Else
                    str_LeadDisposition = "U"
                End If

            ElseIf (pcDealer.StartsWith("952") Or pcDealer.StartsWith("9542")) Then
                Dim templeadid As Integer
                ' The Id must be an integer: 123 gives "ACCEPTED 123" with A, and -1 gives
                ' "REJECTED" with R. A missing or non-numeric Id makes CInt throw, so the parse
                ' returns False and SendPostData marks the lead U.
                templeadid = CInt(getXMLValue(lcResult, "<Id>"))
                If templeadid <> -1 Then
                    pcResult = "ACCEPTED"
                Else
                    pcResult = "REJECTED"
                End If
                If pcResult = "ACCEPTED" Then
                    str_LeadDisposition = "A"
                    pcResult = pcResult & " " & templeadid.ToString
                ElseIf pcResult = "REJECTED" Then
                    str_LeadDisposition = "R"

                End If

            ElseIf (pcDealer.StartsWith("909") Or pcDealer.StartsWith("904") Or pcDealer.StartsWith("970") Or _
                    pcDealer.StartsWith("975") Or pcDealer.StartsWith("931") Or pcDealer.StartsWith("905") Or _
                    pcDealer.StartsWith("915")) Then
                ' Response codes are compared with exact case. "APPROVED" with leadId 77 gives
                ' "APPROVED 77". When leadId is empty the GUID is added instead, leaving two
                ' spaces before it. Any other code stays as the result and leaves the disposition
                ' as it was.
                pcResult = getXMLValue(lcResult, "<ResponseCode>")
                If (pcResult = "APPROVED" Or pcResult = "CACHED" Or pcResult = "CACHE") Then
                    str_LeadDisposition = "A"
                    pcResult = pcResult + " " + getXMLValue(lcResult, "<leadId>")
                    If (getXMLValue(lcResult, "<leadId>") = "") Then
                        pcResult = pcResult + " " + getXMLValue(lcResult, "<leadGUId>")
                    End If
                ElseIf pcResult = "RECEIVED" Then
                    ' RECEIVED is pending for 970 and 975, with only the GUID as the result, and
                    ' accepted for the others.
                    If (pcDealer.StartsWith("970") Or pcDealer.StartsWith("975")) Then
                        str_LeadDisposition = "P"
                        pcResult = getXMLValue(lcResult, "<leadGUId>")
                    Else
                        str_LeadDisposition = "A"
                        pcResult = pcResult + " " + getXMLValue(lcResult, "<leadGUId>")
                    End If

                ElseIf pcResult = "ACCEPTED" Then
                    str_LeadDisposition = "A"
                    pcResult = pcResult + " " + getXMLValue(lcResult, "<leadGUId>")
                ElseIf pcResult = "REJECTED" Or pcResult = "DUPLICATED" Then
                    str_LeadDisposition = "R"

                End If

            ElseIf (pcDealer.StartsWith("3045") Or pcDealer.StartsWith("921")) And lcStatus <> "" Then
                ' 3045 and 921 replies with any status not handled above are rejected, with the
                ' status as the result.
                pcResult = lcStatus
                str_LeadDisposition = "R"

            ElseIf (lcStatus = "success") Then
                '917 New cars ad network
                pcResult = getXMLValue(lcResult, "<leadId>")
                ' A success reply that has a leadId is accepted with that id; without one, the
                ' prefix decides.
                If pcResult = "" Then

                    '920 BelteBex
                    If pcDealer.StartsWith("920") Then
                        Try
                            'Load the Xml Document and check for the leaderror node. If leaderror node doesnt exist
                            'Capture the id element with Sequence = 2
                            vcDoc.LoadXml(lcResult)
                            ' For 920, a reply without a rejected node is accepted, and the result
                            ' is the last id whose sequence attribute equals 2 as a number, so
                            ' "02" counts too. Ids without that attribute are skipped. With a
                            ' rejected node, the code text becomes the message. Parse errors are
                            ' swallowed here, leaving an empty result and the earlier disposition.
                            Dim leaderror As XmlNode = vcDoc.SelectSingleNode("//rejected")
                            If leaderror Is Nothing Then
                                Dim idNodes As XmlNodeList = vcDoc.SelectNodes("//id")

                                For Each newnode As XmlNode In idNodes
                                    If newnode.Attributes("sequence")?.Value = 2 Then
                                        pcResult = newnode.InnerXml
                                    End If
                                Next
                                str_LeadDisposition = "A"
                            Else
                                'When only the leaderror node is present, we are capturing the buyer rejection reason
                                'in the error_mesg node and assigning the Submit Status node to error. 
                                Dim parseReason As XmlNode = vcDoc.SelectSingleNode("//code")
                                If parseReason IsNot Nothing Then strMessage = parseReason.InnerXml
                                pcResult = strMessage
                                str_LeadDisposition = "R"
                            End If
                        Catch ex As Exception

                        End Try

                    ElseIf (pcDealer.StartsWith("918")) Then ' New parsing logic for the 918 leads
                        ' 918 takes the lead element's text as the result and is always accepted.
                        pcResult = getXMLValue(lcResult, "<lead>")
                        str_LeadDisposition = "A"
                    Else
                        pcResult = "Successful"
                        str_LeadDisposition = "A"

                    End If
                Else
                    str_LeadDisposition = "A"
                End If

            ElseIf (lcStatus = "failure") Then
                ' A failure status is always rejected. The error text comes from errordesc, then
                ' message (or description when message is "Unknown"), then error, then errorcode.
                str_LeadDisposition = "R"
                strError = getXMLValue(lcResult, "<errordesc>")
                If strError = "" Then
                    strError = getXMLValue(lcResult, "<message>")
                    If strError = "Unknown" Then
                        strError = getXMLValue(lcResult, "<description>")
                    End If
                End If
                If strError = "" Then strError = getXMLValue(lcResult, "<error>")
                If strError = "" Then strError = getXMLValue(lcResult, "<errorcode>")
                pcResult = strError
            ElseIf (lcStatus = "post accepted") Then
                'This parsing is for 952 and 9542 the default parsing will set the leaddispositon to A
                pcResult = getXMLValue(lcResult, "<ref_id>")
                ' The ref_id text becomes the result.
                str_LeadDisposition = "A"

            ElseIf (lcStatus = "rejected") Then
                ' The result is the message read from the reply, and the final check below adds
                ' "Error: " because the status is rejected.
                pcResult = strMessage
                str_LeadDisposition = "R"

            ElseIf (lcStatus = "received" Or lcStatus = "pending review") Then
                ' received and pending review are marked pending, with the lead number as both
                ' message and result.
                strMessage = getXMLValue(lcResult, "<leadnumber>")
                pcResult = strMessage
                str_LeadDisposition = "P"

            ElseIf (lcStatus = "error") Then
                strMessage = getXMLValue(lcResult, "<statusdescription>")
                pcResult = strMessage
                str_LeadDisposition = "R"

            ElseIf InStr(lcStatus, "error") > 0 Then
                ' A status containing "error" is rejected with the status text. A "~" in the
                ' status, which getXMLValue uses to join several matches, makes the leadresponse
                ' node's inner XML replace that text; if that node is missing, the parse fails.
                strMessage = lcStatus
                pcResult = strMessage
                str_LeadDisposition = "R"
                If InStr(lcStatus, "~") > 0 Then
                    vcDoc.LoadXml(lcResult)
                    Dim leaderror As XmlNode = vcDoc.SelectSingleNode("//leadresponse")
                    strMessage = leaderror.InnerXml
                    pcResult = strMessage
                End If

            ElseIf InStr(lcStatus, "~") <> 0 Then
                ' A "~" status without "error" reads adfstatus. Inner XML containing "Error"
                ' (exact case) is rejected; otherwise the trackingid attribute of prospectresponse
                ' becomes the accepted result.
                vcDoc.LoadXml(lcResult)
                Dim leaderror As XmlNode = vcDoc.SelectSingleNode("//adfstatus")
                strMessage = leaderror.InnerXml
                If strMessage.IndexOf("Error") >= 0 Then
                    pcResult = strMessage
                    str_LeadDisposition = "R"
                Else
                    leaderror = vcDoc.SelectSingleNode("//prospectresponse")
                    pcResult = leaderror.Attributes("trackingid").Value
                    str_LeadDisposition = "A"
                End If


            ElseIf pcDealer.StartsWith("3056") And lcResult <> "" Then
                ' For 3056 both values are read in attribute mode, and the lead id is lower-cased.
                ' A state attribute of "rejected" triggers the final check below, so such a reply
                ' ends as R with "Error: " in front.
                lcStatus = LCase(getXMLValue(lcResult, "state"))
                lcResult = LCase(getXMLValue(lcResult, "leadID"))
                pcResult = lcResult
                str_LeadDisposition = "P"

                'code added to set the distribution status set to pending when leadid is recieved in posting response.
                Dim retCode As Integer = 0
                ' A reply reaching here also sets the distribution status to 1 for the
                ' transaction, whatever the lead id holds.
                Dim sql As String = "stp_ldpt_UpdateDistributionStatus " & SqlId(pcTransid) & ", 1"
                Dim myLibrary As New Library.Sql
                retCode = myLibrary.ExecuteSql(sql, Nothing, CommandType.Text, 120)

            ElseIf Mid(pcDealer, 1, 4) = "3080" And lcResult = "" Then
                ' An empty reply from 3080 counts as success.
                lcResult = "Suzuki post successful"
                pcResult = lcResult
                str_LeadDisposition = "A"

            ElseIf lcStatus >= "0" And lcStatus <= "9" Then 'both first and secoind digit in status by BelteBexpostwork

                ' These are string comparisons, so a status such as "0" or "7" passes, and so does
                ' "12", since "12" sorts between "0" and "9". The reply must then parse as XML.
                vcDoc.LoadXml(lcResult)
                ' 1250 uses prospectresponse: its text and trackingid form the result, which is
                ' accepted for status "0" and rejected for anything else.
                If Mid(pcDealer, 1, 4) = "1250" Then 'BMW
                    Dim leaderror As XmlNode = vcDoc.SelectSingleNode("//prospectresponse")
                    lcResult = leaderror.InnerXml
                    strMessage = leaderror.Attributes("trackingid").Value
                    If lcStatus = "0" Then
                        pcResult = lcResult & " - " & strMessage
                        str_LeadDisposition = "A"
                    Else
                        pcResult = "Error - " & lcResult & " - " & strMessage
                        str_LeadDisposition = "R"
                    End If
                ElseIf lcStatus = "0" Then
                    ' For other dealers, status "0" defers to the retCode node, where only "0"
                    ' means success.
                    Dim leaderror As XmlNode = vcDoc.SelectSingleNode("//retCode")
                    lcResult = leaderror.InnerXml
                    If lcResult = "0" Then
                        pcResult = "Minor Return Code = 0 - Success"
                        str_LeadDisposition = "A"
                    Else
                        pcResult = "Minor Return Code - Error" & lcResult
                        str_LeadDisposition = "R"
                    End If
                ElseIf lcStatus >= "1" And lcStatus <= "9" Then
                    ' Any status from "1" to "9" in text order, "12" included, is rejected as a
                    ' major return code.
                    pcResult = "Major Return Code - Error" & lcStatus
                    str_LeadDisposition = "R"
                End If


            ElseIf InStr(lcResult, "(406) Not Acceptable") > 0 And pcDealer.StartsWith("3080") Then '751 Suzuki
                ' This is reached for 3080 because SendPostData lets its form-post errors through.
                pcResult = "Duplicate Lead"
                str_LeadDisposition = "R"

            ElseIf pcDealer.StartsWith("917") And (lcStatus <> "Accepted") Then 'New cars
                ' 917 replies that fall this far are rejected, with the status text as the result.
                pcResult = lcStatus
                str_LeadDisposition = "R"

            ElseIf pcDealer.StartsWith("1103") Or pcDealer.StartsWith("1240") Then
                'Cox parsing starts here
                vcDoc.LoadXml(lcResult)
                ' The data-validation-status text must be exactly "Accepted" or "ok" to be
                ' accepted; a missing node fails the parse.
                Dim leaderror As XmlNode = vcDoc.SelectSingleNode("//data-validation-status")
                strMessage = leaderror.InnerXml
                pcResult = leaderror.InnerXml
                If pcResult = "Accepted" Or pcResult = "ok" Then
                    str_LeadDisposition = "A"
                Else
                    str_LeadDisposition = "R"
                End If
            ElseIf pcDealer.StartsWith("935") Or pcDealer.StartsWith("936") Then ' Newcars.com posting logic
                ' 935 and 936 are accepted without reading the reply.
                pcResult = "Accepted"
                strMessage = "Accepted"
                str_LeadDisposition = "A"
            ElseIf pcDealer.StartsWith("3055") Or pcDealer.StartsWith("3059") Or pcDealer.StartsWith("3155") Then
                'Nissan disposition logic
                vcDoc.LoadXml(lcResult)
                Dim nissandoc As XmlNode = vcDoc.SelectSingleNode("//Accepted")

                ' The Accepted node's text decides, ignoring case: FALSE takes Reason, TRUE takes
                ' LeadId, and anything else is unknown. A missing node fails the parse.
                If nissandoc.InnerXml.ToUpper() = "FALSE" Then
                    nissandoc = vcDoc.SelectSingleNode("//Reason")
                    pcResult = "Rejected" & " - " & nissandoc.InnerXml
                    strMessage = pcResult
                    str_LeadDisposition = "R"
                ElseIf nissandoc.InnerXml.ToUpper() = "TRUE" Then
                    nissandoc = vcDoc.SelectSingleNode("//LeadId")
                    pcResult = nissandoc.InnerXml
                    strMessage = nissandoc.InnerXml
                    str_LeadDisposition = "A"
                Else
                    'Added a blank else conditon to avoid interference of other ending logic
                    pcResult = nissandoc.InnerXml
                    strMessage = nissandoc.InnerXml
                    str_LeadDisposition = "U"
                End If

            ElseIf pcDealer.StartsWith("942") Then
                vcDoc.LoadXml(lcResult)
                Dim Travelzoodoc As XmlNode = vcDoc.SelectSingleNode("//lead_processed")
                ' 942 follows the same pattern with lead_processed: FAILURE adds lead_failure_type
                ' to the result, SUCCESS is accepted, and anything else is unknown.
                If Travelzoodoc.InnerXml.ToUpper() = "FAILURE" Then
                    Travelzoodoc = vcDoc.SelectSingleNode("//lead_failure_type")
                    pcResult = "Rejected" & " - " & Travelzoodoc.InnerXml
                    strMessage = pcResult
                    str_LeadDisposition = "R"
                ElseIf Travelzoodoc.InnerXml.ToUpper() = "SUCCESS" Then
                    pcResult = Travelzoodoc.InnerXml
                    strMessage = Travelzoodoc.InnerXml
                    str_LeadDisposition = "A"
                Else
                    pcResult = Travelzoodoc.InnerXml
                    strMessage = Travelzoodoc.InnerXml
                    str_LeadDisposition = "U"
                End If

            ElseIf pcDealer.StartsWith("985") Then
                ' Message and LeadId form the result, as in "Created - 55", and the Successful
                ' text decides, compared without case.
                pcResult = getXMLValue(lcResult, "<Message>") & " - " & getXMLValue(lcResult, "<LeadId>")
                strMessage = pcResult
                If getXMLValue(lcResult, "<Successful>").ToLower() = "true" Then
                    str_LeadDisposition = "A"
                ElseIf getXMLValue(lcResult, "<Successful>").ToLower() = "false" Then
                    str_LeadDisposition = "R"
                Else
                    str_LeadDisposition = "U"
                End If
            ElseIf pcDealer.StartsWith("3072") Then
                lcStatus = LCase(getXMLValue(lcResult, "<SUCCESS>"))
                If lcStatus.ToUpper() = "TRUE" Then
                    pcResult = LCase(getXMLValue(lcResult, "<DTX_LEAD_ID>"))
                    strMessage = pcResult
                    str_LeadDisposition = "A"
                Else
                    pcResult = getXMLValue(lcResult, "<REASON>")
                    ' A REASON of "NO_COVERAGE" is kept as the result; any other reason is
                    ' replaced by its REASON_MESSAGE.
                    If pcResult <> "NO_COVERAGE" Then
                        pcResult = getXMLValue(lcResult, "<REASON_MESSAGE>")
                    End If
                    strMessage = pcResult
                    str_LeadDisposition = "R"
                End If
            ElseIf pcDealer.StartsWith("1142") Then
                'Kia Logic
                pcResult = lcResult
                ' Any 1142 reply that IsNumeric accepts, such as "12345", is accepted with the
                ' reply as the result; other text is rejected.
                strMessage = pcResult
                str_LeadDisposition = "R"
                If IsNumeric(lcResult) Then
                    str_LeadDisposition = "A"
                End If

            ElseIf lcResult.ToLower.Contains("lead was killed") Then
                ' This text is matched case-insensitively anywhere in the reply.
                pcResult = getXMLValue(lcResult, "<ResponseDetails>")
                strMessage = pcResult
                str_LeadDisposition = "R"

            Else
                'WHEN ELSE IS USED THE LEAD DISPOSITION IS UNKNOWN BY WEBSERVICE POST RESPONSE. SO THE ASSUMPTION IS TO
                'CHNAGE IT TO ACCEPTED. IN SOME CASES LEAD DISPOSITON I.E STR_LEADDISPOSITION CAN BE WRONGLY SET TO A>
                'DUE TO THIS ASSUMPTION WHEREAS DESPITE THE LEADDISPOSITION IS UNKNOWN. SO THE NEW ADDITIONAL CODING 
                'MADE TO SET THE LEADDISPOSITION IS "U".
                Try
                    Dim tempdoc As New XmlDocument
                    ' Only well-formed XML is accepted here; a reply LoadXml cannot parse goes to
                    ' the Catch and is marked unknown. In both cases the earlier pcResult moves
                    ' into strMessage.
                    tempdoc.LoadXml(lcResult)
                    lcResult = Trim(Replace(lcResult, Chr(0), ""))
                    lcResult = Trim(Replace(lcResult, Chr(13), ""))
                    lcResult = Trim(Replace(lcResult, vbCrLf, ""))
                    lcResult = Trim(Replace(lcResult, vbFormFeed, ""))
                    lcResult = Trim(Replace(lcResult, vbLf, ""))
                    lcResult = Trim(Replace(lcResult, vbTab, ""))
                    lcResult = Trim(Replace(lcResult, vbVerticalTab, ""))
                    ' Apostrophes become backticks. The double-space Replace makes a single pass,
                    ' so four spaces become two.
                    lcResult = Replace(lcResult, "'", "`")
                    lcResult = Replace(lcResult, "  ", " ")
                    strMessage = pcResult
                    pcResult = lcResult
                    str_LeadDisposition = "A"
                Catch ex As Exception
                    strMessage = pcResult
                    pcResult = lcResult
                    str_LeadDisposition = "U"
                End Try

            End If

            ' This runs after every branch: an error attribute of "true" or a status of "rejected"
            ' turns any outcome into R and prefixes the result with "Error: ".
            If strError = "true" Or lcStatus = "rejected" Then
                pcResult = "Error: " & pcResult
                str_LeadDisposition = "R"
            End If

            ' End Lead Disposition Logic ========================================================================================================================================================

            fnc_ParseResponse = True

        Catch ex As Exception
            ' SendPostData turns this False into disposition U.
            fnc_ParseResponse = False
            Exit Function
        End Try

    End Function

    Private Function SqlText(ByVal value As String) As String
        ' Doubles apostrophes in a value that the caller places inside quotes, so O'Neil becomes
        ' O''Neil. It adds no quotes itself.
        Return Replace(value, "'", "''")
    End Function

    Private Function SqlId(ByVal value As String) As String
        Dim id As Long
        ' Accepts a trimmed whole number within Long range, with an optional sign: " 42 " gives
        ' "42" and "-7" gives "-7". Empty, decimal, non-numeric or out-of-range text gives the
        ' bare keyword NULL.
        If Long.TryParse(Trim(value), id) Then
            Return id.ToString()
        End If
        Return "NULL"
    End Function

End Class
