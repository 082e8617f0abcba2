''' <summary>Test helper: makes sure the SQL Server stand-in listens on localhost:1433, starting
''' stubs/SqlServer/start.sh from the repository root (found above the test assembly) when not.</summary>
Public NotInheritable Class SqlStandIn
    Private Sub New()
    End Sub

    Public Const Server As String = "localhost"
    Public Const Login As String = "jumpstart"
    Public Const Password As String = "jumpstart"

    ''' <summary>The connection string the program builds for a database on the stand-in.</summary>
    Public Shared Function ConnStr(ByVal strDatabase As String) As String
        Return "Data Source=" & Server & ";Initial Catalog=" & strDatabase & ";User ID=" & Login & ";Password=" & Password & ";"
    End Function

    Public Shared Sub EnsureRunning()
        If Listening() Then Exit Sub
        Dim dir As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until dir Is Nothing OrElse IO.File.Exists(IO.Path.Combine(dir.FullName, "stubs", "SqlServer", "start.sh"))
            dir = dir.Parent
        Loop
        If dir Is Nothing Then Throw New InvalidOperationException("stubs/SqlServer/start.sh not found above the test assembly")
        Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("bash", "stubs/SqlServer/start.sh") With {.WorkingDirectory = dir.FullName, .UseShellExecute = False})
        Dim dtmUntil As Date = Date.Now.AddMinutes(3)
        Do Until Listening()
            If Date.Now > dtmUntil Then Throw New TimeoutException("the SQL Server stand-in did not start listening on port 1433")
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    ''' <summary>Drops a database on the stand-in, if it is there.</summary>
    Public Shared Sub DropDatabase(ByVal strDatabase As String)
        Using cn As New Data.SqlClient.SqlConnection(ConnStr("master"))
            cn.Open()
            Try
                Call New Data.SqlClient.SqlCommand("Drop Database " & strDatabase, cn).ExecuteNonQuery()
            Catch ex As Data.SqlClient.SqlException
                ' Not there yet.
            End Try
        End Using
    End Sub

    Private Shared Function Listening() As Boolean
        Try
            Using tcp As New Net.Sockets.TcpClient(Server, 1433)
                Return True
            End Using
        Catch ex As Net.Sockets.SocketException
            Return False
        End Try
    End Function
End Class
