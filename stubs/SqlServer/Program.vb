' SQL Server stand-in for JumpStart's development and tests, handing the work on to PostgreSQL.
' This file: settings, the listener, and what all connections share (caches, the catalog script).
'   port:       first argument, or --port N, or JUMPSTART_SQL_PORT (default 1433), on 127.0.0.1
'   PostgreSQL: JUMPSTART_PG_HOST (default 127.0.0.1), JUMPSTART_PG_PORT (default 5432)
'   JUMPSTART_SQL_LOG=1 prints every batch and call.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Npgsql

Public Module Program
    Public PgHost As String = If(Environment.GetEnvironmentVariable("JUMPSTART_PG_HOST"), "127.0.0.1")
    Public PgPort As Integer = CInt(If(Environment.GetEnvironmentVariable("JUMPSTART_PG_PORT"), "5432"))
    Public Verbose As Boolean = Environment.GetEnvironmentVariable("JUMPSTART_SQL_LOG") = "1"
    ''' <summary>Per database and table OID: attnum -> (PostgreSQL name, name as created, SQL Server type).</summary>
    Public ReadOnly Attrs As New ConcurrentDictionary(Of String, Dictionary(Of Integer, (String, String, String)))
    ''' <summary>Per database and procedure name: the recorded procedure.</summary>
    Public ReadOnly Procs As New ConcurrentDictionary(Of String, ProcDef)
    Public ReadOnly CatalogScript As String = New StreamReader(GetType(Program).Assembly.GetManifestResourceStream("Catalog.sql")).ReadToEnd()
    Private ReadOnly CatalogVersion As String = Regex.Match(CatalogScript, "COMMENT ON SCHEMA jsx IS '([^']*)'").Groups(1).Value

    Sub Main(args As String())
        Dim port = CInt(If(Environment.GetEnvironmentVariable("JUMPSTART_SQL_PORT"), "1433"))
        If args.Length > 0 Then port = CInt(args(args.Length - 1))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{port}; PostgreSQL at {PgHost}:{PgPort}")
        Do
            Dim c = listener.AcceptTcpClient()
            c.NoDelay = True
            Dim t As New Thread(Sub() Call New Session(c).Run()) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Public Sub Log(s As String)
        If Verbose Then Console.WriteLine($"{Date.Now:HH:mm:ss.fff} {s}")
    End Sub

    ''' <summary>Installs (or brings up to date) the SQL Server catalog emulation in a database.</summary>
    Public Sub EnsureCatalog(c As NpgsqlConnection)
        Using q As New NpgsqlCommand("select obj_description(oid, 'pg_namespace') from pg_namespace where nspname = 'jsx'", c)
            If Equals(q.ExecuteScalar(), CatalogVersion) Then Return
        End Using
        Using tx = c.BeginTransaction(), q As New NpgsqlCommand(CatalogScript, c, tx)
            q.ExecuteNonQuery()
            tx.Commit()
        End Using
        c.ReloadTypes() ' citext may be new
    End Sub
End Module

''' <summary>An error to report with a SQL Server error number.</summary>
Public Class TdsError
    Inherits Exception
    Public Number As Integer, Cls As Integer
    Sub New(number As Integer, msg As String, Optional cls As Integer = 16)
        MyBase.New(msg)
        Me.Number = number : Me.Cls = cls
    End Sub
End Class
