Imports System.Data.SqlClient
Imports Mono.Data.Sqlite

'<summary>
'An account folder as the host hands it to the program: accounts.brd (made from the shipped schema) in SQL Server
'mode, pointing at a SQL Server stand-in started here on a free port, whose Sample catalog is made from the shipped
'schema and seed on first use.
'</summary>
Public NotInheritable Class TestAccount
    Implements IDisposable

    Public ReadOnly Folder As String
    Public ReadOnly Port As Integer
    Private ReadOnly server As SqlServerStandIn.TdsServer

    Public Shared ReadOnly SchemaFolder As String = FindSchema()

    Private Shared Function FindSchema() As String
        Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until dir Is Nothing OrElse Directory.Exists(Path.Combine(dir.FullName, "005_PRINEREX", "Data", "Schema"))
            dir = dir.Parent
        Loop
        Return Path.Combine(dir.FullName, "005_PRINEREX", "Data", "Schema")
    End Function

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "prinerex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Folder, "Data"))
        server = New SqlServerStandIn.TdsServer(New SqlServerStandIn.Catalogs(Path.Combine(Folder, "SqlData"), SchemaFolder))
        Port = server.Start(0)
        Using c As New SqliteConnection("Data Source=" & Path.Combine(Folder, "accounts.brd"))
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = File.ReadAllText(Path.Combine(SchemaFolder, "Accounts.sql"))
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE tblSystemPersistent SET fldSQLServerName = @server"
                cmd.Parameters.AddWithValue("@server", "127.0.0.1," & Port)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    'Reads the Sample catalog as the program's SQL Server mode does.
    Public Function Query(sql As String) As DataTable
        Dim table As New DataTable()
        Using c As New SqlConnection("Data Source=127.0.0.1," & Port & ";Initial Catalog=Sample;User ID=sa;Password=pw;Pooling=false")
            Using da As New SqlDataAdapter(sql, c)
                da.Fill(table)
            End Using
        End Using
        Return table
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub
End Class
