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
        Using host As New ServiceHost(New Dictionary(Of String, String) From {{"Frequency", Nothing}})
            host.Start()
            Assert.True(host.WaitFor("Service Started"), host.Log())
            Assert.Contains("Error setting Timer.  Frequency has been set to 15 sec.", host.Log())
        End Using
    End Sub

    <Fact>
    Public Sub PauseContinueAndStopAreLogged()
        Using host As New ServiceHost(New Dictionary(Of String, String))
            host.Start()
            Assert.True(host.WaitFor("Service Started"), host.Log())
            host.Signal("USR1")
            Assert.True(host.WaitFor("Service Paused"), host.Log())
            host.Signal("USR2")
            Assert.True(host.WaitFor("Service Resumed"), host.Log())
            host.Signal("TERM")
            Assert.True(host.WaitFor("Service Stopped"), host.Log())
        End Using
    End Sub

    <Fact>
    Public Sub InstallUtilRunsTheProjectInstaller()
        Using host As New ServiceHost(New Dictionary(Of String, String))
            Dim info As New ProcessStartInfo("mono", "/usr/lib/mono/4.5/installutil.exe PelveVel.exe") With {
                .WorkingDirectory = host.Folder, .UseShellExecute = False, .RedirectStandardOutput = True}
            Using p As Process = Process.Start(info)
                Dim output As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Assert.Equal(0, p.ExitCode)
                Assert.Contains("OnAfterInstall", output)
                Assert.Contains("OnCommitted", output)
            End Using
        End Using
    End Sub
End Class
