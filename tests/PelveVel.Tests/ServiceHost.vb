Imports System.Xml

''' <summary>
''' Runs a copy of PelveVel.exe under mono-service, as its host starts it, with its own appSettings
''' and its own event log folder.
''' </summary>
Public Class ServiceHost
    Implements IDisposable

    ''' <summary>
    ''' Each host gets its own folder, so its executable copy, config, lock file and logs never mix
    ''' with another host's.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "pelvevel-host-" & Guid.NewGuid().ToString("N"))

    Public Sub New(ByVal settings As Dictionary(Of String, String))
        Directory.CreateDirectory(Folder)
        Dim bin As String = Path.GetDirectoryName(GetType(Global.PelveVel.PelveVel).Assembly.Location)
        File.Copy(Path.Combine(bin, "PelveVel.exe"), Path.Combine(Folder, "PelveVel.exe"))
        Dim config As New XmlDocument
        config.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        For Each setting In settings
            ' A key must already exist in the test config, or the node is Nothing and the next
            ' line throws. A value of Nothing removes the key.
            Dim node As XmlElement = config.SelectSingleNode("/configuration/appSettings/add[@key='" & setting.Key & "']")
            If setting.Value Is Nothing Then node.ParentNode.RemoveChild(node) Else node.SetAttribute("value", setting.Value)
        Next
        config.Save(Path.Combine(Folder, "PelveVel.exe.config"))
    End Sub

    Public Sub Run(ByVal program As String, ByVal arguments As String)
        Dim info As New ProcessStartInfo(program, arguments) With {.WorkingDirectory = Folder, .UseShellExecute = False}
        ' The local event log store sits under the folder's log directory, which Log reads.
        info.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Path.Combine(Folder, "log")
        Using p As Process = Process.Start(info)
            p.WaitForExit(60000)
        End Using
    End Sub

    Public Sub Start()
        ' mono-service writes the process id to the lock file, and Signal and Dispose read it from
        ' there.
        Run("mono-service", "-l:" & Path.Combine(Folder, "lock") & " -d:" & Folder & " PelveVel.exe")
    End Sub

    Public Sub Signal(ByVal name As String)
        Run("kill", "-" & name & " " & File.ReadAllText(Path.Combine(Folder, "lock")).Trim())
    End Sub

    ''' <summary>The messages of the LeadPosting log, oldest first.</summary>
    Public Function Log() As String
        Dim logFolder As String = Path.Combine(Folder, "log", "LeadPosting")
        If Not Directory.Exists(logFolder) Then Return ""
        ' Log files are ordered by their numeric names, so 10 comes after 9 and not after 1.
        Return String.Join(vbLf, Directory.GetFiles(logFolder, "*.log").OrderBy(Function(f) CInt(Path.GetFileNameWithoutExtension(f))).Select(Function(f) File.ReadAllText(f)))
    End Function

    ''' <summary>How many times the text stands in the log.</summary>
    Public Function Count(ByVal text As String) As Integer
        Return System.Text.RegularExpressions.Regex.Matches(Log(), System.Text.RegularExpressions.Regex.Escape(text)).Count
    End Function

    ''' <summary>
    ''' Polls every 200 ms until the text has appeared the given number of times, and returns False
    ''' once the deadline passes.
    ''' </summary>
    Public Function WaitFor(ByVal text As String, Optional ByVal seconds As Integer = 20, Optional ByVal times As Integer = 1) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until Count(text) >= times
            If Now > until Then Return False
            Threading.Thread.Sleep(200)
        Loop
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A lock file exists only once the service has started, so a host that was never started
        ' is not signalled.
        If File.Exists(Path.Combine(Folder, "lock")) Then Signal("TERM")
    End Sub
End Class
