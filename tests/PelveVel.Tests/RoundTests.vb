Imports System.Configuration

''' <summary>
''' Rounds of the service against the database: the queue, failed posts, the redirect chain and a
''' round that fails.
''' </summary>
Public Class RoundTests

    Private Const NoServer As String = "http://127.0.0.1:9/post"

    Private Shared Sub AddDealer(ByVal dealerid As String, ByVal redirectleadto As String, Optional ByVal businesschannel As String = "WSL")
        Insert("dealers", New Dictionary(Of String, Object) From {{"dealerid", dealerid}, {"redirectleadto", redirectleadto},
            {"redirectapplication", "leadposting"}, {"businesschannel", businesschannel}, {"posturl", NoServer}, {"postdata", "fname={#FNAME#}"}})
    End Sub

    Private Shared Function AddLead(ByVal dealercode As String, ByVal posttries As Integer) As String
        Insert("trade", New Dictionary(Of String, Object) From {{"dealercode", dealercode}, {"posttries", posttries}, {"name", "Ann"}, {"zip", "30301"}})
        Return Query("SELECT max(transid) FROM trade").Rows(0)(0).ToString()
    End Function

    Private Shared Function Lead(ByVal transid As String) As DataRow
        Return Query("SELECT * FROM trade WHERE transid = @p0", CInt(transid)).Rows(0)
    End Function

    <Fact>
    Public Sub EmptyQueueRoundIsLogged()
        Clear()
        Assert.Contains("LeadPosting finished round. 0 leads processed. MaxTries=3,MaxHours=72", RunRound())
    End Sub

    <Fact>
    Public Sub FailedPostsCountTriesThenMoveAlongTheRedirectChain()
        Clear()
        AddDealer("5100001", "5100002")
        AddDealer("5100002", "5100003")
        AddDealer("5100003", "redirectend")
        Dim fresh As String = AddLead("5100001", 0)
        Dim tried As String = AddLead("5100001", 3)
        Dim last As String = AddLead("5100002", 3)

        Assert.Contains("3 leads processed", RunRound())

        Assert.Equal(1, CInt(Lead(fresh)("posttries")))
        Assert.Equal("5100001", Lead(fresh)("dealercode"))
        Assert.True(IsDBNull(Lead(fresh)("leaddisposition")))
        ' MaxTries reached: the next dealer takes the lead with a full set of tries.
        Assert.Equal("5100002", Lead(tried)("dealercode"))
        Assert.Equal(0, CInt(Lead(tried)("posttries")))
        Assert.Equal(1, CInt(Lead(tried)("leadstatus")))
        ' The next dealer ends the chain: the lead is closed there as not sold.
        Assert.Equal("5100003", Lead(last)("dealercode"))
        Assert.Equal("N", Lead(last)("leaddisposition"))
        Assert.Contains("NOT SOLD", Lead(last)("leadresponse").ToString())
        Assert.Equal(2, Query("SELECT * FROM tradedistrib WHERE transid = @p0", CInt(tried)).Rows.Count)
    End Sub

    <Fact>
    Public Sub FailedRoundLogsAndMailsTheError()
        ' The mail stand-in writes what it receives here (tests/run starts it).
        Dim mail As String = "/tmp/pelvevel/mail"
        Dim before As Date = Now.AddSeconds(-1)
        Using host As New ServiceHost(New Dictionary(Of String, String) From {{"Frequency", "1"}, {"ConnStr", "Data Source=127.0.0.1,9;Connect Timeout=1"}})
            host.Start()
            Assert.True(host.WaitFor("GetTransIds(): "), host.Log())
            Threading.Thread.Sleep(500)
        End Using
        Dim sent = Directory.GetFiles(mail).Where(Function(f) File.GetLastWriteTime(f) >= before).Select(Function(f) File.ReadAllText(f))
        Assert.Contains(sent, Function(m) m.Contains("LeadPosting Error") AndAlso m.Contains(ConfigurationManager.AppSettings("EmailErrorsTo")))
        ' A mail with an attached file lets go of the file once it is sent.
        Dim attached As String = Path.GetTempFileName()
        Assert.True(New Global.PelveVel.Library.Email().SendEmail("a@example.com", "b@example.com", "Attached", "See the file.", pAttachFile:=attached))
        File.Open(attached, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
    End Sub

    <Fact>
    Public Sub RedirectBranchesForTheCurrentDealer()
        Clear()
        Insert("dealers", New Dictionary(Of String, Object) From {{"dealerid", "5200001"}, {"redirectleadto", "redirectend"}})
        Insert("dealers", New Dictionary(Of String, Object) From {{"dealerid", "5200002"}})
        Dim ending As String = AddLead("5200001", 1)
        Dim unrouted As String = AddLead("5200002", 1)
        Dim service As New Global.PelveVel.PelveVel

        ' redirectend with no application: the lead stays, gains a try and is closed as not sold.
        service.AssignNewDealer("5200001", ending, "refused")
        Assert.Equal("5200001", Lead(ending)("dealercode"))
        Assert.Equal(2, CInt(Lead(ending)("posttries")))
        Assert.Equal("N", Lead(ending)("leaddisposition"))
        ' No redirect at all: only the response is kept.
        service.AssignNewDealer("5200002", unrouted, "refused")
        Assert.Equal("5200002", Lead(unrouted)("dealercode"))
        Assert.Equal(1, CInt(Lead(unrouted)("posttries")))
        Assert.Equal("refused", Lead(unrouted)("leadresponse"))
    End Sub

    <Fact>
    Public Sub TradeDistributionRowsAndOrder()
        Clear()
        AddDealer("5300001", "5300002")
        AddDealer("5300002", "")
        AddDealer("5300003", "5300001", "RTL")
        Dim transid As String = AddLead("5300001", 0)
        Dim service As New Global.PelveVel.PelveVel

        Assert.Equal("1", service.GetMaxOrder(transid))
        service.UpdateTradeDistribution(transid, "5300001", "first")
        service.UpdateTradeDistribution(transid, "5300001", "second")
        ' Only WSL dealers with a redirect get a row.
        service.UpdateTradeDistribution(transid, "5300002", "none")
        service.UpdateTradeDistribution(transid, "5300003", "none")
        Dim rows As DataTable = Query("SELECT * FROM tradedistrib WHERE transid = @p0", CInt(transid))
        Assert.Equal(1, rows.Rows.Count)
        Assert.Equal("second", rows.Rows(0)("dealerresponse"))
        Assert.Equal("2", service.GetMaxOrder(transid))
    End Sub
End Class
