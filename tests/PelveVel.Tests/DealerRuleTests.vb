''' <summary>
''' The rules that pinging and posting rest on, called on the program's own functions.
''' </summary>
Public Class DealerRuleTests

    <Fact>
    Public Sub GetXmlValueReadsElementsAndAttributes()
        Dim service As New Global.PelveVel.PelveVel, posting As New Global.PelveVel.TradePosting
        ' Both getXMLValue methods run through the same cases, so they must agree. The tag is
        ' matched regardless of case, and a bare name also reads an attribute. Repeated elements
        ' are joined with "~", line breaks and tabs inside the text are dropped, and a missing tag
        ' gives an empty string.
        Dim reads As Func(Of String, String, String)() = {AddressOf service.getXMLValue, AddressOf posting.getXMLValue}
        For Each read In reads
            Assert.Equal("Tier 2", read("<a><Response>Tier 2</Response></a>", "<response>"))
            Assert.Equal("accepted", read("<pw Status=""accepted""/>", "status"))
            ' The <x/> between the two id elements is skipped, so the result is "1~2" in document
            ' order.
            Assert.Equal("1~2", read("<id>1</id><x/><id>2</id>", "<id>"))
            Assert.Equal("ab", read("<m>a" & vbCrLf & vbTab & "b</m>", "<m>"))
            Assert.Equal("", read("<a/>", "<id>"))
        Next
    End Sub

    ''' <summary>
    ''' Each row holds a dealer id, a raw reply, the expected disposition and the expected result,
    ''' and the dealer id chooses how the reply is read. For 5000001, accepted gives A with the id
    ''' or TransactionID text, processing and received give P, and failure gives R with errordesc. A
    ''' reply that is not XML gives U with the reply itself. For 1142001, a bare number is accepted
    ''' and any other text is refused as it stands.
    ''' </summary>
    <Theory>
    <InlineData("5000001", "<r><status>accepted</status><id>L1</id></r>", "A", "L1")>
    <InlineData("5000001", "<r><status>rejected</status><message>x</message></r>", "R", "Error: x")>
    <InlineData("5000001", "<r><status>accepted</status><TransactionID>T9</TransactionID></r>", "A", "T9")>
    <InlineData("5000001", "<r><status>processing</status></r>", "P", "Processing")>
    <InlineData("5000001", "<r><status>received</status><leadnumber>N4</leadnumber></r>", "P", "N4")>
    <InlineData("5000001", "<r><status>failure</status><errordesc>no phone</errordesc></r>", "R", "no phone")>
    <InlineData("5000001", "not xml", "U", "not xml")>
    <InlineData("9090001", "<r><ResponseCode>APPROVED</ResponseCode><leadId>7</leadId></r>", "A", "APPROVED 7")>
    <InlineData("1142001", "12345", "A", "12345")>
    <InlineData("1142001", "no phone", "R", "no phone")>
    <InlineData("9420001", "<r><lead_processed>FAILURE</lead_processed><lead_failure_type>dup</lead_failure_type></r>", "R", "Rejected - dup")>
    <InlineData("9850001", "<r><Successful>true</Successful><Message>ok</Message><LeadId>9</LeadId></r>", "A", "ok - 9")>
    <InlineData("9520001", "<r><Id>-1</Id></r>", "R", "REJECTED")>
    <InlineData("1240001", "<r><data-validation-status>invalid</data-validation-status></r>", "R", "invalid")>
    <InlineData("3080001", "", "A", "Suzuki post successful")>
    Public Sub ParseResponseGivesTheDisposition(ByVal dealer As String, ByVal reply As String, ByVal disposition As String, ByVal result As String)
        Dim message As String = "", gotDisposition As String = "", gotResult As String = ""
        ' fnc_ParseResponse must return True in every row, refusals and unreadable replies
        ' included, so only the ByRef disposition and result tell the cases apart.
        Assert.True(New Global.PelveVel.TradePosting().fnc_ParseResponse("1", dealer, reply, message, gotDisposition, gotResult))
        Assert.Equal(disposition, gotDisposition)
        Assert.Equal(result, gotResult)
    End Sub

    ''' <summary>A TIER answer moves the lead to "1199", the tier and the last two digits; RETAIL keeps the dealer.</summary>
    <Theory>
    <InlineData("48202", "1199145")>
    <InlineData("48201", "1199245")>
    <InlineData("48203", "1199345")>
    <InlineData("60601", "1119045")>
    Public Sub PwTierPicksTheTierDealer(ByVal zip As String, ByVal expected As String)
        Clear()
        DealerTests.AddVehicle()
        DealerTests.AddDealer("1119045", "/post/status", "", "pw")
        Dim transid As Integer = DealerTests.AddLead("1119045", zip)
        Dim dealer As String = "1119045", message As String = "", result As String = ""

        ' PingPW returns 1 in every row and rewrites dealer by reference. At 48202 the tier is 1,
        ' so 1119045 becomes 1199 + 1 + 45 = 1199145, while 60601 leaves 1119045 as it was.
        Assert.Equal(1, New Global.PelveVel.PelveVel().PingPW(dealer, transid.ToString, message, "V1", zip, result))
        Assert.Equal(expected, dealer)
        ' The new dealer code must also be stored on the trade row, not only returned.
        Assert.Equal(expected, DealerTests.Lead(transid)("dealercode"))
    End Sub

    ''' <summary>Only the tier of its prefix lets a DX dealer take the lead: 1198 TIER 1 ... 1195 TIER 4.</summary>
    <Theory>
    <InlineData("1198001", "48202", 1)>
    <InlineData("1197001", "48201", 1)>
    <InlineData("1196001", "48203", 1)>
    <InlineData("1195001", "48204", 1)>
    <InlineData("1198001", "48204", 0)>
    <InlineData("1195001", "48201", 0)>
    Public Sub DxTierMustFitThePrefix(ByVal dealer As String, ByVal zip As String, ByVal covered As Integer)
        Clear()
        DealerTests.AddVehicle()
        DealerTests.AddDealer(dealer, "/post/status", "", "dx")
        Dim transid As Integer = DealerTests.AddLead(dealer, zip)
        Dim message As String = "", result As String = "", style As String = ""

        ' PingDX returns 1 when the zip's tier fits the prefix and 0 otherwise. In these rows
        ' 48202 fits 1198, 48201 fits 1197, 48203 fits 1196 and 48204 fits 1195.
        Assert.Equal(covered, New Global.PelveVel.PelveVel().PingDX(dealer, transid.ToString, message, "2024", "V1", zip, result, style))
        ' On a fit, style receives 9001, the styleid that AddVehicle stored for V1 in DXLeadpost;
        ' a refusal leaves style empty.
        Assert.Equal(If(covered = 1, "9001", ""), style)
        ' The reservation number expected on a fit is read back from the reply the server gave to
        ' the /ping/dx request.
        Assert.Equal(If(covered = 1, DealerTests.Reply(DealerTests.Received("/ping/dx"), "reservationnumber"), "No dealer available"), message)
    End Sub
End Class
