Imports System.Xml

''' <summary>
''' Rounds that ping a dealer network and post the lead to the dealer's endpoint on the web stand-in.
''' </summary>
Public Class DealerTests

    ''' <summary>
    ''' This is the base of every ping and post URL the dealers get, and Received asks the same
    ''' server for the last request it saw on a path.
    ''' </summary>
    Friend Const Web As String = "http://127.0.0.1:18080"
    ''' <summary>
    ''' Lead body whose {#...#} placeholders are filled per lead. The tests check the filled start,
    ''' where the three phone parts join into 3135550123, and look for the ping's handed-on value in
    ''' &lt;key&gt; through {#TABLEVEHICLEID#}.
    ''' </summary>
    Friend Const LeadXml As String = "<lead><name part=""first"">{#FNAME#}</name><name part=""last"">{#LNAME#}</name>" &
        "<phone>{#CDPHONE1#}{#CDPHONE2#}{#CDPHONE3#}</phone><vehicle>{#NEWYEAR#} {#NEWMAKE#} {#NEWMODEL#}</vehicle><key>{#TABLEVEHICLEID#}</key></lead>"
    ''' <summary>
    ''' Ping query templates keyed by network. AddDealer stores one of them as pingdata and uses the
    ''' same key as the ping path, so a key missing here throws KeyNotFoundException, while an empty
    ''' network gives empty pingdata.
    ''' </summary>
    Private Shared ReadOnly Pings As New Dictionary(Of String, String) From {
        {"abt", "zip={#ZIP#}&make={#NEWMAKE#}&model={#NEWMODEL#}"}, {"pw", "zip={#ZIP#}&make={#NEWMAKE#}&model={#NEWMODEL#}"},
        {"dx", "zip={#ZIP#}&make={#NEWMAKE#}&style={#STYLE#}"}, {"dxstatus", "zip={#ZIP#}&make={#NEWMAKE#}"},
        {"cg", "zip={#ZIP#}&make={#NEWMAKEID#}&service={#SERVICEID#}"}, {"am", "vehicle={#TABLEVEHICLEID#}&zip={#CZIP#}"},
        {"trilogy", "zip={#ZIP#}&make={#NEWMAKE#}"}, {"beltebex", "zip={#ZIP#}&make={#NEWMAKE#}"},
        {"vw", "zip={#ZIP#}&make={#NEWMAKE#}&phone={#PHONE#}&address={#ADDRESS#}"}}

    ''' <summary>A WSL dealer whose refusals go on to 5999001; network names its ping endpoint.</summary>
    Friend Shared Sub AddDealer(ByVal id As String, ByVal post As String, ByVal postdata As String, Optional ByVal network As String = "", Optional ByVal redirect As String = "5999001")
        ' Post and ping paths are appended to Web, so with network "" the ping URL ends in
        ' "/ping/". Passing redirect:="" leaves the dealer with no dealer to hand refusals to.
        Insert("dealers", New Dictionary(Of String, Object) From {{"dealerid", id}, {"businesschannel", "WSL"}, {"redirectleadto", redirect},
            {"redirectapplication", "leadposting"}, {"posturl", Web & post}, {"postdata", postdata},
            {"pingurl", Web & "/ping/" & network}, {"pingdata", If(network = "", "", Pings(network))}})
    End Sub

    ''' <summary>The new car V1 as each network's vehicle table knows it.</summary>
    Friend Shared Sub AddVehicle()
        ' The key row links V1 to one id per network, and each network table below must hold a row
        ' under that id.
        Insert("LeadPostVehicleKey", New Dictionary(Of String, Object) From {{"newvehicleid", "V1"}, {"ABTID", "T1"}, {"PWID", "W1"}, {"DXID", "D1"}, {"CGID", "C1"}, {"AMID", "M1"}})
        ' Each id column is the prefix plus "id", and its value is the prefix's last letter plus
        ' "1", giving T1, W1 and M1 to match the key row.
        For Each t In {"ABT", "PW", "AM"}
            Insert(t & "LeadPost", New Dictionary(Of String, Object) From {{t & "id", Right(t, 1) & "1"}, {"year", "2024"}, {"make", "CHEVROLET"}, {"model", "Malibu"}, {"style", "LT"}})
        Next
        ' The DX and CG tables hold numeric make, model and style ids rather than names; 9001 is
        ' the style PingDX is expected to return.
        Insert("DXLeadpost", New Dictionary(Of String, Object) From {{"DXid", "D1"}, {"year", "2024"}, {"makeid", "20"}, {"modelid", "301"}, {"styleid", "9001"}})
        Insert("CGLeadPost", New Dictionary(Of String, Object) From {{"CGid", "C1"}, {"makeid", "20"}, {"Modelid", "301"}})
    End Sub

    ''' <summary>
    ''' An empty name makes a lead that /post/status refuses with "first name missing". The new
    ''' transid is read as the table's maximum, which holds while leads are inserted one at a time.
    ''' </summary>
    Friend Shared Function AddLead(ByVal dealercode As String, ByVal zip As String, Optional ByVal name As String = "Ann") As Integer
        Insert("trade", New Dictionary(Of String, Object) From {{"dealercode", dealercode}, {"name", name}, {"lastname", "Lee"}, {"zip", zip},
            {"email", "ann@example.com"}, {"phone", "3135550123"}, {"staddress", "1 Main St"}, {"newvehicleid", "V1"}, {"newyear", 2024},
            {"newmake", "CHEVROLET"}, {"newmodel", "Malibu"}, {"year", 2015}, {"make", "Ford"}, {"model", "Focus"}, {"miles", 61000},
            {"price", 9000}, {"higherprice", 10500}, {"origdealercode", "9700001"}})
        Return CInt(Query("SELECT max(transid) FROM trade").Rows(0)(0))
    End Function

    Friend Shared Function Lead(ByVal transid As Integer) As DataRow
        ' Rows(0) is read directly, so a transid with no trade row throws.
        Return Query("SELECT * FROM trade WHERE transid = @p0", transid).Rows(0)
    End Function

    Friend Shared Function Distrib(ByVal transid As Integer, ByVal dealer As String) As String
        ' ToString turns a DBNull response into an empty string, and a missing lead and dealer
        ' pair throws on Rows(0).
        Return Query("SELECT dealerresponse FROM tradedistrib WHERE transid = @p0 AND dealerid = @p1", transid, dealer).Rows(0)(0).ToString()
    End Function

    ''' <summary>The last request the stand-in received on the path, with what it answered.</summary>
    Friend Shared Function Received(ByVal path As String) As XmlElement
        Dim doc As New XmlDocument
        ' The server answers with an XML document whose root carries method, contenttype and user
        ' attributes and query, body and reply children. The path is appended without escaping.
        doc.LoadXml(New Net.WebClient().DownloadString(Web & "/dealer/received?path=" & path))
        Return doc.DocumentElement
    End Function

    ''' <summary>Form fields, query and body of a request, decoded.</summary>
    Friend Shared Function Sent(ByVal request As XmlElement) As String
        ' "+" becomes a space before unescaping, so an encoded %2B still decodes to "+". The query
        ' and body are joined with no separator.
        Return Uri.UnescapeDataString((request("query").InnerText.TrimStart("?"c) & request("body").InnerText).Replace("+", " "))
    End Function

    Friend Shared Function Reply(ByVal request As XmlElement, ByVal element As String) As String
        Dim doc As New XmlDocument
        ' The reply text is parsed as its own XML document, so a reply that is not XML, or one
        ' that lacks the element, throws.
        doc.LoadXml(request("reply").InnerText)
        Return doc.GetElementsByTagName(element)(0).InnerText
    End Function

    <Fact>
    Public Sub FieldTemplateIsPostedAndTheReplyRecorded()
        Clear()
        ' Filled from the sold lead, this gives the phone as 313-555-0123. The comments are built
        ' from the trade, the price range 9000-10500 taken from price and higherprice, the
        ' equipment from tradedetail, and the condition from condrep joined through tradecondrep.
        AddDealer("5000001", "/post/status", "fname={#FNAME#}&lname={#LNAME#}&zip={#CZIP#}&email={#CEMAIL#}&phone={#CDPHONE1#}-{#CDPHONE2#}-{#CDPHONE3#}" &
            "&new={#NEWYEAR#} {#NEWMAKE#} {#NEWMODEL#}&trade={#TRADEYEAR#} {#TRADEMAKE#} {#TRADEMODEL#} {#TRADEMILES#}&price={#TRADEPRICE#}&comments={#COMMENTS#}")
        ' This dealer has no redirect, so a refusal leaves its lead rejected in place.
        AddDealer("5000002", "/post/status", "fname={#FNAME#}&lname={#LNAME#}", redirect:="")
        ' stays and moves get an empty first name and are refused; sold keeps the default name and
        ' is accepted.
        Dim stays As Integer = AddLead("5000002", "48201", "")
        Dim moves As Integer = AddLead("5000001", "48201", "")
        Dim sold As Integer = AddLead("5000001", "48201")
        Insert("tradedetail", New Dictionary(Of String, Object) From {{"transid", sold}, {"type", "EQUIP"}, {"name", "Sunroof"}})
        Insert("condrep", New Dictionary(Of String, Object) From {{"condrepid", 1}, {"group", "Body"}, {"descrip", "Paint"}, {"desc2", "Fair"}})
        ' The condition row links to condrep by condrepid 1, and only the sold lead has equipment
        ' or condition rows.
        Insert("tradecondrep", New Dictionary(Of String, Object) From {{"transid", sold}, {"condrepid", 1}, {"item_no", 2}})

        Assert.Contains("3 leads processed", RunRound())

        ' Only the last /post/status request is kept, so sold, which was inserted last, must also
        ' be posted last.
        Dim post As XmlElement = Received("/post/status")
        Assert.Equal("fname=Ann&lname=Lee&zip=48201&email=ann@example.com&phone=313-555-0123&new=2024 CHEVROLET Malibu&trade=2015 Ford Focus 61000&price=9000" &
            "&comments=Intelliprice Trade-In Appraisal for 2015 Ford Focus  [Price-Range]:9000-10500 [Equipment]:Sunroof [Condition-Report]:Paint:Fair [more...]", Sent(post))
        ' The id from the server's reply must be stored as the lead's response and as the dealer's
        ' response in tradedistrib, with disposition A and leadstatus 3.
        Dim id As String = Reply(post, "id")
        Assert.Equal("A", Lead(sold)("leaddisposition"))
        Assert.Equal(id, Lead(sold)("leadresponse"))
        Assert.Equal(id, Distrib(sold, "5000001"))
        Assert.Equal(3, CInt(Lead(sold)("leadstatus")))
        ' Refused for the empty first name: R where the dealer has no redirect, the next dealer otherwise.
        Assert.Equal("R", Lead(stays)("leaddisposition"))
        ' moves is handed to its dealer's redirect 5999001, while its tradedistrib row under
        ' 5000001 keeps the refusal text prefixed "Error: ".
        Assert.Equal("5999001", Lead(moves)("dealercode"))
        Assert.Equal("Error: first name missing", Distrib(moves, "5000001"))
    End Sub

    ''' <summary>
    ''' A refused lead (zip 10001) is pinged first, then a covered one (48201), which is posted with
    ''' what the ping handed on (an element of its reply, or "=value").
    ''' </summary>
    <Theory>
    <InlineData("1142001", "abt", "numeric", "1142001", "=", "No dealer available")>
    <InlineData("3810001", "abt", "status", "3810001", "=", "No dealer available")>
    <InlineData("1143001", "abt", "status", "1143001", "=", "No dealer available")>
    <InlineData("1119001", "pw", "status", "1199201", "reservationnumber", "No dealer available")>
    <InlineData("1199201", "pw", "status", "1199201", "reservationnumber", "No dealer available")>
    <InlineData("1197001", "dx", "status", "1197001", "reservationnumber", "NO DX TIER AT 10001")>
    <InlineData("1225001", "dxstatus", "status", "1225001", "ping_id", "NO COVERAGE AT 10001")>
    <InlineData("3950001", "cg", "status", "3950001", "ref_id", "NO DEALER NEAR 10001")>
    <InlineData("1395001", "cg", "status", "1395001", "ref_id", "NO DEALER NEAR 10001")>
    <InlineData("1210001", "am", "status", "1210001", "=M1", "No coverage at 10001")>
    <InlineData("1250001", "trilogy", "status", "1250001", "=", "NO")>
    <InlineData("3070001", "beltebex", "status", "3070001", "id", "No Coverage")>
    <InlineData("1116001", "beltebex", "status", "1116001", "id", "No Coverage")>
    <InlineData("1240001", "vw", "validation", "1240001", "=ok", "No Dealer Available")>
    Public Sub PingDecidesBetweenPostAndRedirect(ByVal dealer As String, ByVal network As String, ByVal form As String, ByVal postedTo As String, ByVal handedOn As String, ByVal refusal As String)
        Clear()
        AddVehicle()
        AddDealer(dealer, "/post/" & form, LeadXml, network)
        ' Where the ping moves the lead, as 1119001 does to 1199201, the target dealer is added
        ' too, with the same post endpoint.
        If postedTo <> dealer Then AddDealer(postedTo, "/post/" & form, LeadXml, network)
        ' The refused lead gets the lower transid and must be pinged first, so the last ping read
        ' below belongs to the covered lead.
        Dim refused As Integer = AddLead(dealer, "10001")
        Dim covered As Integer = AddLead(dealer, "48201")

        RunRound()

        Dim ping As XmlElement = Received("/ping/" & network)
        Assert.Contains("zip=48201", ping("query").InnerText)
        ' "=" followed by text gives that literal key, and "=" alone gives an empty one; otherwise
        ' the key is the named element of the ping's reply.
        Dim key As String = If(handedOn.StartsWith("="), handedOn.Substring(1), Reply(ping, handedOn))
        Assert.Contains("<name part=""first"">Ann</name>", Sent(Received("/post/" & form)))
        ' The handed-on value must arrive in the posted lead's <key> element.
        Assert.Contains("<key>" & key & "</key>", Sent(Received("/post/" & form)))
        Assert.Equal(postedTo, Lead(covered)("dealercode"))
        Assert.Equal("A", Lead(covered)("leaddisposition"))
        ' The refused lead is redirected to 5999001, and its tradedistrib row under the original
        ' dealer keeps the network's refusal text.
        Assert.Equal("5999001", Lead(refused)("dealercode"))
        Assert.Equal(refusal, Distrib(refused, dealer))
    End Sub

    ''' <summary>Each transport of SendPostData, as the dealer's endpoint sees it.</summary>
    <Theory>
    <InlineData("1197001", "/post/status", "POST", "application/x-www-form-urlencoded", "", "xml=<lead>")>
    <InlineData("9420001", "/post/leadprocessed", "POST", "application/x-www-form-urlencoded", "", "leadid=P77&adfdata=<lead>")>
    <InlineData("9170001", "/post/status", "POST", "application/x-www-form-urlencoded", "", "affiliateid=1004&xml=<lead>")>
    <InlineData("9180001", "/post/success", "POST", "application/x-www-form-urlencoded", "", "lead=<lead>")>
    <InlineData("9090001", "/secure/post/responsecode", "POST", "text/xml", "subaru", "<lead>")>
    <InlineData("9850001", "/secure/post/successful", "POST", "text/xml", "nissan", "<lead>")>
    <InlineData("3080001", "/post/empty", "POST", "application/x-www-form-urlencoded", "", "<lead>")>
    <InlineData("1103001", "/post/validation", "POST", "text/xml", "", "<lead>")>
    <InlineData("9040001", "/post/responsecode", "POST", "text/xml", "", "<lead>")>
    <InlineData("9520001", "/post/id", "POST", "application/x-www-form-urlencoded", "", "sellerid=bmwtrilogy&password=bmwtrilogy&AdfXml=<lead>")>
    <InlineData("1199201", "/post/status", "GET", "", "", "<lead>")>
    Public Sub TransportCarriesTheLeadAndTheLogin(ByVal dealer As String, ByVal post As String, ByVal method As String, ByVal contentType As String, ByVal user As String, ByVal start As String)
        Clear()
        AddVehicle()
        ' 1197001 is set up as a DX dealer, and every other row uses the PW ping.
        AddDealer(dealer, post, LeadXml, If(dealer = "1197001", "dx", "pw"))
        Dim transid As Integer = AddLead(dealer, "48201")
        ' Param 1 of this lead carries P77, which the 9420001 row expects to see posted as
        ' leadid=P77.
        Insert("customparaminfo", New Dictionary(Of String, Object) From {{"paramID", 1}, {"paramValue", "P77"}, {"transid", transid}})

        RunRound()

        Dim request As XmlElement = Received(post)
        Assert.Equal(method, request.GetAttribute("method"))
        ' The content type is matched as a prefix, so a charset after it still passes; user is
        ' empty where no login is sent.
        Assert.StartsWith(contentType, request.GetAttribute("contenttype"))
        Assert.Equal(user, request.GetAttribute("user"))
        ' The body must open with the dealer's own prefix, such as xml= or a login and AdfXml=,
        ' followed by the filled start of LeadXml.
        Assert.StartsWith(start & "<name part=""first"">Ann</name><name part=""last"">Lee</name><phone>3135550123</phone>", Sent(request))
        Assert.Equal("A", Lead(transid)("leaddisposition"))
    End Sub
End Class
