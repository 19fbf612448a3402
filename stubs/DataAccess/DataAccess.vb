' Stand-in for the DVO/BELVIVIA data-access library (DVO.Core.DataAccess), over MySqlConnector (MariaDB in place
' of SQL Server). Only the members the code calls. Procedures run with CommandType.StoredProcedure; parameters bind
' by name. A procedure parameter the caller leaves out gets NULL, as a SQL Server default would give. Inline SQL is
' rewritten only for the T-SQL forms the code uses: SELECT TOP (n), ISNULL, [bracketed] names, and string literals
' where only the quote is escaped (the session gets NO_BACKSLASH_ESCAPES for them). Rows come back as Object()
' (columns by position, DBNull kept). Every method returns False on failure and, whatever logErrors says, writes the
' error to Console.Error and Trace.
Namespace DVO.Core.DataAccess

    Partial Public Class DataAccess
        Implements IDisposable

        ' Only LogFalse is named by a caller; the methods set Success or Failure.
        Public Enum DataAccessStatus
            Success = 0
            Failure = 1
            LogFalse = 2
        End Enum

        Public Shared ReadOnly MinValueDateTime As DateTime = New DateTime(1900, 1, 1)
        Public Shared ReadOnly MinValue As DateTime = MinValueDateTime

        Public Shared ReadOnly Property AppPath As String
            Get
                Return AppDomain.CurrentDomain.BaseDirectory
            End Get
        End Property

        ' Declared parameters (name, mode) per database.procedure, read once from information_schema.
        Private Shared ReadOnly Declared As New System.Collections.Concurrent.ConcurrentDictionary(Of String, List(Of String()))

        Private ReadOnly _conn As New MySqlConnector.MySqlConnection()

        Public Sub New(connectionString As String)
            SetConnection(connectionString, Nothing)
        End Sub

        ' No connection yet: SetConnection follows.
        Public Sub New(flag As Boolean)
        End Sub

        Public ReadOnly Property Connection As IDbConnection
            Get
                Return _conn
            End Get
        End Property

        ' The setting holds a MariaDB connection string; keys MySqlConnector does not know (Integrated Security,
        ' Encrypt, ...) are dropped, and a SQL Server "host\instance" or "host,port" keeps only the host.
        Public Sub SetConnection(connectionString As String, applicationName As String)
            Dim src As New System.Data.Common.DbConnectionStringBuilder() With {.ConnectionString = connectionString}
            Dim b As New MySqlConnector.MySqlConnectionStringBuilder()
            For Each key As String In src.Keys
                Dim value = CStr(src(key))
                If {"data source", "server", "address", "addr"}.Contains(key.ToLowerInvariant()) Then value = value.Split("\"c, ","c)(0)
                Try
                    b(key) = value
                Catch ex As ArgumentException
                End Try
            Next
            If Not String.IsNullOrEmpty(applicationName) Then b.ApplicationName = applicationName
            ' The code never uses System.Transactions; under Mono's WCF an ambient transaction can be current on a
            ' request thread, and enlisting in it would leave every write uncommitted.
            b.AutoEnlist = False
            If _conn.State <> ConnectionState.Closed Then _conn.Close()
            _conn.ConnectionString = b.ConnectionString
        End Sub

        Public Function CreateInParam(name As String, type As SqlDbType, value As Object) As IDbDataParameter
            ' A table-valued (Structured) DataTable goes as JSON text: an array of row objects keyed by column name.
            If TypeOf value Is DataTable Then value = Newtonsoft.Json.JsonConvert.SerializeObject(value)
            Return New MySqlConnector.MySqlParameter(name, ToMySql(type)) With {.Value = If(value, DBNull.Value)}
        End Function

        Public Function CreateInParam(name As String, type As SqlDbType, value As Object, params As List(Of IDbDataParameter)) As IDbDataParameter
            Dim p = CreateInParam(name, type, value)
            params.Add(p)
            Return p
        End Function

        Public Function CreateOutPutParam(name As String, type As SqlDbType, size As Integer) As IDbDataParameter
            Return New MySqlConnector.MySqlParameter(name, ToMySql(type)) With {.Direction = ParameterDirection.Output, .Size = size}
        End Function

        Public Function CreateOutPutParam(name As String, type As SqlDbType, params As List(Of IDbDataParameter), size As Integer) As IDbDataParameter
            Dim p = CreateOutPutParam(name, type, size)
            params.Add(p)
            Return p
        End Function

        Public Function ExecProcedure(procedureName As String, params As List(Of IDbDataParameter), Optional logErrors As Boolean = True, Optional ByRef status As DataAccessStatus = DataAccessStatus.Success) As Boolean
            Return Done(Exec(procedureName, Sub() Run(procedureName, params, True, Sub(cmd) cmd.ExecuteNonQuery())), status)
        End Function

        ' Runs the procedure once per parameter set inside one transaction: all or none.
        Public Function ExecProceduresInTransaction(procedureName As String, paramSets As List(Of IList(Of IDbDataParameter))) As Boolean
            Return Exec(procedureName, Sub()
                                           Using tr = _conn.BeginTransaction()
                                               For Each ps In paramSets
                                                   Run(procedureName, ps, True, Sub(cmd) cmd.ExecuteNonQuery(), tr)
                                               Next
                                               tr.Commit()
                                           End Using
                                       End Sub)
        End Function

        Public Function ExecReaderProcedure(procedureName As String, params As List(Of IDbDataParameter), rows As List(Of Object), Optional logErrors As Boolean = True, Optional ByRef status As DataAccessStatus = DataAccessStatus.Success) As Boolean
            Return Done(Exec(procedureName, Sub() Run(procedureName, params, True, Sub(cmd) ReadRows(cmd, rows))), status)
        End Function

        Public Function ExecReaderProcedure(procedureName As String, rows As List(Of Object), logErrors As Boolean, ByRef status As DataAccessStatus) As Boolean
            Return ExecReaderProcedure(procedureName, Nothing, rows, logErrors, status)
        End Function

        Public Function ExecReaderProcedureAsync(procedureName As String, params As List(Of IDbDataParameter), rows As List(Of Object)) As Task(Of Boolean)
            Return ExecAsync(procedureName, params, True, rows)
        End Function

        Public Function ExecReaderProcedureScalar(procedureName As String, params As List(Of IDbDataParameter), ByRef value As Object) As Boolean
            Dim v As Object = Nothing
            Dim ok = Exec(procedureName, Sub() Run(procedureName, params, True, Sub(cmd) v = cmd.ExecuteScalar()))
            If ok Then value = v
            Return ok
        End Function

        Public Function ExecReaderSQLCommand(sql As String, ds As DataSet, Optional logErrors As Boolean = True) As Boolean
            Return Exec(sql, Sub() Run(sql, Nothing, False, Sub(cmd)
                                                                 Using da As New MySqlConnector.MySqlDataAdapter(cmd)
                                                                     da.Fill(ds)
                                                                 End Using
                                                             End Sub))
        End Function

        Public Function ExecReaderSQLCommand(sql As String, rows As List(Of Object)) As Boolean
            Return Exec(sql, Sub() Run(sql, Nothing, False, Sub(cmd) ReadRows(cmd, rows)))
        End Function

        Public Function ExecReaderSQLCommandAsync(sql As String, rows As List(Of Object)) As Task(Of Boolean)
            Return ExecAsync(sql, Nothing, False, rows)
        End Function

        Public Function ExecReaderSQLCommandScalar(sql As String, ByRef value As Object, Optional logErrors As Boolean = True, Optional ByRef status As DataAccessStatus = DataAccessStatus.Success) As Boolean
            Dim v As Object = Nothing
            Dim ok = Exec(sql, Sub() Run(sql, Nothing, False, Sub(cmd) v = cmd.ExecuteScalar()))
            If ok Then value = v
            Return Done(ok, status)
        End Function

        Public Function ExecSQLCommand(sql As String) As Boolean
            Return Exec(sql, Sub() Run(sql, Nothing, False, Sub(cmd) cmd.ExecuteNonQuery()))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _conn.Dispose()
        End Sub

        Private Shared Function Done(ok As Boolean, ByRef status As DataAccessStatus) As Boolean
            status = If(ok, DataAccessStatus.Success, DataAccessStatus.Failure)
            Return ok
        End Function

        ' Opens the connection for the call if it is closed, and closes it again afterwards.
        Private Function Exec(what As String, work As Action) As Boolean
            Dim opened = False
            Try
                If _conn.State <> ConnectionState.Open Then _conn.Open() : opened = True
                work()
                Return True
            Catch ex As Exception
                Report(what, ex)
                Return False
            Finally
                If opened Then _conn.Close()
            End Try
        End Function

        Private Async Function ExecAsync(text As String, params As List(Of IDbDataParameter), isProcedure As Boolean, rows As List(Of Object)) As Task(Of Boolean)
            Dim opened = False
            Try
                If _conn.State <> ConnectionState.Open Then
                    Await _conn.OpenAsync().ConfigureAwait(False)
                    opened = True
                End If
                Using cmd = NewCommand(text, params, isProcedure, Nothing), r = Await cmd.ExecuteReaderAsync().ConfigureAwait(False)
                    While Await r.ReadAsync().ConfigureAwait(False)
                        rows.Add(RowOf(r))
                    End While
                    While Await r.NextResultAsync().ConfigureAwait(False)
                    End While
                End Using
                Return True
            Catch ex As Exception
                Report(text, ex)
                Return False
            Finally
                If opened Then _conn.Close()
            End Try
        End Function

        Private Shared Sub Report(what As String, ex As Exception)
            Console.Error.WriteLine("DataAccess: " & what & ": " & ex.Message)
            Diagnostics.Trace.TraceError("DataAccess: " & what & ": " & ex.ToString())
        End Sub

        Private Sub Run(text As String, params As IEnumerable(Of IDbDataParameter), isProcedure As Boolean, work As Action(Of MySqlConnector.MySqlCommand), Optional tr As MySqlConnector.MySqlTransaction = Nothing)
            Using cmd = NewCommand(text, params, isProcedure, tr)
                work(cmd)
            End Using
            If isProcedure Then SendQueuedMail(tr)
        End Sub

        Private Function NewCommand(text As String, params As IEnumerable(Of IDbDataParameter), isProcedure As Boolean, tr As MySqlConnector.MySqlTransaction) As MySqlConnector.MySqlCommand
            Dim cmd As New MySqlConnector.MySqlCommand(If(isProcedure, text.Replace("[", "").Replace("]", "").Trim(), ToMariaDbSql(text)), _conn, tr)
            If params IsNot Nothing Then
                For Each p In params
                    cmd.Parameters.Add(p)
                Next
            End If
            If isProcedure Then
                cmd.CommandType = CommandType.StoredProcedure
                For Each d In DeclaredParams(cmd)
                    If Not cmd.Parameters.Contains(d(0)) Then
                        ' A procedure parameter the caller leaves out always gets NULL here. SQL
                        ' Server instead uses the procedure's declared default, and fails the call
                        ' when the parameter has none.
                        cmd.Parameters.Add(New MySqlConnector.MySqlParameter(d(0), DBNull.Value) With {
                            .Direction = If(d(1) = "OUT", ParameterDirection.Output, If(d(1) = "INOUT", ParameterDirection.InputOutput, ParameterDirection.Input))})
                    End If
                Next
            End If
            Return cmd
        End Function

        Private Function DeclaredParams(cmd As MySqlConnector.MySqlCommand) As List(Of String())
            Dim key = _conn.Database & "." & cmd.CommandText
            Dim list As List(Of String()) = Nothing
            If Declared.TryGetValue(key, list) Then Return list
            list = New List(Of String())
            Using q As New MySqlConnector.MySqlCommand("SELECT PARAMETER_NAME, PARAMETER_MODE FROM information_schema.PARAMETERS " &
                    "WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND ROUTINE_TYPE = 'PROCEDURE' AND PARAMETER_NAME IS NOT NULL", _conn, cmd.Transaction)
                q.Parameters.AddWithValue("@name", cmd.CommandText)
                Using r = q.ExecuteReader()
                    While r.Read()
                        list.Add({r.GetString(0), r.GetString(1)})
                    End While
                End Using
            End Using
            Declared(key) = list
            Return list
        End Function

        ' Rows of the first result set; the rest are read through so that OUT parameters get their values.
        Private Shared Sub ReadRows(cmd As MySqlConnector.MySqlCommand, rows As List(Of Object))
            Using r = cmd.ExecuteReader()
                While r.Read()
                    rows.Add(RowOf(r))
                End While
                While r.NextResult()
                End While
            End Using
        End Sub

        Private Shared Function RowOf(r As IDataRecord) As Object()
            Dim row(r.FieldCount - 1) As Object
            r.GetValues(row)
            Return row
        End Function

        ' The T-SQL forms the code's inline SQL uses, rewritten outside string literals.
        Private Shared Function ToMariaDbSql(sql As String) As String
            Dim parts = Text.RegularExpressions.Regex.Split(sql, "('(?:[^']|'')*')")
            Dim top As String = Nothing
            For i = 0 To parts.Length - 1 Step 2
                Dim p = parts(i)
                If i = 0 Then
                    ' TOP is rewritten only when the statement starts with SELECT TOP. SQL Server
                    ' also accepts SELECT DISTINCT TOP (n) and TOP in subqueries, and those pass
                    ' through unchanged here.
                    Dim m = Text.RegularExpressions.Regex.Match(p, "^\s*SELECT\s+TOP\s*\(?\s*(\d+)\s*\)?", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If m.Success Then
                        top = m.Groups(1).Value
                        p = "SELECT " & p.Substring(m.Length)
                    End If
                End If
                p = Text.RegularExpressions.Regex.Replace(p, "\bISNULL\s*\(", "IFNULL(", Text.RegularExpressions.RegexOptions.IgnoreCase)
                parts(i) = Text.RegularExpressions.Regex.Replace(p, "\[([^\]]*)\]", "`$1`")
            Next
            sql = String.Concat(parts).TrimEnd()
            If top IsNot Nothing Then sql = sql.TrimEnd(";"c) & " LIMIT " & top
            ' T-SQL literals escape only the quote; a backslash is an ordinary character there.
            Return "SET SESSION sql_mode = CONCAT(@@SESSION.sql_mode, ',NO_BACKSLASH_ESCAPES'); " & sql
        End Function

        Private Shared Function ToMySql(type As SqlDbType) As MySqlConnector.MySqlDbType
            Select Case type
                Case SqlDbType.BigInt : Return MySqlConnector.MySqlDbType.Int64
                Case SqlDbType.Int : Return MySqlConnector.MySqlDbType.Int32
                Case SqlDbType.SmallInt : Return MySqlConnector.MySqlDbType.Int16
                Case SqlDbType.TinyInt : Return MySqlConnector.MySqlDbType.UByte
                Case SqlDbType.Bit : Return MySqlConnector.MySqlDbType.Bool
                Case SqlDbType.Float : Return MySqlConnector.MySqlDbType.Double
                Case SqlDbType.Real : Return MySqlConnector.MySqlDbType.Float
                Case SqlDbType.Decimal, SqlDbType.Money, SqlDbType.SmallMoney : Return MySqlConnector.MySqlDbType.NewDecimal
                Case SqlDbType.DateTime, SqlDbType.DateTime2, SqlDbType.SmallDateTime, SqlDbType.DateTimeOffset : Return MySqlConnector.MySqlDbType.DateTime
                Case SqlDbType.Date : Return MySqlConnector.MySqlDbType.Date
                Case SqlDbType.Time : Return MySqlConnector.MySqlDbType.Time
                Case SqlDbType.UniqueIdentifier : Return MySqlConnector.MySqlDbType.Guid
                Case SqlDbType.Char, SqlDbType.NChar : Return MySqlConnector.MySqlDbType.String
                Case SqlDbType.Text, SqlDbType.NText, SqlDbType.Xml, SqlDbType.Structured : Return MySqlConnector.MySqlDbType.LongText
                Case SqlDbType.Binary, SqlDbType.VarBinary, SqlDbType.Image, SqlDbType.Timestamp : Return MySqlConnector.MySqlDbType.VarBinary
                Case Else : Return MySqlConnector.MySqlDbType.VarChar
            End Select
        End Function

    End Class

End Namespace
