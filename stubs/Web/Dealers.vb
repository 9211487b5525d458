' Stand-in for the dealers' ping endpoints (one per network, /ping/<network>) and post endpoints
' (/post/<reply form>, or /secure/post/<reply form> for a dealer that asks for a login). Coverage is
' decided from the zip and make in the request against the small market table below; ids are issued
' here. What each request carried is kept and served back on GET /dealer/received?path=<path>.
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Collections.Specialized

Public Module Dealers

    ' zip -> program of that market, makes sold there ("" for any make)
    Private ReadOnly Markets As New Dictionary(Of String, String()) From {
        {"48201", {"TIER 2", ""}}, {"48202", {"TIER 1", ""}}, {"48203", {"TIER 3", ""}}, {"48204", {"TIER 4", ""}},
        {"60601", {"RETAIL", "CHEVROLET,BUICK,VOLKSWAGEN"}}, {"30301", {"WHOLESALE", ""}}}
    Private LastId As Integer = 5000
    Private ReadOnly Received As New List(Of String())

    Public Function Handle(ByVal request As HttpListenerRequest, ByVal body As String, ByRef status As Integer, ByRef contentType As String) As String
        Dim path As String = request.Url.AbsolutePath.ToLower
        If path = "/dealer/received" Then
            SyncLock Received
                Dim last = Received.LastOrDefault(Function(r) r(0) = request.QueryString("path"))
                If last Is Nothing Then status = 404 : Return ""
                Return "<request path=""" & Esc(last(0)) & """ method=""" & last(1) & """ contenttype=""" & Esc(last(2)) & """ user=""" & Esc(last(3)) &
                    """ password=""" & Esc(last(4)) & """><query>" & Esc(last(5)) & "</query><body>" & Esc(last(6)) & "</body><reply>" & Esc(last(7)) & "</reply></request>"
            End SyncLock
        End If

        Dim user As String = "", password As String = ""
        Dim auth As String = request.Headers("Authorization")
        If auth IsNot Nothing AndAlso auth.StartsWith("Basic ") Then
            Dim pair() As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6))).Split(New Char() {":"c}, 2)
            user = pair(0) : password = pair(1)
        End If
        If path.StartsWith("/secure/") And user = "" Then
            status = 401
            Return ""
        End If

        Dim fields As NameValueCollection = Web.HttpUtility.ParseQueryString(request.Url.Query)
        If ("" & request.ContentType).Contains("form-urlencoded") Then fields.Add(Web.HttpUtility.ParseQueryString(body))
        Dim reply As String
        If path.StartsWith("/ping/") Then
            reply = Ping(path.Substring(6), fields)
        ElseIf path.StartsWith("/post/") Or path.StartsWith("/secure/post/") Then
            reply = Post(path.Substring(path.LastIndexOf("/") + 1), fields, body & " " & Web.HttpUtility.UrlDecode(request.Url.Query), status, contentType)
        Else
            status = 404
            reply = ""
        End If
        SyncLock Received
            Received.Add({path, request.HttpMethod, "" & request.ContentType, user, password, request.Url.Query, body, reply})
            If Received.Count > 100 Then Received.RemoveAt(0)
        End SyncLock
        Return reply
    End Function

    Private Function NewId() As Integer
        Return Threading.Interlocked.Increment(LastId)
    End Function

    Private Function Esc(ByVal value As String) As String
        Return System.Security.SecurityElement.Escape(value)
    End Function

    ' The market program where the network covers the zip (and the make, when the ping names one), else "".
    Private Function Program(ByVal fields As NameValueCollection) As String
        Dim market() As String = Nothing
        If Not Markets.TryGetValue("" & fields("zip"), market) Then Return ""
        Dim make As String = UCase("" & fields("make"))
        If make <> "" And market(1) <> "" And Not market(1).Split(","c).Contains(make) Then Return ""
        Return market(0)
    End Function

    Private Function Ping(ByVal network As String, ByVal fields As NameValueCollection) As String
        Dim zip As String = Esc("" & fields("zip"))
        Dim p As String = Program(fields)
        Dim covered As Boolean = p <> ""
        Select Case network
            Case "abt"
                Return "<abt><dealer-available>" & LCase(covered) & "</dealer-available><description>" &
                    If(covered, "Dealer available in " & zip, "No dealer covers " & zip) & "</description></abt>"
            Case "pw"
                If Not covered Then Return "<pw status=""rejected""><response>NO COVERAGE</response><message>No PW market at " & zip & "</message></pw>"
                Return "<pw status=""accepted""><response>" & p & "</response><message>Market " & zip & "</message><reservationnumber>PW" & NewId() & "</reservationnumber></pw>"
            Case "dx"
                If Not p.StartsWith("TIER") Then Return "<dx><error>No DX tier at " & zip & "</error></dx>"
                Return "<dx><response>" & p & "</response><reservationnumber>DX" & NewId() & "</reservationnumber></dx>"
            Case "dxstatus"
                If Not covered Then Return "<dx><status>no coverage</status><error_msg>No coverage at " & zip & "</error_msg></dx>"
                Return "<dx><status>coverage</status><ping_id>DX" & NewId() & "</ping_id></dx>"
            Case "cg"
                If Not covered Then Return "<cg><error_code>2</error_code><error_mesg>No dealer near " & zip & "</error_mesg></cg>"
                Return "<cg><error_code>0</error_code><error_mesg>Dealer found</error_mesg><ref_id>CG" & NewId() & "</ref_id></cg>"
            Case "am"
                If Not covered Then Return "<am><LeadCoverageStatus>REJECTED</LeadCoverageStatus><string>No coverage at " & zip & "</string></am>"
                Return "<am><LeadCoverageStatus>ACCEPTED</LeadCoverageStatus></am>"
            Case "trilogy"
                Return "<trilogy><pingresponse>" & If(covered, "YES", "NO") & "</pingresponse></trilogy>"
            Case "beltebex"
                If Not covered Then Return "<ping><status>no coverage</status><error>No dealer at " & zip & "</error></ping>"
                Return "<ping><status>coverage</status><id>BB" & NewId() & "</id></ping>"
            Case "vw"
                If "" & fields("phone") = "" Or "" & fields("address") = "" Then Return "<vw><data-validation-status>invalid</data-validation-status></vw>"
                Return "<vw><data-validation-status>ok</data-validation-status><dealer-available>" & LCase(covered) & "</dealer-available></vw>"
        End Select
        Return ""
    End Function

    ' Why a posted lead is refused: it needs the customer's first and last name and an e-mail or a phone.
    ' The values come from form fields (fname, lname, email, phone) or from lead XML in the body, query or a field.
    Private Function Refusal(ByVal fields As NameValueCollection, ByVal sent As String) As String
        Dim text As String = sent & String.Concat(fields.AllKeys.Select(Function(k) " " & fields(k)))
        Dim find = Function(field As String, pattern As String) As String
                       If "" & fields(field) <> "" Then Return fields(field).Trim
                       Return Regex.Match(text, pattern & "\s*([^<]*?)\s*<", RegexOptions.IgnoreCase).Groups(1).Value
                   End Function
        If find("fname", "(?:<name part=""first"">|<GivenName>)") = "" Then Return "first name missing"
        If find("lname", "(?:<name part=""last"">|<FamilyName>)") = "" Then Return "last name missing"
        If find("email", "<e(?:mail|MailAddress)>") = "" And find("phone", "<phone[^>]*>") = "" Then Return "no e-mail or phone"
        Return ""
    End Function

    Private Function Post(ByVal form As String, ByVal fields As NameValueCollection, ByVal sent As String, ByRef status As Integer, ByRef contentType As String) As String
        Dim reason As String = Esc(Refusal(fields, sent))
        Dim ok As Boolean = reason = ""
        Dim id As Integer = If(ok, NewId(), -1)
        Select Case form
            Case "status"
                Return If(ok, "<response><status>accepted</status><id>L" & id & "</id></response>", "<response><status>rejected</status><message>" & reason & "</message></response>")
            Case "responsecode"
                Return "<response><ResponseCode>" & If(ok, "APPROVED", "REJECTED") & "</ResponseCode><leadId>" & If(ok, id.ToString, reason) & "</leadId></response>"
            Case "numeric"
                contentType = "text/plain"
                Return If(ok, id.ToString, reason)
            Case "validation"
                Return "<lead-response><data-validation-status>" & If(ok, "Accepted", "invalid: " & reason) & "</data-validation-status></lead-response>"
            Case "leadprocessed"
                Return "<response><lead_processed>" & If(ok, "SUCCESS", "FAILURE") & "</lead_processed><lead_failure_type>" & reason & "</lead_failure_type></response>"
            Case "successful"
                Return "<LeadResponse><Successful>" & LCase(ok) & "</Successful><Message>" & If(ok, "Lead accepted", reason) & "</Message><LeadId>" & If(ok, id.ToString, "") & "</LeadId></LeadResponse>"
            Case "empty"
                If Not ok Then status = 406
                Return ""
            Case "id"
                Return "<LeadResponse><Id>" & id & "</Id></LeadResponse>"
            Case "success"
                Return If(ok, "<response><status>success</status><lead>L" & id & "</lead></response>", "<response><status>failure</status><errordesc>" & reason & "</errordesc></response>")
        End Select
        status = 404
        Return ""
    End Function
End Module
