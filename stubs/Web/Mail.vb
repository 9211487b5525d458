' Stand-in for the mail server: a plain SMTP receiver on 127.0.0.1 that writes each message it is
' given to a file in a folder (Mono's SmtpClient takes only the network host and port from
' system.net/mailSettings, so it needs a server to deliver to).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Module Mail

    Public Sub Listen(ByVal port As Integer, ByVal folder As String)
        Directory.CreateDirectory(folder)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim thread As New Threading.Thread(
            Sub()
                Do
                    Dim client As TcpClient = listener.AcceptTcpClient()
                    Threading.ThreadPool.QueueUserWorkItem(Sub() Receive(client, folder))
                Loop
            End Sub) With {.IsBackground = True}
        thread.Start()
    End Sub

    Private Sub Receive(ByVal client As TcpClient, ByVal folder As String)
        Using client
            Dim reader As New StreamReader(client.GetStream())
            Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
            Dim message As New Text.StringBuilder
            writer.WriteLine("220 localhost SMTP")
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                If verb = "QUIT" Then
                    writer.WriteLine("221 bye")
                    Exit Do
                ElseIf verb = "DATA" Then
                    writer.WriteLine("354 end with .")
                    line = reader.ReadLine()
                    Do Until line Is Nothing OrElse line = "."
                        message.AppendLine(If(line.StartsWith(".."), line.Substring(1), line))
                        line = reader.ReadLine()
                    Loop
                    File.WriteAllText(Path.Combine(folder, Guid.NewGuid().ToString("N") & ".eml"), message.ToString())
                    message.Clear()
                    writer.WriteLine("250 queued")
                Else
                    ' Any other command, an unknown one included, gets 250 ok here, whereas a
                    ' standard SMTP server answers an unrecognized command with 500.
                    message.Append(If(verb = "MAIL" OrElse verb = "RCPT", line & vbCrLf, ""))
                    writer.WriteLine("250 ok")
                End If
            Loop
        End Using
    End Sub
End Module
