''' <summary>
''' New databases on the SQL Server stand-in (stubs/SqlServer/start, started here the way the
''' README does), made from the repo's db/ scripts, and the connections the libraries use:
''' BRADEFEN's hotel and master connections and SeltaRel's eRes connection.
''' </summary>
Public NotInheritable Class TestDb

    ''' <summary>The scripts of each kind of database, in the order they run (folder db/).</summary>
    Public Shared ReadOnly HotelScripts As String() = {"parts/hotel-AM.sql", "parts/hotel-NZ.sql"}
    Public Shared ReadOnly MasterScripts As String() = {"GM2master.sql"}
    Public Shared ReadOnly EResScripts As String() = {"BririRoRes.sql"}

    Private Shared ReadOnly SaUser As String = If(Environment.GetEnvironmentVariable("GM_SA_USER"), "sa")
    Private Shared ReadOnly SaPassword As String = If(Environment.GetEnvironmentVariable("GM_SA_PASSWORD"), "SaPass123")

    Public Shared ReadOnly Property RepoDir As String
        Get
            Dim d = New DirectoryInfo(AppContext.BaseDirectory)
            While Not File.Exists(Path.Combine(d.FullName, "stubs", "SqlServer", "start"))
                d = d.Parent
            End While
            Return d.FullName
        End Get
    End Property

    ''' <summary>This machine's name (and the stand-in's port when it is not 1433), as the programs name the server.</summary>
    Public Shared ReadOnly Property ServerName As String
        Get
            Dim port = Environment.GetEnvironmentVariable("GM_SQL_PORT")
            Return Environment.MachineName & If(String.IsNullOrEmpty(port) OrElse port = "1433", "", "," & port)
        End Get
    End Property

    Public Shared Function Connection(ByVal db As String) As String
        Dim b As New Data.SqlClient.SqlConnectionStringBuilder
        b.DataSource = ServerName
        b.InitialCatalog = db
        b.UserID = SaUser
        b.Password = SaPassword
        Return b.ConnectionString
    End Function

    ''' <summary>Starts the SQL Server stand-in (idempotent).</summary>
    Public Shared Sub StartStandIn()
        Using p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("bash", """" & Path.Combine(RepoDir, "stubs", "SqlServer", "start") & """") With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("stubs/SqlServer/start failed")
        End Using
    End Sub

    ''' <summary>A new database of that name (an old one is dropped), with the tables of its scripts and no procedures.</summary>
    Public Shared Sub MakeDatabase(ByVal name As String, ByVal scripts As String())
        StartStandIn()
        Data.SqlClient.SqlConnection.ClearAllPools()
        Execute("master", "IF DB_ID(N'" & name & "') IS NOT NULL DROP DATABASE [" & name & "]")
        Execute("master", "CREATE DATABASE [" & name & "]")
        For Each script In scripts
            For Each batch In Text.RegularExpressions.Regex.Split(File.ReadAllText(Path.Combine(RepoDir, "db", script)), "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline)
                If batch.Trim() <> "" Then Execute(name, batch)
            Next
        Next
    End Sub

    ''' <summary>Points BRADEFEN (hotel and master) and SeltaRel (eRes) at these databases.</summary>
    Public Shared Sub UseDatabases(ByVal hotel As String, ByVal master As String, ByVal eRes As String)
        BRADEFEN._Settings.DBconnGM2(Connection(hotel))
        BRADEFEN._Settings.DBconnG2M(Connection(master))
        SeltaRel._Settings.DBconn(Connection(eRes))
    End Sub

    Public Shared Sub Execute(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object)
        Using c As New Data.SqlClient.SqlConnection(Connection(db))
            c.Open()
            Using cmd As New Data.SqlClient.SqlCommand(sql, c)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Shared Function Scalar(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using c As New Data.SqlClient.SqlConnection(Connection(db))
            c.Open()
            Using cmd As New Data.SqlClient.SqlCommand(sql, c)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Class
