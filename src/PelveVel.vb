Imports System.ServiceProcess
Imports System.Configuration

Public Class PelveVel
    Inherits System.ServiceProcess.ServiceBase
    ''' <summary>
    ''' Seconds between rounds. It starts at 15 and is overwritten by SetServiceParams from the
    ''' Frequency setting on start, on continue and at the start of every round; 15 is also the
    ''' value it falls back to when Frequency cannot be applied.
    ''' </summary>
    Public iTimerSeconds As Integer = 15
    ''' <summary>
    ''' Set while the service is paused or stopped, so a round that ends then leaves Timer1 off.
    ''' </summary>
    Private blnPaused As Boolean = False

#Region " Component Designer generated code "

    Public Sub New()
        ' Runs once when Main builds the service object, before the service control manager calls
        ' OnStart. The event source has to exist and EvLog has to point at it before any handler
        ' runs, because every method here reports through EvLog.WriteEntry. Creating an event
        ' source normally needs administrative rights, so a first run under a restricted account
        ' fails in this constructor.
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        ' Check if eventlog exist otherwise create a new one
        If Not System.Diagnostics.EventLog.SourceExists("LeadPosting") Then
            ' Source and log share one name, so entries land in their own log of that name rather
            ' than in the Application log.
            System.Diagnostics.EventLog.CreateEventSource("LeadPosting", "LeadPosting")
        End If

        ' Define the eventlog component.
        EvLog.Log = "LeadPosting"
        EvLog.Source = "LeadPosting"

    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one user Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New PelveVel}

        ' Run blocks for the life of the service and hands this object to the service control
        ' manager, which then calls OnStart, OnPause, OnContinue and OnStop on it.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the disposing path releases the designer container; a finalizer call skips managed
        ' members, and the base class is disposed in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' The single logging channel of the class; it is configured in the constructor, so it is ready
    ''' before OnStart or any tick.
    ''' </summary>
    Friend WithEvents EvLog As System.Diagnostics.EventLog
    ''' <summary>
    ''' A System.Timers.Timer with no synchronizing object, so Elapsed runs on a thread-pool thread,
    ''' not on the thread that called OnStart. Its Interval is only set through SetServiceParams and
    ''' its Enabled flag is toggled by the handlers and by each round.
    ''' </summary>
    Friend WithEvents Timer1 As System.Timers.Timer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EvLog = New System.Diagnostics.EventLog()
        Me.Timer1 = New System.Timers.Timer()
        CType(Me.EvLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AutoLog = False
        Me.CanPauseAndContinue = True
        Me.ServiceName = "PelveVel"
        CType(Me.EvLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' SetServiceParams runs before Start so the first tick comes after the configured Frequency
    ''' rather than after the timer's default interval. Any exception is logged and OnStart still
    ''' returns normally, so the service is reported as started even when the timer did not start.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Set the timer to execute every "x" ms

        Try
            SetServiceParams()
            Timer1.Start()
            EvLog.WriteEntry("Service Started")

        Catch typeInitEx As System.TypeInitializationException
            ' Errors are logged and not rethrown. SetServiceParams falls back to 15 seconds for a bad
            ' Frequency, so it does not land here.
            EvLog.WriteEntry("OnStart(): Init-Exception" & typeInitEx.Message, EventLogEntryType.Error)
        Catch ex As Exception
            EvLog.WriteEntry("OnStart(): " & ex.Message, EventLogEntryType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' blnPaused is set before Timer1.Stop, so a round that ends between the two steps still sees
    ''' the flag and leaves the timer off.
    ''' </summary>
    Protected Overrides Sub OnStop()
        EvLog.WriteEntry("Service Stopped")
        ' Stopping the timer does not cut short a round in progress. That round leaves the timer
        ' off when it finishes.
        blnPaused = True
        Timer1.Stop()

    End Sub

    ''' <summary>
    ''' Order matters: the interval is reloaded and blnPaused cleared before Start, so a round still
    ''' running from before the pause that ends after this point switches the timer on instead of
    ''' leaving it off.
    ''' </summary>
    Protected Overrides Sub OnContinue()
        SetServiceParams()
        blnPaused = False
        Timer1.Start()
        EvLog.WriteEntry("Service Resumed")
    End Sub

    Protected Overrides Sub OnPause()
        ' Same as OnStop: a running round leaves the timer off at its end.
        blnPaused = True
        Timer1.Stop()
        EvLog.WriteEntry("Service Paused")
    End Sub

    ''' <summary>
    ''' Each tick runs one complete round on the timer thread. Because the timer only restarts when
    ''' a round ends, the gap between rounds is Frequency seconds counted from the end of the
    ''' previous round, not a fixed schedule. SetServiceParams reads the cached appSettings before
    ''' RefreshSection drops the cache, so an edited Frequency takes effect one round late, while
    ''' GetTransIds, reading after the refresh, sees edits at once. Example: changing Frequency from
    ''' 15 to 60 gives one more 15-second wait, then 60-second waits.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As System.Object, _
        ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        Try

            ' Disabled for the whole round so a slow round never overlaps the next tick. The line
            ' after GetTransIds, or a Catch, turns it back on unless the service was paused.
            Timer1.Enabled = False
            SetServiceParams()
            ' Marks the section stale, so the next AppSettings read in GetTransIds goes back to
            ' the configuration file.
            ConfigurationManager.RefreshSection("appSettings")
            ' Makes the typed My.MySettings values re-read their stored values too, for code that
            ' reads settings through My.Settings rather than AppSettings.
            My.MySettings.Default.Reload()

            GetTransIds()
            ' enable the timer when all servicing is completed
            Timer1.Enabled = Not blnPaused

        Catch ex As Exception
            ' Exceptions that escape GetTransIds end here as warnings without an email. One
            ' example is a non-numeric PastDays, which is converted before GetTransIds enters its
            ' own Try.
            EvLog.WriteEntry("Error " & ex.Message, EventLogEntryType.Warning)
            Timer1.Enabled = Not blnPaused

        End Try
    End Sub

    ''' <summary>
    ''' Turns Frequency, in seconds, into Timer1's interval in milliseconds. The setting is
    ''' converted to Integer implicitly, so a missing key (ToString on Nothing) or a non-numeric
    ''' value throws into the Catch and leaves 15 seconds in place; the only trace is a warning in
    ''' the event log.
    ''' </summary>
    Sub SetServiceParams(Optional ByVal IsDemo As Boolean = False)
        Try
            ' The string is converted with Visual Basic rounding, so a fractional value is rounded
            ' half to even: Frequency=12.5 gives 12 seconds and 13.5 gives 14.
            iTimerSeconds = System.Configuration.ConfigurationManager.AppSettings.Item("Frequency").ToString
            ' Example: Frequency=30 gives 30000 ms. A value of 0 or less makes this setter throw,
            ' and so does a value above 2147483, whose product overflows Integer; both fall back
            ' to 15 as well.
            Timer1.Interval = iTimerSeconds * 1000
        Catch ex As Exception
            iTimerSeconds = 15
            Timer1.Interval = iTimerSeconds * 1000
            EvLog.WriteEntry("Error setting Timer.  Frequency has been set to " & iTimerSeconds.ToString & " sec.", EventLogEntryType.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' One round: read the limits, fetch the pending lead rows, then for each row ping the dealer
    ''' chosen by its dealer-id prefix, post the lead when the ping accepts and redirect or record
    ''' it otherwise. Leads are handled one after another on the timer thread. An exception anywhere
    ''' in the loop ends the round, so the remaining rows wait for the next tick.
    ''' </summary>
    Sub GetTransIds()
        Dim m_Sql As New Library.Sql
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim iResult As Integer, iLeadCount As Integer, newDealerid As String = "", lcSQL As String = "", UpdateId As Integer
        Dim strMessage As String = ""
        Dim strResult As String = ""
        Dim lcIsNPL As Boolean
        Dim lcMyPostingData As New TradePosting
        Dim lcResultPost As Boolean = False
        Dim lcTransid As String = ""
        Dim lcPingKey As String = ""   'Value from the ping that SendPostData receives as KEY
        Dim newyear As String = ""
        Dim lcNewVehicleId As String = ""
        Dim lcZip As String = ""
        Dim lcPostTries As String = ""
        Dim lcVehMake As String = ""
        Dim lcVehModel As String = ""
        Dim lcVehStyle As String = ""
        Dim AMVehicleID As String = ""
        Dim lcNewStyleid As String = ""
        Dim lcLeadDisposition As String = ""
        ' Kept as strings because they are pasted straight into the stored procedure call and the
        ' summary log line.
        Dim MaxTries As String
        Dim MaxHours As String
        Dim PastDays As String
        Dim lcPastDate As String
        Dim lcHyperion As String = ""
        Dim Start As Date
        Dim lcFormatId As Integer

        ' MaxTries is read again from configuration for the retry check below; both reads come
        ' after Timer1_Elapsed refreshed the section, so they agree within one round.
        MaxTries = ConfigurationManager.AppSettings.Item("MaxTries")
        MaxHours = ConfigurationManager.AppSettings.Item("MaxHours")

        PastDays = ConfigurationManager.AppSettings.Item("PastDays")

        Start = Today()
        lcPastDate = Start.AddDays(-1 * PastDays).ToString()
        lcIsNPL = False
        lcFormatId = 0

        Try
            ' The procedure is called as text with a fixed first argument and the two limits; its
            ' first table must carry the columns read below: transid, dealercode, newyear,
            ' newmake, newmodel, newstyle, NewVehicleId, zip, posttries, npl, hyperion and
            ' formatID.
            lcSQL = "stp_ldpt_GetLeadRecords 2, " & MaxTries & ", " & MaxHours
            ds = m_Sql.ReturnDataset(lcSQL, 120)

            ' Counted before the loop, so the summary reports rows fetched, not rows that were
            ' posted.
            iLeadCount = ds.Tables(0).Rows.Count
            For Each dr In ds.Tables(0).Rows
                ' These locals are cleared for every row because the pings and SendPostData fill
                ' them only on some paths; without the reset a value left from the previous lead
                ' could be sent with this one.
                strResult = ""
                lcNewStyleid = ""
                lcHyperion = ""
                lcPingKey = ""
                lcLeadDisposition = ""
                lcTransid = dr("transid").ToString.Trim
                newDealerid = dr("dealercode").ToString.Trim
                newyear = dr("newyear").ToString.Trim
                lcVehMake = dr("newmake").ToString.Trim
                lcVehModel = dr("newmodel").ToString.Trim
                lcVehStyle = dr("newstyle").ToString.Trim
                ' A null NewVehicleId becomes an empty string; a non-null value is used as stored,
                ' without the Trim applied to the neighbouring fields.
                lcNewVehicleId = IIf(IsDBNull(dr("NewVehicleId")), "", dr("NewVehicleId"))
                lcZip = dr("zip").ToString.Trim
                lcPostTries = dr("posttries").ToString.Trim
                ' CBool on a null npl value throws, which ends the round through the Catch below.
                lcIsNPL = CBool(dr("npl"))
                lcHyperion = dr("hyperion").ToString.Trim
                ' A null formatID becomes 0 and is handed to SendPostData as is.
                lcFormatId = IIf(IsDBNull(dr("formatID")), 0, dr("formatID"))

                ' The dealer-id prefix picks the ping; the tests run top to bottom and the first
                ' match wins. A dealer id that matches none goes straight to posting with iResult
                ' 1. Example: dealer 1197023 fails the first two tests and matches the third, so
                ' it goes to PingDX.
                If newDealerid.StartsWith("1142") Or newDealerid.StartsWith("381") Or newDealerid.StartsWith("1143") Then
                    'GM - ABT
                    iResult = PingABT(newDealerid, lcTransid, strMessage, lcNewVehicleId, lcZip, strResult, lcNewStyleid)
                    lcPingKey = ""

                ElseIf newDealerid.StartsWith("1119") Or newDealerid.StartsWith("1199") Then 'PW
                    ' PingPW takes the dealer id by reference: on a tier answer it replaces
                    ' newDealerid with the tier dealer, so the post below and any later redirect
                    ' start from that dealer.
                    iResult = PingPW(newDealerid, lcTransid, strMessage, lcNewVehicleId, lcZip, strResult)
                    lcPingKey = strMessage

                ElseIf newDealerid.StartsWith("1198") Or newDealerid.StartsWith("1197") Or newDealerid.StartsWith("1196") Or newDealerid.StartsWith("1225") Or newDealerid.StartsWith("1195") Then 'DX
                    ' PingDX fills lcNewStyleid with the vehicle's style id on acceptance, which
                    ' goes to SendPostData, and leaves the ping id or reservation number in
                    ' strMessage as the key.
                    iResult = PingDX(newDealerid, lcTransid, strMessage, newyear, lcNewVehicleId, lcZip, strResult, lcNewStyleid)
                    lcPingKey = strMessage

                ElseIf newDealerid.StartsWith("395") Or newDealerid.StartsWith("1395") Then         'CG 
                    ' Arguments are positional here. lcNewStyleid lands in STCode, which PingCG
                    ' does not set. lcPingKey lands in ConfCode, which receives the ref_id of an
                    ' accepted ping.
                    iResult = PingCG(lcTransid, lcVehModel, lcNewVehicleId, newyear, lcZip, newDealerid, strMessage, strResult, lcNewStyleid, lcPingKey)

                ElseIf newDealerid.StartsWith("1210") Then               'AM
                    ' AMVehicleID is written only on acceptance; on rejection strMessage holds the
                    ' rejection text that AssignNewDealer later stores.
                    iResult = PingAM(newDealerid, lcTransid, strMessage, lcNewVehicleId, lcVehStyle, lcZip, strResult, AMVehicleID)
                    ' lcPingKey carries a value from the ping into SendPostData. Here it is the
                    ' vehicle id used in the ping; the branches that copy strMessage pass whatever
                    ' the ping left there, such as an id or a reservation number.
                    lcPingKey = AMVehicleID

                ElseIf newDealerid.StartsWith("1250") Then              'Trilogy
                    ' strResult goes into an Optional ByVal parameter, so this ping answers only
                    ' through strMessage, and lcPingKey stays "".
                    iResult = PingTrilogy(newDealerid, lcTransid, newyear, lcVehMake, lcVehModel, lcVehStyle, lcZip, strMessage, strResult)

                ElseIf newDealerid.StartsWith("3070") Or newDealerid.StartsWith("1116") Then   'BelteBex
                    ' On coverage strMessage holds the id from the response, which becomes the
                    ' key; on no coverage it holds "No Coverage".
                    iResult = PingBelteBex(lcTransid, newyear, lcVehMake, lcVehModel, lcVehStyle, lcZip, newDealerid, strMessage, strResult)
                    lcPingKey = strMessage

                ElseIf newDealerid.StartsWith("1240") Then  'Volkswagen
                    ' On acceptance strMessage holds the literal "ok", so that is the key handed
                    ' to SendPostData.
                    iResult = PingVOL(lcTransid, newyear, lcVehMake, lcVehModel, lcVehStyle, lcZip, newDealerid, strMessage, strResult)
                    lcPingKey = strMessage

                Else
                    ' No ping applies to this dealer, so the lead is posted directly.
                    iResult = 1
                End If
                ' 1 means the dealer accepted or no ping applies; 0 means rejected or failed. The
                ' pings called above return only 0 or 1, so every row takes one of these two
                ' branches.
                If iResult = 1 Then
                    ' Cleared so the checks below see only text produced by the post, not the
                    ' ping's response.
                    strResult = ""

                    'For testing purpose
                    If ConfigurationManager.AppSettings.Item("WriteDebugLog") = 1 Then
                        EvLog.WriteEntry("SendPostData() Enter", EventLogEntryType.SuccessAudit)
                    End If

                    ' lcLeadDisposition and strResult are read after this call to choose the
                    ' outcome below; lcPingKey carries the value from the ping, an empty string
                    ' fills the eighth argument, and lcIsNPL and lcFormatId come from the lead
                    ' row. The SuccessAudit entries around the call appear only when WriteDebugLog
                    ' is 1.
                    lcResultPost = lcMyPostingData.SendPostData(newDealerid, lcTransid, lcNewVehicleId, strResult, lcLeadDisposition, lcNewStyleid, lcPingKey, "", lcIsNPL, lcFormatId)
                    If ConfigurationManager.AppSettings.Item("WriteDebugLog") = 1 Then
                        EvLog.WriteEntry("SendPostData() Exit", EventLogEntryType.SuccessAudit)
                    End If

                    ' A failed post. When the result text contains LeadManager.GetADFLead after
                    ' its first character, the failure is only logged: the try count stays as it
                    ' is and the lead remains with its dealer. Text that begins with that name
                    ' gives IndexOf 0 and takes the retry path instead.
                    If lcResultPost = False Then
                        If strResult.IndexOf("LeadManager.GetADFLead") > 0 Then
                            EvLog.WriteEntry("SendPostData(): " & lcTransid & " " & strResult, EventLogEntryType.Error)
                        Else
                            ' Otherwise the stored try count goes up by one. The cap test that
                            ' follows uses lcPostTries, the count read before this increment, and
                            ' then re-reads the database. Example with MaxTries=3: a row read with
                            ' posttries 3 is stored as 4, both tests pass and the lead is
                            ' redirected; a row read with 2 is stored as 3 and is redirected only
                            ' after its next failed post.
                            lcSQL = "stp_leadposting_UpdateLeadPostTries " & lcTransid

                            UpdateId = m_Sql.ExecuteSql(lcSQL, Nothing, CommandType.Text, 120)

                            If CInt(lcPostTries) >= CInt(ConfigurationManager.AppSettings.Item("MaxTries")) Then
                                ' CheckIfReachedMaxTries confirms against the stored count, so a
                                ' redirect needs both the row snapshot and the database to reach
                                ' the cap.
                                If CheckIfReachedMaxTries(lcTransid) = True Then
                                    AssignNewDealer(newDealerid, lcTransid, strResult)
                                End If
                            End If
                        End If
                    Else
                        ' A successful post can still report a failure in its text: "error" in any
                        ' letter case, or "failure" in lower case, sends the lead to
                        ' AssignNewDealer. Example: "Lead ERROR: duplicate" redirects, while "Lead
                        ' FAILURE" matches neither test and goes on to the disposition checks.
                        If InStr(LCase(strResult), "error") <> 0 Or InStr(strResult, "failure") <> 0 Or InStr(strResult, "failureCount") <> 0 Then
                            AssignNewDealer(newDealerid, lcTransid, strResult)
                        ElseIf lcLeadDisposition = "R" Then
                            ' lcLeadDisposition is passed to SendPostData. "R" redirects like
                            ' a failure, and "U" is only logged, leaving the lead as it is.
                            AssignNewDealer(newDealerid, lcTransid, strResult)
                        ElseIf lcLeadDisposition = "U" Then
                            EvLog.WriteEntry("SendPostData(): " & strResult, EventLogEntryType.Error)
                        Else
                            ' Accepted: the response is stored on the lead with apostrophes
                            ' doubled for the SQL literal, then the dealer's distribution row and
                            ' the copy status are updated, in that order.
                            lcSQL = "stp_leadposting_UpdateLeadResponse " & lcTransid & ", '" & Replace(strResult, "'", "''") & "'"
                            UpdateId = m_Sql.ExecuteSql(lcSQL, Nothing, CommandType.Text, 120)
                            UpdateTradeDistribution(lcTransid, newDealerid, strResult)
                            Utility.sub_UpdateLeadCopyStatus(lcTransid, newDealerid)
                        End If
                    End If

                ElseIf iResult = 0 Then
                    ' For a rejected ping the ping's message becomes the result text, so
                    ' AssignNewDealer records why the dealer declined.
                    strResult = strMessage
                    AssignNewDealer(newDealerid, lcTransid, strResult)
                End If
            Next
            ' Written only when the loop handled every row; a round ended by an exception logs the
            ' error below instead.
            EvLog.WriteEntry("LeadPosting finished round. " & iLeadCount.ToString() & " leads processed. MaxTries=" & MaxTries & "," &
                            "MaxHours=" & MaxHours, EventLogEntryType.Information)
        Catch ExceptionErr As Exception
            ' GetTransIds returns normally after this Catch, so Timer1_Elapsed enables the timer
            ' again as well, unless the service was paused.
            Timer1.Enabled = Not blnPaused
            EvLog.WriteEntry("GetTransIds(): " & ExceptionErr.Message, EventLogEntryType.Error)
            ' Besides the event log entry, a round that fails here sends an error email to the
            ' EmailErrorsTo address, so a failure that repeats on every tick sends one email per
            ' round.
            Dim objmail As New Library.Email
            objmail.SendEmail("LeadPosting@sender.example", ConfigurationManager.AppSettings("EmailErrorsTo"), "LeadPosting Error", "LeadPosting Error() " & ExceptionErr.Message, "", Library.Email.Format.HTML, "", "")
        Finally
            m_Sql = Nothing
            ds = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Decides what happens to a lead its current dealer did not take, using two dealer settings:
    ''' redirectleadto (the next dealer, "redirectend" or "Special Case") and redirectapplication.
    ''' Both are read and trimmed before the Try; GetDealerAttribute gives an empty string when a
    ''' lookup fails, which selects the branch that only stores the response. lcResult is the
    ''' rejection or failure text and is only read. Exceptions inside are stored on the lead through
    ''' RegisterSQLError, not rethrown, so the round moves on to the next lead.
    ''' </summary>
    Function AssignNewDealer(ByVal strDealeridIn As String, ByVal strTransid As String, ByRef lcResult As String) As Boolean
        Dim m_Sql As New Library.Sql
        Dim UpdateIdAsgn As Integer
        Dim lcSQLUpdate As String
        Dim toDealerId As String
        Dim redirectApplication As String

        AssignNewDealer = False

        toDealerId = Trim(GetDealerAttribute(strDealeridIn, "redirectleadto"))
        redirectApplication = Trim(GetDealerAttribute(strDealeridIn, "redirectapplication"))

        Try
            ' Any combination no branch matches leaves the lead unchanged, for example a dealer
            ' whose redirectapplication is not leadposting.
            If toDealerId <> "" And toDealerId <> "redirectend" And redirectApplication = "leadposting" Then
                ' The current dealer's distribution row gets the failure text before the lead
                ' moves, so the history shows why it left that dealer.
                UpdateTradeDistribution(strTransid, strDealeridIn, lcResult)
                Dim toDealerRedirectTo As String = GetDealerAttribute(toDealerId, "redirectleadto")

                ' The target ends its chain, so the lead is not offered again: it moves to the
                ' target with tries reset, kickout2 set to 3 and a fixed NOT SOLD response, the
                ' target's distribution row and copy status are updated, and the disposition
                ' becomes N.
                If toDealerRedirectTo = "redirectend" Then
                    lcSQLUpdate = "UPDATE trade WITH (UPDLOCK) SET dealercode='" & Replace(toDealerId, "'", "''") & "', posttries=0, kickout2=3, leadresponse='No coverage for this lead. This is a NOT SOLD lead' WHERE transid=" & strTransid
                    UpdateIdAsgn = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)

                    UpdateTradeDistribution(strTransid, toDealerId, "No coverage for this lead. This is a NOT SOLD lead")
                    Utility.sub_UpdateLeadCopyStatus(strTransid, toDealerId)

                    'Mark lead as Not Saved.
                    lcSQLUpdate = "stp_LDPT_UpdateLeadDisposition " & strTransid & " ,'N'"
                    UpdateIdAsgn = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
                Else
                    ' Reassign the lead to the redirect dealer so the redirect loop continues and the lead can be resent.
                    lcSQLUpdate = " UPDATE EtradeTransInfo WITH (UPDLOCK) SET dealercode='" & Replace(toDealerId, "'", "''") & "', posttries=0, leadstatus=1, leadresponse='', leaddisposition = NULL "

                    ' When the target is served by the etradeinmessenger application, the lead's
                    ' sent flag and sent date are reset as well; for any other application they
                    ' are left as they are.
                    Dim toDealerRedirectApplication As String = GetDealerAttribute(toDealerId, "redirectapplication")
                    If (toDealerRedirectApplication = "etradeinmessenger") Then
                        lcSQLUpdate &= " , leadsent=0, leadsentdate='1900-01-01 00:00:00.000' "
                    End If

                    ' The WHERE clause is appended last because the optional SET columns above are
                    ' added to the same string.
                    lcSQLUpdate &= " WHERE transid=" & strTransid

                    UpdateIdAsgn = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
                    ' The new dealer gets a distribution row with an empty response, which a later
                    ' success or failure fills in through the UPDATE path of
                    ' UpdateTradeDistribution.
                    UpdateTradeDistribution(strTransid, toDealerId, "")

                    ' For one specific target dealer id the lead also gets disposition A and a
                    ' copy-status update at once.
                    If toDealerId = "1148009" Then
                        lcSQLUpdate = "stp_LDPT_UpdateLeadDisposition " & strTransid & " ,'A'"
                        UpdateIdAsgn = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
                        Utility.sub_UpdateLeadCopyStatus(strTransid, "1148009")
                    End If

                End If
            ElseIf toDealerId = "redirectend" And redirectApplication = "" Then
                ' End of chain with no redirect application: the lead stays with its dealer,
                ' kickout2 is set to 3 and the try count rises; the failure text goes on the lead
                ' while the distribution row gets the fixed NOT SOLD text, and the disposition
                ' becomes N.
                lcSQLUpdate = "UPDATE trade WITH (UPDLOCK) SET kickout2=3, posttries=posttries+1, leadresponse='" & Replace(lcResult, "'", "''") & "' WHERE transid=" & strTransid
                UpdateIdAsgn = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
                UpdateTradeDistribution(strTransid, strDealeridIn, "No coverage for this lead. This is a NOT SOLD lead")
                Utility.sub_UpdateLeadCopyStatus(strTransid, strDealeridIn)

                'Mark lead as Not Saved.
                lcSQLUpdate = "stp_LDPT_UpdateLeadDisposition " & strTransid & " ,'N'"
                UpdateIdAsgn = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
            ElseIf toDealerId = "" Then
                ' No redirect target: only the response text changes, so the lead stays with this
                ' dealer and may come back in a later round, depending on what
                ' stp_ldpt_GetLeadRecords selects.
                lcSQLUpdate = "UPDATE trade WITH (UPDLOCK) SET leadresponse='" & Replace(lcResult, "'", "''") & "' WHERE transid=" & strTransid
                UpdateIdAsgn = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
                Utility.sub_UpdateLeadCopyStatus(strTransid, strDealeridIn)
            ElseIf toDealerId = "Special Case" Then
                ' This is a special case called from GetTransIds() when an empty XML is returned or when it fails creating the XML, in order not to assign the lead to the same Dealer
                lcSQLUpdate = "UPDATE trade WITH (UPDLOCK) SET posttries = posttries + 1, leadresponse='" & Replace(lcResult, "'", "''") & "'  WHERE transid=" & strTransid
                UpdateIdAsgn = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
                Utility.sub_UpdateLeadCopyStatus(strTransid, strDealeridIn)
            End If
        Catch ex As Exception
            RegisterSQLError(strTransid, "Error while assigning new dealer", ex.Message, strDealeridIn)
        End Try
    End Function

    ''' <summary>
    ''' Returns, as a string, the next position in a lead's tradedistrib order: the highest [order]
    ''' plus one. MAX over no rows still returns one row holding NULL, which ToString makes empty,
    ''' so a lead with no distribution rows gets "1". Example: orders 1 and 2 give "3". A failed
    ''' query gives "0", which UpdateTradeDistribution inserts as it is.
    ''' </summary>
    Function GetMaxOrder(ByVal strTransid As String) As String
        Dim m_Sql As New Library.Sql
        Dim dsrecord As New DataSet
        Dim dr As DataRow
        Dim lc_Max As String = ""

        GetMaxOrder = ""
        Try
            dsrecord = m_Sql.ReturnDataset("SELECT max([order]) MaxOrder FROM tradedistrib (NOLOCK) WHERE transid=" & strTransid, 120)
            For Each dr In dsrecord.Tables(0).Rows
                lc_Max = dr("MaxOrder").ToString.Trim
            Next
            If lc_Max <> "" Then
                GetMaxOrder = CInt(lc_Max) + 1
            Else
                GetMaxOrder = "1"
            End If
        Catch ex As Exception
            GetMaxOrder = "0"
        End Try

    End Function

    ''' <summary>
    ''' Keeps one tradedistrib row per lead and dealer holding that dealer's latest response, but
    ''' only for dealers whose businesschannel is "WSL"; for any other channel nothing is written.
    ''' An existing row has its response replaced. A missing row is inserted at the next order
    ''' position only when the dealer has a redirectleadto value; otherwise lcSQL still holds the
    ''' count query, so ExecuteSql just runs that SELECT again and nothing is stored. Errors go to
    ''' RegisterSQLError and are not rethrown.
    ''' </summary>
    Sub UpdateTradeDistribution(ByVal lcTransid As String, ByVal lcDealerid As String, ByVal strResponse As String)
        Dim m_Sql As New Library.Sql
        Dim dsrecord As DataSet
        Dim RecCount As Integer = 0
        Dim UpdateId As Integer
        Dim lcOrder As String = ""
        Dim lcToDealerid As String
        Dim lcBusinessChannel As String
        ' Built before the Try and reused as the statement executed when neither an INSERT nor an
        ' UPDATE replaces it.
        Dim lcSQL As String = "SELECT count(1) as Res FROM tradedistrib (NOLOCK) WHERE transid=" & lcTransid & " AND dealerid='" & Replace(lcDealerid, "'", "''") & "'"

        Try
            lcToDealerid = Trim(GetDealerAttribute(lcDealerid, "redirectleadto"))
            lcBusinessChannel = Trim(GetDealerAttribute(lcDealerid, "businesschannel"))

            'Only log in tradedist if WSL
            If lcBusinessChannel = "WSL" Then
                dsrecord = m_Sql.ReturnDataset(lcSQL, 120)
                If dsrecord.Tables(0).Rows.Count > 0 Then
                    ' Res is trimmed into a string and converted back to Integer by the
                    ' assignment.
                    RecCount = Trim(dsrecord.Tables(0).Rows(0).Item("Res"))
                    If RecCount = 0 Then
                        If lcToDealerid <> "" Or lcToDealerid = "redirectend" Then

                            ' GetMaxOrder returns a string, which goes into the VALUES list
                            ' unquoted.
                            lcOrder = GetMaxOrder(lcTransid)
                            lcSQL = "INSERT INTO tradedistrib (transid, dealerid, [order], dealerresponse, status)  VALUES (" & Trim(lcTransid) & ", '" & Replace(Trim(lcDealerid), "'", "''") & "'" & "," & lcOrder & ", '" & Replace(strResponse, "'", "''") & "', '') "
                        End If
                    Else
                        lcSQL = "UPDATE tradedistrib WITH (UPDLOCK)  SET dealerresponse='" & Replace(strResponse, "'", "''") & "'  WHERE  dealerid='" & Replace(lcDealerid, "'", "''") & "'" & "  AND transid=" & lcTransid
                    End If

                    UpdateId = m_Sql.ExecuteSql(lcSQL, Nothing, CommandType.Text, 120)
                Else
                    ' A count query that yields no row at all is recorded on the lead as an error;
                    ' COUNT normally returns exactly one row.
                    RegisterSQLError(lcTransid, "Error in tradedistrib table: no records count", "", lcDealerid)
                End If
            End If

        Catch ex As Exception
            RegisterSQLError(lcTransid, "Error while updating the tradedistrib table", ex.Message, lcDealerid)
        End Try
    End Sub

    ''' <summary>
    ''' Stores an error on the lead itself in trade.sqlerrormsg as the message, two dashes and the
    ''' exception text, replacing any earlier entry. Example: ("Error while updating the
    ''' tradedistrib table", "Timeout expired") stores "Error while updating the tradedistrib
    ''' table--Timeout expired". Its own failures are swallowed by the empty Catch, because the
    ''' Catch blocks of other methods rely on it as their last step.
    ''' </summary>
    Sub RegisterSQLError(ByVal lcTransid As String, ByVal strErrorMsg As String, ByVal strException As String, ByVal lcDealer As String)
        Dim m_Sql As New Library.Sql
        Dim iResult As Short
        Try
            Dim lcSQLUpdate As String = "UPDATE trade WITH (UPDLOCK) SET sqlerrormsg='" & Replace(strErrorMsg, "'", "''") & "--" & Replace(strException, "'", "''") & "' WHERE transid=" & lcTransid.Trim
            iResult = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
        Catch
        End Try
    End Sub

#Region "Leadposting Functions"

    ''' <summary>
    ''' Reads one column of a dealer row by name. pcField goes into the SELECT list as it is, so it
    ''' must be a column of the dealers table; only lcDealer is quoted. If several rows match, the
    ''' last one wins; no row, an unknown column or any other error gives an empty string, and a
    ''' NULL value also becomes an empty string. The value comes back untrimmed.
    ''' </summary>
    Function GetDealerAttribute(ByVal lcDealer As String, ByVal pcField As String) As String
        Dim m_Sql As New Library.Sql
        Dim dsrecord As New DataSet
        Dim lcResult As String = ""
        Dim dr As DataRow

        ' An empty field name returns at once instead of sending a SELECT with no column.
        If pcField = "" Then Return ""
        Try
            dsrecord = m_Sql.ReturnDataset("select " & pcField & " FROM dealers (NOLOCK) where dealerid='" & _
                    Replace(lcDealer, "'", "''") & "'", 120)
            For Each dr In dsrecord.Tables(0).Rows
                lcResult = dr(pcField).ToString()
            Next
            GetDealerAttribute = lcResult
        Catch ex As Exception
            GetDealerAttribute = ""
        End Try
    End Function

    ''' <summary>
    ''' Asks the dealer's ping endpoint whether it covers the lead's vehicle and zip. URL and data
    ''' template come from the dealer row; Utility.str_VehicleSource_Id maps the lead's vehicle to
    ''' this endpoint's id and reports problems through lcGWmessage. ACCEPTED in
    ''' &lt;LeadCoverageStatus&gt; returns 1 with that id in AMVehicleID; REJECTED returns 0 with
    ''' the &lt;string&gt; text in lcResult and strMessage; any other status returns 0 with
    ''' strMessage empty and the raw response in lcResult.
    ''' </summary>
    Public Function PingAM(ByVal strDealerID As String, ByVal strTransID As String, ByRef strMessage As String, ByVal strNewVehid As String,
                           ByVal strNewStyle As String, ByVal strZip As String, ByRef lcResult As String,
                           ByRef AMVehicleID As String) As Integer
        Dim iResult As Integer
        Dim strConnStr As String = ""
        Dim m_Sql As New Library.Sql
        Dim WebRequest As WebClientRequest
        Dim dspost As New DataSet
        Dim strPostData As String = ""
        Dim strPostURL As String = ""

        Dim XmlStatusVal As String = ""
        Dim lcGWmessage As String = ""
        Dim lcTablevehid As String = ""

        Try
            iResult = 0
            strMessage = ""
            strConnStr = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            dspost = m_Sql.ReturnDataset("SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid ='" & Replace(Trim(strDealerID), "'", "''") & "'", 120)
            If dspost.Tables(0).Rows.Count > 0 Then
                strPostURL = dspost.Tables(0).Rows(0).Item("pingurl")
                strPostData = dspost.Tables(0).Rows(0).Item("pingdata")
            Else
                iResult = 0
                ' Exit Function skips the final PingAM = iResult assignment; the result is still
                ' 0, the Integer default.
                Exit Function
            End If
            ' call function to get the vehicle id
            lcGWmessage = ""
            ' A non-empty lcGWmessage means no vehicle id was found; the ping is then not sent and
            ' 0 is returned with strMessage left empty.
            lcTablevehid = Utility.str_VehicleSource_Id(strTransID, strNewVehid, lcGWmessage, "AMID")
            If lcGWmessage <> "" Then
                lcGWmessage = "LeadPosting Internal error: " & lcGWmessage
                iResult = 0
                Exit Function
            Else
                strPostData = Replace(strPostData, "{#TABLEVEHICLEID#}", lcTablevehid)
                strPostData = Replace(strPostData, "{#CZIP#}", strZip.Trim)
                WebRequest = New WebClientRequest
                lcResult = WebRequest.fnc_HttpGet(strPostURL, strPostData, strTransID, strDealerID)
                lcResult = Trim(lcResult)
                ' getXMLValue finds the tag in any letter case but returns the value as sent, so
                ' the status must arrive exactly as ACCEPTED or REJECTED to match; "accepted"
                ' falls through to the no-match case.
                XmlStatusVal = getXMLValue(lcResult, "<LeadCoverageStatus>")

                If XmlStatusVal = "ACCEPTED" Then
                    strMessage = XmlStatusVal
                    AMVehicleID = lcTablevehid
                    iResult = 1
                ElseIf XmlStatusVal = "REJECTED" Then
                    lcGWmessage = getXMLValue(lcResult, "<string>")
                    lcResult = lcGWmessage
                    strMessage = lcGWmessage
                    iResult = 0
                End If ' webmessage = accepted/rejected
            End If

        Catch ex As Exception
            ' On an exception iResult is still 0, so 0 is returned, and the message is stored in
            ' both outputs with apostrophes turned into backticks.
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
            lcResult = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try

        PingAM = iResult

    End Function

    ''' <summary>
    ''' Moves a lead to the dealer whose hyperion value matches strHyperion. On a match it sets
    ''' trade.dealercode, writes the old dealer's distribution row with strMessage and the new id,
    ''' hands the new id back through strOrigDealerID and returns True. With no matching dealer it
    ''' notes that in the old dealer's distribution row and returns False; a failed SELECT or UPDATE
    ''' returns False with nothing recorded. When several dealers share the value, the first row
    ''' returned is used.
    ''' </summary>
    Private Function UpdateDealerIDSaab(ByVal strTransid As String, ByRef strOrigDealerID As String, ByVal strMessage As String, ByVal strHyperion As String) As Boolean
        Dim m_Sql As New Library.Sql
        Dim dsrecord As New DataSet
        Dim strToDealerID As String = ""
        Dim conn As String = ConfigurationManager.AppSettings.Item("ConnStr").ToString
        Dim lcSQLUpdate As String
        Dim UpdateId As Integer

        UpdateDealerIDSaab = False

        lcSQLUpdate = "SELECT dealerid FROM dealers (NOLOCK) where hyperion = '" & Replace(strHyperion, "'", "''") & "'"
        Try
            dsrecord = m_Sql.ReturnDataset(lcSQLUpdate, 120)
        Catch
            Exit Function
        End Try
        If dsrecord.Tables(0).Rows.Count > 0 Then
            strToDealerID = dsrecord.Tables(0).Rows(0).Item("dealerid").ToString.Trim
        End If
        If strToDealerID <> "" Then
            lcSQLUpdate = "UPDATE trade WITH (UPDLOCK) SET dealercode = '" & Replace(strToDealerID, "'", "''") & "' WHERE transid = " & strTransid
            Try
                UpdateId = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
            Catch
                Exit Function
            End Try

            UpdateTradeDistribution(strTransid, strOrigDealerID, strMessage & " - DealerID " & strToDealerID)

            strOrigDealerID = strToDealerID
            UpdateDealerIDSaab = True
        Else
            UpdateTradeDistribution(strTransid, strOrigDealerID, "No DealerId was found for Hyperion " & strHyperion)
            UpdateDealerIDSaab = False
        End If
    End Function

    ''' <summary>
    ''' Concatenates str_Character int_Repeat times, twice by default. Example: ("0", 3) gives
    ''' "000"; a count of 0 or less skips the loop and gives an empty string.
    ''' </summary>
    Function str_Repeat(ByVal str_Character As String, Optional ByVal int_Repeat As Integer = 2) As String
        Dim int_Counter As Integer
        str_Repeat = ""
        For int_Counter = 1 To int_Repeat
            str_Repeat = str_Repeat & str_Character
        Next
    End Function

    ''' <summary>
    ''' Reads the lead's stored try count and returns True when it is at least the MaxTries setting.
    ''' The Integer is compared with the setting's string, which Visual Basic converts to a number,
    ''' so posttries 4 against MaxTries "3" gives True. No row, a non-numeric value or a failed
    ''' query returns False.
    ''' </summary>
    Public Function CheckIfReachedMaxTries(ByVal strTransid As String) As Boolean
        Dim strSqlString As String = "SELECT posttries FROM trade (NOLOCK) WHERE transid = " & strTransid
        Dim m_Sql As New Library.Sql
        Dim dsrecord As New DataSet
        Dim dr As DataRow
        CheckIfReachedMaxTries = False

        Try
            dsrecord = m_Sql.ReturnDataset(strSqlString, 120)
            For Each dr In dsrecord.Tables(0).Rows
                If CInt(dr("posttries").ToString.Trim) >= ConfigurationManager.AppSettings.Item("MaxTries").ToString Then
                    CheckIfReachedMaxTries = True
                    Exit Function
                End If
            Next
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Same hyperion lookup and reassignment as the function above, with the same result in each
    ''' case: True and the new id on a match, False otherwise.
    ''' </summary>
    Private Function UpdateDealerID(ByVal strTransid As String, ByRef strOrigDealerID As String, ByVal strMessage As String, ByVal strHyperion As String) As Boolean
        Dim m_Sql As New Library.Sql
        Dim dsrecord As New DataSet
        Dim strToDealerID As String = ""
        Dim conn As String = ConfigurationManager.AppSettings.Item("ConnStr").ToString
        Dim lcSQLUpdate As String
        Dim UpdateId As Integer

        UpdateDealerID = False

        lcSQLUpdate = "SELECT dealerid FROM dealers (NOLOCK) where hyperion = '" & Replace(strHyperion, "'", "''") & "'"
        Try
            dsrecord = m_Sql.ReturnDataset(lcSQLUpdate, 120)
        Catch
            Exit Function
        End Try
        If dsrecord.Tables(0).Rows.Count > 0 Then
            strToDealerID = dsrecord.Tables(0).Rows(0).Item("dealerid").ToString.Trim
        End If
        If strToDealerID <> "" Then
            lcSQLUpdate = "UPDATE trade WITH (UPDLOCK) SET dealercode = '" & Replace(strToDealerID, "'", "''") & "' WHERE transid = " & strTransid
            Try
                UpdateId = m_Sql.ExecuteSql(lcSQLUpdate, Nothing, CommandType.Text, 120)
            Catch
                Exit Function
            End Try

            UpdateTradeDistribution(strTransid, strOrigDealerID, strMessage & " - DealerID " & strToDealerID)

            strOrigDealerID = strToDealerID
            UpdateDealerID = True
        Else
            UpdateTradeDistribution(strTransid, strOrigDealerID, "No DealerId was found for Hyperion " & strHyperion)
            UpdateDealerID = False
        End If
    End Function

    Function getXMLValue(ByVal str_XML As String, ByVal str_SearchNode As String) As String

        ' Description: This function returns the searched value of a specified node in an XML string
        '               example:  XMLStr = "<Packet><ADF class='ordering'>Lead Data</ADF></Packet>"
        '               call function: lcValue = getXMLValue(XMLStr,  "<adf")
        '
        '               NOTE: the node can be just the First Character of the tag or the whole xml tag, example: use "<adf" or "<adf class='ordering'"
        '                     if the field contains the ">", do not include it in your searched string for the node
        ' parameters            inputs
        '                       str_XML:            contains the xml string
        '                       str_SearchNode:     contains the specific node to search

        ' variable declarations
        getXMLValue = ""

        Dim int_Location0 As Integer            ' searched value location in str_XML
        Dim int_Location1 As Integer            ' location of the end bracket in str_XML
        Dim MoreNodes As Boolean = True         ' flag indicates other nodes with same name
        Dim int_StartLocation As Integer = 1    ' starting searched point

        Dim str_XML_lcase As String
        Dim str_SearchNode_lcase As String

        Dim lcNode0 As String
        Dim lcNode1 As String

        ' convert to lower case the searched values
        str_XML_lcase = LCase(str_XML)
        str_SearchNode_lcase = LCase(str_SearchNode)

        ' The search string selects one of two modes. One that ends in ">" or has "<" as its
        ' second character is a full tag: "<status>" searches for that tag and stops at
        ' "</status>". Any other string is an attribute name: "status" searches for status=" and
        ' stops at the next double quote, so status="accepted" gives accepted. A search string
        ' shorter than two characters makes Substring throw, and the Catch returns an empty
        ' string.
        Try

            ' check if the string contains the ">" and format the nodes to search
            If str_SearchNode_lcase.Substring(1, 1) <> "<" And str_SearchNode_lcase.Substring(Len(str_SearchNode_lcase) - 1, 1) <> ">" Then
                'has not >
                lcNode0 = str_SearchNode_lcase & "=" & Chr(34)
                lcNode1 = Chr(34)
            Else
                ' has >
                lcNode0 = str_SearchNode_lcase
                ' Mid drops the first and last characters, so the closing tag is built from the
                ' name alone: "<a:DistanceFromVisitor>" gives "</a:distancefromvisitor>". Both
                ' markers are lower case because the search runs on the lower-cased copy.
                lcNode1 = "</" & Mid(str_SearchNode_lcase, 2, Len(str_SearchNode_lcase) - 2) & ">"
            End If

            While MoreNodes = True
                ' Searching the lower-cased copy makes the match case-insensitive, while the value
                ' is cut from str_XML at the same positions and keeps its case; this relies on
                ' LCase leaving the string's length unchanged.
                int_Location0 = InStr(int_StartLocation, str_XML_lcase, lcNode0)

                If int_Location0 > 0 Then
                    ' the searched data initial location has been found
                    int_Location0 = int_Location0 + Len(lcNode0)
                    int_Location1 = InStr(int_Location0, str_XML_lcase, lcNode1)

                    ' If an opening marker has no matching end, the loop stops and values found
                    ' before it are still returned.
                    If int_Location1 > 0 Then
                        ' the searched data end location has been found
                        getXMLValue += Mid(str_XML, int_Location0, int_Location1 - int_Location0) & "~"

                    Else
                        ' no more nodes in file with matching criteria
                        MoreNodes = False
                    End If

                    ' set searched point to next possible value
                    int_StartLocation = int_Location1
                Else
                    ' no more nodes in file with matching criteria
                    MoreNodes = False
                End If
            End While

            ' replace unwanted characters
            getXMLValue = Replace(getXMLValue, Chr(13) & Chr(10), "")
            ' Together with the line above, removes CR LF pairs and tabs anywhere in the result,
            ' inside values as well, before the outer spaces are trimmed.
            getXMLValue = Replace(getXMLValue, Chr(9), "")
            getXMLValue = Trim(getXMLValue)

            ' remove last separator from return value
            If Mid(getXMLValue, Len(getXMLValue), 1) = "~" Then
                ' Only one trailing separator is removed, so values "7" and "" give "7~~" and end
                ' as "7~".
                getXMLValue = Mid(getXMLValue, 1, Len(getXMLValue) - 1)
            End If

        Catch
            getXMLValue = ""
        End Try

    End Function

    ''' <summary>
    ''' Asks a dealer endpoint about a vehicle found through its SAID source id, filling make id,
    ''' model, year, zip and a source code into the template. It returns 1 only when the response's
    ''' status attribute is accepted and its error attribute is false; every other answer, a missing
    ''' dealer or lead row, or a missing SALeadPost row returns 0. strMessage gets the
    ''' &lt;message&gt; text cut to 100 characters, or a "Vehicle ID not found" text when the id has
    ''' no row.
    ''' </summary>
    Public Function PingStoneAge(ByVal strTransID As String, ByVal strDealerID As String, ByRef strMessage As String, ByVal strNewVehid As String,
                                 ByVal strZip As String, ByRef lcResult As String,
                                 Optional ByVal DXstylecode As String = "") As Integer

        Dim strConnStr As String
        Dim m_Sql As New Library.Sql
        Dim DS As New DataSet
        Dim WebRequest As New WebClientRequest
        Dim strPostData As String
        Dim strPostURL As String
        Dim lcGWmessage As String
        Dim lcSQL As String
        Dim lcSource As String
        Dim lcNewMakeid As String
        Dim lcNewMake As String
        Dim lcNewModel As String
        Dim lcNewYear As String
        Dim lcIndex As Integer
        Dim lcSAID As String
        Dim lcResponse As String

        PingStoneAge = 0
        strConnStr = ConfigurationManager.AppSettings.Item("ConnStr").ToString

        Try
            DS = m_Sql.ReturnDataset("SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid = '" & Replace(Trim(strDealerID), "'", "''") & "'", 120)
            If DS.Tables(0).Rows.Count > 0 Then
                strPostURL = DS.Tables(0).Rows(0).Item("pingurl")
                strPostData = DS.Tables(0).Rows(0).Item("pingdata")
            Else
                Exit Function
            End If

            ' DO the lookup of the stoneage source
            lcSQL = "SELECT source = (SELECT CAST(postdata AS VARCHAR(2000)) FROM dealers (NOLOCK) WHERE dealerid = '" & Replace(strDealerID, "'", "''") & "') FROM trade (NOLOCK) WHERE transid = '" & Replace(strTransID, "'", "''") & "'"
            DS = m_Sql.ReturnDataset(lcSQL, 120)
            If DS.Tables(0).Rows.Count = 0 Then
                Exit Function
            End If

            lcSource = Trim(DS.Tables(0).Rows(0).Item("source"))
            lcGWmessage = ""
            lcSAID = Utility.str_VehicleSource_Id(strTransID, strNewVehid, lcGWmessage, "SAID")
            If lcGWmessage <> "" Then
                lcGWmessage = "LeadPosting Internal error: " & lcGWmessage
                PingStoneAge = 0
                Exit Function
            End If

            lcSQL = "SELECT * from SALeadPost (NOLOCK) where said = '" & Replace(lcSAID, "'", "''") & "'"
            DS = m_Sql.ReturnDataset(lcSQL, 120)
            If DS.Tables(0).Rows.Count = 0 Then
                PingStoneAge = 0
                lcResult = "Vehicle ID not found - SAid: " & lcSAID
                strMessage = lcResult
                Exit Function
            End If

            lcNewYear = Trim(DS.Tables(0).Rows(0).Item("year"))
            lcNewMakeid = Trim(DS.Tables(0).Rows(0).Item("makeid"))
            lcNewMake = Trim(DS.Tables(0).Rows(0).Item("make"))
            lcNewModel = Trim(DS.Tables(0).Rows(0).Item("model"))

            ' The source code is the text after "&SRC=", up to 20 characters, including anything
            ' that follows it. Example: postdata a=1&SRC=XYZ&b=2 gives XYZ&b=2. Without "&SRC="
            ' InStr returns 0, so the text is taken from the fifth character on.
            lcIndex = InStr(1, lcSource, "&SRC=") + 5
            lcSource = Mid(lcSource, lcIndex, 20)

            strPostData = Replace(strPostData, "{#NEWMAKEID#}", lcNewMakeid)
            strPostData = Replace(strPostData, "{#NEWMODEL#}", lcNewModel)
            strPostData = Replace(strPostData, "{#NEWYEAR#}", lcNewYear)
            strPostData = Replace(strPostData, "{#ZIP#}", strZip)
            strPostData = Replace(strPostData, "{#SOURCE#}", lcSource)

            lcResult = WebRequest.fnc_HttpGet(strPostURL, strPostData, strTransID, strDealerID)
            lcResult = Trim(lcResult)
            ' Apostrophes are removed from the whole response before any value is read.
            lcResult = Replace(lcResult, "'", "")
            ' status and error carry no angle bracket, so getXMLValue reads them as attributes,
            ' for example status="accepted".
            lcResponse = LCase(getXMLValue(lcResult, "status"))
            lcGWmessage = LCase(getXMLValue(lcResult, "error"))
            strMessage = getXMLValue(lcResult, "<message>")
            strMessage = Mid(strMessage, 1, 100)
            ' The result is already 0, so the two rejected branches only end the function early; a
            ' status matching none of the three cases also returns 0.
            If lcResponse = "accepted" And lcGWmessage = "false" Then
                PingStoneAge = 1
                Exit Function
            ElseIf lcResponse = "rejected" And lcGWmessage = "true" Then
                PingStoneAge = 0
                Exit Function
            ElseIf lcResponse = "rejected" And lcGWmessage = "false" Then
                PingStoneAge = 0
                Exit Function
            End If
        Catch ex As Exception
            ' On an exception the result stays 0 and lcResult keeps whatever it held.
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try

    End Function

    ''' <summary>
    ''' Sends year, make, model and zip to the dealer's endpoint and reads &lt;pingresponse&gt;. YES
    ''' returns 1 and NO returns 0, each setting strMessage to that word; any other answer returns 0
    ''' with strMessage as it was. lcResult is an Optional ByVal parameter, so the caller never sees
    ''' the response text, and strDealerID, though ByRef, is never changed.
    ''' </summary>
    Public Function PingTrilogy(ByRef strDealerID As String, ByVal strTransID As String, ByVal strNewYear As String, ByVal strNewMake As String, ByVal strNewModel As String, ByVal strNewStyle As String, ByVal strZip As String, ByRef strMessage As String, Optional ByVal lcResult As String = "", Optional ByVal DXstylecode As String = "") As Integer

        Dim strConnStr As String
        Dim WebRequest As New WebClientRequest
        Dim m_Sql As New Library.Sql
        Dim ds As New DataSet

        Try
            PingTrilogy = 0
            strConnStr = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            ds = m_Sql.ReturnDataset("SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid ='" & Replace(Trim(strDealerID), "'", "''") & "'", 120)
            Dim lcPostURL As String
            Dim lcPostData As String
            If ds.Tables(0).Rows.Count > 0 Then
                lcPostURL = ds.Tables(0).Rows(0).Item("pingurl").ToString.Trim
                lcPostData = ds.Tables(0).Rows(0).Item("pingdata").ToString.Trim
            Else
                Exit Function
            End If


            lcPostData = Replace(lcPostData, "{#NEWYEAR#}", strNewYear)
            lcPostData = Replace(lcPostData, "{#NEWMAKE#}", strNewMake)
            lcPostData = Replace(lcPostData, "{#NEWMODEL#}", strNewModel)
            lcPostData = Replace(lcPostData, "{#ZIP#}", strZip)

            ' Post the url, repeating while the form post fails
            Dim lcResponse As String
            ' The request is repeated while the response contains ERROR IN FORM POST in any letter
            ' case, with at most 11 requests: the counter is 1 on the first pass and the loop
            ' stops once it passes 10. The last response is parsed whatever it contains.
            Dim RepeatIndex As Integer = 0
            While True
                RepeatIndex = RepeatIndex + 1
                lcResult = WebRequest.fnc_HttpGet(lcPostURL, lcPostData, strTransID, strDealerID)
                lcResult = Trim(lcResult)
                lcResult = Replace(lcResult, "'", "")
                If InStr(UCase(lcResult), "ERROR IN FORM POST") = 0 Or RepeatIndex > 10 Then
                    Exit While
                End If
            End While

            ' The value is lower-cased and then upper-cased for the comparisons, so yes, Yes and
            ' YES all match.
            lcResponse = LCase(getXMLValue(lcResult, "<pingresponse>"))

            If lcResponse.ToUpper = "YES" Then
                PingTrilogy = 1
                strMessage = "YES"
                lcResult = "YES"
                Exit Function
            ElseIf lcResponse.ToUpper = "NO" Then
                PingTrilogy = 0
                strMessage = "NO"
                lcResult = "NO"

            End If
        Catch ex As Exception
            strMessage = "Error in PingTrilogy process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function

    ''' <summary>
    ''' Fills the zip into both {#CZIP#} and {#ZIP#}, plus year, make, model and style, sends the
    ''' template and reads &lt;status&gt; in any letter case. A dealer without a row returns 0
    ''' before any request.
    ''' </summary>
    Public Function PingBelteBex(ByVal strTransID As String, ByVal strNewYear As String, ByVal strNewMake As String, ByRef StrNewModel As String, ByVal strNewStyle As String, ByVal strZip As String, ByVal strDealerID As String, ByRef strMessage As String, ByRef lcResult As String) As Integer
        Dim WebRequest As New WebClientRequest
        Dim m_Sql As New Library.Sql
        Dim ds As New DataSet

        Try
            PingBelteBex = 0
            Dim strConnStr As String = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            Dim lcSQL As String = "SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid ='" & Replace(Trim(strDealerID), "'", "''") & "'"
            ds = m_Sql.ReturnDataset(lcSQL, 120)

            Dim lcPostURL As String
            Dim lcPostData As String
            Dim lcResponse As String
            Dim lcGWmessage As String
            If ds.Tables(0).Rows.Count > 0 Then
                lcPostURL = ds.Tables(0).Rows(0).Item("pingurl").ToString.Trim
                lcPostData = ds.Tables(0).Rows(0).Item("pingdata").ToString.Trim
            Else
                Exit Function
            End If

            lcPostData = Replace(lcPostData, "{#CZIP#}", strZip)
            lcPostData = Replace(lcPostData, "{#ZIP#}", strZip)
            lcPostData = Replace(lcPostData, "{#NEWYEAR#}", strNewYear)
            lcPostData = Replace(lcPostData, "{#NEWMAKE#}", strNewMake)
            lcPostData = Replace(lcPostData, "{#NEWMODEL#}", StrNewModel)
            lcPostData = Replace(lcPostData, "{#NEWSTYLE#}", strNewStyle)


            lcResult = WebRequest.fnc_HttpGet(lcPostURL, lcPostData, strTransID, strDealerID)
            lcResult = Trim(lcResult)
            lcResult = Replace(lcResult, "'", "")
            lcResponse = LCase(getXMLValue(lcResult, "<status>"))

            ' On coverage the <id> value becomes strMessage, which GetTransIds passes on as
            ' lcPingKey. "no coverage" and every other status return 0.
            If lcResponse = "coverage" Then
                strMessage = getXMLValue(lcResult, "<id>")
                PingBelteBex = 1
            ElseIf lcResponse = "no coverage" Then
                lcGWmessage = LCase(getXMLValue(lcResult, "<error>"))
                strMessage = "No Coverage"
                PingBelteBex = 0
            Else
                lcGWmessage = LCase(getXMLValue(lcResult, "<error>"))
                PingBelteBex = 0
            End If
        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
            lcResult = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function

    ''' <summary>
    ''' Checks coverage by distance: the zip goes into the URL rather than the data, and the
    ''' distance element of the response is compared with the configured maximum distance. Example:
    ''' 5.9366 against a limit of 10 returns 1 with "Coverage"; 12 returns 0 with "No Coverage". A
    ''' missing or non-numeric distance makes CDbl throw, and the Catch returns 0 with the error
    ''' text in both outputs.
    ''' </summary>
    Public Function PingHyundai(ByVal strTransID As String, ByVal strZip As String, ByVal strDealerID As String, ByRef strMessage As String, ByRef lcResult As String) As Integer
        Dim WebRequest As New WebClientRequest
        Dim m_Sql As New Library.Sql
        Dim ds As New DataSet

        Try
            PingHyundai = 0
            Dim strConnStr As String = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            Dim lcSQL As String = "SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid ='" & Replace(Trim(strDealerID), "'", "''") & "'"
            ds = m_Sql.ReturnDataset(lcSQL, 120)

            Dim lcPostURL As String
            Dim lcPostData As String
            Dim lcDistanceFromVisitor As String
            Dim lcGWmessage As String
            If ds.Tables(0).Rows.Count > 0 Then
                lcPostURL = ds.Tables(0).Rows(0).Item("pingurl").ToString.Trim
                lcPostData = ds.Tables(0).Rows(0).Item("pingdata").ToString.Trim
            Else
                Exit Function
            End If

            lcPostURL = Replace(lcPostURL, "{#CZIP#}", strZip)
            lcResult = WebRequest.fnc_HttpGet(lcPostURL, lcPostData, strTransID, strDealerID)
            '<a:DistanceFromVisitor>5.9366</a:DistanceFromVisitor>
            lcResult = Trim(lcResult)
            lcDistanceFromVisitor = LCase(getXMLValue(lcResult, "<a:DistanceFromVisitor>"))
            If CDbl(lcDistanceFromVisitor) <= CDbl(ConfigurationManager.AppSettings.Item("HyundaiMaxDistance").ToString) Then
                strMessage = "Coverage"
                PingHyundai = 1
            ElseIf CDbl(lcDistanceFromVisitor) > CDbl(ConfigurationManager.AppSettings.Item("HyundaiMaxDistance").ToString) Then
                strMessage = "No Coverage"
                PingHyundai = 0
            Else
                lcGWmessage = LCase(getXMLValue(lcResult, "<error>"))
                strMessage = "Error"
                PingHyundai = 0
            End If
        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
            lcResult = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function

    ''' <summary>
    ''' Fills zip and make into the template, then the customer's phone and street address read from
    ''' EtradeCustInfo for this lead; no customer row returns 0 before any request. Only ok in
    ''' &lt;data-validation-status&gt; together with true in &lt;dealer-available&gt; returns 1. ok
    ''' with false gives "No Dealer Available", invalid gives "invalid", and any other answer
    ''' returns 0 without setting strMessage.
    ''' </summary>
    Public Function PingVOL(ByVal strTransID As String, ByVal strNewYear As String, ByVal strNewMake As String, ByRef StrNewModel As String, ByVal strNewStyle As String, ByVal strZip As String, ByVal strDealerID As String, ByRef strMessage As String, ByRef lcResult As String) As Integer
        Dim WebRequest As New WebClientRequest
        Dim m_Sql As New Library.Sql
        Dim ds As New DataSet
        Dim dsrecord As New DataSet

        Try
            PingVOL = 0
            Dim strConnStr As String = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            Dim lcSQL As String = "SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid ='" & Replace(Trim(strDealerID), "'", "''") & "'"
            ds = m_Sql.ReturnDataset(lcSQL, 120)

            Dim lcPostURL As String
            Dim lcPostData As String
            Dim lcResponse As String
            Dim lcGWmessage As String
            Dim lcPhone As String
            Dim lcAddress As String
            Dim lcDealerAvailable As String

            If ds.Tables(0).Rows.Count > 0 Then
                lcPostURL = ds.Tables(0).Rows(0).Item("pingurl").ToString.Trim
                lcPostData = ds.Tables(0).Rows(0).Item("pingdata").ToString.Trim
            Else
                Exit Function
            End If
            lcPostData = Replace(lcPostData, "{#ZIP#}", strZip)
            lcPostData = Replace(lcPostData, "{#NEWMAKE#}", strNewMake)

            'Get phone and address
            lcSQL = "SELECT phone, staddress FROM EtradeCustInfo (NOLOCK) WHERE transid=" & strTransID
            ' strTransID goes into the WHERE clause unquoted, so it must be numeric text for the
            ' query to run.
            dsrecord = m_Sql.ReturnDataset(lcSQL, 120)

            If dsrecord.Tables(0).Rows.Count > 0 Then
                lcAddress = dsrecord.Tables(0).Rows(0).Item("staddress").ToString.Trim
                lcPhone = dsrecord.Tables(0).Rows(0).Item("phone").ToString.Trim
            Else
                Exit Function
            End If

            lcPostData = Replace(lcPostData, "{#PHONE#}", lcPhone)
            lcPostData = Replace(lcPostData, "{#ADDRESS#}", lcAddress)

            lcResult = WebRequest.fnc_HttpGet(lcPostURL, lcPostData, strTransID, strDealerID)
            lcResult = Trim(lcResult)
            lcResult = Replace(lcResult, "'", "")
            lcResponse = LCase(getXMLValue(lcResult, "<data-validation-status>"))
            lcDealerAvailable = LCase(getXMLValue(lcResult, "<dealer-available>"))

            If lcResponse = "ok" And lcDealerAvailable = "true" Then
                strMessage = "ok"
                PingVOL = 1
                Exit Function
            ElseIf lcResponse = "ok" And lcDealerAvailable = "false" Then
                strMessage = "No Dealer Available"
                PingVOL = 0
                Exit Function
            ElseIf lcResponse = "invalid" Then
                strMessage = "invalid"
                PingVOL = 0
                Exit Function
            Else
                lcGWmessage = LCase(getXMLValue(lcResult, "<error>"))
                PingVOL = 0
            End If
        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
            lcResult = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function

    ''' <summary>
    ''' Same request building and response handling as PingVOL, case for case.
    ''' </summary>
    Public Function PingBMW(ByVal strTransID As String, ByVal strNewYear As String, ByVal strNewMake As String, ByRef StrNewModel As String, ByVal strNewStyle As String, ByVal strZip As String, ByVal strDealerID As String, ByRef strMessage As String, ByRef lcResult As String) As Integer
        Dim WebRequest As New WebClientRequest
        Dim m_Sql As New Library.Sql
        Dim ds As New DataSet
        Dim dsrecord As New DataSet

        Try
            PingBMW = 0
            Dim strConnStr As String = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            Dim lcSQL As String = "SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid ='" & Replace(Trim(strDealerID), "'", "''") & "'"
            ds = m_Sql.ReturnDataset(lcSQL, 120)

            Dim lcPostURL As String
            Dim lcPostData As String
            Dim lcResponse As String
            Dim lcGWmessage As String
            Dim lcPhone As String
            Dim lcAddress As String
            Dim lcDealerAvailable As String

            If ds.Tables(0).Rows.Count > 0 Then
                lcPostURL = ds.Tables(0).Rows(0).Item("pingurl").ToString.Trim
                lcPostData = ds.Tables(0).Rows(0).Item("pingdata").ToString.Trim
            Else
                Exit Function
            End If
            lcPostData = Replace(lcPostData, "{#ZIP#}", strZip)
            lcPostData = Replace(lcPostData, "{#NEWMAKE#}", strNewMake)

            'Get phone and address
            lcSQL = "SELECT phone, staddress FROM EtradeCustInfo (NOLOCK) WHERE transid=" & strTransID
            dsrecord = m_Sql.ReturnDataset(lcSQL, 120)

            If dsrecord.Tables(0).Rows.Count > 0 Then
                lcAddress = dsrecord.Tables(0).Rows(0).Item("staddress").ToString.Trim
                lcPhone = dsrecord.Tables(0).Rows(0).Item("phone").ToString.Trim
            Else
                Exit Function
            End If

            lcPostData = Replace(lcPostData, "{#PHONE#}", lcPhone)
            lcPostData = Replace(lcPostData, "{#ADDRESS#}", lcAddress)

            lcResult = WebRequest.fnc_HttpGet(lcPostURL, lcPostData, strTransID, strDealerID)
            lcResult = Trim(lcResult)
            lcResult = Replace(lcResult, "'", "")
            lcResponse = LCase(getXMLValue(lcResult, "<data-validation-status>"))
            lcDealerAvailable = LCase(getXMLValue(lcResult, "<dealer-available>"))

            If lcResponse = "ok" And lcDealerAvailable = "true" Then
                strMessage = "ok"
                PingBMW = 1
                Exit Function
            ElseIf lcResponse = "ok" And lcDealerAvailable = "false" Then
                strMessage = "No Dealer Available"
                PingBMW = 0
                Exit Function
            ElseIf lcResponse = "invalid" Then
                strMessage = "invalid"
                PingBMW = 0
                Exit Function
            Else
                lcGWmessage = LCase(getXMLValue(lcResult, "<error>"))
                PingBMW = 0
            End If
        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
            lcResult = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function

    Public Function PingBMWTrilogy(ByVal Zip As String, ByVal Year As String, ByVal Make As String, ByVal Model As String, ByVal Style As String, ByVal Adf As String) As Integer
        Dim sellerid As String
        Dim password As String
        Dim args As String

        sellerid = ConfigurationManager.AppSettings.Item("BMWTrilogyUsername").ToString
        password = ConfigurationManager.AppSettings.Item("BMWTrilogyPassword").ToString()
        args = String.Format("?op=SellLead?sellerid={0}&password={1}&AdfXml={2}", sellerid, password, Adf)

        Try

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Reads the dealer's template, resolves the vehicle's CGID through
    ''' Utility.str_VehicleSource_Id and fills make id and model id from its CGLeadPost row, plus
    ''' year and zip; the service id comes from a setting chosen by the dealer id's leading digits.
    ''' An &lt;error_code&gt; of 0 returns 1, putting &lt;ref_id&gt; into ConfCode and the
    ''' upper-cased &lt;error_mesg&gt; into lcResult; any other code returns 0 with that message in
    ''' strMessage, or "No dealer available" when it is empty.
    ''' </summary>
    Public Function PingCG(ByVal strTransID As String, ByRef StrNewModel As String, ByVal strNewVehId As String, ByVal strNewyear As String, ByVal strZip As String, ByVal strDealerID As String, ByRef strMessage As String, ByRef lcResult As String, Optional ByRef STCode As String = "", Optional ByRef ConfCode As String = "") As Integer
        Dim strConnStr As String
        Dim m_Sql As New Library.Sql
        Dim dspost As New DataSet
        Dim strPostData As String
        Dim strPostURL As String
        Dim strVehicleID As String
        Dim XmlCodeVal As String

        Try
            PingCG = 0
            strConnStr = ConfigurationManager.AppSettings.Item("ConnStr").ToString

            dspost = m_Sql.ReturnDataset("SELECT pingURL, pingData  FROM dealers (NOLOCK) WHERE DEALERID='" & Replace(strDealerID, "'", "''") & "'", 120)
            ' Rows(0) is read without a count check, so a dealer without a row throws here and the
            ' Catch returns 0 with the error in strMessage.
            strPostURL = dspost.Tables(0).Rows(0)("pingURL")
            strPostData = dspost.Tables(0).Rows(0)("pingData")

            strMessage = ""
            ' strMessage also serves as the error output of the id lookup; it is cleared just
            ' before, so only this call's error counts.
            strVehicleID = Utility.str_VehicleSource_Id(strTransID, strNewVehId, strMessage, "CGID")
            If strMessage <> "" Then
                strMessage = "LeadPosting Internal error: " & strMessage
                PingCG = 0
                Exit Function
            End If

            Dim DS As DataSet

            DS = m_Sql.ReturnDataset("SELECT * FROM CGLeadPost (NOLOCK) WHERE CGid='" & Replace(strVehicleID, "'", "''") & "'", 120)
            If DS.Tables(0).Rows.Count > 0 Then
                strPostData = Replace(strPostData, "{#NEWMAKEID#}", DS.Tables(0).Rows(0).Item("makeid"))
                strPostData = Replace(strPostData, "{#NEWMODELID#}", DS.Tables(0).Rows(0).Item("Modelid"))
                strPostData = Replace(strPostData, "{#NEWYEAR#}", strNewyear)
                strPostData = Replace(strPostData, "{#ZIP#}", strZip)
            Else
                strMessage = "Invalid Vehicle Data: CG car not found"
                PingCG = 0
                Exit Function
            End If

            ' Dealer ids starting with 395 and 1395 each take their own setting and 010001 a
            ' third; any other id leaves {#SERVICEID#} in the data unchanged. Example: dealer
            ' 1395012 fails the three-character test, since its first three characters are 139,
            ' and matches the four-character one.
            If Mid(strDealerID, 1, 3) = "395" Then
                strPostData = Replace(strPostData, "{#SERVICEID#}", ConfigurationManager.AppSettings.Item("CGWEBID"))
            ElseIf Mid(strDealerID, 1, 4) = "1395" Then
                strPostData = Replace(strPostData, "{#SERVICEID#}", ConfigurationManager.AppSettings.Item("CGWholesaleID"))
            ElseIf Mid(strDealerID, 1, 6) = "010001" Then
                strPostData = Replace(strPostData, "{#SERVICEID#}", ConfigurationManager.AppSettings.Item("IPWebID"))
            End If

            Dim mywebclient As New WebClientRequest
            lcResult = mywebclient.fnc_HttpGet(strPostURL, strPostData, strTransID, strDealerID)

            XmlCodeVal = UCase(getXMLValue(lcResult, "<error_code>"))
            strMessage = UCase(getXMLValue(lcResult, "<error_mesg>"))

            ' error_code is compared as text, so only exactly "0" after trimming passes; "00"
            ' returns 0.
            If XmlCodeVal = "0" Then
                PingCG = 1
                ConfCode = getXMLValue(lcResult, "<ref_id>")
                lcResult = strMessage
            Else
                PingCG = 0
                If strMessage = "" Then
                    strMessage = "No dealer available"
                End If
            End If

        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function

    ''' <summary>
    ''' Gets the dealer's template from stp_etradein_GetDealerInfo and the lead's new make and model
    ''' from stp_ldpt_Trade_GetNewVehicleInfo, fills them and the zip in and sends the ping. TRUE in
    ''' &lt;dealer-available&gt;, in any case, returns 1 with the upper-cased &lt;description&gt;,
    ''' apostrophes removed, in strMessage; any other answer sets both outputs to "No dealer
    ''' available" and returns 0.
    ''' </summary>
    Public Function PingABT(ByVal strDealerID As String, ByVal strTransID As String, ByRef strMessage As String, ByVal strNewVehId As String, ByVal strZip As String, ByRef lcResult As String, Optional ByVal DXstylecode As String = "") As Integer
        Dim strConnStr As String
        Dim m_Sql As New Library.Sql
        Dim dspost As New DataSet
        Dim dr As DataRow
        Dim strPostData As String = ""
        Dim strPostURL As String = ""
        Dim strGWmessage As String

        Dim XmlCodeVal As String

        PingABT = 0
        strMessage = ""

        Try
            strConnStr = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            dspost = m_Sql.ReturnDataset("stp_etradein_GetDealerInfo '" & Replace(Trim(strDealerID), "'", "''") & "'", 120)

            If dspost.Tables(0).Rows.Count > 0 Then
                strPostURL = dspost.Tables(0).Rows(0).Item("pingurl")
                strPostData = dspost.Tables(0).Rows(0).Item("pingdata")
            Else
                Exit Function
            End If

            dspost = m_Sql.ReturnDataset("stp_ldpt_Trade_GetNewVehicleInfo '" & Replace(strTransID, "'", "''") & "'", 120)
            ' A make of "0" in any row means no vehicle match and ends the ping with 0 before any
            ' request. Only the first row with a real make fills the placeholders, since later
            ' Replace calls find them already gone; with no rows the placeholders are sent
            ' unfilled.
            For Each dr In dspost.Tables(0).Rows
                If dr("make").ToString.Trim <> "0" Then
                    strPostData = Replace(strPostData, "{#NEWMAKE#}", dr("make").ToString.Trim)
                    strPostData = Replace(strPostData, "{#NEWMODEL#}", dr("model").ToString.Trim)
                Else
                    strGWmessage = "Error: No match found in ABT vehicle table. Lead was not offered"
                    PingABT = 0
                    Exit Function
                End If
            Next


            strPostData = Replace(strPostData, "{#ZIP#}", strZip)


            ' This runs after all substitutions, so "&amp;" from the template and from vehicle
            ' values alike become "&".
            strPostData = Replace(strPostData, "&amp;", "&")

            Dim mywebclient As New WebClientRequest
            lcResult = mywebclient.fnc_HttpGet(strPostURL, strPostData, strTransID, strDealerID)

            lcResult = Trim(lcResult)

            XmlCodeVal = UCase(getXMLValue(lcResult, "<dealer-available>"))
            strMessage = UCase(getXMLValue(lcResult, "<description>"))
            strMessage = Replace(strMessage, "'", "")
            If XmlCodeVal = "TRUE" Then
                PingABT = 1
            Else
                lcResult = "No dealer available"
                strMessage = "No dealer available"
            End If

        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try

    End Function

    ''' <summary>
    ''' Fills year, make, model and zip into the template from stp_etradein_GetDealerInfo and reads
    ''' &lt;status&gt;. COVERAGE returns 1, sets lcResult to "Coverage", puts the &lt;id&gt; value
    ''' in strMessage and saves it for the lead through Utility.sub_SaveCustomParam; NO COVERAGE
    ''' returns 0 with "No dealer available" in both outputs; any other status returns 0 with the
    ''' upper-cased &lt;error_msg&gt; text in both.
    ''' </summary>
    Public Function PingNewCars(ByVal strDealerID As String, ByVal strTransID As String, ByRef strMessage As String, ByVal strNewYear As String, ByVal strNewMake As String, ByVal strNewModel As String, ByVal strZip As String, ByRef lcResult As String) As Integer
        Dim strConnStr As String
        Dim m_Sql As New Library.Sql
        Dim dspost As New DataSet
        Dim strPostData As String = ""
        Dim strPostURL As String = ""

        Dim XmlCodeVal As String

        PingNewCars = 0
        strMessage = ""

        Try
            strConnStr = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            dspost = m_Sql.ReturnDataset("stp_etradein_GetDealerInfo '" & Replace(Trim(strDealerID), "'", "''") & "'", 120)

            If dspost.Tables(0).Rows.Count > 0 Then
                strPostURL = dspost.Tables(0).Rows(0).Item("pingurl")
                strPostData = dspost.Tables(0).Rows(0).Item("pingdata")
            Else
                Exit Function
            End If

            strPostData = Replace(strPostData, "{#NEWYEAR#}", strNewYear)
            strPostData = Replace(strPostData, "{#NEWMAKE#}", strNewMake)
            strPostData = Replace(strPostData, "{#NEWMODEL#}", strNewModel)
            strPostData = Replace(strPostData, "{#ZIP#}", strZip)


            Dim mywebclient As New WebClientRequest
            lcResult = mywebclient.fnc_HttpGet(strPostURL, strPostData, strTransID, strDealerID)

            lcResult = Trim(lcResult)

            XmlCodeVal = UCase(getXMLValue(lcResult, "<status>"))
            strMessage = UCase(getXMLValue(lcResult, "<error_msg>"))

            If XmlCodeVal = "COVERAGE" Then
                PingNewCars = 1
                strMessage = getXMLValue(lcResult, "<id>")
                lcResult = "Coverage"
                Call Utility.sub_SaveCustomParam(strDealerID, strTransID, strMessage)
            ElseIf XmlCodeVal = "NO COVERAGE" Then
                lcResult = "No dealer available"
                strMessage = "No dealer available"
            Else
                lcResult = strMessage
            End If

        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function

    ''' <summary>
    ''' Resolves the PWID vehicle id, fills year, make, model and style from its PWleadpost row plus
    ''' zip, sends the ping and reads &lt;response&gt;, &lt;message&gt;, &lt;reservationnumber&gt;
    ''' and the status attribute. RETAIL or WHOLESALE returns 1 with that word in strMessage. A TIER
    ''' answer also returns 1 but first moves the lead to a tier dealer, records the move in both
    ''' dealers' distribution rows and hands back the tier dealer id through strDealerID and the
    ''' reservation number through strMessage. NO COVERAGE and REJECTED return 0.
    ''' </summary>
    Public Function PingPW(ByRef strDealerID As String, ByVal strTransID As String, ByRef strMessage As String, ByVal strNewVehID As String, ByVal strZip As String, ByRef lcResult As String) As Integer
        Dim UpdateId As Integer
        Dim strConnStr As String
        Dim m_Sql As New Library.Sql
        Dim dspost As New DataSet
        Dim strPostData As String
        Dim strPostURL As String
        Dim strGWmessage As String
        Dim lcStatus As String
        Dim XmlCodeVal As String
        Dim strVehicleID As String
        Dim dsrecord As New DataSet
        Dim lcNumber As String
        Dim strDealeridNew As String
        Dim lcSQL As String

        Try
            PingPW = 0
            strMessage = ""
            strConnStr = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            dspost = m_Sql.ReturnDataset("SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid ='" & Replace(Trim(strDealerID), "'", "''") & "'", 120)
            If dspost.Tables(0).Rows.Count > 0 Then
                strPostURL = dspost.Tables(0).Rows(0).Item("pingurl")
                strPostData = dspost.Tables(0).Rows(0).Item("pingdata")
            Else
                Exit Function
            End If
            ' call function to get the PW information
            ' same function is used to post the data
            strGWmessage = ""
            strVehicleID = Utility.str_VehicleSource_Id(strTransID, strNewVehID, strGWmessage, "PWID")
            If strGWmessage <> "" Then
                strGWmessage = "LeadPosting Internal error: " & strGWmessage
                PingPW = 0
                Exit Function
            End If
            dsrecord = m_Sql.ReturnDataset("SELECT year, make, model,style FROM PWleadpost (NOLOCK) WHERE pwid='" & Replace(strVehicleID, "'", "''") & "'", 120)
            If dsrecord.Tables(0).Rows.Count > 0 Then
                ' A make of "0" is treated like a missing vehicle row: 0 is returned and no
                ' request is sent.
                If dsrecord.Tables(0).Rows(0).Item("make").ToString.Trim <> "0" Then
                    strPostData = Replace(strPostData, "{#NEWYEAR#}", Trim(dsrecord.Tables(0).Rows(0).Item("year").ToString))
                    strPostData = Replace(strPostData, "{#NEWMAKE#}", Trim(dsrecord.Tables(0).Rows(0).Item("make").ToString))
                    strPostData = Replace(strPostData, "{#NEWMODEL#}", Trim(dsrecord.Tables(0).Rows(0).Item("model").ToString))
                    strPostData = Replace(strPostData, "{#NEWSTYLE#}", Trim(dsrecord.Tables(0).Rows(0).Item("style").ToString))

                Else
                    strGWmessage = "LeadPosting Internal error: NO PW VEHICLE RECORD FOUND.  VEHICLE NOT OFFERED"
                    PingPW = 0
                    Exit Function
                End If
            Else
                strGWmessage = "LeadPosting Internal error: NO PW VEHICLE RECORD FOUND.  VEHICLE NOT OFFERED"
                PingPW = 0
                Exit Function
            End If

            strPostData = Replace(strPostData, "{#ZIP#}", strZip)
            ' "&amp;" becomes "&" after all substitutions, so it changes in the template and in
            ' the vehicle values alike.
            strPostData = Replace(strPostData, "&amp;", "&")
            Dim mywebclient As New WebClientRequest
            lcResult = mywebclient.fnc_HttpGet(strPostURL, strPostData, strTransID, strDealerID)
            lcResult = Trim(lcResult)
            ' status has no angle bracket, so it is read as an attribute, status="...".
            lcStatus = UCase(getXMLValue(lcResult, "status"))
            XmlCodeVal = UCase(getXMLValue(lcResult, "<response>"))
            strMessage = UCase(getXMLValue(lcResult, "<message>"))
            lcNumber = getXMLValue(lcResult, "<reservationnumber>")
            strMessage = Replace(strMessage, "'", "")

            If XmlCodeVal = "RETAIL" Or XmlCodeVal = "WHOLESALE" Then
                PingPW = 1
                lcResult = XmlCodeVal
                strMessage = XmlCodeVal
                Exit Function
            ElseIf XmlCodeVal = "TIER 1" Or XmlCodeVal = "TIER 2" Or XmlCodeVal = "TIER 3" Then
                If XmlCodeVal = "TIER 1" Then
                    ' The tier dealer id is the tier's five-digit prefix followed by the last two
                    ' characters of the current dealer id. Example: dealer 1199045 answered with
                    ' TIER 2 becomes 1199245. That id still starts with 1199, so a later ping for
                    ' the lead goes through PingPW again.
                    strDealeridNew = "11991" & Right(strDealerID, 2)
                ElseIf XmlCodeVal = "TIER 2" Then
                    strDealeridNew = "11992" & Right(strDealerID, 2)
                Else
                    strDealeridNew = "11993" & Right(strDealerID, 2)
                End If

                ' The lead is reassigned in trade first; then the old dealer's distribution row
                ' records the redirect and the tier dealer gets a row with an empty response.
                lcSQL = "Update trade set dealercode ='" & Replace(strDealeridNew, "'", "''") & "' where transid = '" & Replace(strTransID, "'", "''") & "'"
                UpdateId = m_Sql.ExecuteSql(lcSQL, Nothing, CommandType.Text, 120)
                If strGWmessage <> "" Then
                    strGWmessage = "LeadPosting Internal error: " & strGWmessage
                    Call UpdateTradeDistribution(strTransID, strDealerID, strGWmessage)
                    PingPW = 0
                    Exit Function
                End If

                Call UpdateTradeDistribution(strTransID, strDealerID, "Redirect to PW Tier posting")
                Call UpdateTradeDistribution(strTransID, strDealeridNew, "")

                PingPW = 1
                lcResult = XmlCodeVal
                strMessage = lcNumber
                strDealerID = strDealeridNew
                Exit Function
            ElseIf XmlCodeVal = "NO COVERAGE" Then
                lcResult = "No dealer available"
                strMessage = "No dealer available"
                Exit Function
            ElseIf lcStatus = "REJECTED" And strMessage <> "" Then
                lcResult = strMessage
                Exit Function
            ElseIf lcStatus = "REJECTED" Then
                lcResult = "REJECTED"
                strMessage = "REJECTED"
            End If
        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function

    ''' <summary>
    ''' Resolves the DXID vehicle id, fills year, make id, model id, style id and zip from its
    ''' DXLeadpost row and sends the ping. The response format depends on the dealer: ids starting
    ''' with 1225 are read from &lt;status&gt;, &lt;error_msg&gt; and &lt;ping_id&gt;, the others
    ''' from &lt;response&gt;, &lt;error&gt; and &lt;reservationnumber&gt;. On acceptance
    ''' lcDXStyleCode gets the style id, which GetTransIds passes to SendPostData, and strMessage
    ''' gets the ping id or reservation number.
    ''' </summary>
    Public Function PingDX(ByVal strDealerID As String, ByVal strTransID As String, ByRef strMessage As String, ByVal strNewYear As String, ByVal strNewVehId As String, ByVal strZip As String, ByRef lcResult As String, ByRef lcDXStyleCode As String) As Integer

        Dim strConnStr As String
        Dim m_Sql As New Library.Sql
        Dim dspost As New DataSet
        Dim strPostData As String
        Dim strPostURL As String
        Dim strGWmessage As String
        Dim strVehicleID As String

        PingDX = 0
        strMessage = ""

        Try
            strConnStr = ConfigurationManager.AppSettings.Item("ConnStr").ToString
            dspost = m_Sql.ReturnDataset("SELECT pingurl, pingdata FROM dealers (NOLOCK) WHERE dealerid ='" & Replace(Trim(strDealerID), "'", "''") & "'", 120)
            If dspost.Tables(0).Rows.Count > 0 Then
                strPostURL = dspost.Tables(0).Rows(0).Item("pingurl")
                strPostData = dspost.Tables(0).Rows(0).Item("pingdata")
            Else
                Exit Function
            End If

            ' call function to get the vehicle id
            strGWmessage = ""
            strVehicleID = Utility.str_VehicleSource_Id(strTransID, strNewVehId, strGWmessage, "DXID")
            If strGWmessage <> "" Then
                strGWmessage = "LeadPosting Internal error: " & strGWmessage
                PingDX = 0
                Exit Function
            End If


            Dim lcNewMakeid As String
            Dim lcNewModelid As String
            Dim lcNewYear As String
            Dim lcNewStyleid As String

            Dim lcSQL As String = "SELECT year, makeid, modelid, styleid FROM DXLeadpost (NOLOCK) WHERE DXid='" & Replace(strVehicleID, "'", "''") & "' "
            Dim dsrecord As DataSet = m_Sql.ReturnDataset(lcSQL, 120)
            If dsrecord.Tables(0).Rows.Count > 0 Then
                ' Trim is called late-bound on the column value, so a NULL column throws and the
                ' Catch returns 0 with the error text in strMessage.
                If dsrecord.Tables(0).Rows(0).Item("makeid").trim.ToString <> "0" Then
                    lcNewYear = dsrecord.Tables(0).Rows(0).Item("year").trim.ToString
                    lcNewMakeid = dsrecord.Tables(0).Rows(0).Item("makeid").trim.ToString
                    lcNewModelid = dsrecord.Tables(0).Rows(0).Item("modelid").trim.ToString
                    lcNewStyleid = dsrecord.Tables(0).Rows(0).Item("styleid").trim.ToString
                Else
                    strGWmessage = "LeadPosting Internal error: NO Dx VEHICLE RECORD FOUND.  VEHICLE NOT OFFERED"
                    PingDX = 0
                    Exit Function
                End If
            Else
                lcNewYear = ""
                lcNewMakeid = ""
                lcNewModelid = ""
                lcNewStyleid = ""

                strGWmessage = "LeadPosting Internal error: NO Dx VEHICLE RECORD FOUND.  VEHICLE NOT OFFERED"
                PingDX = 0
                Exit Function
            End If
            strPostData = Replace(strPostData, "{#NEWYEAR#}", lcNewYear)
            strPostData = Replace(strPostData, "{#NEWMAKE#}", lcNewMakeid)
            strPostData = Replace(strPostData, "{#NEWMODEL#}", lcNewModelid)
            strPostData = Replace(strPostData, "{#STYLE#}", lcNewStyleid)
            strPostData = Replace(strPostData, "{#ZIP#}", strZip.Trim)
            strPostData = Replace(strPostData, "&amp;", "&")

            Dim mywebclient As New WebClientRequest
            lcResult = mywebclient.fnc_HttpGet(strPostURL, strPostData, strTransID, strDealerID)

            Dim lcResponse As String
            lcResult = Trim(lcResult)

            ' Here any <error_msg> text wins over the status; with no error, COVERAGE returns 1
            ' and every other status returns 0 with that status in both outputs.
            If strDealerID.StartsWith("1225") Then
                lcDXStyleCode = ""
                lcResponse = UCase(getXMLValue(lcResult, "<status>"))
                strGWmessage = UCase(getXMLValue(lcResult, "<error_msg>"))
                If strGWmessage = "" Then
                    If lcResponse = "COVERAGE" Then
                        PingDX = 1
                        lcDXStyleCode = lcNewStyleid

                        strMessage = UCase(getXMLValue(lcResult, "<ping_id>"))
                        Exit Function
                    Else
                        PingDX = 0
                        lcResult = lcResponse
                        strMessage = lcResponse
                        Exit Function
                    End If
                Else
                    PingDX = 0
                    lcResult = strGWmessage
                    strMessage = strGWmessage
                    Exit Function
                End If
            Else
                lcResponse = UCase(getXMLValue(lcResult, "<response>"))
                strGWmessage = UCase(getXMLValue(lcResult, "<error>"))
                ' Any <error> text wins over a tier answer. Otherwise each dealer prefix accepts
                ' only its own tier: 1198 needs TIER 1, 1197 TIER 2, 1196 TIER 3 and 1195 TIER 4.
                ' Example: a 1197 dealer answered with TIER 1 returns 0 with "No dealer
                ' available".
                If strGWmessage <> "" Then
                    PingDX = 0
                    lcResult = strGWmessage
                    strMessage = strGWmessage
                ElseIf strDealerID.StartsWith("1198") And lcResponse = "TIER 1" Then
                    PingDX = 1
                    lcDXStyleCode = lcNewStyleid
                    strMessage = getXMLValue(lcResult, "<reservationnumber>")
                    strMessage = Replace(strMessage, "'", "")
                ElseIf strDealerID.StartsWith("1197") = True And lcResponse = "TIER 2" Then
                    PingDX = 1
                    lcDXStyleCode = lcNewStyleid
                    strMessage = getXMLValue(lcResult, "<reservationnumber>")
                    strMessage = Replace(strMessage, "'", "")
                ElseIf strDealerID.StartsWith("1196") = True And lcResponse = "TIER 3" Then
                    PingDX = 1
                    lcDXStyleCode = lcNewStyleid

                    strMessage = getXMLValue(lcResult, "<reservationnumber>")
                    strMessage = Replace(strMessage, "'", "")
                ElseIf strDealerID.StartsWith("1195") = True And lcResponse = "TIER 4" Then
                    PingDX = 1
                    lcDXStyleCode = lcNewStyleid
                    strMessage = getXMLValue(lcResult, "<reservationnumber>")
                    strMessage = Replace(strMessage, "'", "")
                Else
                    PingDX = 0
                    lcResult = "No dealer available"
                    strMessage = "No dealer available"
                End If
            End If
        Catch ex As Exception
            strMessage = "Error in ping process - " & Replace(ex.Message, "'", "`")
        End Try
    End Function
#End Region

End Class
