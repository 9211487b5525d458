Imports System.Configuration
Imports System.Data.SqlClient

''' <summary>
''' Rows for a test, written and read through SqlClient on the program's own ConnStr, and one round
''' of the service run as its timer runs it.
''' </summary>
Public Module Database

    Private Function Command(ByVal connection As SqlConnection, ByVal sql As String, ByVal values() As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, connection)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
        Next
        Return cmd
    End Function

    Public Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using connection As New SqlConnection(ConfigurationManager.AppSettings("ConnStr"))
            connection.Open()
            Return Command(connection, sql, values).ExecuteNonQuery()
        End Using
    End Function

    Public Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim table As New DataTable
        Using connection As New SqlConnection(ConfigurationManager.AppSettings("ConnStr"))
            connection.Open()
            Call New SqlDataAdapter(Command(connection, sql, values)).Fill(table)
        End Using
        Return table
    End Function

    ''' <summary>Inserts one row; the columns are named in the dictionary.</summary>
    Public Sub Insert(ByVal table As String, ByVal row As Dictionary(Of String, Object))
        Dim names As String = String.Join(", ", row.Keys.Select(Function(k) "[" & k & "]"))
        Dim marks As String = String.Join(", ", Enumerable.Range(0, row.Count).Select(Function(i) "@p" & i))
        Execute("INSERT INTO " & table & " (" & names & ") VALUES (" & marks & ")", row.Values.ToArray())
    End Sub

    ''' <summary>Empties the tables the tests fill, so a round sees only the test's own leads.</summary>
    Public Sub Clear()
        For Each table In ClearedTables
            Execute("DELETE FROM " & table)
        Next
    End Sub

    Private ReadOnly ClearedTables() As String = {"trade", "dealers", "tradedistrib", "tradedetail", "condrep", "tradecondrep", "appointment", "zip",
        "spanishprofile", "CRMS", "mailconfigperbrand", "LeadPostVehicleKey", "ABTLeadPost", "PWLeadPost", "DXLeadpost", "CGLeadPost",
        "AMLeadPost", "SALeadPost", "customparam", "customparaminfo"}

    ''' <summary>Runs one round as the timer does and returns the log entries it wrote.</summary>
    Public Function RunRound() As String
        ' The service is made first: on a new machine its constructor creates the log.
        Dim service As New Global.PelveVel.PelveVel
        Dim log As New EventLog("LeadPosting")
        Dim before As Integer = log.Entries.Count
        service.GetTransIds()
        log = New EventLog("LeadPosting")
        Return String.Join(vbLf, log.Entries.Cast(Of EventLogEntry).Skip(before).Select(Function(e) e.Message))
    End Function
End Module
