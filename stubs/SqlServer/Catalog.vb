' A stand-in for SQL Server, for this project's tests and runs: what SQL Server keeps in its
' catalog and MariaDB does not: stored procedure texts (kept whole, so ROUTINE_DEFINITION returns
' them), database names as created, constraint names, and the catalog views the project's SQL reads
' (sys.objects, sys.databases, INFORMATION_SCHEMA.*), given as MariaDB derived tables.
Imports System.Collections.Concurrent
Imports System.IO
Imports MySqlConnector

Public Class ProcDef
    Public Name As String
    Public Definition As String
    Public Statement As ProcedureStatementBody
End Class

Public Module Catalog
    Public Const MetaDb As String = "tsql_meta"
    Private ReadOnly Procs As New ConcurrentDictionary(Of String, ProcDef)
    Private ReadOnly ScriptLock As New Object
    ''' <summary>Bumped on every DDL statement so cached column lists are refreshed.</summary>
    Public DdlVersion As Integer

    Public ReadOnly SystemDbs As String() = {"mysql", "information_schema", "performance_schema", "sys", MetaDb}

    Public Function ConnString() As String
        Dim b As New MySqlConnectionStringBuilder With {
            .Server = Program.MariaSocket,
            .ConnectionProtocol = MySqlConnectionProtocol.UnixSocket,
            .UserID = "root",
            .Password = "",
            .Pooling = True,
            .MaximumPoolSize = 400,
            .AllowUserVariables = True,
            .GuidFormat = MySqlGuidFormat.Char36,
            .TreatTinyAsBoolean = True,
            .ConvertZeroDateTime = True,
            .DefaultCommandTimeout = 0,
            .CharacterSet = "utf8mb4",
            .AllowZeroDateTime = False,
            .IgnoreCommandTransaction = True
        }
        Return b.ConnectionString
    End Function

    Public Sub Init()
        Using c As New MySqlConnection(ConnString())
            c.Open()
            Exec(c, "CREATE DATABASE IF NOT EXISTS " & MetaDb & " CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci")
            Exec(c, "CREATE TABLE IF NOT EXISTS " & MetaDb & ".procs (db VARCHAR(128) NOT NULL, name VARCHAR(128) NOT NULL, definition LONGTEXT NOT NULL, created DATETIME(3) NOT NULL, modified DATETIME(3) NOT NULL, PRIMARY KEY (db, name))")
            Exec(c, "CREATE TABLE IF NOT EXISTS " & MetaDb & ".dbs (lname VARCHAR(128) NOT NULL PRIMARY KEY, name VARCHAR(128) NOT NULL, created DATETIME(3) NOT NULL)")
            Exec(c, "CREATE TABLE IF NOT EXISTS " & MetaDb & ".cons (db VARCHAR(128) NOT NULL, tbl VARCHAR(128) NOT NULL, name VARCHAR(128) NOT NULL, kind VARCHAR(20) NOT NULL, col VARCHAR(128) NULL, PRIMARY KEY (db, name))")
            Exec(c, "CREATE TABLE IF NOT EXISTS " & MetaDb & ".tbls (db VARCHAR(128) NOT NULL, lname VARCHAR(128) NOT NULL, name VARCHAR(128) NOT NULL, PRIMARY KEY (db, lname))")
            Exec(c, "CREATE DATABASE IF NOT EXISTS master CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci")
            Exec(c, "INSERT IGNORE INTO " & MetaDb & ".dbs (lname, name, created) VALUES ('master', 'master', NOW(3))")
        End Using
    End Sub

    Public Sub Exec(c As MySqlConnection, sql As String)
        Using cmd As New MySqlCommand(sql, c)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function Key(db As String, name As String) As String
        Return db.ToLowerInvariant() & "." & name.ToLowerInvariant()
    End Function

    Public Function GetProc(c As MySqlConnection, db As String, name As String) As ProcDef
        Dim k = Key(db, name)
        Dim p As ProcDef = Nothing
        If Procs.TryGetValue(k, p) Then Return p
        Dim def As String = Nothing
        Using cmd As New MySqlCommand("SELECT definition, name FROM " & MetaDb & ".procs WHERE db = " & Values.Quote(db.ToLowerInvariant()) & " AND name = " & Values.Quote(name), c)
            Using r = cmd.ExecuteReader()
                If r.Read() Then def = r.GetString(0) : name = r.GetString(1)
            End Using
        End Using
        If def Is Nothing Then Return Nothing
        p = ParseProc(def)
        Procs(k) = p
        Return p
    End Function

    Public Function ParseProc(def As String) As ProcDef
        Dim script = Engine.ParseScript(def)
        For Each b In script.Batches
            For Each st In b.Statements
                Dim ps = TryCast(st, ProcedureStatementBody)
                If ps IsNot Nothing Then
                    Return New ProcDef With {.Name = ps.ProcedureReference.Name.BaseIdentifier.Value, .Definition = def, .Statement = ps}
                End If
            Next
        Next
        Throw New SqlError(111, 15, "'CREATE PROCEDURE' must be the first statement in a query batch.")
    End Function

    Public Sub SaveProc(c As MySqlConnection, db As String, p As ProcDef, isAlter As Boolean)
        Dim ldb = db.ToLowerInvariant()
        If isAlter Then
            Exec(c, "UPDATE " & MetaDb & ".procs SET definition = " & Values.Quote(p.Definition) & ", modified = NOW(3) WHERE db = " & Values.Quote(ldb) & " AND name = " & Values.Quote(p.Name))
        Else
            Try
                Exec(c, "INSERT INTO " & MetaDb & ".procs (db, name, definition, created, modified) VALUES (" & Values.Quote(ldb) & ", " & Values.Quote(p.Name) & ", " & Values.Quote(p.Definition) & ", NOW(3), NOW(3))")
            Catch ex As MySqlException When ex.Number = 1062
                Throw New SqlError(2714, 16, "There is already an object named '" & p.Name & "' in the database.")
            End Try
        End If
        Procs(Key(db, p.Name)) = p
    End Sub

    Public Function DropProc(c As MySqlConnection, db As String, name As String) As Boolean
        Dim n As Integer
        Using cmd As New MySqlCommand("DELETE FROM " & MetaDb & ".procs WHERE db = " & Values.Quote(db.ToLowerInvariant()) & " AND name = " & Values.Quote(name), c)
            n = cmd.ExecuteNonQuery()
        End Using
        Dim removed As ProcDef = Nothing
        Procs.TryRemove(Key(db, name), removed)
        Return n > 0
    End Function

    Public Sub DropDbProcs(c As MySqlConnection, db As String)
        Exec(c, "DELETE FROM " & MetaDb & ".procs WHERE db = " & Values.Quote(db.ToLowerInvariant()))
        Exec(c, "DELETE FROM " & MetaDb & ".cons WHERE db = " & Values.Quote(db.ToLowerInvariant()))
        Exec(c, "DELETE FROM " & MetaDb & ".dbs WHERE lname = " & Values.Quote(db.ToLowerInvariant()))
        For Each k In Procs.Keys.ToList()
            Dim removed As ProcDef = Nothing
            If k.StartsWith(db.ToLowerInvariant() & ".") Then Procs.TryRemove(k, removed)
        Next
    End Sub

    ''' <summary>The database's name as it was created (MariaDB keeps it lower-case), or Nothing.</summary>
    Public Function DbExists(c As MySqlConnection, name As String) As String
        Using cmd As New MySqlCommand("SELECT s.schema_name, d.name FROM information_schema.schemata s LEFT JOIN " & MetaDb & ".dbs d ON d.lname = s.schema_name WHERE s.schema_name = " & Values.Quote(name.ToLowerInvariant()), c)
            Using r = cmd.ExecuteReader()
                If r.Read() Then Return If(r.IsDBNull(1), name, r.GetString(1))
            End Using
        End Using
        Return Nothing
    End Function

    Public Sub CreateDb(c As MySqlConnection, name As String)
        If SystemDbs.Contains(name.ToLowerInvariant()) Then Throw New SqlError(1801, 16, "Database '" & name & "' already exists. Choose a different database name.")
        Try
            Exec(c, "CREATE DATABASE " & Values.QId(name) & " CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci")
        Catch ex As MySqlException When ex.Number = 1007
            Throw New SqlError(1801, 16, "Database '" & name & "' already exists. Choose a different database name.")
        End Try
        Exec(c, "REPLACE INTO " & MetaDb & ".dbs (lname, name, created) VALUES (" & Values.Quote(name.ToLowerInvariant()) & ", " & Values.Quote(name) & ", NOW(3))")
    End Sub

    ''' <summary>The script db/&lt;name&gt;.sql for a database, or Nothing.</summary>
    Public Function ScriptFor(name As String) As String
        If String.IsNullOrEmpty(Program.DbScripts) OrElse Not Directory.Exists(Program.DbScripts) Then Return Nothing
        For Each f In Directory.GetFiles(Program.DbScripts, "*.sql")
            If Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Nothing
    End Function

    ''' <summary>Creates a missing database from its script in db/, once, under a lock.</summary>
    Public Function CreateFromScript(engine As Engine, name As String) As String
        Dim f = ScriptFor(name)
        If f Is Nothing Then Return Nothing
        SyncLock ScriptLock
            Dim existing = DbExists(engine.Conn, name)
            If existing IsNot Nothing Then Return existing
            Dim dbName = Path.GetFileNameWithoutExtension(f)
            Program.Log(engine.Session.Spid, "creating database " & dbName & " from " & f)
            CreateDb(engine.Conn, dbName)
            Try
                engine.RunScriptFile(dbName, File.ReadAllText(f))
            Catch ex As Exception
                Program.Log(engine.Session.Spid, "script " & f & " failed: " & ex.Message)
                Try
                    Exec(engine.Conn, "DROP DATABASE " & Values.QId(dbName))
                    DropDbProcs(engine.Conn, dbName)
                Catch
                End Try
                Throw New SqlError(5133, 16, "Creating database '" & dbName & "' from " & Path.GetFileName(f) & " failed: " & ex.Message)
            End Try
            Return dbName
        End SyncLock
    End Function

    Public Sub SaveConstraint(c As MySqlConnection, db As String, tbl As String, name As String, kind As String, col As String)
        Exec(c, "REPLACE INTO " & MetaDb & ".cons (db, tbl, name, kind, col) VALUES (" & Values.Quote(db.ToLowerInvariant()) & ", " & Values.Quote(tbl) & ", " & Values.Quote(name) & ", " & Values.Quote(kind) & ", " & If(col Is Nothing, "NULL", Values.Quote(col)) & ")")
    End Sub

    ''' <summary>Keeps a table's name as created (MariaDB keeps it lower-case) for the catalog views.</summary>
    Public Sub SaveTableName(c As MySqlConnection, db As String, name As String)
        Exec(c, "REPLACE INTO " & MetaDb & ".tbls (db, lname, name) VALUES (" & Values.Quote(db.ToLowerInvariant()) & ", " & Values.Quote(name.ToLowerInvariant()) & ", " & Values.Quote(name) & ")")
    End Sub

    Private Function TName(a As String) As String
        Return "COALESCE((SELECT tn.name FROM " & MetaDb & ".tbls tn WHERE tn.db = DATABASE() AND tn.lname = " & a & ".table_name), " & a & ".table_name)"
    End Function

    ' ---- catalog views as MariaDB derived tables (the current database is DATABASE()) ----
    Private Const ObjId As String = "(CRC32(LOWER({0})) & 2147483647)"

    Public Function SysObjectsSql() As String
        Dim id = String.Format(ObjId, "t.table_name")
        Return "(SELECT " & id & " AS object_id, " & TName("t") & " AS name, 1 AS schema_id, 0 AS parent_object_id, " &
               "CASE WHEN t.table_type = 'VIEW' THEN 'V' ELSE 'U' END AS type, " &
               "CASE WHEN t.table_type = 'VIEW' THEN 'VIEW' ELSE 'USER_TABLE' END AS type_desc, " &
               "t.create_time AS create_date, COALESCE(t.update_time, t.create_time) AS modify_date, 0 AS is_ms_shipped " &
               "FROM information_schema.tables t WHERE t.table_schema = DATABASE() " &
               "UNION ALL SELECT " & String.Format(ObjId, "p.name") & ", p.name, 1, 0, 'P', 'SQL_STORED_PROCEDURE', p.created, p.modified, 0 " &
               "FROM " & MetaDb & ".procs p WHERE p.db = DATABASE())"
    End Function

    Public Function SysDatabasesSql() As String
        Return "(SELECT COALESCE(d.name, s.schema_name) AS name, " &
               "CASE s.schema_name WHEN 'master' THEN 1 ELSE 4 + ROW_NUMBER() OVER (ORDER BY s.schema_name) END AS database_id, " &
               "CASE s.schema_name WHEN 'master' THEN 1 ELSE 4 + ROW_NUMBER() OVER (ORDER BY s.schema_name) END AS dbid, " &
               "d.created AS create_date, d.created AS crdate, 'ONLINE' AS state_desc, 0 AS state, 100 AS compatibility_level, " &
               "'SQL_Latin1_General_CP1_CI_AS' AS collation_name, 1 AS owner_sid, 0 AS status " &
               "FROM information_schema.schemata s LEFT JOIN " & MetaDb & ".dbs d ON d.lname = s.schema_name " &
               "WHERE s.schema_name NOT IN ('mysql','information_schema','performance_schema','sys','" & MetaDb & "') " &
               "UNION ALL SELECT 'tempdb', 2, 2, NULL, NULL, 'ONLINE', 0, 100, 'SQL_Latin1_General_CP1_CI_AS', 1, 0 " &
               "UNION ALL SELECT 'model', 3, 3, NULL, NULL, 'ONLINE', 0, 100, 'SQL_Latin1_General_CP1_CI_AS', 1, 0 " &
               "UNION ALL SELECT 'msdb', 4, 4, NULL, NULL, 'ONLINE', 0, 100, 'SQL_Latin1_General_CP1_CI_AS', 1, 0)"
    End Function

    Public Function InfoTablesSql(dbName As String) As String
        Return "(SELECT " & Values.Quote(dbName) & " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, " & TName("t") & " AS TABLE_NAME, " &
               "CASE WHEN t.table_type = 'VIEW' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE " &
               "FROM information_schema.tables t WHERE t.table_schema = DATABASE())"
    End Function

    Public Function InfoRoutinesSql(dbName As String) As String
        Return "(SELECT " & Values.Quote(dbName) & " AS SPECIFIC_CATALOG, 'dbo' AS SPECIFIC_SCHEMA, p.name AS SPECIFIC_NAME, " &
               Values.Quote(dbName) & " AS ROUTINE_CATALOG, 'dbo' AS ROUTINE_SCHEMA, p.name AS ROUTINE_NAME, 'PROCEDURE' AS ROUTINE_TYPE, " &
               "LEFT(p.definition, 4000) AS ROUTINE_DEFINITION, 'SQL' AS ROUTINE_BODY, p.created AS CREATED, p.modified AS LAST_ALTERED " &
               "FROM " & MetaDb & ".procs p WHERE p.db = DATABASE())"
    End Function

    Public Function InfoColumnsSql(dbName As String) As String
        Return "(SELECT " & Values.Quote(dbName) & " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, " & TName("c") & " AS TABLE_NAME, c.column_name AS COLUMN_NAME, " &
               "CAST(c.ordinal_position AS SIGNED) AS ORDINAL_POSITION, c.column_default AS COLUMN_DEFAULT, c.is_nullable AS IS_NULLABLE, " &
               "CASE WHEN c.column_type = 'tinyint(1)' THEN 'bit' WHEN c.data_type = 'tinyint' THEN 'tinyint' " &
               "WHEN c.data_type = 'decimal' AND c.numeric_precision = 19 AND c.numeric_scale = 4 THEN 'money' " &
               "WHEN c.data_type = 'double' THEN 'float' WHEN c.data_type = 'float' THEN 'real' " &
               "WHEN c.data_type = 'datetime' AND c.datetime_precision = 0 THEN 'smalldatetime' " &
               "WHEN c.data_type = 'char' AND c.character_maximum_length = 36 AND c.character_set_name = 'ascii' THEN 'uniqueidentifier' " &
               "WHEN c.data_type IN ('char','varchar') AND c.character_set_name = 'utf8mb4' THEN CONCAT('n', c.data_type) " &
               "WHEN c.data_type IN ('longtext','mediumtext','text') THEN IF(c.character_set_name = 'utf8mb4', 'nvarchar', 'varchar') " &
               "WHEN c.data_type IN ('longblob','blob','mediumblob') THEN 'varbinary' ELSE c.data_type END AS DATA_TYPE, " &
               "CASE WHEN c.data_type IN ('longtext','mediumtext','text','longblob','blob','mediumblob') THEN -1 ELSE CAST(c.character_maximum_length AS SIGNED) END AS CHARACTER_MAXIMUM_LENGTH, " &
               "CAST(c.numeric_precision AS SIGNED) AS NUMERIC_PRECISION, CAST(c.numeric_scale AS SIGNED) AS NUMERIC_SCALE, " &
               "CASE WHEN c.extra LIKE '%auto_increment%' THEN 1 ELSE 0 END AS IS_IDENTITY " &
               "FROM information_schema.columns c WHERE c.table_schema = DATABASE())"
    End Function
End Module
