' Stand-in web server for hosts that cannot be had here: the dealers' ping and post endpoints
' (Dealers.vb) and the SOAP services the program calls (Soap.vb). It listens on 127.0.0.1 at the
' port given as its first argument; every answer is computed from the request. The second and
' third arguments start the mail stand-in (Mail.vb): its port and the folder it writes to.
Imports System.Net
Imports System.IO

Public Module Server

    Public Sub Main(ByVal args() As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        If args.Length > 2 Then Mail.Listen(CInt(args(1)), args(2))
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Serve, context)
        Loop
    End Sub

    Private Sub Serve(ByVal state As Object)
        Dim context As HttpListenerContext = state
        Dim contentType As String = "text/xml; charset=utf-8"
        Dim status As Integer = 200
        Dim reply As String
        Try
            Dim body As String = New StreamReader(context.Request.InputStream, Text.Encoding.UTF8).ReadToEnd()
            If context.Request.Headers("SOAPAction") IsNot Nothing Then
                reply = Soap.Handle(context.Request, body, status)
            Else
                reply = Dealers.Handle(context.Request, body, status, contentType)
            End If
        Catch ex As Exception
            status = 500
            contentType = "text/plain"
            reply = ex.ToString()
        End Try
        Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(reply)
        context.Response.StatusCode = status
        If status = 401 Then context.Response.AddHeader("WWW-Authenticate", "Basic realm=""dealer""")
        context.Response.ContentType = contentType
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub
End Module
