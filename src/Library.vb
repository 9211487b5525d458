Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports System.Xml
Imports System.Configuration

''' <summary>
''' Groups helper classes for SQL Server access, e-mail, files, the Windows event log and XML
''' documents. Sql, Email and Files each keep their own IsError/ErrorMessage pair. Each of their
''' public methods clears that pair on entry and fills it from a caught exception, then returns a
''' sentinel value (False, Nothing or -1) instead of rethrowing. Callers should read IsError right
''' after the call it belongs to. EventsLog and XML keep no error state and only report failure
''' through their return values.
''' </summary>
Public Class Library

    ''' <summary>
    ''' Every database method opens its own SqlConnection through OpenConnection and closes and
    ''' disposes it before returning, so no connection lives between calls. Error state and
    ''' RecordCount are instance fields, so one instance shared by concurrent callers would mix up
    ''' their results.
    ''' </summary>
    Public Class Sql

#Region "Structures"

        ''' <summary>
        ''' Describes one input parameter for a command; the name, type and value are copied
        ''' unchanged into a SqlParameter whose Direction is always Input.
        ''' </summary>
        Public Structure StoredProcedureParameters
            Public spName As String
            Public spType As SqlDbType
            Public spValue As Object
        End Structure

        ''' <summary>
        ''' Read only by FillDatasetFromTextFile, where Ascending maps to " ASC" and any other value
        ''' maps to " DESC".
        ''' </summary>
        Enum SortOrder As Byte
            Ascending = 1
            Descending = 2
        End Enum

#End Region

#Region "Variables"

        ''' <summary>
        ''' Set by SetError and cleared by ClearError; only the outcome of the most recent public
        ''' call is kept.
        ''' </summary>
        Private bIsErrorSql As Boolean
        Private sErrorMessageSql As String
        ''' <summary>
        ''' GetField sets this to the number of matching rows, and to 0 when nothing matches or the
        ''' query fails. ReturnDataset and ReturnDatasetFromSP set it to the first table's row
        ''' count, or -1 on any failure. Other methods leave it unchanged.
        ''' </summary>
        Private lRecordCount As Long
        Private sSqlServerConnection As String

#End Region

#Region "Properties"

        ''' <summary>
        ''' The setter lets callers reset or force the flag, but the next public method call clears
        ''' it again anyway.
        ''' </summary>
        Public Property IsError() As Boolean
            Get
                Return bIsErrorSql
            End Get
            Set(ByVal Value As Boolean)
                bIsErrorSql = Value
            End Set
        End Property

        Public Property ErrorMessage() As String
            Get
                Return sErrorMessageSql
            End Get
            Set(ByVal Value As String)
                sErrorMessageSql = Value
            End Set
        End Property

        Public Property RecordCount() As Long
            Get
                Return lRecordCount
            End Get
            Set(ByVal Value As Long)
                lRecordCount = Value
            End Set
        End Property

        Public Property ServerConnection() As String
            Get
                Return sSqlServerConnection
            End Get
            Set(ByVal Value As String)
                sSqlServerConnection = Value
            End Set
        End Property

#End Region

#Region "Private subs"

        ''' <summary>
        ''' Called as the first step of every public method, so that a failure left over from an
        ''' earlier call is never reported for a later one.
        ''' </summary>
        Private Sub ClearError()
            bIsErrorSql = False
            sErrorMessageSql = ""
        End Sub

        Private Sub SetError(ByVal pErrorMessage As String)
            bIsErrorSql = True
            sErrorMessageSql = pErrorMessage
        End Sub

        ''' <summary>
        ''' Returns True only when the connection passed in ends up usable; otherwise it records the
        ''' reason through SetError and returns False. The connection string always comes from the
        ''' ConnStr entry in appSettings. If that key is missing, AppSettings returns Nothing, and
        ''' the Length test throws NullReferenceException; the generic Catch turns that into a False
        ''' result too.
        ''' </summary>
        Private Function OpenConnection(ByRef pSqlConnection As SqlConnection) As Boolean
            Dim aToTest() As String
            ClearError()
            Dim bOK As Boolean
            Dim sConnStr As String = ConfigurationManager.AppSettings("ConnStr")
            bOK = False

            Try
                If sConnStr.Length = 0 Then Throw New Exception("No connection string specified")
                If InStr(1, sConnStr, ",") > 0 Then
                    aToTest = Split(sConnStr, ",")
                ElseIf InStr(1, sConnStr, ";") > 0 Then
                    aToTest = Split(sConnStr, ";")
                ElseIf InStr(1, sConnStr, "#") > 0 Then
                    aToTest = Split(sConnStr, "#")
                ElseIf InStr(1, sConnStr, "|") > 0 Then
                    aToTest = Split(sConnStr, "|")
                ElseIf InStr(1, sConnStr, "~") > 0 Then
                    aToTest = Split(sConnStr, "~")
                End If
                ' Only a Closed connection is configured and opened. A connection in any other
                ' state is left as it is and still counts as success, which is fine for callers
                ' because each one passes a newly created connection.
                If pSqlConnection.State = ConnectionState.Closed Then
                    pSqlConnection.ConnectionString = sConnStr

                    pSqlConnection.Open()
                End If
                bOK = True
            Catch oEX As SqlException
                SetError(oEX.Message)
                bOK = False
            Catch ex As Exception
                SetError(ex.Message)
                bOK = False
            End Try

            Return bOK
        End Function

#End Region

