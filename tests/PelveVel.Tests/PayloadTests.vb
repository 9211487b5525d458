Imports System.Net

''' <summary>
''' Payloads from the company's SOAP services ({#ADF#}, {#ADF1#}, dealertype AN, {#STARLEAD#}) and
''' the partners' SOAP posts (BelteBex, DTX, Hyundai), with the ADF shaping they rest on.
''' </summary>
Public Class PayloadTests

    Private Const Web As String = "http://127.0.0.1:18080"

    Shared Sub New()
        ' Under the test host (no entry assembly) Mono's first SOAP proxy swaps the configuration
        ' system for System.Web's, which then finds no appSettings, and its settings provider finds
        ' no applicationSettings; mono-service has neither trouble. So the swap is undone and the
        ' web-service URLs of the test config are handed to the program's settings.
        Dim field As Reflection.FieldInfo = GetType(System.Configuration.ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' The current configuration system is read before AutoLead is created and written back
        ' just after, so the swap that comes with creating the first SOAP proxy is undone.
        Dim client As Object = field.GetValue(Nothing)
        Activator.CreateInstance(Type.GetType("PelveVel.AutoADF.AutoLead, PelveVel"))
        field.SetValue(Nothing, client)
        ' MySettings.Default is reached by reflection, and its string indexer is filled from each
        ' setting element of the test config. A name that the settings class does not define would
        ' make the ApplicationSettingsBase indexer throw.
        Dim settings As System.Configuration.ApplicationSettingsBase = Type.GetType("PelveVel.My.MySettings, PelveVel").GetProperty("Default").GetValue(Nothing)
        Dim config As New Xml.XmlDocument
        config.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        For Each setting As Xml.XmlElement In config.SelectNodes("//PelveVel.My.MySettings/setting")
            settings(setting.GetAttribute("name")) = setting.InnerText
        Next
    End Sub

    ''' <summary>
    ''' The base row gives every dealer a posturl, locationid LOC9 and id1/id2 of 7 and 9. The
    ''' ParamArray holds column and value pairs that override or add columns, so it must have an
    ''' even count. For example, ("formatid", 7, "posturl", X) adds formatid 7 and replaces the
    ''' posturl.
    ''' </summary>
    Private Shared Sub AddDealer(ByVal dealerid As String, ByVal postdata As String, ParamArray more() As Object)
        Dim row As New Dictionary(Of String, Object) From {{"dealerid", dealerid}, {"name", "Dealer " & dealerid}, {"posturl", Web & "/post/status"},
            {"postdata", postdata}, {"locationid", "LOC9"}, {"id1", "7"}, {"id2", "9"}}
        For i As Integer = 0 To more.Length - 1 Step 2
            row(more(i)) = more(i + 1)
        Next
        Insert("dealers", row)
    End Sub

    Private Shared Function AddLead(ByVal dealercode As String, Optional ByVal named As Boolean = True, Optional ByVal email As String = "ann@example.com") As Integer
        Insert("trade", New Dictionary(Of String, Object) From {{"dealercode", dealercode}, {"name", If(named, "Ann", Nothing)}, {"lastname", If(named, "Lee", Nothing)},
            {"email", email}, {"phone", "8005550123"}, {"phoneext", "12"}, {"staddress", "1 Main St"}, {"zip", "30301"}, {"contactme", 1}, {"visitorid", "V77"},
            {"site", "S"}, {"area", "A"}, {"newvehicleid", "NV1"}, {"newyear", 2026}, {"newmake", "honda"}, {"newmodel", "Civic"}, {"newstyle", "EX"},
            {"year", 2019}, {"make", "Ford"}, {"model", "Focus"}, {"style", "SE"}, {"miles", 42000}, {"color", "Blue"}, {"price", 9500}, {"higherprice", 10500}})
        Return CInt(Query("SELECT max(transid) FROM trade").Rows(0)(0))
    End Function

    ''' <summary>
    ''' A null column comes back as an empty string, because DBNull.ToString gives "".
    ''' </summary>
    Private Shared Function Lead(ByVal transid As Integer, ByVal column As String) As String
        Return Query("SELECT * FROM trade WHERE transid = @p0", transid).Rows(0)(column).ToString()
    End Function

    ''' <summary>The body of the last request the dealers' stand-in took at the path, or Nothing.</summary>
    Private Shared Function Received(ByVal path As String) As String
        Try
            Dim doc As New Xml.XmlDocument
            doc.LoadXml(New WebClient().DownloadString(Web & "/dealer/received?path=" & path))
            Return Compact(doc.SelectSingleNode("/request/body").InnerText)
        Catch ex As WebException
            Return Nothing
        End Try
    End Function

    ''' <summary>The last message the partner's SOAP stand-in took for the operation.</summary>
    Private Shared Function Partner(ByVal operation As String) As String
        Return Compact(File.ReadAllText("/tmp/pelvevel/soap/" & operation & ".xml"))
    End Function

    ''' <summary>The document without the indentation between its elements; the declaration keeps its line break.</summary>
    Private Shared Function Compact(ByVal xml As String) As String
        ' Whitespace between tags is removed unless the next tag opens with "<?". So "<a>\n  <b>"
        ' becomes "<a><b>", while "?>" CRLF "<?adf" keeps its break, which the first test expects
        ' after the XML declaration.
        Return Text.RegularExpressions.Regex.Replace(xml, ">\s+<(?!\?)", "><")
    End Function

    <Fact>
    Public Sub AdfFromAutoLeadReachesTheDealer()
        Clear()
        ' The leadcomments text reappears in the ADF comments after the mileage.
        AddDealer("5200001", "{#ADF#}", "leadcomments", "[Source]: web")
        Dim t As Integer = AddLead("5200001")
        ' The appointment time 15:30 on Jan 2, 2026 is written into the comments as "Friday, Jan
        ' 2, 2026 3:30 PM".
        Insert("appointment", New Dictionary(Of String, Object) From {{"transid", t}, {"selecteddate", New Date(2026, 1, 2, 15, 30, 0)}})
        ' This zip row supplies the city and region code for the lead's zip 30301.
        Insert("zip", New Dictionary(Of String, Object) From {{"zip", "30301"}, {"city", "Atlanta"}, {"state", "GA"}})
        RunRound()
        Dim adf As String = Received("/post/status")
        Assert.StartsWith("<?xml version=""1.0""?>" & vbCrLf & "<?adf version=""1.0""?><adf><prospect><id sequence=""1"" source=""Miveren"">" & t & "</id>", adf)
        Assert.Contains("<vehicle interest=""trade-in"" status=""used"">", adf)
        Assert.Contains("Mileage: 42000. [Source]: web  [Appointment]: IMPORTANT, This customer has requested an appointment at the dealership on Friday, Jan 2, 2026 3:30 PM.", adf)
        Assert.Contains("<city>Atlanta</city><regioncode>GA</regioncode>", adf)
        Assert.Equal("A", Lead(t, "leaddisposition"))
        Assert.StartsWith("L", Lead(t, "leadresponse"))
        Assert.Equal("3", Lead(t, "leadstatus"))
    End Sub

    <Fact>
    Public Sub Adf1FromLeadManagerReachesTheDealerAndNoAnswerIsNotPosted()
        Clear()
        AddDealer("5200002", "{#ADF1#}")
        ' Format 7 with its own posturl means that any post would land at /post/unposted, which is
        ' checked to stay empty.
        AddDealer("5200003", "{#ADF1#}", "formatid", 7, "posturl", Web & "/post/unposted")
        Dim posted As Integer = AddLead("5200002")
        Dim kept As Integer = AddLead("5200003")
        Dim log As String = RunRound()
        Assert.StartsWith("<?xml version=""1.0""?><?adf version=""1.0""?><adf><prospect><id sequence=""1"" source=""Miveren"">" & posted & "</id>", Received("/post/status"))
        Assert.Equal("A", Lead(posted, "leaddisposition"))
        ' LeadManager knows no ADF of format 7: the round only logs it, and the lead keeps its tries.
        Assert.Contains("SendPostData(): " & kept & " Error in LeadManager.GetADFLead WebService", log)
        Assert.Equal("0", Lead(kept, "posttries"))
        Assert.Null(Received("/post/unposted"))
    End Sub

    <Fact>
    Public Sub BelteBexTakesTheAdfWithTheTestDriveOrRefusesIt()
        Clear()
        ' Dealertype AN sends the ADF to the partner's SOAP Post operation instead of the dealer's
        ' URL.
        AddDealer("9200001", "{#ADF#}", "dealertype", "AN")
        Dim refused As Integer = AddLead("9200001", False)
        Dim taken As Integer = AddLead("9200001")
        Insert("appointment", New Dictionary(Of String, Object) From {{"transid", taken}, {"selecteddate", New Date(2026, 1, 2, 15, 30, 0)}})
        RunRound()
        ' The request date here is zero-padded and has two spaces before the time ("03:30 PM"),
        ' unlike the appointment text in the first test.
        Assert.Contains("<appointment type=""testdrive""><requestdate>Friday, Jan 2, 2026  03:30 PM</requestdate></appointment></prospect></adf>", Partner("Post"))
        Assert.Equal("A", Lead(taken, "leaddisposition"))
        Assert.StartsWith("BX-", Lead(taken, "leadresponse"))
        Assert.Equal("R", Lead(refused, "leaddisposition"))
        Assert.Equal("The ADF names no customer", Lead(refused, "leadresponse"))
    End Sub

    <Fact>
    Public Sub StarLeadReachesTheDealerWithItsDocumentIdSuffix()
        Clear()
        AddDealer("5200004", "{#STARLEAD#}")
        Dim t As Integer = AddLead("5200004")
        RunRound()
        Dim star As String = Received("/post/status")
        ' DocumentId is the transid followed by exactly six more digits.
        Assert.Matches("<DocumentId>" & t & "\d{6}</DocumentId>", star)
        Assert.Contains("<GivenName>Ann</GivenName><FamilyName>Lee</FamilyName>", star)
        Assert.Contains("<SalesVehicle><Make>honda</Make><Model>Civic</Model>", star)
        Assert.Equal("A", Lead(t, "leaddisposition"))
    End Sub

    <Fact>
    Public Sub DtxAndHyundaiAcceptOrRefuseThePost()
        Clear()
        AddDealer("3072001", "{#ADF#}", "posturl", "")
        AddDealer("1148001", "{#ADF#}", "posturl", "")
        ' A fresh address on every run lets the partner's duplicate check treat the first lead as
        ' new and the second lead, with the same address, as a duplicate.
        Dim email As String = Guid.NewGuid().ToString("N") & "@example.com"
        Dim dtx As Integer = AddLead("3072001")
        Dim dtxRefused As Integer = AddLead("3072001", False)
        Dim hyundai As Integer = AddLead("1148001", True, email)
        Dim duplicate As Integer = AddLead("1148001", True, email)
        RunRound()
        Assert.Equal("A", Lead(dtx, "leaddisposition"))
        Assert.Matches("^dtx-\d+$", Lead(dtx, "leadresponse"))
        Assert.Equal("R", Lead(dtxRefused, "leaddisposition"))
        Assert.Equal("The ADF names no customer", Lead(dtxRefused, "leadresponse"))
        Assert.Equal("A", Lead(hyundai, "leaddisposition"))
        Assert.Equal("Success", Lead(hyundai, "leadresponse"))
        Assert.Equal("R", Lead(duplicate, "leaddisposition"))
        Assert.Equal("Duplicate", Lead(duplicate, "leadresponse"))
        Assert.Contains("<email>" & email & "</email>", Partner("ProcessMessage"))
    End Sub

    <Fact>
    Public Sub AdfIsShapedByDealerPrefix()
        Clear()
        ' Two CRMS rows for one dealer, each with its own email domain. The expected vendor email
        ' is the notification address whose domain matches a CRMS row.
        For Each domain In {"other.example", "crm.example"}
            Insert("CRMS", New Dictionary(Of String, Object) From {{"dealerid", "5300001"}, {"postURL", "x"}, {"postlead", 1}, {"Bl_CRM_post", 1}, {"str_email_domains", domain}})
        Next
        ' Maps vehicle NV1 to PVC1 and "Civic EX", which the 3045001 and 9210001 cases expect to
        ' see.
        Insert("LeadPostVehicleKey", New Dictionary(Of String, Object) From {{"newvehicleid", "NV1"}, {"PVC_id", "PVC1"}, {"PVC_desc", "Civic EX"}})
        AddDealer("5300001", "{#ADF#}", "emailleadtonotification", "a@x.example;sales@crm.example")
        ' The {#NEWMAKE#} template turns the lead's "honda" into the vendorbrand "Honda". P1 and
        ' S1 become the prospect id's source and value.
        AddDealer("5300002", "{#ADF#}", "prospect_vendor_vendorbrand", "{#NEWMAKE#}", "primary_prospect_source", "P1", "secondary_prospect_source", "S1")
        ' Fragments the dealer gets; "!" marks one it must not get. {T} is the lead's transid.
        Dim cases As New Dictionary(Of String, String()) From {
            {"1225001", {"<vehicle interest=""buy"" status=""new""><id>STY</id>", "time=""anytime"">8005550123x12</phone>", "<comments>[Trade-in Vehicle:] 2019 Ford Focus SE",
                         "<locationid>LOC9</locationid></vendor>", "!trade-in", "!" & vbCrLf}},
            {"9090001", {"<vendor><id sequence=""1"">9090001</id>"}},
            {"9700001", {"<id sequence=""2"" source=""TrackingCode"">sa</id><id sequence=""3"" source=""VisitorID"">V77</id><requestdate>"}},
            {"3072001", {"<vehicle interest=""buy"" status=""new""><finance><method>lease</method></finance>", "<timeframe><description>One Week</description></timeframe></customer>"}},
            {"3045001", {"<id sequence=""1"" source=""GM"">PVC1</id>", "<model>Civic EX</model>", "!trade-in"}},
            {"9210001", {"<id sequence=""1"" source=""SMART"">PVC1</id>"}},
            {"3070001", {"<service>Trade-In Appraisal</service><banner>id1=7%26amp;id2=9</banner>", "<vendor><id>CONF</id>"}},
            {"3035001", {"<id source=""Saab Corporate"">3035001</id>"}},
            {"9070001", {"<id source=""Saab Dealer"">9070001</id>"}},
            {"1103001", {"<id sequence=""1"" source=""Miveren"">323</id><id sequence=""2"" source=""Miveren"">{T}</id><requestdate>"}},
            {"9350001", {"source=""Miveren"">90003</id>"}},
            {"9360001", {"source=""Miveren"">7</id>"}},
            {"1240001", {"source=""Miveren"">326</id>"}},
            {"5300001", {"<email>sales@crm.example</email></contact></vendor>", "!vendorbrand"}},
            {"5300002", {"<prospect><id sequence=""1"" source=""P1"">S1</id>", "<id sequence=""2"" source=""P1"">{T}</id><requestdate>", "<customer followup=""1"">",
                         "<vendor><id source=""FordDirect"">5300002</id><vendorbrand>Honda</vendorbrand>"}}}
        For Each c In cases
            ' Dealers whose key starts with 53 were added above. Keys starting with 3072 get an
            ' empty posturl, so their ADF is read from the partner's NEWCAR_SellGX_ADF file.
            If Not c.Key.StartsWith("53") Then AddDealer(c.Key, "{#ADF#}", "posturl", If(c.Key.StartsWith("3072"), "", Web & "/post/status"))
            ' Posted as the round posts it, without the ping.
            Dim t As Integer = AddLead(c.Key)
            ' The "STY" and "CONF" arguments show up in the cases as the vehicle id and the vendor
            ' id.
            Call New Global.PelveVel.TradePosting().SendPostData(c.Key, t, "", "", "", "STY", "CONF")
            Dim adf As String = If(c.Key.StartsWith("3072"), Partner("NEWCAR_SellGX_ADF"), Received("/post/status"))
            For Each fragment In c.Value.Select(Function(f) f.Replace("{T}", t))
                ' A "!" fragment asserts absence of the rest. For example, "!" followed by vbCrLf
                ' checks that the document has no line break.
                If fragment.StartsWith("!") Then Assert.DoesNotContain(fragment.Substring(1), adf) Else Assert.Contains(fragment, adf)
            Next
        Next
    End Sub

    <Fact>
    Public Sub XmlNodeIsAddedToAnEmptyElementAndRemovedFromItsOwnParent()
        Dim doc As New Xml.XmlDocument
        doc.LoadXml("<adf><prospect/></adf>")
        Assert.True(Global.PelveVel.Library.XML.AddNode("vehicle", "", doc, "prospect"))
        Global.PelveVel.Library.XML.RemoveChildNode("vehicle", doc)
        ' Adding a child clears the prospect's empty-tag form, so after the removal it serializes
        ' as an open and close pair, not "<prospect/>".
        Assert.Equal("<adf><prospect></prospect></adf>", doc.OuterXml)
    End Sub

    <Fact>
    Public Sub CleanAdfDropsTheSecondsFractionBeforeAnEasternOffset()
        Clear()
        AddDealer("5300003", "{#ADF#}")
        Dim t As Integer = AddLead("5300003")
        ' A quarter second is added so that there is a fraction for the ADF to drop.
        Dim created As New Date(2026, 1, 15, 10, 0, 0, 250)
        Execute("UPDATE trade SET createddate = @p0 WHERE transid = @p1", created, t)
        ' The expected time is the creation time converted to New York time, printed to whole
        ' seconds. On a UTC host, 10:00:00.250 gives "2026-01-15T05:00:00", and January in New
        ' York is standard time, hence -05:00.
        Dim eastern As String = TimeZoneInfo.ConvertTime(created, TimeZoneInfo.FindSystemTimeZoneById("America/New_York")).ToString("yyyy-MM-ddTHH:mm:ss")
        Environment.SetEnvironmentVariable("TZ", "America/New_York")
        ' ClearCachedData makes TimeZoneInfo.Local read TZ again, so the program formats its dates
        ' in New York time.
        TimeZoneInfo.ClearCachedData()
        Try
            Call New Global.PelveVel.TradePosting().SendPostData("5300003", t, "", "", "")
        Finally
            ' TZ and the cache are reset even if the post throws, so later tests see the host's
            ' own zone.
            Environment.SetEnvironmentVariable("TZ", Nothing)
            TimeZoneInfo.ClearCachedData()
        End Try
        Assert.Contains("</id><requestdate>" & eastern & "-05:00</requestdate><vehicle", Received("/post/status"))
    End Sub
End Class
