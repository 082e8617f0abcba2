' SQL Server stand-in for JumpStart's development and tests, handing the work on to PostgreSQL.
' This file: one client connection - login, SQL batches, RPC calls, attention - and the running of
' T-SQL statements (IF/ELSE, BEGIN/END, EXEC, procedures) on its PostgreSQL connection.
Imports System.Globalization
Imports System.Text
Imports Npgsql
Imports Npgsql.Schema
Imports NpgsqlTypes

Public Class PVar
    Public Ss As String, Value As Object
End Class

Public Class ProcArg
    Public Name As String, Value As Object, IsDefault As Boolean
End Class

Public Class ProcDef
    Public Sch As String, Name As String, Body As List(Of Stmt), Params As New List(Of ProcParam)
End Class

Public Class Session
    Private ReadOnly client As Net.Sockets.TcpClient, pipe As TdsPipe
    Private pg As NpgsqlConnection, user As String, pwd As String, db As String, loginDb As String
    Private w As TdsWriter, noCount As Boolean, cmd As NpgsqlCommand, batch As NpgsqlBatch, cancelled As Boolean, busy As Boolean
    Private Const More = TdsWriter.DoneMore

    Sub New(c As Net.Sockets.TcpClient)
        client = c : pipe = New TdsPipe(c.GetStream())
    End Sub

    Public Sub Run()
        Try
            Dim msg = pipe.Read()
            If msg IsNot Nothing AndAlso msg.Type = &H12 Then
                ' PRELOGIN answer: version 11.0.2100, encryption not supported, no instance, no MARS
                pipe.Send(New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, &HFF,
                                      11, 0, 8, &H34, 0, 0, 2, 0, 0})
                msg = pipe.Read()
            End If
            If msg Is Nothing OrElse msg.Type <> &H10 OrElse Not Login(msg.Data) Then Return
            Dim pending As Task(Of TdsMessage) = Nothing
            Do
                msg = If(pending, Task.Run(Function() pipe.Read())).Result
                pending = Nothing
                If msg Is Nothing Then Exit Do
                If msg.Type = 6 Then AttnAck() : Continue Do
                w = New TdsWriter : cancelled = False : busy = True
                ' The next message can only be an ATTENTION: it cancels the running statement.
                pending = Task.Run(Function() pipe.Read())
                pending.ContinueWith(Sub(t)
                                         If busy AndAlso (t.Result Is Nothing OrElse t.Result.Type = 6) Then
                                             cancelled = True
                                             Try : cmd?.Cancel() : batch?.Cancel() : Catch : End Try
                                         End If
                                     End Sub)
                Try
                    If (msg.Status And &H18) <> 0 Then ResetSession()
                    If pg.FullState <> Data.ConnectionState.Open Then Open(db)
                    Dim r As New TdsReader(msg.Data)
                    r.SkipHeaders()
                    Select Case msg.Type
                        Case 1 : RunBatch(r.Str((msg.Data.Length - r.Pos) \ 2), New Dictionary(Of String, PVar), False)
                        Case 3 : Rpc(r)
                        Case 14 ' transaction manager: begin, commit, rollback
                            Dim kind = r.U16(), tx = BitConverter.GetBytes(1L)
                            ' This stub takes only the BEGIN, COMMIT and ROLLBACK transaction
                            ' manager requests and never reads their isolation level or name. SQL
                            ' Server also handles save points and distributed transactions.
                            If kind <> 5 AndAlso kind <> 7 AndAlso kind <> 8 Then Throw New TdsError(50000, "Only BEGIN, COMMIT and ROLLBACK transaction requests are supported by the stand-in.")
                            Execute({"begin", "", "commit", "rollback"}(kind - 5))
                            If kind = 5 Then w.EnvBytes(8, tx) Else w.EnvBytes(kind + 2, {}, tx)
                            DoneOk(False)
                        Case Else : Throw New TdsError(50000, $"TDS message type {msg.Type} is not supported by the SQL Server stand-in.")
                    End Select
                Catch ex As Exception
                    Fail(ex, False)
                End Try
                busy = False
                If cancelled Then
                    pending.Wait() : pending = Nothing : AttnAck()
                Else
                    pipe.Send(w.Finish())
                End If
            Loop
        Catch ex As Exception
            Console.WriteLine("connection ended: " & ex.Message)
        Finally
            pg?.Dispose() : client.Close()
        End Try
    End Sub

    Private Sub AttnAck()
        Dim a As New TdsWriter
        a.Done(&HFD, TdsWriter.DoneAttn, 0, 0)
        pipe.Send(a.Finish())
    End Sub

    Private Function Login(d As Byte()) As Boolean
        Dim S = Function(off As Integer) Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, off), BitConverter.ToUInt16(d, off + 2) * 2)
        Dim size = BitConverter.ToInt32(d, 8)
        user = S(40) : db = S(68)
        pwd = Encoding.Unicode.GetString(d.Skip(BitConverter.ToUInt16(d, 44)).Take(BitConverter.ToUInt16(d, 46) * 2).
            Select(Function(b) CByte((((b Xor &HA5) << 4) Or ((b Xor &HA5) >> 4)) And 255)).ToArray())
        w = New TdsWriter
        Try
            ' A login with no SQL user name, as integrated authentication sends, is refused here
            ' with 18452. SQL Server also accepts Windows authentication.
            If user = "" Then Throw New TdsError(18452, "Login failed. The SQL Server stand-in takes SQL logins (User ID and Password), not Windows authentication.", 14)
            Open(If(db = "", "master", db))
        Catch ex As Exception
            Dim te = TryCast(ex, TdsError)
            w.ErrorToken(If(te?.Number, 18456), If(te?.Cls, 14), ex.Message)
            w.Done(&HFD, TdsWriter.DoneError, 0, 0)
            pipe.Send(w.Finish())
            Return False
        End Try
        loginDb = db
        w.EnvChange(1, db, "master")
        w.EnvBytes(7, TdsWriter.Collation)
        w.EnvChange(2, "us_english", "")
        w.LoginAck()
        If size < 512 OrElse size > 32767 Then size = 4096
        w.EnvChange(4, CStr(size), "4096")
        If (d(27) And &H10) <> 0 Then w.B(&HAE) : w.B(&HFF) ' FEATUREEXTACK: no features
        w.Done(&HFD, 0, 0, 0)
        pipe.Send(w.Finish())
        pipe.PacketSize = size
        Log($"login {user} to {db}")
        Return True
    End Function

    Private Function Connect(pgdb As String) As NpgsqlConnection
        Dim cs As New NpgsqlConnectionStringBuilder With {.Host = PgHost, .Port = PgPort, .Username = user, .Password = pwd,
            .Database = pgdb, .SearchPath = "dbo,jsx,public", .Options = "-c DateStyle=ISO,MDY -c synchronous_commit=off", .CommandTimeout = 0,
            .IncludeErrorDetail = True, .ApplicationName = "SqlServerStandIn", .Pooling = False}
        Dim c As New NpgsqlConnection(cs.ToString())
        Try
            c.Open()
        Catch ex As PostgresException When ex.SqlState.StartsWith("28")
            Throw New TdsError(18456, $"Login failed for user '{user}'.", 14)
        End Try
        EnsureCatalog(c)
        Return c
    End Function

    ''' <summary>Makes the session's connection the PostgreSQL database of a SQL Server database
    ''' name (master is postgres; other names are matched without regard to case).</summary>
    Private Sub Open(name As String)
        Dim pgName = If(name.Equals("master", StringComparison.OrdinalIgnoreCase), "postgres", name), c As NpgsqlConnection
        Try
            c = Connect(pgName)
        Catch ex As PostgresException When ex.SqlState = "3D000"
            Using m = Connect("postgres")
                pgName = RealDb(m, pgName)
            End Using
            If pgName Is Nothing Then Throw New TdsError(4060, $"Cannot open database ""{name}"" requested by the login. The login failed.", 11)
            c = Connect(pgName)
        End Try
        pg?.Dispose()
        pg = c
        db = If(pgName = "postgres", "master", pgName)
    End Sub

    ''' <summary>A database's name as PostgreSQL spells it, found without regard to case.</summary>
    Private Shared Function RealDb(c As NpgsqlConnection, name As String) As String
        Using q As New NpgsqlCommand("select datname from pg_database where lower(datname) = lower(@d)", c)
            q.Parameters.AddWithValue("d", name)
            Return TryCast(q.ExecuteScalar(), String)
        End Using
    End Function

    Private Sub ResetSession()
        ' A reset here restores only NOCOUNT and the login database. Temporary tables, other SET
        ' options and any open transaction stay as they were, unlike SQL Server's connection
        ' reset, which clears session state.
        noCount = False
        If db <> loginDb Then Open(loginDb)
        w.EnvBytes(18, {})
    End Sub

    ' ---------------------------------------------------------------- running T-SQL

    Private Function DoneToken(inProc As Boolean) As Integer
        Return If(inProc, &HFF, &HFD)
    End Function
    Private Sub DoneOk(inProc As Boolean)
        w.Done(DoneToken(inProc), More, 0, 0)
    End Sub

    Private Sub Fail(ex As Exception, inProc As Boolean)
        Dim num = 50000, msg = ex.Message, pe = TryCast(ex, PostgresException)
        If TypeOf ex Is TdsError Then num = CType(ex, TdsError).Number
        If pe IsNot Nothing Then
            msg = pe.MessageText & If(pe.Detail Is Nothing, "", " " & pe.Detail)
            Dim map = {"23505", "2627", "23503", "547", "23502", "515", "42P01", "208", "42703", "207", "42601", "102",
                       "42P07", "2714", "42P04", "1801", "3D000", "3701", "22P02", "245", "22007", "241", "22008", "242", "22003", "8115",
                       "22001", "8152", "57014", "3617", "42883", "195"}
            Dim k = Array.IndexOf(map, pe.SqlState)
            If k >= 0 AndAlso k Mod 2 = 0 Then num = CInt(map(k + 1))
        End If
        Console.WriteLine($"error {num}: {msg}")
        ' Every error here goes out with class 16, and with number 50000 unless its PostgreSQL
        ' state is in the map above. SQL Server gives each error its own number and severity.
        w.ErrorToken(num, 16, msg)
        w.Done(DoneToken(inProc), More Or TdsWriter.DoneError, 0, 0)
    End Sub

    Public Sub RunBatch(text As String, vars As Dictionary(Of String, PVar), inProc As Boolean)
        Log("batch: " & text)
        RunAll(Split(text), vars, inProc)
    End Sub

    Private Sub RunAll(ss As List(Of Stmt), vars As Dictionary(Of String, PVar), inProc As Boolean)
        Dim i = 0
        While i < ss.Count AndAlso Not cancelled
            Dim n = 0 ' plain INSERT/UPDATE/DELETE statements in a row go to PostgreSQL together
            While i + n < ss.Count AndAlso n < 500 AndAlso {"insert", "update", "delete"}.Contains(ss(i + n).W(0)) AndAlso Not ss(i + n).T.Exists(Function(t) t.K = "v"c)
                n += 1
            End While
            If n > 1 Then
                RunDml(ss.GetRange(i, n), inProc) : i += n
            ElseIf Not RunBlock(ss, i, vars, inProc) Then
                Exit While
            End If
        End While
    End Sub

    ''' <summary>Runs DML statements in one round trip, each in its own transaction (an error barrier
    ''' after each), as SQL Server runs a batch's statements one by one.</summary>
    Private Sub RunDml(ss As List(Of Stmt), inProc As Boolean)
        Using b As New NpgsqlBatch(pg) With {.EnableErrorBarriers = True}
            For Each st In ss
                b.BatchCommands.Add(New NpgsqlBatchCommand(Emit(st.T, 0, st.T.Count)))
            Next
            batch = b
            Try
                b.ExecuteNonQuery()
            Catch ex As NpgsqlException
            End Try
            batch = Nothing
            For k = 0 To ss.Count - 1
                Dim n = b.BatchCommands(k).RecordsAffected, verb = ss(k).W(0)
                If n >= 0 Then
                    w.Done(DoneToken(inProc), More Or If(noCount, 0, TdsWriter.DoneCount), {&HC3, &HC5, &HC4}(Array.IndexOf({"insert", "update", "delete"}, verb)), n)
                ElseIf Not cancelled Then
                    RunStmt(ss(k), Nothing, inProc) ' a failed one runs again on its own, for its error
                End If
            Next
        End Using
    End Sub

    ''' <summary>Runs the statement or block at i and moves i past it; False after RETURN.</summary>
    Private Function RunBlock(ss As List(Of Stmt), ByRef i As Integer, vars As Dictionary(Of String, PVar), inProc As Boolean) As Boolean
        Dim st = ss(i), f = st.W(0)
        i += 1
        If cancelled Then Return False
        If st.IsMarker AndAlso f = "begin" Then
            While i < ss.Count AndAlso Not (ss(i).IsMarker AndAlso ss(i).W(0) = "end")
                If Not RunBlock(ss, i, vars, inProc) Then Return False
            End While
            i += 1
            Return True
        End If
        Select Case f
            Case "if"
                Dim yes = False, ok = True
                Try
                    yes = CInt(Scalar(st.T, 1, st.T.Count, vars, "case when ", " then 1 else 0 end")) = 1
                Catch ex As Exception
                    Fail(ex, inProc)
                End Try
                If i < ss.Count Then If yes Then ok = RunBlock(ss, i, vars, inProc) Else SkipBlock(ss, i)
                If i < ss.Count AndAlso ss(i).IsMarker AndAlso ss(i).W(0) = "else" Then
                    i += 1
                    If i < ss.Count Then If yes Then SkipBlock(ss, i) Else ok = RunBlock(ss, i, vars, inProc)
                End If
                Return ok
            Case "return" : Return False
            ' GO is passed over here. SQL Server rejects GO in a batch, because it is only a
            ' separator for client tools.
            Case "else", "end", "go" : Return True
        End Select
        RunStmt(st, vars, inProc)
        Return True
    End Function

    Private Sub SkipBlock(ss As List(Of Stmt), ByRef i As Integer)
        Dim st = ss(i)
        i += 1
        If st.IsMarker AndAlso st.W(0) = "begin" Then
            While i < ss.Count AndAlso Not (ss(i).IsMarker AndAlso ss(i).W(0) = "end") : SkipBlock(ss, i) : End While
            i += 1
        ElseIf st.W(0) = "if" AndAlso i < ss.Count Then
            SkipBlock(ss, i)
            If i < ss.Count AndAlso ss(i).IsMarker AndAlso ss(i).W(0) = "else" Then i += 1 : If i < ss.Count Then SkipBlock(ss, i)
        End If
    End Sub

    Private Sub RunStmt(st As Stmt, vars As Dictionary(Of String, PVar), inProc As Boolean)
        Dim s = st.T, f = st.W(0), n = s.Count
        Try
            Select Case f
                Case "set"
                    If s(1).K = "v"c Then
                        vars(Key(s(1).T)).Value = Scalar(s, 3, n, vars)
                    ElseIf st.W(1) = "nocount" Then
                        noCount = st.W(2) = "on"
                    ElseIf st.W(1) = "identity_insert" Then
                        Dim i = 2, pgn As String = Nothing
                        NameAt(s, i, pgn)
                        Execute($"select jsx.sync_identity({Lit(pgn)})")
                    End If
                    DoneOk(inProc)
                Case "declare"
                    Dim i = 1
                    For Each p In ParamDecls(s, i, st.Src)
                        vars(Key(p.Name)) = New PVar With {.Ss = p.Ss, .Value = If(p.Dflt Is Nothing, Nothing, Eval(p.Dflt, vars))}
                    Next
                    DoneOk(inProc)
                Case "exec", "execute" : ExecCall(st, vars, inProc)
                Case "create", "alter"
                    Dim k = If(st.W(1) = "or", 3, 1)
                    Select Case st.W(k)
                        ' ALTER PROCEDURE replaces the procedure without checking that it exists,
                        ' so altering a missing procedure creates it here. SQL Server reports the
                        ' object as not found.
                        Case "procedure", "proc" : CreateProc(st, k + 1, f = "alter" OrElse k = 3)
                        Case "table" : Execute(If(f = "create", CreateTable(st), AlterTable(st)), True)
                        Case "database" : Execute($"create database ""{s(2).T.Replace("""", """""")}""", True)
                        Case Else : Execute(Emit(s, 0, n, Nothing, True), True)
                    End Select
                    DoneOk(inProc)
                Case "drop"
                    If st.W(1) = "procedure" OrElse st.W(1) = "proc" Then
                        Dim i = If(st.W(2) = "if", 4, 2)
                        For Each p In Parts(s, i, n)
                            Dim j = p.Item1, pgn As String = Nothing, sch As String = Nothing, nm = NameAt(s, j, pgn, sch)
                            ' Dropping a procedure that does not exist succeeds silently here,
                            ' even without IF EXISTS. SQL Server raises error 3701.
                            Execute($"delete from jsx.procs where lower(sch) = lower({Lit(If(sch, "dbo"))}) and lower(name) = lower({Lit(nm)});" &
                                    $"delete from jsx.params where lower(sch) = lower({Lit(If(sch, "dbo"))}) and lower(proc) = lower({Lit(nm)})", True)
                        Next
                    ElseIf st.W(1) = "database" Then
                        Dim real = If(RealDb(pg, s(2).T), s(2).T)
                        ' WITH (FORCE) drops the database even while other sessions use it. SQL
                        ' Server refuses to drop a database that is in use.
                        Execute($"drop database ""{real.Replace("""", """""")}"" with (force)", True)
                    Else
                        Execute(Emit(s, 0, n, Nothing, True), True)
                    End If
                    DoneOk(inProc)
                Case "use"
                    Dim old = db
                    Open(s(1).T)
                    w.EnvChange(1, db, old)
                    DoneOk(inProc)
                Case "begin", "commit", "rollback"
                    Execute(f)
                    DoneOk(inProc)
                ' Here PRINT sends no message to the client and DBCC does nothing. SQL Server
                ' returns PRINT text as an informational message.
                Case "print", "dbcc" : DoneOk(inProc)
                ' RAISERROR here always fails with 50000 and class 16, and the severity, state and
                ' format arguments are ignored. So a low-severity RAISERROR, which SQL Server
                ' treats as informational, still reports an error.
                Case "raiserror" : Throw New TdsError(50000, If(s.Count > 2 AndAlso s(2).K = "s"c, s(2).T, "raiserror"))
                Case Else : Query(st, vars, inProc)
            End Select
        Catch ex As Exception
            Fail(ex, inProc)
        End Try
    End Sub

    Private Shared Function Key(name As String) As String
        Return name.TrimStart("@"c).ToLowerInvariant()
    End Function

    Private Function NewCmd(sql As String, toks As IEnumerable(Of Tok), vars As Dictionary(Of String, PVar)) As NpgsqlCommand
        Dim c As New NpgsqlCommand(sql, pg)
        If toks IsNot Nothing Then
            For Each k In toks.Where(Function(t) t.K = "v"c AndAlso Not t.T.StartsWith("@@")).Select(Function(t) Key(t.T)).Distinct()
                If vars.ContainsKey(k) Then c.Parameters.Add(Param(k, vars(k)))
            Next
        End If
        cmd = c
        Return c
    End Function

    Private Sub Execute(sql As String, Optional ddl As Boolean = False)
        Log("pg: " & sql)
        Using c = NewCmd(sql, Nothing, Nothing)
            c.ExecuteNonQuery()
        End Using
        If ddl Then Attrs.Clear() : Procs.Clear()
    End Sub

    ''' <summary>The value of SELECT pre + expression s(a..b-1) + post.</summary>
    Private Function Scalar(s As List(Of Tok), a As Integer, b As Integer, vars As Dictionary(Of String, PVar), Optional pre As String = "", Optional post As String = "") As Object
        Dim sql = "select " & pre & Emit(s, a, b) & post
        Log("pg: " & sql)
        Using c = NewCmd(sql, s.GetRange(a, b - a), vars)
            Dim r = c.ExecuteScalar()
            Return If(r Is DBNull.Value, Nothing, r)
        End Using
    End Function

    ''' <summary>A literal, variable or expression given as T-SQL text.</summary>
    Private Function Eval(text As String, vars As Dictionary(Of String, PVar)) As Object
        Dim t = Tokenize(text)
        Return Value(t, 0, t.Count, vars)
    End Function

    Private Function Value(s As List(Of Tok), a As Integer, b As Integer, vars As Dictionary(Of String, PVar)) As Object
        If b - a = 1 Then
            Dim t = s(a)
            Select Case t.K
                Case "s"c, "q"c : Return t.T
                Case "n"c : Return Decimal.Parse(t.T, NumberStyles.Float, CultureInfo.InvariantCulture)
                Case "v"c : If vars.ContainsKey(Key(t.T)) Then Return vars(Key(t.T)).Value
                Case "w"c : Return If(t.L = "null", Nothing, t.T)
            End Select
        End If
        Return Scalar(s, a, b, vars)
    End Function

    Private Shared Function PgType(ss As String) As NpgsqlDbType?
        Select Case ss
            Case "int" : Return NpgsqlDbType.Integer
            Case "bigint" : Return NpgsqlDbType.Bigint
            Case "smallint", "tinyint" : Return NpgsqlDbType.Smallint
            Case "bit" : Return NpgsqlDbType.Boolean
            Case "decimal", "numeric", "money", "smallmoney" : Return NpgsqlDbType.Numeric
            Case "float" : Return NpgsqlDbType.Double
            Case "real" : Return NpgsqlDbType.Real
            Case "datetime", "smalldatetime", "datetime2", "date" : Return NpgsqlDbType.Timestamp
            Case "char", "nchar", "varchar", "nvarchar", "text", "ntext", "sysname" : Return NpgsqlDbType.Text
            Case "uniqueidentifier" : Return NpgsqlDbType.Uuid
            Case "binary", "varbinary", "image" : Return NpgsqlDbType.Bytea
        End Select
        Return Nothing
    End Function

    ''' <summary>A PostgreSQL parameter holding v converted to its declared SQL Server type.</summary>
    Private Shared Function Param(name As String, v As PVar) As NpgsqlParameter
        Dim p As New NpgsqlParameter With {.ParameterName = name}, t = PgType(v.Ss), x = v.Value
        p.NpgsqlDbType = If(t, If(x Is Nothing, NpgsqlDbType.Text, p.NpgsqlDbType))
        If x IsNot Nothing AndAlso t.HasValue Then
            Select Case t.Value
                Case NpgsqlDbType.Integer : x = CInt(x)
                Case NpgsqlDbType.Bigint : x = CLng(x)
                Case NpgsqlDbType.Smallint : x = CShort(x)
                Case NpgsqlDbType.Boolean : x = If(TypeOf x Is String, x.ToString().Trim() = "1" OrElse x.ToString().Trim().ToLower() = "true", CBool(x))
                Case NpgsqlDbType.Numeric : x = CDec(x)
                Case NpgsqlDbType.Double : x = CDbl(x)
                Case NpgsqlDbType.Real : x = CSng(x)
                Case NpgsqlDbType.Timestamp : x = DateTime.SpecifyKind(CDate(x), DateTimeKind.Unspecified)
                Case NpgsqlDbType.Text : x = Convert.ToString(x, CultureInfo.InvariantCulture)
                Case NpgsqlDbType.Uuid : x = If(TypeOf x Is Guid, x, Guid.Parse(x.ToString()))
            End Select
        End If
        p.Value = If(x, DBNull.Value)
        Return p
    End Function

    Private Sub Query(st As Stmt, vars As Dictionary(Of String, PVar), inProc As Boolean)
        Dim names As New Dictionary(Of String, String), sql = Emit(st.T, 0, st.T.Count, names)
        Log("pg: " & sql)
        Dim cols As List(Of NpgsqlDbColumn) = Nothing, types As Type() = Nothing, rows As New List(Of Object()), affected As Integer
        Using c = NewCmd(sql, st.T, vars), rd = c.ExecuteReader()
            If rd.FieldCount > 0 Then
                cols = rd.GetColumnSchema().ToList()
                types = Enumerable.Range(0, rd.FieldCount).Select(Function(k) rd.GetFieldType(k)).ToArray()
                While rd.Read() AndAlso Not cancelled
                    Dim v(rd.FieldCount - 1) As Object
                    For k = 0 To v.Length - 1
                        v(k) = If(rd.IsDBNull(k), Nothing, rd.GetValue(k))
                    Next
                    rows.Add(v)
                End While
            End If
            affected = rd.RecordsAffected
        End Using
        cmd = Nothing
        Dim verb = st.W(0), counted = If(noCount, 0, TdsWriter.DoneCount)
        If cols Is Nothing Then
            Dim cur = Array.IndexOf({"select", "insert", "delete", "update"}, verb)
            w.Done(DoneToken(inProc), More Or If(affected < 0, 0, counted), If(cur < 0, 0, {&HC1, &HC3, &HC4, &HC5}(cur)), Math.Max(affected, 0))
        Else
            SendRows(cols, types, rows, names)
            w.Done(DoneToken(inProc), More Or counted, &HC1, rows.Count)
        End If
    End Sub

    ''' <summary>Name as created and SQL Server type of a table column, from the column comments.</summary>
    Private Function AttrInfo(oid As UInteger, attnum As Integer) As (String, String, String)?
        Dim ck = pg.Database & "|" & oid, m As Dictionary(Of Integer, (String, String, String)) = Nothing
        If Not Attrs.TryGetValue(ck, m) Then
            m = New Dictionary(Of Integer, (String, String, String))
            Using c As New NpgsqlCommand("select attnum, attname, coalesce(col_description(attrelid, attnum), '') from pg_attribute where attrelid = @o and attnum > 0", pg)
                c.Parameters.AddWithValue("o", NpgsqlDbType.Oid, oid)
                Using rd = c.ExecuteReader()
                    While rd.Read()
                        Dim note = rd.GetString(2).Split(ChrW(9))
                        m(rd.GetInt16(0)) = (rd.GetString(1), If(note(0) = "", rd.GetString(1), note(0)), If(note.Length > 1, note(1), Nothing))
                    End While
                End Using
            End Using
            Attrs(ck) = m
        End If
        Dim r As (String, String, String) = Nothing
        Return If(m.TryGetValue(attnum, r), r, CType(Nothing, (String, String, String)?))
    End Function

    ''' <summary>Writes a result set: COLMETADATA with SQL Server types, then the rows.</summary>
    Private Sub SendRows(cols As List(Of NpgsqlDbColumn), types As Type(), rows As List(Of Object()), names As Dictionary(Of String, String))
        Dim tcs As New List(Of TdsColumn)
        For k = 0 To cols.Count - 1
            Dim c = cols(k), tc As New TdsColumn With {.Name = c.ColumnName, .Kind = "s"c}, ss As String = Nothing, ft = types(k), kk = k
            If c.TableOID <> 0 AndAlso c.ColumnAttributeNumber.HasValue Then
                Dim a = AttrInfo(c.TableOID, c.ColumnAttributeNumber.Value)
                If a.HasValue Then
                    If a.Value.Item1 = c.ColumnName Then tc.Name = a.Value.Item2
                    ss = a.Value.Item3
                End If
            End If
            If tc.Name = c.ColumnName AndAlso names.ContainsKey(c.ColumnName) Then tc.Name = names(c.ColumnName)
            If tc.Name = "?column?" Then tc.Name = ""
            Select Case ft.Name
                Case "Int32" : tc.Kind = "i"c : tc.Size = 4
                Case "Int16" : tc.Kind = "i"c : tc.Size = If(ss = "tinyint", 1, 2)
                Case "Int64", "UInt32" : tc.Kind = "i"c : tc.Size = 8
                Case "Byte" : tc.Kind = "i"c : tc.Size = 1
                Case "Boolean" : tc.Kind = "b"c
                Case "Double" : tc.Kind = "f"c : tc.Size = 8
                Case "Single" : tc.Kind = "f"c : tc.Size = 4
                Case "Decimal"
                    tc.Kind = "d"c
                    tc.Scale = CByte(If(c.NumericScale, rows.Select(Function(r) If(r(kk) Is Nothing, 0, (Decimal.GetBits(CDec(r(kk)))(3) >> 16) And 255)).DefaultIfEmpty(0).Max()))
                Case "DateTime", "DateTimeOffset" : tc.Kind = "t"c
                Case "Guid" : tc.Kind = "g"c
                Case "Byte[]" : tc.Kind = "x"c
            End Select
            For Each r In rows
                Dim v = r(k)
                If v Is Nothing Then Continue For
                If tc.Kind = "s"c AndAlso Not TypeOf v Is String Then v = Convert.ToString(v, CultureInfo.InvariantCulture)
                If TypeOf v Is DateTimeOffset Then v = CType(v, DateTimeOffset).DateTime
                If tc.Kind = "i"c AndAlso tc.Size = 1 Then v = CByte(v)
                If (tc.Kind = "s"c AndAlso CStr(v).Length > 4000) OrElse (tc.Kind = "x"c AndAlso CType(v, Byte()).Length > 8000) Then tc.Size = -1
                r(k) = v
            Next
            tcs.Add(tc)
        Next
        w.ColMetadata(tcs)
        For Each r In rows
            w.Row(tcs, r)
        Next
    End Sub

    ' ---------------------------------------------------------------- procedures

    Private Sub CreateProc(st As Stmt, i As Integer, replace As Boolean)
        Dim s = st.T, pgn As String = Nothing, sch As String = Nothing
        Dim name = NameAt(s, i, pgn, sch)
        If i < s.Count AndAlso s(i).T = ";" Then i += 2
        Dim paren = i < s.Count AndAlso s(i).T = "("
        If paren Then i += 1
        Dim ps = ParamDecls(s, i, st.Src)
        While i < s.Count AndAlso s(i).L <> "as" : i += 1 : End While
        Dim body = If(i < s.Count, st.Src.Substring(s(i).Pos + 2), "")
        sch = If(sch, "dbo")
        Using tx = pg.BeginTransaction()
            Dim exists = FindProc(sch, name) IsNot Nothing
            ' The body is stored as text and only parsed when FindProc loads it, so syntax errors
            ' in it appear at the first call, not at CREATE as in SQL Server.
            If exists AndAlso Not replace Then Throw New TdsError(2714, $"There is already an object named '{name}' in the database.")
            Dim sql As New StringBuilder($"delete from jsx.procs where lower(sch) = lower({Lit(sch)}) and lower(name) = lower({Lit(name)});")
            sql.Append($"delete from jsx.params where lower(sch) = lower({Lit(sch)}) and lower(proc) = lower({Lit(name)});")
            sql.Append($"insert into jsx.procs (sch, name, body) values ({Lit(sch)}, {Lit(name)}, {Lit(body)});")
            For k = 0 To ps.Count - 1
                Dim p = ps(k)
                sql.Append($"insert into jsx.params values ({Lit(sch)}, {Lit(name)}, {k + 1}, {Lit(p.Name)}, {Lit(p.Ss)}, {If(p.A1?.ToString(), "null")}, {If(p.A2?.ToString(), "null")}, {Lit(p.Mode)}, {Lit(p.Dflt)});")
            Next
            Execute(sql.ToString(), True)
            tx.Commit()
        End Using
    End Sub

    Private Function FindProc(sch As String, name As String) As ProcDef
        Dim k = $"{pg.Database}|{If(sch, "dbo")}.{name}".ToLowerInvariant(), p As ProcDef = Nothing
        If Procs.TryGetValue(k, p) Then Return p
        Using c As New NpgsqlCommand("select sch, name, body from jsx.procs where lower(sch) = lower(@s) and lower(name) = lower(@n);" &
                                     "select name, sstype, a1, a2, mode, dflt from jsx.params where lower(sch) = lower(@s) and lower(proc) = lower(@n) order by ord", pg)
            c.Parameters.AddWithValue("s", If(sch, "dbo")) : c.Parameters.AddWithValue("n", name)
            Using rd = c.ExecuteReader()
                If Not rd.Read() Then Return Nothing
                p = New ProcDef With {.Sch = rd.GetString(0), .Name = rd.GetString(1), .Body = Split(rd.GetString(2))}
                rd.NextResult()
                While rd.Read()
                    p.Params.Add(New ProcParam With {.Name = rd.GetString(0), .Ss = rd.GetString(1), .A1 = If(rd.IsDBNull(2), Nothing, rd.GetInt32(2)),
                                 .A2 = If(rd.IsDBNull(3), Nothing, rd.GetInt32(3)), .Mode = rd.GetString(4), .Dflt = If(rd.IsDBNull(5), Nothing, rd.GetString(5))})
                End While
            End Using
        End Using
        Procs(k) = p
        Return p
    End Function

    ''' <summary>EXEC proc args, EXEC @rc = proc args, or EXEC ('dynamic T-SQL').</summary>
    Private Sub ExecCall(st As Stmt, vars As Dictionary(Of String, PVar), inProc As Boolean)
        Dim s = st.T, i = 1
        If s(i).T = "(" Then
            ' The dynamic batch runs with the caller's variables, so it can read and set them. In
            ' SQL Server, EXEC of a string runs in its own scope and cannot see them.
            RunBatch(CStr(Scalar(s, i + 1, Close(s, i), vars)), vars, inProc)
            Return
        End If
        ' The @rc of EXEC @rc = proc is skipped and never assigned here. SQL Server stores the
        ' procedure's return status in it.
        If s(i).K = "v"c AndAlso s(i + 1).T = "=" Then i += 2
        Dim a0 = i, pgn As String = Nothing
        NameAt(s, i, pgn)
        Dim full = st.Src.Substring(s(a0).Pos, s(i - 1).E - s(a0).Pos)
        Dim args As New List(Of ProcArg)
        For Each p In Parts(s, i, s.Count)
            Dim a = p.Item1, b = p.Item2, arg As New ProcArg
            If b - a >= 2 AndAlso s(a).K = "v"c AndAlso s(a + 1).T = "=" Then arg.Name = s(a).T : a += 2
            ' OUTPUT is dropped and only the value going in is passed. No value comes back to the
            ' caller's variable, unlike SQL Server.
            If b > a AndAlso (s(b - 1).L = "output" OrElse s(b - 1).L = "out") Then b -= 1
            If b - a = 1 AndAlso s(a).L = "default" AndAlso s(a).K = "w"c Then arg.IsDefault = True Else arg.Value = Value(s, a, b, vars)
            args.Add(arg)
        Next
        CallProc(full, args)
    End Sub

    ''' <summary>An RPC request: one or more procedure calls with typed parameters.</summary>
    Private Sub Rpc(r As TdsReader)
        While Not r.AtEnd
            Dim n = r.U16(), name As String
            If n = &HFFFF Then
                Dim id = r.U16()
                ' Of the procedure ids SQL Server accepts by number, only 10 (sp_executesql) is
                ' known here. Any other id becomes a name that is then looked up as an ordinary
                ' procedure, so cursor and prepare requests are not served.
                name = If(id = 10, "sp_executesql", "sp_procid" & id)
            Else
                name = r.Str(n)
            End If
            r.U16()
            Dim args As New List(Of ProcArg)
            While Not r.AtEnd AndAlso r.D(r.Pos) <> &HFF AndAlso r.D(r.Pos) <> &H80
                Dim a As New ProcArg With {.Name = r.Str(r.U8())}
                a.IsDefault = (r.U8() And 2) <> 0
                a.Value = r.TypedValue()
                args.Add(a)
            End While
            If Not r.AtEnd Then r.Pos += 1
            Log($"rpc {name}({String.Join(", ", args.Select(Function(x) x.Name & "=" & If(x.Value, "null").ToString()))})")
            CallProc(name, args)
        End While
    End Sub

    Private Sub CallProc(full As String, args As List(Of ProcArg))
        Dim toks = Tokenize(full), i = 0, pgn As String = Nothing, sch As String = Nothing, status = 0
        Dim name = NameAt(toks, i, pgn, sch)
        Try
            Select Case name.ToLowerInvariant()
                Case "sp_executesql"
                    Dim vars As New Dictionary(Of String, PVar)
                    If args.Count > 1 AndAlso args(1).Value IsNot Nothing Then
                        Dim decl = CStr(args(1).Value), dt = Tokenize(decl), j = 0
                        For Each p In ParamDecls(dt, j, decl) : vars(Key(p.Name)) = New PVar With {.Ss = p.Ss} : Next
                    End If
                    For Each a In args.Skip(2)
                        If Not vars.ContainsKey(Key(a.Name)) Then vars(Key(a.Name)) = New PVar
                        vars(Key(a.Name)).Value = a.Value
                    Next
                    RunBatch(CStr(args(0).Value), vars, True)
                Case "sp_addextendedproperty", "sp_updateextendedproperty", "sp_dropextendedproperty"
                    Dim keys = {"name", "value", "level0type", "level0name", "level1type", "level1name", "level2type", "level2name"}
                    Dim drop = name.ToLowerInvariant().StartsWith("sp_drop"), v(7) As String
                    For k = 0 To args.Count - 1
                        Dim slot = If(String.IsNullOrEmpty(args(k).Name), If(drop AndAlso k > 0, k + 1, k), Array.IndexOf(keys, Key(args(k).Name)))
                        If slot >= 0 AndAlso args(k).Value IsNot Nothing Then v(slot) = Convert.ToString(args(k).Value, CultureInfo.InvariantCulture)
                    Next
                    For k = 2 To 6 Step 2
                        If v(k) IsNot Nothing Then v(k) = v(k).ToLowerInvariant().Replace("user", "schema")
                    Next
                    Dim cols = {"name", "l0type", "l0name", "l1type", "l1name", "l2type", "l2name"}
                    ' Add and update both delete any matching property and then insert the new
                    ' one, and a drop that matches nothing passes silently. SQL Server errors when
                    ' adding an existing property or when updating or dropping a missing one.
                    Execute("delete from jsx.xprops where " & String.Join(" and ", Enumerable.Range(0, 7).Select(Function(k) $"{cols(k)} is not distinct from {Lit(v(If(k = 0, 0, k + 1)))}::jsx.citext")) &
                            If(drop, "", $"; insert into jsx.xprops values ({String.Join(", ", {0, 2, 3, 4, 5, 6, 7, 1}.Select(Function(k) Lit(v(k))))})"))
                Case Else
                    Dim p = FindProc(sch, name)
                    If p Is Nothing Then Throw New TdsError(2812, $"Could not find stored procedure '{full}'.")
                    Dim vars As New Dictionary(Of String, PVar), given As New HashSet(Of String), k = 0
                    For Each pp In p.Params : vars(Key(pp.Name)) = New PVar With {.Ss = pp.Ss} : Next
                    For Each a In args
                        Dim nm = If(String.IsNullOrEmpty(a.Name), If(k < p.Params.Count, Key(p.Params(k).Name), "?"), Key(a.Name))
                        k += 1
                        ' Positional arguments beyond the procedure's parameters get the name ?,
                        ' which gives error 8145 with an empty name here. SQL Server reports 8144,
                        ' too many arguments.
                        If Not vars.ContainsKey(nm) Then Throw New TdsError(8145, $"{a.Name} is not a parameter for procedure {p.Name}.")
                        If Not a.IsDefault Then vars(nm).Value = a.Value : given.Add(nm)
                    Next
                    For Each pp In p.Params.Where(Function(x) Not given.Contains(Key(x.Name)))
                        ' Only IN parameters without a default are required here, and a non-IN
                        ' parameter that is left out stays null. SQL Server expects every
                        ' parameter that has no default.
                        If pp.Dflt Is Nothing AndAlso pp.Mode = "IN" Then Throw New TdsError(201, $"Procedure or function '{p.Name}' expects parameter '{pp.Name}', which was not supplied.")
                        If pp.Dflt IsNot Nothing Then vars(Key(pp.Name)).Value = Eval(pp.Dflt, vars)
                    Next
                    Log($"call {p.Sch}.{p.Name}")
                    Dim nc = noCount ' SET NOCOUNT inside a procedure ends with it
                    RunAll(p.Body, vars, True)
                    noCount = nc
            End Select
        Catch ex As Exception
            Fail(ex, True)
            status = TdsWriter.DoneError
        End Try
        ' The return status is always 0 and no RETURNVALUE tokens follow, so RETURN n and OUTPUT
        ' parameters never reach the client, unlike SQL Server.
        w.ReturnStatus(0)
        w.Done(&HFE, More Or status, 0, 0)
    End Sub
End Class