#Region "Public subs"

        ''' <summary>
        ''' Removes rows from pTable and returns the affected count, or -1 with IsError set. With an
        ''' empty pWhere the statement has no WHERE clause, so every row of the table is deleted.
        ''' The table name and the condition are inserted into the SQL text exactly as given.
        ''' </summary>
        Public Function DeleteRecords(ByVal pTable As String, Optional ByVal pWhere As String = "", Optional ByVal pTimeout As Long = 120) As Long
            ClearError()

            Dim oSqlConnection As New SqlConnection()
            Dim oSqlCommand As New SqlCommand
            Dim lRecsAffected As Long = 0
            Dim bOK As Boolean
            Dim sSqlStatement As String

            bOK = OpenConnection(oSqlConnection)

            If bOK = True Then
                Try
                    sSqlStatement = "DELETE FROM " & pTable
                    ' Example: DeleteRecords("Orders", "Status = 3") sends "DELETE FROM Orders
                    ' WHERE Status = 3".
                    If pWhere.Length > 0 Then sSqlStatement = sSqlStatement & " WHERE " & pWhere

                    ' CommandTimeout is an Integer in seconds, so the Long narrows here. A value
                    ' above Integer.MaxValue throws OverflowException and a negative value makes
                    ' SqlCommand throw ArgumentException; both end in the generic Catch and -1.
                    ' Zero means the command waits without limit.
                    oSqlCommand.CommandTimeout = pTimeout
                    oSqlCommand.CommandText = sSqlStatement
                    oSqlCommand.Connection = oSqlConnection
                    lRecsAffected = oSqlCommand.ExecuteNonQuery()

                    Return lRecsAffected
                Catch oEX As SqlException
                    SetError(oEX.Message)
                    Return -1
                Catch ex As Exception
                    SetError(ex.Message)
                    Return -1
                Finally
                    oSqlConnection.Close()
                    Try
                        oSqlConnection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSqlCommand.Connection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try

                    oSqlConnection = Nothing
                    oSqlCommand = Nothing
                End Try
            End If
            ' Reached only when OpenConnection returned False, because every path through the Try
            ' above returns. The variables are therefore still set here, even though the Finally
            ' above sets them to Nothing.
            oSqlConnection.Close()
            Try
                oSqlConnection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSqlCommand.Connection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            oSqlConnection = Nothing
            oSqlCommand = Nothing

            Return -1
        End Function

        ''' <summary>
        ''' Runs a statement or procedure that returns no rows and gives back ExecuteNonQuery's
        ''' count, or -1 with IsError set. ExecuteNonQuery itself can also return -1 (for example
        ''' when the server reports no row counts), so only IsError tells a failure apart from that
        ''' result.
        ''' </summary>
        Public Function ExecuteSql(ByVal pSqlStatement As String, Optional ByVal pParameters() As StoredProcedureParameters = Nothing, Optional ByVal pCommandType As CommandType = CommandType.Text, Optional ByVal pTimeout As Long = 120) As Long
            ClearError()

            Dim oSqlConnection As New SqlConnection()
            Dim oSqlCommand As New SqlCommand
            Dim lRecsAffected As Long = 0
            Dim bOK As Boolean
            Dim lParam As Integer
            Dim oSqlParameter As SqlParameter

            bOK = OpenConnection(oSqlConnection)

            If bOK = True Then
                Try
                    oSqlCommand.CommandText = pSqlStatement
                    oSqlCommand.Connection = oSqlConnection
                    ' Passing any parameter array, even an empty one, forces
                    ' CommandType.StoredProcedure and ignores pCommandType, so parameterised
                    ' plain-text statements cannot go through this method.
                    If pParameters Is Nothing Then
                        oSqlCommand.CommandType = pCommandType
                    Else
                        oSqlCommand.CommandType = CommandType.StoredProcedure
                    End If
                    oSqlCommand.CommandTimeout = pTimeout
                    If Not pParameters Is Nothing Then
                        ' An empty array (UBound -1) adds no parameters but still counts as
                        ' supplied for the command-type choice above.
                        For lParam = LBound(pParameters) To UBound(pParameters)
                            oSqlParameter = New SqlParameter
                            oSqlParameter.SqlDbType = pParameters(lParam).spType
                            ' A Nothing spValue leaves the parameter value null, which SqlClient
                            ' treats as not supplying the parameter. A procedure without a default
                            ' for it then fails, so use DBNull.Value to send SQL NULL.
                            oSqlParameter.Value = pParameters(lParam).spValue
                            oSqlParameter.Direction = ParameterDirection.Input
                            oSqlParameter.ParameterName = pParameters(lParam).spName
                            oSqlCommand.Parameters.Add(oSqlParameter)
                        Next
                        oSqlParameter = Nothing
                    End If
                    lRecsAffected = oSqlCommand.ExecuteNonQuery()
                    Return lRecsAffected
                Catch oEX As SqlException
                    SetError(oEX.Message)
                    Return -1
                Catch ex As Exception
                    SetError(ex.Message)
                    Return -1
                Finally
                    oSqlConnection.Close()
                    Try
                        oSqlConnection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSqlCommand.Connection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try

                    oSqlConnection = Nothing
                    oSqlCommand = Nothing
                End Try
            End If
            oSqlConnection.Close()
            Try
                oSqlConnection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSqlCommand.Connection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            oSqlConnection = Nothing
            oSqlCommand = Nothing

            Return -1
        End Function

        ''' <summary>
        ''' Like ExecuteSql, but it also returns the procedure's RETURN value as an Object. On
        ''' failure it returns the boxed Integer -1 and sets IsError. A procedure that itself
        ''' returns -1 can only be told apart from a failure through IsError.
        ''' </summary>
        Public Function ExecuteSqlWithReturn(ByVal pSqlStatement As String, Optional ByVal pParameters() As StoredProcedureParameters = Nothing, Optional ByVal pCommandType As CommandType = CommandType.Text, Optional ByVal pTimeout As Long = 120) As Object
            ClearError()

            Dim oSqlConnection As New SqlConnection()
            Dim oSqlCommand As New SqlCommand
            Dim oReturnValue As Object
            Dim bOK As Boolean
            Dim lParam As Integer
            Dim oSqlParameter As SqlParameter

            bOK = OpenConnection(oSqlConnection)

            If bOK = True Then
                Try
                    oSqlCommand.CommandText = pSqlStatement
                    oSqlCommand.Connection = oSqlConnection
                    If pParameters Is Nothing Then
                        oSqlCommand.CommandType = pCommandType
                    Else
                        oSqlCommand.CommandType = CommandType.StoredProcedure
                    End If
                    oSqlCommand.CommandTimeout = pTimeout
                    If Not pParameters Is Nothing Then
                        For lParam = LBound(pParameters) To UBound(pParameters)
                            oSqlParameter = New SqlParameter
                            oSqlParameter.SqlDbType = pParameters(lParam).spType
                            oSqlParameter.Value = pParameters(lParam).spValue
                            oSqlParameter.Direction = ParameterDirection.Input
                            oSqlParameter.ParameterName = pParameters(lParam).spName
                            oSqlCommand.Parameters.Add(oSqlParameter)
                        Next
                    End If
                    ' The return-value parameter is appended after the caller's parameters,
                    ' whether or not any were supplied. It is read back by the name "rC" below, so
                    ' a caller parameter with that same name would be ambiguous with it.
                    oSqlParameter = New SqlParameter
                    oSqlParameter.SqlDbType = SqlDbType.Int
                    oSqlParameter.Direction = ParameterDirection.ReturnValue
                    oSqlParameter.ParameterName = "rC"
                    oSqlCommand.Parameters.Add(oSqlParameter)
                    oSqlParameter = Nothing
                    ' A SqlClient return value is only filled in once the reader is closed, so the
                    ' reader is closed right away and any result sets it carried are discarded
                    ' before "rC" is read.
                    oSqlCommand.ExecuteReader().Close()
                    oReturnValue = oSqlCommand.Parameters("rC").Value
                    Return oReturnValue
                Catch oEX As SqlException
                    SetError(oEX.Message)
                    Return -1
                Catch ex As Exception
                    SetError(ex.Message)
                    Return -1
                Finally
                    oSqlConnection.Close()
                    Try
                        oSqlConnection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSqlCommand.Connection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try

                    oSqlConnection = Nothing
                    oSqlCommand = Nothing
                End Try
            End If
            oSqlConnection.Close()
            Try
                oSqlConnection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSqlCommand.Connection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            oSqlConnection = Nothing
            oSqlCommand = Nothing

            Return -1
        End Function

        ''' <summary>
        ''' Turns each row of the first table into one string, with every field trimmed and joined
        ''' by a single separator character, and grows pArray to one element per row. Example: rows
        ''' ("Ann ", 30) and ("Bob", 41) with "," give {"Ann,30", "Bob,41"}. With no rows the loop
        ''' never runs, so pArray keeps whatever the caller passed in and the result is still True.
        ''' On failure pArray is set to Nothing.
        ''' </summary>
        Public Function FillArrayWithDataset(ByVal pDataset As DataSet, ByRef pArray() As String, Optional ByVal pSeparator As String = ",") As Boolean
            ClearError()

            Dim lRow As Long
            Dim bField As Byte
            Dim sRecord As String
            Dim drRow As DataRow

            Try
                lRow = -1
                ' The separator is trimmed and cut to its first character, so " ; " becomes ";"
                ' and "||" becomes "|". One made only of spaces is rejected, and a Nothing
                ' separator throws here and ends in the Catch.
                pSeparator = pSeparator.Trim
                If pSeparator.Length = 0 Then
                    pArray = Nothing
                    Throw New Exception("Invalid separator")
                End If
                pSeparator = pSeparator.Substring(0, 1)
                For Each drRow In pDataset.Tables(0).Rows
                    lRow = lRow + 1
                    ' The array grows by one element per row with ReDim Preserve, so row n of the
                    ' table lands at index n.
                    ReDim Preserve pArray(lRow)

                    sRecord = ""
                    ' The Byte counter overflows on a table with 256 or more columns, and the call
                    ' then fails. A DBNull field cannot convert to String inside Trim, so a NULL
                    ' value anywhere also makes the whole call return False.
                    For bField = 0 To pDataset.Tables(0).Columns.Count - 1
                        sRecord = sRecord & Trim(drRow.Item(bField)) & pSeparator
                    Next

                    ' Drops the trailing separator added after the last field. A table with zero
                    ' columns leaves sRecord empty, and Mid then gets a length of -1 and throws.
                    sRecord = Mid(sRecord, 1, sRecord.Length - 1)
                    pArray(lRow) = sRecord
                Next
                FillArrayWithDataset = True
            Catch oSQLX As SqlClient.SqlException
                SetError(oSQLX.Message)
                pArray = Nothing
                FillArrayWithDataset = False
            Catch ex As Exception
                SetError(ex.Message)
                pArray = Nothing
                FillArrayWithDataset = False
            Finally
                drRow = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Reads a delimited text file through the Jet OLE DB text driver. pFilenamePath is the
        ''' folder used as Data Source, and pFilename is used as the table name in the query and in
        ''' the DataSet. Because HDR=NO, the driver names the columns F1, F2, and so on by position.
        ''' pFields gives display aliases in that order. Returns Nothing with IsError set on
        ''' failure.
        ''' </summary>
        Public Function FillDatasetFromTextFile(ByVal pFilename As String, ByVal pFilenamePath As String, Optional ByVal pFields As String = "", Optional ByVal pOrderBy As String = "", Optional ByVal pSortOrder As SortOrder = SortOrder.Ascending) As DataSet
            ClearError()

            Dim oDataset As New DataSet()
            Dim oDataadapter As OleDb.OleDbDataAdapter
            Dim oconnection As OleDb.OleDbConnection
            Dim sConnectionstring As String
            Dim sSQLstring As String
            Dim sSort As String
            Dim sOrderBy As String
            Dim aFields As String()
            Dim lField As Integer

            Try
                sSQLstring = ""
                sSort = ""
                sOrderBy = ""
                If pSortOrder = SortOrder.Ascending Then
                    sSort = " ASC"
                Else
                    sSort = " DESC"
                End If
                If pFields.Length > 0 Then
                    aFields = Split(pFields, ",")
                    sSQLstring = "SELECT "
                    For lField = LBound(aFields) To UBound(aFields)
                        ' Example: pFields "Name,Age", pOrderBy "age" and Descending build "SELECT
                        ' f1 AS [Name], f2 AS [Age] FROM people.csv ORDER BY f2 DESC".
                        sSQLstring = sSQLstring & "f" & (lField + 1).ToString & " AS [" & aFields(lField) & "]"
                        If lField < UBound(aFields) Then sSQLstring = sSQLstring & ", "
                        ' The alias match ignores case. If pOrderBy matches no alias, sOrderBy
                        ' stays empty and no ORDER BY is added. If two aliases match, the later
                        ' column wins.
                        If aFields(lField).ToLower = pOrderBy.ToLower Then sOrderBy = "f" & (lField + 1).ToString
                    Next
                    sSQLstring = sSQLstring & " FROM " & pFilename
                Else
                    sSQLstring = "SELECT * FROM " & pFilename
                    ' Without aliases, pOrderBy is used as a column name exactly as given, so it
                    ' has to be a driver column name such as F2.
                    sOrderBy = pOrderBy
                End If
                If sOrderBy.Length > 0 Then sSQLstring = sSQLstring & " ORDER BY " & sOrderBy & sSort

                ' The Jet 4.0 provider is available only to 32-bit processes, so this call fails
                ' with an error message in a 64-bit process.
                sConnectionstring = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & pFilenamePath & "; Extended Properties=""Text;HDR=NO;FORMAT=Delimited"""
                oconnection = New OleDb.OleDbConnection(sConnectionstring)
                oconnection.Open()
                oDataadapter = New OleDb.OleDbDataAdapter(sSQLstring, oconnection)
                ' Replaces the DataSet created at declaration with one named "CSVFiles", and the
                ' filled table is named after pFilename.
                oDataset = New DataSet("CSVFiles")
                oDataadapter.Fill(oDataset, pFilename)

                oconnection.Close()
                oconnection = Nothing
                oDataadapter = Nothing

                FillDatasetFromTextFile = oDataset
            Catch oSQLX As SqlClient.SqlException
                SetError(oSQLX.Message)
                FillDatasetFromTextFile = Nothing
            Catch ex As Exception
                SetError(ex.Message)
                FillDatasetFromTextFile = Nothing
            Finally
                ' oconnection is still Nothing if the failure happened before the connection was
                ' created, which is why it is checked before Dispose.
                If Not oconnection Is Nothing Then oconnection.Dispose()
                Try
                    oDataset.Dispose()
                Catch oEX As SqlException
                Catch oex As Exception
                End Try
                oDataset = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Returns the first matching row's value of pField, trimmed, or Nothing when no row
        ''' matches or the query fails. IsError separates those two cases. Trim converts the value
        ''' to a String, so a numeric 42 comes back as "42". A DBNull value throws inside Trim and
        ''' also ends as Nothing with IsError set.
        ''' </summary>
        Public Function GetField(ByVal pTable As String, ByVal pField As String, ByVal pWhere As String, Optional ByVal pTimeout As Long = 120) As Object
            ClearError()

            Dim sSQLstring As String
            Dim oSQLconnection As New SqlClient.SqlConnection()
            Dim oSQLcommand As New SqlClient.SqlCommand
            Dim oSQLdataadapter As New SqlClient.SqlDataAdapter
            Dim oDataset As New DataSet
            Dim bOK As Boolean

            bOK = OpenConnection(oSQLconnection)
            ' Reset before the query, so RecordCount reads 0 after a failure or an empty result.
            lRecordCount = 0

            If bOK = True Then
                Try
                    sSQLstring = ""
                    sSQLstring = sSQLstring & "SELECT "
                    ' The field is bracketed as the source column but not as the alias. A name
                    ' such as "Last Name" therefore produces invalid SQL, so pField must be a
                    ' plain identifier. Example: GetField("Users", "Email", "Id = 3") builds
                    ' "SELECT [Email] AS Email FROM Users WHERE Id = 3 ".
                    sSQLstring = sSQLstring & "[" & pField & "] AS " & pField
                    sSQLstring = sSQLstring & " FROM "
                    sSQLstring = sSQLstring & pTable
                    If pWhere.Trim.Length > 0 Then sSQLstring = sSQLstring & " WHERE " & pWhere & " "

                    oSQLdataadapter = New SqlClient.SqlDataAdapter(sSQLstring, oSQLconnection)

                    ' The adapter built above already has a SELECT command; it is replaced by this
                    ' one only so the CommandTimeout can be applied.
                    oSQLcommand = New SqlClient.SqlCommand(sSQLstring, oSQLconnection)
                    oSQLcommand.CommandTimeout = pTimeout

                    oSQLdataadapter.SelectCommand = oSQLcommand

                    oDataset = New DataSet
                    oSQLdataadapter.Fill(oDataset)

                    If oDataset.Tables(0).Rows.Count > 0 Then
                        lRecordCount = oDataset.Tables(0).Rows.Count
                        Return Trim(oDataset.Tables(0).Rows(0).Item(pField))
                    Else
                        Return Nothing
                    End If
                Catch oEX As SqlException
                    SetError(oEX.Message)
                    Return Nothing
                Catch ex As Exception
                    SetError(ex.Message)
                    Return Nothing
                Finally
                    oSQLconnection.Close()
                    Try
                        oSQLconnection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSQLdataadapter.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSQLcommand.Connection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oDataset.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    oSQLconnection = Nothing
                    oSQLdataadapter = Nothing
                    oSQLcommand = Nothing
                    oDataset = Nothing
                End Try
            End If
            ' Reached only when OpenConnection failed, because every path through the Try returns.
            oSQLconnection.Close()
            Try
                oSQLconnection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSQLdataadapter.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSQLcommand.Connection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oDataset.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            oSQLconnection = Nothing
            oSQLdataadapter = Nothing
            oSQLcommand = Nothing
            oDataset = Nothing

            Return Nothing
        End Function

        ''' <summary>
        ''' Fills a DataSet from any SQL text and sets RecordCount to the row count of its first
        ''' table. A statement that returns no result set leaves Tables empty, so Tables(0) throws,
        ''' and the method returns Nothing with RecordCount -1.
        ''' </summary>
        Public Function ReturnDataset(ByVal pSqlStatement As String, Optional ByVal pTimeout As Long = 120) As DataSet
            ClearError()

            Dim oSqlConnection As New SqlConnection()
            Dim oSqlDataAdapter As New SqlDataAdapter
            Dim oSqlCommand As New SqlCommand
            Dim oDataset As New DataSet
            Dim bOK As Boolean

            bOK = OpenConnection(oSqlConnection)

            If bOK = True Then
                Try
                    lRecordCount = 0

                    oSqlDataAdapter = New SqlDataAdapter(pSqlStatement, oSqlConnection)

                    oSqlCommand = New SqlCommand(pSqlStatement, oSqlConnection)
                    oSqlCommand.CommandTimeout = pTimeout

                    oSqlDataAdapter.SelectCommand = oSqlCommand

                    oSqlDataAdapter.Fill(oDataset)
                    ' The adapter is disposed as soon as Fill finishes, and the Finally disposes
                    ' it again; any exception from that second call is swallowed.
                    Try
                        oSqlDataAdapter.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    lRecordCount = oDataset.Tables(0).Rows.Count
                    Return oDataset
                Catch oEX As SqlException
                    SetError(oEX.Message)
                    lRecordCount = -1
                    Return Nothing
                Catch ex As Exception
                    SetError(ex.Message)
                    lRecordCount = -1
                    Return Nothing
                Finally
                    oSqlConnection.Close()
                    Try
                        oSqlConnection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSqlDataAdapter.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSqlCommand.Connection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oDataset.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    oSqlConnection = Nothing
                    oSqlDataAdapter = Nothing
                    oSqlCommand = Nothing
                    oDataset = Nothing
                End Try
            End If
            oSqlConnection.Close()
            Try
                oSqlConnection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSqlDataAdapter.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSqlCommand.Connection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oDataset.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            oSqlConnection = Nothing
            oSqlDataAdapter = Nothing
            oSqlCommand = Nothing
            oDataset = Nothing
            ' Reached only when the connection could not be opened.
            lRecordCount = -1
            Return Nothing
        End Function

        ''' <summary>
        ''' Same flow as ReturnDataset, but the command text is always run as a stored procedure,
        ''' with the optional input parameters built the same way as in ExecuteSql.
        ''' </summary>
        Public Function ReturnDatasetFromSP(ByVal pStoredProcedure As String, Optional ByVal pParameters() As StoredProcedureParameters = Nothing, Optional ByVal pTimeout As Long = 120) As DataSet
            ClearError()

            Dim oSqlConnection As New SqlConnection()
            Dim oSqlDataAdapter As New SqlDataAdapter
            Dim oSqlCommand As New SqlCommand
            Dim oDataset As New DataSet
            Dim bOK As Boolean
            Dim lParam As Integer
            Dim oSqlParameter As SqlParameter

            bOK = OpenConnection(oSqlConnection)

            If bOK = True Then
                Try
                    lRecordCount = 0

                    oSqlCommand = New SqlCommand()
                    oSqlCommand.Connection = oSqlConnection
                    oSqlCommand.CommandType = CommandType.StoredProcedure
                    oSqlCommand.CommandTimeout = pTimeout
                    oSqlCommand.CommandText = pStoredProcedure

                    If Not pParameters Is Nothing Then
                        For lParam = LBound(pParameters) To UBound(pParameters)
                            oSqlParameter = New SqlParameter
                            oSqlParameter.SqlDbType = pParameters(lParam).spType
                            oSqlParameter.Value = pParameters(lParam).spValue
                            oSqlParameter.Direction = ParameterDirection.Input
                            oSqlParameter.ParameterName = pParameters(lParam).spName
                            oSqlCommand.Parameters.Add(oSqlParameter)
                        Next
                        oSqlParameter = Nothing
                    End If

                    oSqlDataAdapter.SelectCommand = oSqlCommand

                    oSqlDataAdapter.Fill(oDataset)
                    Try
                        oSqlDataAdapter.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try

                    lRecordCount = oDataset.Tables(0).Rows.Count

                    Return oDataset
                Catch oEX As SqlException
                    SetError(oEX.Message)
                    lRecordCount = -1
                    Return Nothing
                Catch ex As Exception
                    SetError(ex.Message)
                    lRecordCount = -1
                    Return Nothing
                Finally
                    oSqlConnection.Close()
                    Try
                        oSqlConnection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSqlDataAdapter.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSqlCommand.Connection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oDataset.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    oSqlConnection = Nothing
                    oSqlDataAdapter = Nothing
                    oSqlCommand = Nothing
                    oDataset = Nothing
                End Try
            End If
            ' Reached only when OpenConnection failed, so RecordCount reports -1 for a connection
            ' failure as well.
            lRecordCount = -1
            Try
                oSqlConnection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSqlCommand.Connection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oDataset.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            oSqlConnection = Nothing
            oSqlDataAdapter = Nothing
            oSqlCommand = Nothing
            oDataset = Nothing
            Return Nothing
        End Function

        Public Function UpdateField(ByVal pTable As String, ByVal pField As String, ByVal pValue As String, Optional ByVal pWhere As String = "", Optional ByVal pTimeout As Long = 120) As Long
            ClearError()

            Dim sSQLstring As String
            Dim oSQLconnection As New SqlClient.SqlConnection()
            Dim oSQLcommand As New SqlClient.SqlCommand()
            Dim recsaffected As Long
            Dim bOK As Boolean

            bOK = OpenConnection(oSQLconnection)

            If bOK = True Then
                Try
                    sSQLstring = "UPDATE " & pTable & " SET " & pField & " = @pValue"
                    If pWhere.Trim.Length > 0 Then sSQLstring = sSQLstring & " WHERE " & pWhere

                    oSQLcommand.CommandText = sSQLstring
                    ' AddWithValue infers NVarChar from the String, so SQL Server converts the
                    ' text to the column's type. A Nothing pValue is sent as an empty string
                    ' instead.
                    oSQLcommand.Parameters.AddWithValue("@pValue", If(pValue, String.Empty))
                    oSQLcommand.Connection = oSQLconnection
                    oSQLcommand.CommandTimeout = pTimeout
                    recsaffected = oSQLcommand.ExecuteNonQuery

                    Return recsaffected
                Catch oEX As SqlException
                    SetError(oEX.Message)
                    Return -1
                Catch ex As Exception
                    SetError(ex.Message)
                    Return -1
                Finally
                    oSQLconnection.Close()
                    Try
                        oSQLconnection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSQLcommand.Connection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    oSQLconnection = Nothing
                    oSQLcommand = Nothing
                End Try
            End If
            oSQLconnection.Close()
            Try
                oSQLconnection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSQLcommand.Connection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            oSQLconnection = Nothing
            oSQLcommand = Nothing
            Return -1
        End Function

        Public Function UpdateRecords(ByVal pTable As String, ByVal pFields As String, ByVal pValues As String _
                                      , Optional ByVal pWhere As String = "", Optional ByVal pSeparator As String = "," _
                                      , Optional ByVal pTimeout As Long = 120) As Long
            ClearError()

            Dim oSQLconnection As New SqlClient.SqlConnection()
            Dim oSQLcommand As New SqlClient.SqlCommand()
            Dim bOK As Boolean

            bOK = OpenConnection(oSQLconnection)

            If bOK = True Then
                Try
                    Dim lRecsAffected As Long = 0
                    Dim aFields() As String
                    Dim aValues() As String
                    Dim lField As Byte
                    Dim sSQLstring As String

                    aFields = Split(pFields, pSeparator)
                    aValues = Split(pValues, pSeparator)

                    ' Both lists must split into the same number of pieces. Otherwise nothing is
                    ' sent, and the call returns -1 with this message.
                    If UBound(aFields) <> UBound(aValues) Then Throw New Exception("Fields and values do not match")

                    sSQLstring = "UPDATE " & pTable & " SET "
                    For lField = LBound(aFields) To UBound(aFields)
                        ' The Byte index limits the column list: 256 or more fields overflow the
                        ' counter and end in the generic Catch with -1.
                        sSQLstring = sSQLstring & aFields(lField) & " = @p" & lField.ToString()
                        oSQLcommand.Parameters.AddWithValue("@p" & lField.ToString(), aValues(lField))
                        If lField < UBound(aFields) Then sSQLstring = sSQLstring & ", "
                    Next
                    If pWhere.Trim.Length > 0 Then sSQLstring = sSQLstring & " WHERE " & pWhere

                    oSQLcommand.CommandText = sSQLstring
                    oSQLcommand.Connection = oSQLconnection
                    oSQLcommand.CommandTimeout = pTimeout
                    lRecsAffected = oSQLcommand.ExecuteNonQuery()

                    Return lRecsAffected
                Catch oEX As SqlException
                    SetError(oEX.Message)
                    Return -1
                Catch ex As Exception
                    SetError(ex.Message)
                    Return -1
                Finally
                    ' There is no explicit Close here; Dispose on the SqlConnection closes it.
                    Try
                        oSQLconnection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    Try
                        oSQLcommand.Connection.Dispose()
                    Catch oEx As SqlException
                    Catch oex As Exception
                    End Try
                    oSQLconnection = Nothing
                    oSQLcommand = Nothing
                End Try
            End If
            ' Reached only when OpenConnection failed.
            Try
                oSQLconnection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            Try
                oSQLcommand.Connection.Dispose()
            Catch oEx As SqlException
            Catch oex As Exception
            End Try
            oSQLconnection = Nothing
            oSQLcommand = Nothing
            Return -1
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Sends a single message through SmtpClient and reports failure through its own
    ''' IsError/ErrorMessage pair.
    ''' </summary>
    Public Class Email

        Enum Format As Byte
            HTML = 1
            Text = 2
        End Enum

#Region "Variables"

        Private bIsErrorEmail As Boolean
        Private sErrorMessageEmail As String

#End Region

#Region "Properties"

        Public Property IsError() As Boolean
            Get
                Return bIsErrorEmail
            End Get
            Set(ByVal Value As Boolean)
                bIsErrorEmail = Value
            End Set
        End Property

        Public Property ErrorMessage() As String
            Get
                Return sErrorMessageEmail
            End Get
            Set(ByVal Value As String)
                sErrorMessageEmail = Value
            End Set
        End Property

#End Region

#Region "Private subs"

        Private Sub ClearError()
            bIsErrorEmail = False
            sErrorMessageEmail = ""
        End Sub

        Private Sub SetError(ByVal pErrorMessage As String)
            bIsErrorEmail = True
            sErrorMessageEmail = pErrorMessage
        End Sub

#End Region

#Region "Public subs"

        ''' <summary>
        ''' Checks the required fields, builds a MailMessage and sends it, returning False with the
        ''' exception text when anything throws. Either pTo or pBcc may be empty, but not both. A
        ''' Nothing value in a string argument throws NullReferenceException in the checks, and that
        ''' is reported the same way.
        ''' </summary>
        Public Function SendEmail(ByVal pFrom As String, ByVal pTo As String, ByVal pSubject As String, ByVal pMessage As String, Optional ByVal pBcc As String = "", Optional ByVal pFormat As Email.Format = Format.Text, Optional ByVal pAttachFile As String = "", Optional ByVal pServer As String = "") As Boolean
            ClearError()

            Dim oSmtpClient As New SmtpClient()
            Dim oSmtpMail As New MailMessage()

            Try
                If pFrom.Length = 0 Then Throw New Exception("Missing 'from' field")
                ' And evaluates both sides, so a Nothing pBcc throws even when pTo is filled in.
                If pTo.Length = 0 And pBcc.Length = 0 Then Throw New Exception("Both 'to' and 'bcc' fields can not be empty")
                If pSubject.Length = 0 Then Throw New Exception("Missing 'subject' field")

                oSmtpMail.From = New MailAddress(pFrom)
                If Not String.IsNullOrEmpty(pTo) Then oSmtpMail.To.Add(pTo.Replace(";", ","))
                If Not String.IsNullOrEmpty(pBcc) Then oSmtpMail.Bcc.Add(pBcc.Replace(";", ","))
                oSmtpMail.Subject = pSubject
                oSmtpMail.Body = pMessage
                If pFormat = Format.HTML Then oSmtpMail.IsBodyHtml = True Else oSmtpMail.IsBodyHtml = False

                ' A path that does not exist is skipped without any error, so the message is sent
                ' without the attachment and the method still returns True.
                If pAttachFile.Length > 0 Then
                    ' FileExists records its own failures on this temporary Files instance, so
                    ' they never reach this object's error state.
                    Dim oFiles As New Library.Files()

                    If oFiles.FileExists(pAttachFile) Then oSmtpMail.Attachments.Add(New Attachment(pAttachFile))

                    oFiles = Nothing
                End If

                ' With no server given, the parameterless SmtpClient takes its host and port from
                ' the application's mail settings in configuration.
                If pServer <> "" Then oSmtpClient = New SmtpClient(pServer)

                oSmtpClient.Send(oSmtpMail)

                Return True
            Catch oEx As Exception
                SetError(oEx.Message)
                Return False
            Finally
                ' The attachments are disposed first: not every runtime's MailMessage.Dispose closes
                ' their files.
                oSmtpMail.Attachments.Dispose()
                oSmtpMail.Dispose()
                oSmtpMail = Nothing
                oSmtpClient = Nothing
            End Try
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Thin wrappers over System.IO file operations. Most return False or Nothing with IsError set
    ''' instead of throwing, but a few open files or directories before their Try block.
    ''' </summary>
    Public Class Files

#Region "Variables"

        Private bIsErrorFiles As Boolean
        Private sErrorMessageFiles As String

#End Region

#Region "Properties"

        Public Property IsError() As Boolean
            Get
                Return bIsErrorFiles
            End Get
            Set(ByVal Value As Boolean)
                bIsErrorFiles = Value
            End Set
        End Property

        Public Property ErrorMessage() As String
            Get
                Return sErrorMessageFiles
            End Get
            Set(ByVal Value As String)
                sErrorMessageFiles = Value
            End Set
        End Property

#End Region

#Region "Private subs"

        Private Sub ClearError()
            bIsErrorFiles = False
            sErrorMessageFiles = ""
        End Sub

        Private Sub SetError(ByVal pErrorMessage As String)
            bIsErrorFiles = True
            sErrorMessageFiles = pErrorMessage
        End Sub

#End Region

#Region "Public subs"

        ''' <summary>
        ''' Writes pText plus a line break to the end of pFilename; FileMode.Append creates the file
        ''' if it does not exist. The StreamWriter uses its default UTF-8 encoding.
        ''' </summary>
        Public Function AppendToFile(ByVal pText As String, ByVal pFilename As String) As Boolean
            ClearError()

            ' This line runs before the Try, so an exception such as a missing directory or denied
            ' access reaches the caller instead of setting IsError.
            Dim oFS As FileStream = File.Open(pFilename, FileMode.Append, FileAccess.Write)
            Dim oSW As StreamWriter = New StreamWriter(oFS)
            Try
                oSW.WriteLine(pText)
                oSW.Close()
                oFS.Close()
                oFS = Nothing
                oSW = Nothing
                AppendToFile = True
            Catch ex As Exception
                SetError(ex.Message)
                Try
                    oFS.Close()
                Catch oex As Exception
                End Try
                oFS = Nothing
                oSW = Nothing
                AppendToFile = False
            End Try
        End Function

        ''' <summary>
        ''' pOverwrite defaults to True, so an existing target is replaced unless the caller passes
        ''' False.
        ''' </summary>
        Public Function CopyFile(ByVal pSource As String, ByVal pTarget As String, Optional ByVal pOverwrite As Boolean = True) As Boolean
            ClearError()

            Try
                File.Copy(pSource, pTarget, pOverwrite)
                CopyFile = True
            Catch ioe As IOException
                SetError(ioe.Message)
                CopyFile = False
            Catch ex As Exception
                SetError(ex.Message)
                CopyFile = False
            End Try
        End Function

        ''' <summary>
        ''' File.Delete does not throw when the file does not exist, so deleting a missing file
        ''' still returns True. A missing directory or a locked file throws and returns False.
        ''' </summary>
        Public Function DeleteFile(ByVal pFilename As String) As Boolean
            ClearError()

            Try
                File.Delete(pFilename)

                DeleteFile = True
            Catch ioex As System.IO.FileNotFoundException
                SetError(ioex.Message)
                DeleteFile = False
            Catch ex As Exception
                SetError(ex.Message)
                DeleteFile = False
            End Try
        End Function

        ''' <summary>
        ''' Deletes only the files directly inside pDirectory; subfolders and their contents are
        ''' left in place. It stops at the first file that cannot be deleted, and files already
        ''' removed stay deleted.
        ''' </summary>
        Public Function DeleteFiles(ByVal pDirectory As String) As Boolean
            ClearError()

            Dim oDI As New DirectoryInfo(pDirectory)
            ' GetFiles runs before the Try, so a missing or inaccessible directory throws to the
            ' caller.
            Dim oFI() As FileInfo = oDI.GetFiles
            Dim oFI2 As FileInfo

            Try
                For Each oFI2 In oFI
                    oFI2.Delete()
                Next

                DeleteFiles = True
            Catch ex As Exception
                SetError(ex.Message)
                DeleteFiles = False
            Finally
                oDI = Nothing
                oFI = Nothing
                oFI2 = Nothing
            End Try
        End Function

        ''' <summary>
        ''' pExtension is given without the dot and compared without regard to case, so "txt"
        ''' matches "a.TXT". FileInfo.Extension holds only the last suffix, so "tar.gz" never
        ''' matches, while "gz" does.
        ''' </summary>
        Public Function DeleteFiles(ByVal pDirectory As String, ByVal pExtension As String) As Boolean
            ClearError()

            Dim oDI As New DirectoryInfo(pDirectory)
            Dim oFI() As FileInfo = oDI.GetFiles
            Dim oFI2 As FileInfo

            Try
                For Each oFI2 In oFI
                    If oFI2.Extension.ToLower = "." & pExtension.ToLower Then oFI2.Delete()
                Next

                DeleteFiles = True
            Catch ex As Exception
                SetError(ex.Message)
                DeleteFiles = False
            Finally
                oDI = Nothing
                oFI = Nothing
                oFI2 = Nothing
            End Try
        End Function

        ''' <summary>
        ''' File.Exists returns False rather than throwing for invalid paths or paths the process
        ''' cannot read, so a False result does not mean IsError is set.
        ''' </summary>
        Public Function FileExists(ByVal pFilename As String) As Boolean
            ClearError()

            Try
                Return File.Exists(pFilename)
            Catch ioex As System.IO.FileNotFoundException
                SetError(ioex.Message)
                Return False
            Catch ex As Exception
                SetError(ex.Message)
                Return False
            End Try
        End Function

        Public Enum FileDetails As Byte
            Path = 1
            Size = 2
            Extension = 3
            Fullname = 4
            CreatedDate = 5
            ModifiedDate = 6
        End Enum

        ''' <summary>
        ''' Returns the whole file as one string, or Nothing with IsError set. The StreamReader
        ''' detects a byte-order mark and otherwise decodes as UTF-8.
        ''' </summary>
        Public Function ReadFile(ByVal pFilename As String) As String
            ClearError()

            Dim oFS As FileStream
            Dim oSR As StreamReader
            Dim sReturn As String

            Try
                oFS = File.Open(pFilename, FileMode.Open, FileAccess.Read)
                oSR = New StreamReader(oFS)
                Dim sText As String
                sText = oSR.ReadToEnd
                oSR.Close()
                oFS.Close()

                ' The readers are set to Nothing after a successful close, so the Finally's Is
                ' Nothing checks skip a second Close; after a failure, the Finally closes whatever
                ' was opened.
                oFS = Nothing
                oSR = Nothing

                sReturn = sText
            Catch ioex As IOException
                SetError(ioex.Message)
                sReturn = Nothing
            Catch ex As Exception
                SetError(ex.Message)
                sReturn = Nothing
            Finally
                If Not oSR Is Nothing Then oSR.Close()
                If Not oFS Is Nothing Then oFS.Close()
                oFS = Nothing
                oSR = Nothing
            End Try
            Return sReturn
        End Function

        ''' <summary>
        ''' Reads the whole file and splits it on pEOLCharacter, which may be several characters
        ''' long, such as vbCrLf. A trailing line break yields a final empty element: "a" &amp;
        ''' vbCrLf &amp; "b" &amp; vbCrLf gives {"a", "b", ""}. Opening happens before the Try, so a
        ''' missing file throws to the caller.
        ''' </summary>
        Public Function ReadFileToArray(ByVal pFilename As String, ByVal pEOLCharacter As String) As Array
            ClearError()

            Dim oFS As FileStream = File.Open(pFilename, FileMode.Open, FileAccess.Read)
            Dim oSR As StreamReader = New StreamReader(oFS)
            Dim aData As Array
            Try
                Dim sText As String = oSR.ReadToEnd
                aData = Split(sText, pEOLCharacter)
                oSR.Close()
                oFS.Close()

                Return aData
            Catch ex As Exception
                SetError(ex.Message)
                oSR.Close()
                Return Nothing
            End Try
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Holds no state; WriteEventLog reports only success or failure, never the reason.
    ''' </summary>
    Public Class EventsLog

#Region "Variables"

#End Region

#Region "Properties"

#End Region

#Region "Private subs"

#End Region

#Region "Public subs"

        ''' <summary>
        ''' Uses pEventLog as both the source name and the log name, so each name gets its own log.
        ''' Creating a new source needs administrative rights. Without them, or on any other
        ''' exception, the method returns False and the reason is lost.
        ''' </summary>
        Public Function WriteEventLog(ByVal pEventLog As String, ByVal pMessage As String, ByVal pType As System.Diagnostics.EventLogEntryType) As Boolean

            Try
                'Check if source exists, create source if not
                If Not System.Diagnostics.EventLog.SourceExists(pEventLog) Then System.Diagnostics.EventLog.CreateEventSource(pEventLog, pEventLog)

                Dim oEL As New System.Diagnostics.EventLog

                'Set source details
                oEL.Source = pEventLog
                oEL.Log = pEventLog

                'Write entry in event log
                oEL.WriteEntry(pMessage, pType)

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Shared helpers over XmlDocument. Most of them locate a node as the first element with a
    ''' given tag name anywhere in the document, via GetElementsByTagName(...).Item(0). A name with
    ''' no match makes that lookup Nothing, and the resulting exception turns into False or Nothing.
    ''' Each Sub overload returns its result through a ByRef argument instead.
    ''' </summary>
    Public Class XML

#Region "Public subs"

        ''' <summary>
        ''' Adds an attribute to the first element named NodeName. An empty name or value adds
        ''' nothing but still returns True. XmlAttributeCollection.Append replaces an existing
        ''' attribute of the same name.
        ''' </summary>
        Public Shared Function AddAttribute(ByVal NodeName As String, _
                                      ByVal Attribute As String, _
                                      ByVal AttributeValue As String, _
                                      ByRef XMLDocument As XmlDocument) As Boolean

            Try
                Dim BaseElement As XmlNode
                Dim NewAttribute As XmlAttribute

                BaseElement = XMLDocument.GetElementsByTagName(NodeName).Item(0)

                If Attribute.Length > 0 And AttributeValue.Length > 0 Then
                    NewAttribute = XMLDocument.CreateAttribute(Attribute)
                    NewAttribute.Value = AttributeValue
                    BaseElement.Attributes.Append(NewAttribute)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Creates an element holding NodeValue as text and appends it as the last child of the
        ''' root, or of the first element named ParentNode. It can add one attribute and can save
        ''' the document to SaveAs. Example: AddNode("item", "5", doc, "list", "id", "7") appends
        ''' &lt;item id="7"&gt;5&lt;/item&gt; under the first &lt;list&gt;.
        ''' </summary>
        Public Shared Function AddNode(ByVal Node As String, _
                                    ByVal NodeValue As String, _
                                    ByRef XMLDocument As XmlDocument, _
                                    Optional ByVal ParentNode As String = "", _
                                    Optional ByVal Attribute As String = "", _
                                    Optional ByVal AttributeValue As String = "", _
                                    Optional ByVal SaveAs As String = "") As Boolean

            ' A document with no root element, for example one that has not been loaded, is
            ' rejected before anything is created.
            If XMLDocument.DocumentElement Is Nothing Then
                Return False
            Else
                Try
                    Dim NewElement As XmlNode
                    Dim TextNode As XmlNode
                    Dim BaseElement As XmlNode
                    Dim NewAttribute As XmlAttribute

                    'Creates the new element
                    NewElement = XMLDocument.CreateElement(Node)

                    ' Create a text node with the data value
                    TextNode = XMLDocument.CreateTextNode(NodeValue)

                    ' Append the text to the new element
                    NewElement.AppendChild(TextNode)

                    If ParentNode.Length = 0 Then
                        BaseElement = XMLDocument.DocumentElement
                    Else
                        BaseElement = XMLDocument.GetElementsByTagName(ParentNode).Item(0)
                    End If

                    ' Append the new element to the parent
                    BaseElement.AppendChild(NewElement)

                    If Attribute.Length > 0 And AttributeValue.Length > 0 Then
                        NewAttribute = XMLDocument.CreateAttribute(Attribute)
                        NewAttribute.Value = AttributeValue
                        NewElement.Attributes.Append(NewAttribute)
                    End If

                    ' If saving fails the method returns False, but the new element remains in the
                    ' in-memory document.
                    If SaveAs.Length > 0 Then XMLDocument.Save(SaveAs)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End If
        End Function

        ''' <summary>
        ''' Returns the attribute's text on the first element named NodeName. A missing element or
        ''' attribute gives Nothing.
        ''' </summary>
        Public Shared Function GetAttribute(ByVal XMLDocument As XmlDocument, ByVal NodeName As String, ByVal Attribute As String) As String
            Try
                Return XMLDocument.GetElementsByTagName(NodeName).Item(0).Attributes(Attribute).InnerText
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' On failure Value is left exactly as the caller passed it, unlike the XmlNode GetElement
        ''' Sub, which sets Nothing.
        ''' </summary>
        Public Shared Sub GetAttribute(ByVal XMLDocument As XmlDocument, ByVal NodeName As String, ByVal Attribute As String, ByRef Value As String)
            Try
                Value = XMLDocument.GetElementsByTagName(NodeName).Item(0).Attributes(Attribute).InnerText
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' InnerText joins the text of all descendants, so an element with child elements returns
        ''' their combined text.
        ''' </summary>
        Public Shared Function GetElement(ByVal XMLDocument As XmlDocument, ByVal Element As String) As String
            Try
                Return XMLDocument.GetElementsByTagName(Element).Item(0).InnerText
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' On failure Value keeps its previous contents.
        ''' </summary>
        Public Shared Sub GetElement(ByVal XMLDocument As XmlDocument, ByVal Element As String, ByRef Value As String)
            Try
                Value = XMLDocument.GetElementsByTagName(Element).Item(0).InnerText
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' XmlNode.Item(name) returns only the first direct child element with that name, not
        ''' deeper descendants.
        ''' </summary>
        Public Shared Function GetElement(ByVal Node As XmlNode, ByVal Element As String) As String
            Try
                Return Node.Item(Element).InnerText
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Sub GetElement(ByVal Node As XmlNode, ByVal Element As String, ByRef Value As String)
            Try
                Value = Node.Item(Element).InnerText
            Catch ex As Exception
                Value = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' XmlNodeList.Item returns Nothing for an index out of range instead of throwing. The
        ''' Catch only matters when NodeList is Nothing.
        ''' </summary>
        Public Shared Function GetNode(ByVal NodeList As XmlNodeList, Optional ByVal Item As Integer = 0) As XmlNode
            Try
                Return NodeList.Item(Item)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Sub GetNode(ByVal NodeList As XmlNodeList, ByRef Node As XmlNode, Optional ByVal Item As Integer = 0)
            Try
                Node = NodeList.Item(Item)
            Catch ex As Exception
                Node = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' The returned list is live, so later edits to the document change its contents; "*"
        ''' matches every element.
        ''' </summary>
        Public Shared Function GetNodeList(ByVal XMLDocument As XmlDocument, ByVal Node As String) As XmlNodeList
            Try
                Return XMLDocument.GetElementsByTagName(Node)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Sub GetNodeList(ByVal XMLDocument As XmlDocument, ByVal Node As String, ByRef NodeList As XmlNodeList)
            Try
                NodeList = XMLDocument.GetElementsByTagName(Node)
            Catch ex As Exception
                NodeList = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Inserts a new text-only element after the first child named InsertAfterNode inside the
        ''' first Parent element. If there is no such child, the reference is Nothing, and
        ''' XmlNode.InsertAfter then puts the new element at the start of the parent. InnerText
        ''' escapes any markup in NewNodeValue.
        ''' </summary>
        Public Shared Function InsertAfter(ByVal Parent As String, _
                                 ByVal InsertAfterNode As String, _
                                 ByVal NewNodeName As String, _
                                 ByVal NewNodeValue As String, _
                                 ByRef XMLDocument As XmlDocument) As Boolean


            Try
                Dim BaseElement As XmlNode
                Dim NewNode As XmlElement

                BaseElement = XMLDocument.GetElementsByTagName(Parent).Item(0)

                NewNode = XMLDocument.CreateElement(NewNodeName)
                NewNode.InnerText = NewNodeValue

                BaseElement.InsertAfter(NewNode, BaseElement.Item(InsertAfterNode))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Inserts before the named child of the first Parent element. If that child is absent, the
        ''' reference is Nothing, and XmlNode.InsertBefore then appends the new element at the end.
        ''' </summary>
        Public Shared Function InsertBefore(ByVal Parent As String, _
                                  ByVal InsertBeforeNode As String, _
                                  ByVal NewNodeName As String, _
                                  ByVal NewNodeValue As String, _
                                  ByRef XMLDocument As XmlDocument) As Boolean

            Try
                Dim BaseElement As XmlNode
                Dim NewNode As XmlElement

                BaseElement = XMLDocument.GetElementsByTagName(Parent).Item(0)

                NewNode = XMLDocument.CreateElement(NewNodeName)
                NewNode.InnerText = NewNodeValue

                BaseElement.InsertBefore(NewNode, BaseElement.Item(InsertBeforeNode))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same insertion as the overload above, plus up to two attributes, each added only when
        ''' both its name and its value are non-empty.
        ''' </summary>
        Public Shared Function InsertBefore(ByVal Parent As String, _
                           ByVal InsertBeforeNode As String, _
                           ByVal NewNodeName As String, _
                           ByVal NewNodeValue As String, _
                           ByRef XMLDocument As XmlDocument, _
                           ByVal AttributeName As String, _
                           ByVal AttributeValue As String, _
                           Optional ByVal AttributeName2 As String = "", _
                           Optional ByVal AttributeValue2 As String = "") As Boolean

            Try
                Dim BaseElement As XmlNode
                Dim NewAttribute As XmlAttribute
                Dim NewNode As XmlElement

                BaseElement = XMLDocument.GetElementsByTagName(Parent).Item(0)

                NewNode = XMLDocument.CreateElement(NewNodeName)
                NewNode.InnerText = NewNodeValue

                BaseElement.InsertBefore(NewNode, BaseElement.Item(InsertBeforeNode))

                ' The node is already in the document at this point. A Nothing attribute name or
                ' value throws here and returns False, but the inserted element stays in place
                ' without its attributes.
                If AttributeName.Length > 0 And AttributeValue.Length > 0 Then
                    NewAttribute = XMLDocument.CreateAttribute(AttributeName)
                    NewAttribute.Value = AttributeValue
                    NewNode.Attributes.Append(NewAttribute)
                End If

                If AttributeName2.Length > 0 And AttributeValue2.Length > 0 Then
                    NewAttribute = XMLDocument.CreateAttribute(AttributeName2)
                    NewAttribute.Value = AttributeValue2
                    NewNode.Attributes.Append(NewAttribute)
                End If

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Parses XMLString into a new document, or returns Nothing when the text is not
        ''' well-formed.
        ''' </summary>
        Public Shared Function LoadXML(ByVal XMLString As String) As XmlDocument
            Try
                Dim XMLDocument As New XmlDocument

                XMLDocument.LoadXml(XMLString)
                Return XMLDocument
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Loads into the caller's existing document, which must not be Nothing. On any failure the
        ''' caller's reference itself is set to Nothing through ByRef.
        ''' </summary>
        Public Shared Sub LoadXML(ByVal XMLString As String, ByRef XMLDocument As XmlDocument)
            Try
                XMLDocument.LoadXml(XMLString)
            Catch ex As Exception
                XMLDocument = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' XmlDocument.Load accepts a file path or a URL; any read or parse failure returns
        ''' Nothing.
        ''' </summary>
        Public Shared Function LoadXMLFromFile(ByVal Filename As String) As XmlDocument
            Try
                Dim XMLDocument As New XmlDocument

                XMLDocument.Load(Filename)
                Return XMLDocument
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' On failure the caller's document reference is set to Nothing, as in the LoadXML Sub.
        ''' </summary>
        Public Shared Sub LoadXMLFromFile(ByVal Filename As String, ByRef XMLDocument As XmlDocument)
            Try
                XMLDocument.Load(Filename)
            Catch ex As Exception
                XMLDocument = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Removes only the first element named Node, wherever it sits. If no element has that
        ''' name, NodeList(0) is Nothing and the result is False. For the root element the parent is
        ''' the document itself, so the root is removed.
        ''' </summary>
        Public Shared Function RemoveNode(ByVal Node As String, _
                                          ByRef XMLDocument As XmlDocument) As Boolean

            Try
                Dim NodeList As XmlNodeList

                NodeList = XMLDocument.GetElementsByTagName(Node)
                NodeList(0).ParentNode.RemoveChild(NodeList(0))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Removes the element at zero-based position Place among all elements named NodeName in
        ''' the document. If ParentName is given, the first element with that name must be the
        ''' actual parent, or RemoveChild throws. Every failure is swallowed, so the caller gets no
        ''' signal.
        ''' </summary>
        Public Shared Sub RemoveChildNode(ByVal NodeName As String, ByRef XMLDocument As XmlDocument, _
                                          Optional ByVal ParentName As String = "", _
                                          Optional ByVal Place As Integer = 0)
            Dim BaseElement As XmlNode
            Dim Element As XmlNode


            Try
                BaseElement = XMLDocument.GetElementsByTagName(ParentName).Item(0)
                Element = XMLDocument.GetElementsByTagName(NodeName).Item(Place)
                ' With no ParentName, the lookup above finds nothing, so the element's own parent
                ' is used instead.
                If ParentName = "" Then BaseElement = Element.ParentNode
                BaseElement.RemoveChild(Element)
            Catch ex As Exception
            End Try

        End Sub

#End Region

    End Class

End Class
