' Stands in for SQL Server (database etradein): translates the little T-SQL the project uses to SQLite
' and runs it on one shared in-memory SQLite database.

' One result of a batch: a result set (Columns set) or a non-query (Columns Nothing, Count rows changed).
Public Class QueryResult
    Public Columns As String()
    Public Bigint As Boolean()          ' column declared bigint (other integers fitting 32 bits go out as int)
    Public Rows As New List(Of Object())
    Public Count As Long
End Class

Public Class StoredProc
    Public Name As String
    Public Params As New List(Of String)      ' "@name", lower case
    Public Types As New List(Of String)
    Public Defaults As New List(Of Object)
    Public Body As String
End Class

Public Class SqlEngine
    Private Const Ident As String = "(?:\[[^\]]+\]|[A-Za-z_#][\w$#]*)"
    Private Const Opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Private ReadOnly Db As SqliteConnection
    Private ReadOnly Synonyms As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Procs As New Dictionary(Of String, StoredProc)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(db As SqliteConnection)
        Me.Db = db
    End Sub

    ' Runs one batch; params holds "@name" (lower case) -> value, or Nothing. Results are added in order;
    ' an error is thrown after the results produced before it.
    Public Sub RunBatch(sql As String, params As Dictionary(Of String, Object), results As List(Of QueryResult))
        ' All clients share this one SQLite connection, and each batch holds the lock until it
        ' finishes, so batches from different connections never overlap, unlike SQL Server, which
        ' runs sessions concurrently.
        SyncLock Db
            Dim lits As New List(Of String)
            Dim t = Common(Mask(sql, lits))
            Dim m = Regex.Match(t, "^\s*CREATE\s+PROC(?:EDURE)?\s+(" & Ident & ")(.*?)\bAS\b(.*)$", Opts)
            If m.Success Then
                DefineProc(m, lits)
                Return
            End If
            For Each s In SplitStatements(t)
                RunStatement(s, lits, If(params, New Dictionary(Of String, Object)), results)
            Next
        End SyncLock
    End Sub

    ' ---- masking: comments dropped, each string literal replaced by \x01 index \x02 (N prefix dropped)

    Private Shared Function Mask(sql As String, lits As List(Of String)) As String
        Dim sb As New StringBuilder
        Dim i = 0
        While i < sql.Length
            Dim c = sql(i)
            If c = "'"c Then
                Dim j = i + 1
                While j < sql.Length
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then
                            j += 2
                            Continue While
                        End If
                        Exit While
                    End If
                    j += 1
                End While
                Dim n = sb.Length
                If n > 0 AndAlso (sb(n - 1) = "N"c OrElse sb(n - 1) = "n"c) AndAlso (n = 1 OrElse Not IsWordChar(sb(n - 2))) Then sb.Length = n - 1
                sb.Append(ChrW(1)).Append(lits.Count).Append(ChrW(2))
                lits.Add(sql.Substring(i, Math.Min(j + 1, sql.Length) - i))
                i = j + 1
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                While i < sql.Length AndAlso sql(i) <> vbLf
                    i += 1
                End While
            ElseIf c = "/"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2)
                i = If(e < 0, sql.Length, e + 2)
                sb.Append(" "c)
            ElseIf c = "["c Then
                Dim e = sql.IndexOf("]"c, i)
                If e < 0 Then e = sql.Length - 1
                sb.Append(sql, i, e - i + 1)
                i = e + 1
            Else
                sb.Append(c)
                i += 1
            End If
        End While
        Return sb.ToString()
    End Function

    Private Shared Function Unmask(text As String, lits As List(Of String)) As String
        Return Regex.Replace(text, "\x01(\d+)\x02", Function(m) lits(CInt(m.Groups(1).Value)))
    End Function

    Private Shared Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = "$"c
    End Function

    Private Shared Function Unbracket(name As String) As String
        Return name.Trim("["c, "]"c)
    End Function

    ' Table hints, database/schema prefixes; variable names to lower case.
    Private Shared Function Common(t As String) As String
        t = Regex.Replace(t, "(?:\bWITH\s*)?\(\s*(?:NOLOCK|UPDLOCK)\s*\)", " ", Opts)
        t = Regex.Replace(t, "(?<![\w\]])(?:\[?etradein\]?\.)?\[?dbo\]?\.", "", Opts)
        Return Regex.Replace(t, "@\w+", Function(m) m.Value.ToLowerInvariant())
    End Function

    ' ---- splitting (depth-aware; brackets skipped)

    Private Shared Function SkipBracket(t As String, i As Integer) As Integer
        If t(i) <> "["c Then Return i
        Dim e = t.IndexOf("]"c, i)
        Return If(e < 0, t.Length - 1, e)
    End Function

    Private Shared Function SplitTop(t As String, sep As Char) As List(Of String)
        Dim parts As New List(Of String)
        Dim depth = 0, start = 0, i = 0
        While i < t.Length
            i = SkipBracket(t, i)
            Dim c = t(i)
            If c = "("c Then
                depth += 1
            ElseIf c = ")"c Then
                depth -= 1
            ElseIf c = sep AndAlso depth = 0 Then
                parts.Add(t.Substring(start, i - start))
                start = i + 1
            End If
            i += 1
        End While
        parts.Add(t.Substring(start))
        Return parts
    End Function

    ' Statements end at ';' or where a line starts with a new statement's keyword.
    Private Shared Function SplitStatements(t As String) As List(Of String)
        Dim parts As New List(Of String)
        Dim depth = 0, start = 0, i = 0
        Dim lineStart = True
        While i < t.Length
            Dim c = t(i)
            If c = "("c Then
                depth += 1
            ElseIf c = ")"c Then
                depth -= 1
            ElseIf c = ";"c AndAlso depth = 0 Then
                parts.Add(t.Substring(start, i - start))
                start = i + 1
            ElseIf lineStart AndAlso depth = 0 AndAlso Char.IsLetter(c) Then
                Dim k = Regex.Match(t.Substring(i), "^(SELECT|INSERT|UPDATE|DELETE|CREATE|EXEC|EXECUTE)\b", RegexOptions.IgnoreCase)
                Dim prev = t.Substring(start, i - start).Trim()
                If k.Success AndAlso prev <> "" AndAlso Not Regex.IsMatch(prev, "(\bUNION(\s+ALL)?|\bAS)$", Opts) AndAlso
                   Not (k.Value.ToUpperInvariant() = "SELECT" AndAlso Regex.IsMatch(prev, "^INSERT\b", Opts) AndAlso Not Regex.IsMatch(prev, "\bVALUES\b", Opts)) Then
                    parts.Add(t.Substring(start, i - start))
                    start = i
                End If
            End If
            i = SkipBracket(t, i)
            If t(i) = vbLf Then
                lineStart = True
            ElseIf Not Char.IsWhiteSpace(t(i)) Then
                lineStart = False
            End If
            i += 1
        End While
        parts.Add(t.Substring(start))
        Return parts
    End Function

    ' ---- statements

    Private Sub RunStatement(s As String, lits As List(Of String), params As Dictionary(Of String, Object), results As List(Of QueryResult))
        s = s.Trim()
        If s = "" Then Return
        Dim m = Regex.Match(s, "^CREATE\s+SYNONYM\s+(" & Ident & ")\s+FOR\s+(" & Ident & ")$", Opts)
        If m.Success Then
            Synonyms(Unbracket(m.Groups(1).Value)) = Unbracket(m.Groups(2).Value)
            Return
        End If
        For Each kv In Synonyms
            s = Regex.Replace(s, "(?<![\w@#$.])" & Regex.Escape(kv.Key) & "(?![\w$#])", kv.Value, RegexOptions.IgnoreCase)
        Next
        ' Any SET option turned ON or OFF is dropped without effect, unlike SQL Server; for
        ' example, SET NOCOUNT ON there suppresses the row-count messages.
        If Regex.IsMatch(s, "^SET\s+\w+\s+(ON|OFF)$", Opts) Then Return
        m = Regex.Match(s, "^(EXEC(?:UTE)?\s+)?(" & Ident & ")(?:\s+(.*))?$", Opts)
        If m.Success Then
            Dim name = Unbracket(m.Groups(2).Value)
            If Procs.ContainsKey(name) Then
                CallProc(Procs(name), m.Groups(3).Value, lits, params, results)
                Return
            End If
            If m.Groups(1).Success Then Throw New Exception("Could not find stored procedure '" & name & "'.")
        End If
        Execute(Translate(s), lits, params, results)
    End Sub

    Private Sub DefineProc(m As Match, lits As List(Of String))
        Dim p As New StoredProc With {.Name = Unbracket(m.Groups(1).Value)}
        Dim list = m.Groups(2).Value.Trim()
        If list.StartsWith("(") AndAlso list.EndsWith(")") Then list = list.Substring(1, list.Length - 2)
        If list.Trim() <> "" Then
            For Each item In SplitTop(list, ","c)
                Dim pm = Regex.Match(item.Trim(), "^(@\w+)\s+(.*?)(?:\s*=\s*(.*?))?(?:\s+OUT(?:PUT)?)?$", Opts)
                If Not pm.Success Then Throw New Exception("Incorrect syntax near '" & item.Trim() & "'.")
                p.Params.Add(pm.Groups(1).Value)
                p.Types.Add(pm.Groups(2).Value)
                p.Defaults.Add(If(pm.Groups(3).Success, ParseValue(pm.Groups(3).Value, lits, Nothing), DBNull.Value))
            Next
        End If
        Dim body = m.Groups(3).Value
        Dim bm = Regex.Match(body, "^\s*BEGIN\b(.*)\bEND\s*;?\s*$", Opts)
        If bm.Success Then body = bm.Groups(1).Value
        p.Body = Unmask(body, lits)
        Procs(p.Name) = p
    End Sub

    Private Sub CallProc(p As StoredProc, argText As String, lits As List(Of String), callerParams As Dictionary(Of String, Object), results As List(Of QueryResult))
        Dim given As New Dictionary(Of String, Object)
        If argText.Trim() <> "" Then
            Dim pos = 0
            For Each a In SplitTop(argText, ","c)
                Dim key As String, valueText As String
                Dim nm = Regex.Match(a.Trim(), "^(@\w+)\s*=\s*(.*)$", Opts)
                If nm.Success Then
                    key = nm.Groups(1).Value
                    valueText = nm.Groups(2).Value
                Else
                    If pos >= p.Params.Count Then Throw New Exception("Procedure or function " & p.Name & " has too many arguments specified.")
                    key = p.Params(pos)
                    valueText = a
                    pos += 1
                End If
                Dim v = ParseValue(valueText, lits, callerParams)
                If v IsNot Nothing Then given(key) = v
            Next
        End If
        Dim bound As New Dictionary(Of String, Object)
        For i = 0 To p.Params.Count - 1
            bound(p.Params(i)) = Coerce(If(given.ContainsKey(p.Params(i)), given(p.Params(i)), p.Defaults(i)), p.Types(i))
        Next
        RunBatch(p.Body, bound, results)
    End Sub

    ' A literal argument: string, NULL, number, a variable of the caller; DEFAULT gives Nothing.
    Private Shared Function ParseValue(text As String, lits As List(Of String), params As Dictionary(Of String, Object)) As Object
        text = text.Trim()
        Dim m = Regex.Match(text, "^\x01(\d+)\x02$")
        If m.Success Then
            Dim lit = lits(CInt(m.Groups(1).Value))
            Return lit.Substring(1, Math.Max(0, lit.Length - 2)).Replace("''", "'")
        End If
        If String.Equals(text, "NULL", StringComparison.OrdinalIgnoreCase) Then Return DBNull.Value
        If String.Equals(text, "DEFAULT", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        If text.StartsWith("@") Then
            If params IsNot Nothing AndAlso params.ContainsKey(text) Then Return params(text)
            Throw New Exception("Must declare the scalar variable """ & text & """.")
        End If
        Dim l As Long, d As Double
        If Long.TryParse(text, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, l) Then Return l
        If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        Throw New Exception("Incorrect syntax near '" & text & "'.")
    End Function

    ' Converts an argument to the declared type of the parameter, as SQL Server does.
    Private Shared Function Coerce(v As Object, type As String) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Dim l As Long, d As Double
        Dim s = Convert.ToString(v, CultureInfo.InvariantCulture)
        ' Only the type name before any '(' is used, so lengths are not applied. An nvarchar(3)
        ' parameter given 'abcdef' keeps it whole here, where SQL Server truncates it to 'abc'. A
        ' bit parameter given 5 stays 5 instead of becoming 1. A value that does not convert, such
        ' as 'x' for an int, passes through unchanged instead of raising a conversion error.
        Select Case Regex.Replace(type, "\s*\(.*$", "", Opts).ToLowerInvariant()
            Case "int", "bigint", "smallint", "tinyint", "bit"
                If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
                If Long.TryParse(s, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, l) Then Return l
            Case "float", "real", "decimal", "numeric", "money"
                ' decimal, numeric and money arguments become Double, so digits beyond about 15
                ' significant places are lost, unlike SQL Server's exact decimal types.
                If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
            Case "char", "varchar", "nchar", "nvarchar", "text", "ntext"
                If Not TypeOf v Is DateTime Then Return s
        End Select
        Return v
    End Function

    ' ---- translation of one statement (masked text in, masked text out)

    Private Shared ReadOnly DateUnits As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"year", "years"}, {"yy", "years"}, {"yyyy", "years"}, {"month", "months"}, {"mm", "months"}, {"m", "months"},
        {"day", "days"}, {"dd", "days"}, {"d", "days"}, {"hour", "hours"}, {"hh", "hours"},
        {"minute", "minutes"}, {"mi", "minutes"}, {"n", "minutes"}, {"second", "seconds"}, {"ss", "seconds"}, {"s", "seconds"}}

    Private Shared Function Translate(s As String) As String
        ' GETDATE becomes SQLite's local datetime text, which has whole seconds only, unlike SQL
        ' Server's GETDATE, which carries fractions of a second.
        s = Regex.Replace(s, "(\bDEFAULT\s+)?\bGETDATE\s*\(\s*\)", Function(m) If(m.Groups(1).Success, m.Groups(1).Value & "(datetime('now','localtime'))", "datetime('now','localtime')"), Opts)
        s = Regex.Replace(s, "\bISNULL\s*\(", "IFNULL(", Opts)
        ' SQLite LENGTH counts trailing spaces, unlike SQL Server LEN, which ignores them: LEN('ab
        ' ') is 2 there, but the translated call gives 4 here.
        s = Regex.Replace(s, "\bLEN\s*\(", "LENGTH(", Opts)
        s = ReplaceCalls(s, "DATEADD", AddressOf DateAdd)
        s = ReplaceCalls(s, "DATEDIFF", AddressOf DateDiff)
        s = Regex.Replace(s, "\b\w+\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(?:\s+(?:NOT\s+NULL|PRIMARY\s+KEY|(?:NON)?CLUSTERED))*", "INTEGER PRIMARY KEY AUTOINCREMENT", Opts)
        s = Regex.Replace(s, "\b(?:NON)?CLUSTERED\b", "", Opts)
        s = Regex.Replace(s, "\bn?varchar\s*\(\s*max\s*\)", "text", Opts)
        s = MoveTop(s)
        Return AliasSelectItems(s)
    End Function

    Private Shared Function DateAdd(a As List(Of String)) As String
        ' Month and year steps use SQLite modifiers, which roll an overflowing day into the next
        ' month. Adding 1 month to 2021-01-31 gives 2021-03-03 here, where SQL Server's DATEADD
        ' gives 2021-02-28. A unit missing from DateUnits, such as week, quarter or millisecond,
        ' throws KeyNotFoundException, although SQL Server accepts those units.
        Return "datetime(" & a(2) & ", CAST((" & a(1) & ") AS INTEGER) || ' " & DateUnits(a(0).Trim()) & "')"
    End Function

    ' Counts unit boundaries crossed between a and b, as DATEDIFF does.
    Private Shared Function DateDiff(a As List(Of String)) As String
        Dim x = a(1), y = a(2)
        ' As in DateAdd, a unit such as week, quarter or millisecond is not in DateUnits and
        ' throws here, although SQL Server's DATEDIFF accepts it.
        Select Case DateUnits(a(0).Trim())
            Case "years" : Return "(strftime('%Y', " & y & ") - strftime('%Y', " & x & "))"
            Case "months" : Return "((strftime('%Y', " & y & ") - strftime('%Y', " & x & ")) * 12 + strftime('%m', " & y & ") - strftime('%m', " & x & "))"
            Case "days" : Return "CAST(julianday(date(" & y & ")) - julianday(date(" & x & ")) AS INTEGER)"
        End Select
        Dim f = "%Y-%m-%d %H:00:00", k = "24"
        If DateUnits(a(0).Trim()) = "minutes" Then f = "%Y-%m-%d %H:%M:00" : k = "1440"
        If DateUnits(a(0).Trim()) = "seconds" Then f = "%Y-%m-%d %H:%M:%S" : k = "86400"
        Return "CAST(round((julianday(strftime('" & f & "', " & y & ")) - julianday(strftime('" & f & "', " & x & "))) * " & k & ") AS INTEGER)"
    End Function

    Private Shared Function ReplaceCalls(s As String, name As String, make As Func(Of List(Of String), String)) As String
        Dim re As New Regex("\b" & name & "\s*\(", Opts)
        Dim m = re.Match(s)
        While m.Success
            Dim close = MatchingParen(s, m.Index + m.Length - 1)
            Dim args = SplitTop(s.Substring(m.Index + m.Length, close - m.Index - m.Length), ","c)
            s = s.Substring(0, m.Index) & make(args) & s.Substring(close + 1)
            m = re.Match(s, m.Index)
        End While
        Return s
    End Function

    Private Shared Function MatchingParen(s As String, open As Integer) As Integer
        Dim depth = 0
        For i = open To s.Length - 1
            i = SkipBracket(s, i)
            If s(i) = "("c Then depth += 1
            If s(i) = ")"c Then
                depth -= 1
                If depth = 0 Then Return i
            End If
        Next
        Throw New Exception("Incorrect syntax: missing ')'.")
    End Function

    ' Where the current query ends: end of text or the ')' closing the enclosing subquery.
    Private Shared Function QueryEnd(s As String, from As Integer) As Integer
        Dim depth = 0, i = from
        While i < s.Length
            i = SkipBracket(s, i)
            If s(i) = "("c Then depth += 1
            If s(i) = ")"c Then
                depth -= 1
                If depth < 0 Then Return i
            End If
            i += 1
        End While
        Return s.Length
    End Function

    ' SELECT TOP n ... -> SELECT ... LIMIT n
    Private Shared Function MoveTop(s As String) As String
        ' Only a literal digit count is moved to LIMIT. Forms that SQL Server accepts, such as TOP
        ' (@n), TOP n PERCENT and WITH TIES, are not translated.
        Dim re As New Regex("\bSELECT(\s+DISTINCT)?\s+TOP\s*\(?\s*(\d+)\s*\)?", Opts)
        Dim m = re.Match(s)
        While m.Success
            Dim head = "SELECT" & m.Groups(1).Value & " "
            s = s.Substring(0, m.Index) & head & s.Substring(m.Index + m.Length)
            Dim e = QueryEnd(s, m.Index + head.Length)
            s = s.Substring(0, e).TrimEnd() & " LIMIT " & m.Groups(2).Value & s.Substring(e)
            m = re.Match(s)
        End While
        Return s
    End Function

    ' Select items "name = expression" -> "expression AS name".
    Private Shared Function AliasSelectItems(s As String) As String
        Dim starts = Regex.Matches(s, "\bSELECT\b", Opts).Cast(Of Match)().Select(Function(x) x.Index).Reverse().ToList()
        Dim stopWord As New Regex("\G(FROM|WHERE|GROUP|ORDER|UNION|HAVING|LIMIT|EXCEPT|INTERSECT|INTO)\b", RegexOptions.IgnoreCase)
        For Each p In starts
            Dim listStart = p + 6
            Dim dm = Regex.Match(s.Substring(listStart), "^\s+(DISTINCT|ALL)\b", Opts)
            If dm.Success Then listStart += dm.Length
            Dim depth = 0, i = listStart
            While i < s.Length
                i = SkipBracket(s, i)
                Dim c = s(i)
                If c = "("c Then depth += 1
                If c = ")"c Then
                    depth -= 1
                    If depth < 0 Then Exit While
                End If
                If depth = 0 AndAlso Not IsWordChar(s(i - 1)) AndAlso stopWord.IsMatch(s, i) Then Exit While
                i += 1
            End While
            Dim items = SplitTop(s.Substring(listStart, i - listStart), ","c)
            Dim changed = False
            For k = 0 To items.Count - 1
                Dim im = Regex.Match(items(k), "^(\s*)(\[[^\]]+\]|[A-Za-z_]\w*|\x01\d+\x02)\s*=\s*(.*?)(\s*)$", Opts)
                If im.Success Then
                    items(k) = im.Groups(1).Value & im.Groups(3).Value & " AS " & im.Groups(2).Value & im.Groups(4).Value
                    changed = True
                End If
            Next
            If changed Then s = s.Substring(0, listStart) & String.Join(",", items) & s.Substring(i)
        Next
        Return s
    End Function

    ' ---- execution on SQLite

    Private Sub Execute(masked As String, lits As List(Of String), params As Dictionary(Of String, Object), results As List(Of QueryResult))
        Using cmd As New SqliteCommand(Unmask(masked, lits), Db)
            For Each name In Regex.Matches(masked, "(?<![\w@])@\w+").Cast(Of Match)().Select(Function(x) x.Value).Distinct()
                If Not params.ContainsKey(name) Then Throw New Exception("Must declare the scalar variable """ & name & """.")
                cmd.Parameters.Add(New SqliteParameter(name, ToSqlite(params(name))))
            Next
            Using r = cmd.ExecuteReader()
                Dim res As New QueryResult
                If r.FieldCount = 0 Then
                    res.Count = Math.Max(0, r.RecordsAffected)
                Else
                    res.Columns = Enumerable.Range(0, r.FieldCount).Select(Function(k) r.GetName(k)).ToArray()
                    res.Bigint = Enumerable.Range(0, r.FieldCount).Select(Function(k) String.Equals(r.GetDataTypeName(k), "bigint", StringComparison.OrdinalIgnoreCase)).ToArray()
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        For k = 0 To r.FieldCount - 1
                            row(k) = ReadValue(r, k)
                        Next
                        res.Rows.Add(row)
                    End While
                    res.Count = res.Rows.Count
                End If
                results.Add(res)
            End Using
        End Using
    End Sub

    ' A text value in a DATETIME or BIT column that does not convert comes back as its text.
    Private Shared Function ReadValue(r As SqliteDataReader, k As Integer) As Object
        Try
            Return r.GetValue(k)
        Catch ex As Exception
            Return r.GetString(k)
        End Try
    End Function

    Private Shared Function ToSqlite(v As Object) As Object
        If TypeOf v Is DateTime Then
            Dim d = CDate(v)
            Return d.ToString(If(d.Millisecond = 0, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff"), CultureInfo.InvariantCulture)
        End If
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Decimal Then Return CDbl(v)
        Return If(v, DBNull.Value)
    End Function
End Class
