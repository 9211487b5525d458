<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ServiceTests

    <Fact>
    Public Sub StartUsesFrequencyForTheTimer()
        Clear()
        Using host As New ServiceHost(New Dictionary(Of String, String) From {{"Frequency", "1"}})
            host.Start()
            Assert.True(host.WaitFor("Service Started"), host.Log())
            ' A one-second interval runs a round at once.
            Assert.True(host.WaitFor("LeadPosting finished round. 0 leads processed.", 10), host.Log())
            Assert.DoesNotContain("Error setting Timer", host.Log())
        End Using
    End Sub

    <Fact>
    Public Sub StartWithoutFrequencyWarnsAndUsesFifteenSeconds()
        ' Nothing removes the Frequency key from the copied config, so the service has no interval
        ' to read.
        Using host As New ServiceHost(New Dictionary(Of String, String) From {{"Frequency", Nothing}})
            host.Start()
            Assert.True(host.WaitFor("Service Started"), host.Log())
            Assert.Contains("Error setting Timer.  Frequency has been set to 15 sec.", host.Log())
        End Using
    End Sub

    ''' <summary>
    ''' The service is paused while a round waits on a database that never answers: that round ends,
    ''' and the next one runs only after the service continues.
    ''' </summary>
    <Fact>
    Public Sub PauseContinueAndStopAreLogged()
        ' The listener accepts connections but never answers, so each database connection waits
        ' out the 4-second Connect Timeout.
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        silent.Start()
        Dim connStr As String = "Data Source=127.0.0.1," & CType(silent.LocalEndpoint, Net.IPEndPoint).Port & ";Connect Timeout=4"
        Using host As New ServiceHost(New Dictionary(Of String, String) From {{"Frequency", "1"}, {"ConnStr", connStr}})
            host.Start()
            Assert.True(host.WaitFor("Service Started"), host.Log())
            ' The wait gives the first round time to begin before the pause.
            Threading.Thread.Sleep(2000)
            ' mono-service pauses the service on USR1 and continues it on USR2.
            host.Signal("USR1")
            Assert.True(host.WaitFor("Service Paused"), host.Log())
            Assert.True(host.WaitFor("GetTransIds(): "), host.Log())
            Threading.Thread.Sleep(3000)
            ' Three seconds after the first timeout, one error still means that no round started
            ' while the service was paused.
            Assert.Equal(1, host.Count("GetTransIds(): "))
            host.Signal("USR2")
            Assert.True(host.WaitFor("Service Resumed"), host.Log())
            Assert.True(host.WaitFor("GetTransIds(): ", times:=2), host.Log())
            host.Signal("TERM")
            Assert.True(host.WaitFor("Service Stopped"), host.Log())
        End Using
        silent.Stop()
    End Sub

    <Fact>
    Public Sub RoundThatFailsBeforeItsTryStillRunsAgain()
        ' A PastDays that is not a number fails each round, and two errors show that the timer
        ' keeps running rounds.
        Using host As New ServiceHost(New Dictionary(Of String, String) From {{"Frequency", "1"}, {"PastDays", "x"}})
            host.Start()
            Assert.True(host.WaitFor("Error Conversion", times:=2), host.Log())
        End Using
    End Sub

    <Fact>
    Public Sub InstallUtilRunsTheProjectInstaller()
        Using host As New ServiceHost(New Dictionary(Of String, String))
            Dim info As New ProcessStartInfo("mono", "/usr/lib/mono/4.5/installutil.exe PelveVel.exe") With {
                .WorkingDirectory = host.Folder, .UseShellExecute = False, .RedirectStandardOutput = True}
            Using p As Process = Process.Start(info)
                ' Standard output is read to the end before waiting, so a full pipe cannot keep
                ' installutil from exiting.
                Dim output As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Assert.Equal(0, p.ExitCode)
                Assert.Contains("OnAfterInstall", output)
                Assert.Contains("OnCommitted", output)
            End Using
        End Using
    End Sub
End Class
