''' <summary>
''' New databases on the SQL Server stand-in (stubs/SqlServer/start, started here the way the
''' README does), made from the repo's db/ scripts, and the connections the libraries use:
''' BRADEFEN's hotel and master connections and SeltaRel's eRes connection.
''' </summary>
Public NotInheritable Class TestDb

    ''' <summary>The scripts of each kind of database, in the order they run (folder db/).</summary>
    Public Shared ReadOnly HotelScripts As String() = {"GMhotel.sql"}
    Public Shared ReadOnly MasterScripts As String() = {"GM2master.sql"}
    Public Shared ReadOnly EResScripts As String() = {"BririRoRes.sql"}

    Public Shared ReadOnly SaUser As String = If(Environment.GetEnvironmentVariable("GM_SA_USER"), "sa")
    Public Shared ReadOnly SaPassword As String = If(Environment.GetEnvironmentVariable("GM_SA_PASSWORD"), "SaPass123")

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

    ''' <summary>Runs a start or set-up script of the repo (path from its root, e.g. stubs/In1/start) with its arguments and waits for it.</summary>
    Public Shared Sub RunScript(ByVal script As String, Optional ByVal args As String = "")
        Using p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("bash", """" & Path.Combine(RepoDir, script) & """ " & args) With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception(script & " failed")
        End Using
    End Sub

    ''' <summary>Starts the SQL Server stand-in (idempotent).</summary>
    Public Shared Sub StartStandIn()
        RunScript("stubs/SqlServer/start")
    End Sub

    ''' <summary>A new database of that name (an old one is dropped), with the tables of its scripts and no procedures.</summary>
    Public Shared Sub MakeDatabase(ByVal name As String, ByVal scripts As String())
        StartStandIn()
        Data.SqlClient.SqlConnection.ClearAllPools()
        Execute("master", "IF DB_ID(N'" & name & "') IS NOT NULL DROP DATABASE [" & name & "]")
        CreateDatabase(name, scripts)
    End Sub

    ''' <summary>A hotel database of that name from db/GMhotel.sql when it does not exist yet (the stand-in running).</summary>
    Public Shared Sub MakeHotelDatabaseIfMissing(ByVal name As String)
        If Scalar("master", "SELECT DB_ID(@p0)", name) Is DBNull.Value Then CreateDatabase(name, HotelScripts)
    End Sub

    ''' <summary>CREATE DATABASE, then its scripts batch by batch, as SQL Server's tools run them.</summary>
    Private Shared Sub CreateDatabase(ByVal name As String, ByVal scripts As String())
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

    ''' <summary>A command with its values as parameters @p0, @p1, ... (Nothing as NULL).</summary>
    Private Shared Function Command(ByVal c As Data.SqlClient.SqlConnection, ByVal sql As String, ByVal values() As Object) As Data.SqlClient.SqlCommand
        Dim cmd As New Data.SqlClient.SqlCommand(sql, c)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
        Next
        Return cmd
    End Function

    Public Shared Sub Execute(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object)
        Using c As New Data.SqlClient.SqlConnection(Connection(db))
            c.Open()
            Using cmd = Command(c, sql, values)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Shared Function Scalar(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using c As New Data.SqlClient.SqlConnection(Connection(db))
            c.Open()
            Using cmd = Command(c, sql, values)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Shared Function Rows(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Using c As New Data.SqlClient.SqlConnection(Connection(db))
            c.Open()
            Using cmd = Command(c, sql, values)
                Dim t As New DataTable
                Using r = cmd.ExecuteReader()
                    t.Load(r)
                End Using
                Return t
            End Using
        End Using
    End Function
End Class
