' Stands in for SQL Server (database etradein) on this machine: a TCP server on 127.0.0.1 speaking the TDS
' that Mono's System.Data.SqlClient uses (PRELOGIN, LOGIN7, SQL batches, sp_executesql RPCs), running the
' statements on SQLite through SqlEngine.
' Usage: SqlServerStandIn.exe <port> <schema.sql> [more.sql ...]

Public Module Program
    Private Const PacketSize As Integer = 8000
    Private Engine As SqlEngine
    Private ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}     ' LCID 1033, code page 1252
    Private ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)

    Public Sub Main(args As String())
        Dim port = Integer.Parse(args(0))
        Dim db As New SqliteConnection("Data Source=:memory:")
        db.Open()
        Engine = New SqlEngine(db)
        For Each file In args.Skip(1)
            For Each batch In Regex.Split(IO.File.ReadAllText(file), "^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                Try
                    Engine.RunBatch(batch, Nothing, New List(Of QueryResult))
                Catch ex As Exception
                    Console.Error.WriteLine(file & ": " & ex.Message & vbLf & batch.Trim())
                    Environment.Exit(1)
                End Try
            Next
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using client
                Dim s = client.GetStream()
                Do
                    Dim type As Byte
                    Dim msg = ReadMessage(s, type)
                    If msg Is Nothing Then Exit Do
                    Select Case type
                        Case &H12 : Send(s, PreloginReply())
                        ' LOGIN7 is answered with success without reading the user name, password
                        ' or database in it, unlike SQL Server, which checks the login and can
                        ' refuse it.
                        Case &H10 : Send(s, LoginReply())
                        Case &H1
                            Dim skip = BitConverter.ToInt32(msg, 0)
                            Send(s, Run(Function() Encoding.Unicode.GetString(msg, skip, msg.Length - skip), Nothing))
                        Case &H3 : Send(s, Rpc(msg))
                        ' An attention is acknowledged at once with DONE status 0x20. Each batch
                        ' has already run to completion before the next message is read, so
                        ' nothing is cancelled.
                        Case &H6 : Send(s, Token(Sub(w) Done(w, &H20, 0, 0)))
                        Case Else : Send(s, Token(Sub(w) WriteResults(w, New List(Of QueryResult), "TDS request type " & type & " is not supported.")))
                    End Select
                Loop
            End Using
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("connection: " & ex.ToString())
        End Try
    End Sub

    ' ---- packets

    Private Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim body As New MemoryStream
        Do
            Dim header = ReadExact(s, 8)
            If header Is Nothing Then Return Nothing
            If body.Length = 0 Then type = header(0)
            Dim data = ReadExact(s, (CInt(header(2)) << 8 Or header(3)) - 8)
            If data Is Nothing Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadExact(s As Stream, n As Integer) As Byte()
        Dim buf(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim k = s.Read(buf, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return buf
    End Function

    Private Sub Send(s As Stream, payload As Byte())
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(PacketSize - 8, payload.Length - pos)
            Dim last = pos + n >= payload.Length
            Dim packet(n + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, 1, 0)
            packet(2) = CByte((n + 8) >> 8)
            packet(3) = CByte((n + 8) And &HFF)
            packet(6) = CByte(id And &HFF)
            Buffer.BlockCopy(payload, pos, packet, 8, n)
            s.Write(packet, 0, packet.Length)
            pos += n
            id += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Function Token(write As Action(Of BinaryWriter)) As Byte()
        Dim ms As New MemoryStream
        Using w As New BinaryWriter(ms)
            write(w)
        End Using
        Return ms.ToArray()
    End Function

    ' ---- login

    Private Function PreloginReply() As Byte()
        ' VERSION 15.0.2000, ENCRYPTION not supported, INSTOPT 0, THREADID empty, MARS off.
        Dim options = {New Byte() {0, 15, 0, 7, &HD0, 0, 0}, New Byte() {1, 2}, New Byte() {2, 0}, New Byte() {3}, New Byte() {4, 0}}
        Return Token(Sub(w)
                         Dim offset = options.Length * 5 + 1
                         For Each o In options
                             w.Write(o(0))
                             w.Write(CByte(offset >> 8)) : w.Write(CByte(offset And &HFF))
                             w.Write(CByte(0)) : w.Write(CByte(o.Length - 1))
                             offset += o.Length - 1
                         Next
                         w.Write(CByte(&HFF))
                         For Each o In options
                             w.Write(o, 1, o.Length - 1)
                         Next
                     End Sub)
    End Function

    Private Function LoginReply() As Byte()
        Return Token(Sub(w)
                         Dim size = PacketSize.ToString(), old = "4096"
                         ' The packet-size change always reports 8000, whatever size the client
                         ' asked for.
                         w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 2 * (size.Length + old.Length)))
                         w.Write(CByte(4)) : BVarChar(w, size) : BVarChar(w, old)
                         ' The SQL collation (the client needs it to send string parameters).
                         w.Write(CByte(&HE3)) : w.Write(CUShort(8)) : w.Write(CByte(7))
                         w.Write(CByte(5)) : w.Write(Collation) : w.Write(CByte(0))
                         Dim name = "Microsoft SQL Server"
                         w.Write(CByte(&HAD)) : w.Write(CUShort(10 + 2 * name.Length))
                         w.Write(CByte(1)) : w.Write(New Byte() {&H74, 0, 0, 4})
                         BVarChar(w, name) : w.Write(New Byte() {15, 0, 7, &HD0})
                         Done(w, 0, 0, 0)
                     End Sub)
    End Function

    ' ---- requests

    Private Function Run(getSql As Func(Of String), params As Dictionary(Of String, Object)) As Byte()
        Dim results As New List(Of QueryResult)
        Dim err As String = Nothing
        Try
            Engine.RunBatch(getSql(), params, results)
        Catch ex As Exception
            err = ex.Message
        End Try
        Return Token(Sub(w) WriteResults(w, results, err))
    End Function

    ' An RPC of sp_executesql: @stmt, @params, then the parameters by name.
    Private Function Rpc(msg As Byte()) As Byte()
        Dim sql As String = Nothing
        Dim params As New Dictionary(Of String, Object)
        Return Run(Function()
                       Dim r As New BinaryReader(New MemoryStream(msg), Encoding.Unicode)
                       r.BaseStream.Position = r.ReadInt32()
                       Dim nameLen = r.ReadUInt16()
                       ' ProcID 10 is the TDS special id of sp_executesql. Every other procedure,
                       ' by id or by name, is refused, unlike SQL Server, which runs any procedure
                       ' called by RPC.
                       Dim proc = If(nameLen = &HFFFF, If(r.ReadUInt16() = 10, "sp_executesql", "?"), Ucs2(r, nameLen))
                       If Not proc.ToLowerInvariant().EndsWith("sp_executesql") Then Throw New NotSupportedException("Only sp_executesql RPCs are supported, not " & proc & ".")
                       r.ReadUInt16()
                       Dim index = 0
                       While r.BaseStream.Position < r.BaseStream.Length
                           Dim name = Ucs2(r, r.ReadByte())
                           ' The parameter status byte is skipped, so OUTPUT parameters never come
                           ' back to the client, unlike SQL Server, which returns their values.
                           r.ReadByte()
                           Dim value = ReadParam(r)
                           If index = 0 Then
                               sql = CStr(value)
                           ElseIf index > 1 Then
                               ' Index 1 is the @params declaration text, which is ignored; values
                               ' keep the type they arrived with instead of the declared one.
                               params(If(name.StartsWith("@"), "", "@") & name.ToLowerInvariant()) = value
                           End If
                           index += 1
                       End While
                       Return sql
                   End Function, params)
    End Function

    Private Function Ucs2(r As BinaryReader, chars As Integer) As String
        Return Encoding.Unicode.GetString(r.ReadBytes(chars * 2))
    End Function

    ' TYPE_INFO and value of one RPC parameter.
    Private Function ReadParam(r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H26, &H68, &H6D, &H6E, &H6F   ' INTN BITN FLTN MONEYN DATETIMN
                r.ReadByte()
                Dim n = r.ReadByte()
                Return If(n = 0, DBNull.Value, Fixed(r, t, n))
            Case &H30 : Return Fixed(r, &H26, 1)   ' TINYINT
            Case &H34 : Return Fixed(r, &H26, 2)   ' SMALLINT
            Case &H38 : Return Fixed(r, &H26, 4)   ' INT
            Case &H7F : Return Fixed(r, &H26, 8)   ' BIGINT
            Case &H32 : Return Fixed(r, &H68, 1)   ' BIT
            Case &H3E : Return Fixed(r, &H6D, 8)   ' FLOAT
            Case &H3D : Return Fixed(r, &H6F, 8)   ' DATETIME
            Case &H6A, &H6C                       ' DECIMALN NUMERICN
                r.ReadByte() : r.ReadByte()
                Dim scale = r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim positive = r.ReadByte() = 1
                Dim mag(15) As Byte
                Array.Copy(r.ReadBytes(n - 1), mag, n - 1)
                Return CDbl(New Decimal(BitConverter.ToInt32(mag, 0), BitConverter.ToInt32(mag, 4), BitConverter.ToInt32(mag, 8), Not positive, scale))
            Case &H2A                             ' DATETIME2N
                Dim scale = r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim time As Long = 0
                Dim tb = r.ReadBytes(n - 3)
                For i = tb.Length - 1 To 0 Step -1
                    time = time << 8 Or tb(i)
                Next
                Dim db = r.ReadBytes(3)
                Dim days = db(0) Or CInt(db(1)) << 8 Or CInt(db(2)) << 16
                Return New DateTime(1, 1, 1).AddDays(days).AddTicks(time * CLng(10 ^ (7 - scale)))
            Case &HE7, &HEF, &HA7, &HAF           ' NVARCHAR NCHAR VARCHAR CHAR
                Dim max = r.ReadUInt16()
                r.ReadBytes(5)
                Dim enc = If(t = &HE7 OrElse t = &HEF, Encoding.Unicode, Ansi)
                If max = &HFFFF Then              ' (MAX): PLP chunks
                    If r.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
                    Dim ms As New MemoryStream
                    Do
                        Dim chunk = r.ReadInt32()
                        If chunk = 0 Then Exit Do
                        ms.Write(r.ReadBytes(chunk), 0, chunk)
                    Loop
                    Return enc.GetString(ms.ToArray())
                End If
                Dim len = r.ReadUInt16()
                Return If(len = &HFFFF, DBNull.Value, enc.GetString(r.ReadBytes(len)))
            Case &H63, &H23                       ' NTEXT TEXT
                r.ReadInt32()
                r.ReadBytes(5)
                Dim len = r.ReadInt32()
                If len = -1 Then Return DBNull.Value
                Return If(t = &H63, Encoding.Unicode, Ansi).GetString(r.ReadBytes(len))
        End Select
        ' Types without a case here, such as uniqueidentifier, binary, date and time, are refused,
        ' although SQL Server accepts them.
        Throw New NotSupportedException("Parameter type 0x" & Hex(t) & " is not supported.")
    End Function

    Private Function Fixed(r As BinaryReader, kind As Byte, n As Integer) As Object
        Select Case kind
            Case &H26
                Select Case n
                    Case 1 : Return CLng(r.ReadByte())
                    Case 2 : Return CLng(r.ReadInt16())
                    Case 4 : Return CLng(r.ReadInt32())
                    Case Else : Return r.ReadInt64()
                End Select
            Case &H68 : Return r.ReadByte() <> 0
            Case &H6D : Return If(n = 4, CDbl(r.ReadSingle()), r.ReadDouble())
            Case &H6E
                If n = 4 Then Return r.ReadInt32() / 10000.0
                Dim hi As Long = r.ReadInt32()
                Return CDbl((hi << 32 Or r.ReadUInt32()) / 10000D)
            Case Else                            ' DATETIMN
                Dim base = New DateTime(1900, 1, 1)
                If n = 4 Then Return base.AddDays(r.ReadUInt16()).AddMinutes(r.ReadUInt16())
                Return base.AddDays(r.ReadInt32()).AddMilliseconds(Math.Round(r.ReadUInt32() * 10 / 3.0))
        End Select
    End Function

    ' ---- replies

    Private Sub BVarChar(w As BinaryWriter, s As String)
        If s.Length > 128 Then s = s.Substring(0, 128)
        w.Write(CByte(s.Length))
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub Done(w As BinaryWriter, status As Integer, command As Integer, count As Long)
        w.Write(CByte(&HFD)) : w.Write(CUShort(status)) : w.Write(CUShort(command)) : w.Write(count)
    End Sub

    ' Result sets with DONE each; only the last non-query carries its row count. Then the error, if any.
    Private Sub WriteResults(w As BinaryWriter, results As List(Of QueryResult), err As String)
        ' SQL Server marks a row count on every statement's DONE unless NOCOUNT is on, whereas
        ' here only the last non-query gets one.
        Dim lastNonQuery = results.FindLastIndex(Function(x) x.Columns Is Nothing)
        For i = 0 To results.Count - 1
            Dim more = If(i < results.Count - 1 OrElse err IsNot Nothing, 1, 0)
            Dim res = results(i)
            If res.Columns Is Nothing Then
                Done(w, more Or If(i = lastNonQuery, &H10, 0), &HC5, res.Count)
            Else
                WriteResultSet(w, res)
                Done(w, more Or &H10, &HC1, res.Count)
            End If
        Next
        If err IsNot Nothing Then
            Dim server = "127.0.0.1"
            w.Write(CByte(&HAA)) : w.Write(CUShort(4 + 1 + 1 + 2 + 2 * err.Length + 1 + 2 * server.Length + 1 + 4))
            ' Every error goes out as number 50000, state 1, severity 16, unlike SQL Server, which
            ' sends the real error number. Client code testing SqlException.Number therefore
            ' always sees 50000.
            w.Write(50000) : w.Write(CByte(1)) : w.Write(CByte(16))
            w.Write(CUShort(err.Length)) : w.Write(Encoding.Unicode.GetBytes(err))
            BVarChar(w, server) : BVarChar(w, "")
            w.Write(1)
            Done(w, 2, 0, 0)
        ElseIf results.Count = 0 Then
            Done(w, 0, 0, 0)
        End If
    End Sub

    ' Column types come from the values: i4, i8, f (FLTN 8), b (BITN), d (DATETIMN), s / smax (NVARCHAR).
    ' SQLite gives 64-bit integers for int identities and counts; they go out as int unless declared bigint.
    Private Function ColumnKind(rows As List(Of Object()), k As Integer, bigint As Boolean) As String
        Dim kind = ""
        For Each row In rows
            Dim v = row(k)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            Dim vk = "s"
            If TypeOf v Is Int32 OrElse TypeOf v Is Int16 OrElse TypeOf v Is Byte Then
                vk = "i4"
            ElseIf TypeOf v Is Int64 Then
                vk = If(bigint OrElse CLng(v) < Int32.MinValue OrElse CLng(v) > Int32.MaxValue, "i8", "i4")
            ElseIf TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
                vk = "f"
            ElseIf TypeOf v Is Boolean Then
                vk = "b"
            ElseIf TypeOf v Is DateTime Then
                vk = "d"
            End If
            If kind = "" OrElse kind = vk Then
                kind = vk
            ElseIf "i4 i8".Contains(kind) AndAlso "i4 i8".Contains(vk) Then
                kind = "i8"
            ElseIf "i4 i8 f".Contains(kind) AndAlso "i4 i8 f".Contains(vk) Then
                kind = "f"
            Else
                kind = "s"
            End If
        Next
        If kind = "" OrElse kind = "s" Then
            kind = If(rows.Any(Function(row) Not TypeOf row(k) Is DBNull AndAlso Convert.ToString(row(k), CultureInfo.InvariantCulture).Length > 4000), "smax", "s")
        End If
        Return kind
    End Function

    Private Sub WriteResultSet(w As BinaryWriter, res As QueryResult)
        Dim kinds = Enumerable.Range(0, res.Columns.Length).Select(Function(k) ColumnKind(res.Rows, k, res.Bigint(k))).ToArray()
        w.Write(CByte(&H81)) : w.Write(CUShort(res.Columns.Length))
        For k = 0 To res.Columns.Length - 1
            w.Write(0) : w.Write(CUShort(1))
            Select Case kinds(k)
                Case "i4" : w.Write(New Byte() {&H26, 4})
                Case "i8" : w.Write(New Byte() {&H26, 8})
                Case "f" : w.Write(New Byte() {&H6D, 8})
                Case "b" : w.Write(New Byte() {&H68, 1})
                Case "d" : w.Write(New Byte() {&H6F, 8})
                Case "s" : w.Write(New Byte() {&HE7, &H40, &H1F}) : w.Write(Collation)
                Case Else : w.Write(New Byte() {&HE7, &HFF, &HFF}) : w.Write(Collation)
            End Select
            BVarChar(w, If(res.Columns(k), ""))
        Next
        For Each row In res.Rows
            w.Write(CByte(&HD1))
            For k = 0 To row.Length - 1
                WriteValue(w, kinds(k), row(k))
            Next
        Next
    End Sub

    Private Sub WriteValue(w As BinaryWriter, kind As String, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case kind
            Case "s"
                If isNull Then w.Write(&HFFFFUS) : Return
                Dim b = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
                w.Write(CUShort(b.Length)) : w.Write(b)
            Case "smax"
                If isNull Then w.Write(UInt64.MaxValue) : Return
                Dim b = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
                w.Write(CULng(b.Length))
                If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                w.Write(0)
            Case Else
                If isNull Then w.Write(CByte(0)) : Return
                Select Case kind
                    Case "i4" : w.Write(CByte(4)) : w.Write(Convert.ToInt32(v))
                    Case "i8" : w.Write(CByte(8)) : w.Write(Convert.ToInt64(v))
                    Case "f" : w.Write(CByte(8)) : w.Write(Convert.ToDouble(v))
                    Case "b" : w.Write(CByte(1)) : w.Write(CByte(If(CBool(v), 1, 0)))
                    Case "d"
                        Dim d = CDate(v)
                        Dim ticks = Math.Min(25919999L, CLng(Math.Round(d.TimeOfDay.Ticks / 10000.0 * 0.3)))
                        w.Write(CByte(8)) : w.Write(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)) : w.Write(CUInt(ticks))
                End Select
        End Select
    End Sub
End Module
