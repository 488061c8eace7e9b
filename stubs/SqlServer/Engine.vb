' A stand-in for SQL Server, for this project's tests and runs: runs T-SQL. Batches and procedure
' bodies are parsed with ScriptDom and interpreted statement by statement (control flow, variables,
' cursors, EXEC, procedures); each data or schema statement is translated to MariaDB SQL
' (Translate.vb, Ddl.vb) and sent to the session's own MariaDB connection. Every SELECT that
' returns rows becomes a result set for the client, in order, as SQL Server sends them.
Imports System.IO
Imports MySqlConnector

Public Enum Flow
    Normal
    [Return]
    Break
    [Continue]
End Enum

Public Class Variable
    Public Name As String
    Public Type As SqlTypeSpec
    Public Value As Object
End Class

Public Class CursorState
    Public Name As String
    Public Definition As CursorDefinition
    Public Rows As List(Of Object())
    Public Pos As Integer = -1
    Public IsOpen As Boolean
    Public Scope As Scope
End Class

''' <summary>Variables and cursors of one batch or procedure call.</summary>
Public Class Scope
    Public Vars As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
    Public Cursors As New Dictionary(Of String, CursorState)(StringComparer.OrdinalIgnoreCase)
    Public ScopeIdentity As Object
    Public InProc As Boolean
    Public ProcName As String = ""
    Public ReturnValue As Integer
    Public TryDepth As Integer
    Public CatchError As SqlError
    ''' <summary>Temp tables made in a procedure go when it ends.</summary>
    Public TempsCreated As New List(Of String)
End Class

Public Class ResultSet
    Public Columns As New List(Of ResultColumn)
    Public Rows As New List(Of Object())
End Class

Partial Public Class Engine
    Public Session As Session
    Public Conn As MySqlConnection
    Public Out As TdsWriter
    Public CurrentDb As String = "master"
    Public NoCount As Boolean
    Public Identity As Object
    Public RowCount As Long
    Public LastError As Integer
    Public FetchStatus As Integer = -1
    Public TranCount As Integer
    Public TempTables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Public GlobalCursors As New Dictionary(Of String, CursorState)(StringComparer.OrdinalIgnoreCase)
    Private _depth As Integer
    Private _capture As ResultSet   ' INSERT ... EXEC collects rows here instead of sending them

    Public Sub New(s As Session)
        Session = s
    End Sub

    ' ------------------------------------------------------------------ connection ---------
    Public Sub OpenConnection()
        Conn = New MySqlConnection(Catalog.ConnString())
        Conn.Open()
        RawExec("SET SESSION sql_mode = 'STRICT_ALL_TABLES,NO_BACKSLASH_ESCAPES,NO_ENGINE_SUBSTITUTION,PAD_CHAR_TO_FULL_LENGTH,ERROR_FOR_DIVISION_BY_ZERO', " &
                "div_precision_increment = 6, collation_connection = 'utf8mb4_general_ci', max_sp_recursion_depth = 32")
    End Sub

    Public Sub Close()
        If Conn IsNot Nothing Then
            If TranCount > 0 Then
                Try
                    RawExec("ROLLBACK")
                Catch
                End Try
            End If
            Conn.Dispose()
            Conn = Nothing
        End If
    End Sub

    Public Sub ResetSession()
        For Each t In TempTables.ToList()
            Try
                RawExec("DROP TEMPORARY TABLE IF EXISTS " & QId(t))
            Catch
            End Try
        Next
        TempTables.Clear()
        GlobalCursors.Clear()
        NoCount = False
        If TranCount > 0 Then
            RawExec("ROLLBACK")
            TranCount = 0
        End If
        Identity = Nothing
        If Not CurrentDb.Equals(Session.LoginDb, StringComparison.OrdinalIgnoreCase) Then
            Try
                UseDatabase(Session.LoginDb, False)
            Catch
            End Try
        End If
    End Sub

    Public Function UseDatabase(name As String, atLogin As Boolean) As String
        Dim real = name
        If {"tempdb", "model", "msdb"}.Contains(name.ToLowerInvariant()) Then real = "master"
        If Catalog.SystemDbs.Contains(real.ToLowerInvariant()) Then Throw New SqlError(911, 16, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        Dim found = Catalog.DbExists(Conn, real)
        If found Is Nothing Then found = Catalog.CreateFromScript(Me, real)
        If found Is Nothing Then Throw New SqlError(911, 16, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        RawExec("USE " & QId(found))
        CurrentDb = If(real Is name, found, name)
        Return CurrentDb
    End Function

    Public Sub RawExec(sql As String)
        Using cmd As New MySqlCommand(sql, Conn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' ------------------------------------------------------------------ entry points --------
    Public Shared Function ParseScript(text As String) As TSqlScript
        Dim p As New TSql160Parser(True)
        Dim errs As IList(Of ParseError) = Nothing
        Dim frag = p.Parse(New StringReader(text), errs)
        If errs IsNot Nothing AndAlso errs.Count > 0 Then
            Dim e = errs(0)
            Dim msg = e.Message
            If msg.StartsWith("Incorrect syntax near ") AndAlso Not msg.Contains("'") Then
                msg = "Incorrect syntax near '" & msg.Substring(22).TrimEnd("."c) & "'."
            End If
            Throw New SqlError(If(e.Number = 46010, 102, 102), 15, msg) With {.Line = e.Line}
        End If
        Return CType(frag, TSqlScript)
    End Function

    ''' <summary>A language batch from the client.</summary>
    Public Sub RunClientBatch(text As String)
        Dim sc As New Scope
        Try
            RunBatchText(text, sc)
            Out.Done(&HFD, DoneFinal, 0, 0)
        Catch ex As SqlError
            WriteError(ex)
            Out.Done(&HFD, DoneError, 0, 0)
        End Try
    End Sub

    ''' <summary>Runs one batch text: a CREATE PROCEDURE batch keeps the whole text as its definition.</summary>
    Public Function RunBatchText(text As String, sc As Scope) As Flow
        Dim script = ParseScript(text)
        For Each b In script.Batches
            If b.Statements.Count = 0 Then Continue For
            Dim ps = TryCast(b.Statements(0), ProcedureStatementBody)
            If ps IsNot Nothing Then
                Dim def = text
                If script.Batches.Count > 1 Then
                    Dim k = script.Batches.IndexOf(b)
                    Dim start = 0
                    If k > 0 Then
                        Dim prev = script.Batches(k - 1)
                        Dim m = Regex.Match(text.Substring(prev.StartOffset + prev.FragmentLength), "^[ \t]*GO[^\n]*\n?", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                        start = If(m.Success, prev.StartOffset + prev.FragmentLength + m.Index + m.Length, b.StartOffset)
                    End If
                    def = text.Substring(start, b.StartOffset + b.FragmentLength - start)
                End If
                CreateProcedure(ps, def)
                Continue For
            End If
            Dim f = RunStatements(b.Statements, sc)
            If f = Flow.Return Then Return f
        Next
        Return Flow.Normal
    End Function

    ''' <summary>Runs a db/&lt;Name&gt;.sql script (batches separated by GO lines) in a database, as sqlcmd would.</summary>
    Public Sub RunScriptFile(dbName As String, text As String)
        Dim saveOut = Out
        Dim saveDb = CurrentDb
        Out = New TdsWriter
        Try
            RawExec("USE " & QId(dbName))
            CurrentDb = dbName
            Dim chunks = Regex.Split(text, "^[ \t]*GO[ \t]*(?:--[^\r\n]*)?\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            Dim failures As New List(Of String)
            For Each chunk In chunks
                Dim c = chunk
                If c.StartsWith(vbCrLf) Then c = c.Substring(2) Else If c.StartsWith(vbLf) Then c = c.Substring(1)
                If c.Trim() = "" Then Continue For
                Try
                    RunBatchText(c, New Scope)
                Catch ex As SqlError
                    failures.Add(ex.Message & " in: " & Left(c.Trim(), 200))
                End Try
            Next
            For Each f In failures
                Program.Log(Session.Spid, "script error: " & f)
            Next
        Finally
            Out = saveOut
            CurrentDb = saveDb
            Try
                RawExec("USE " & QId(Catalog.DbExists(Conn, saveDb)))
            Catch
            End Try
        End Try
    End Sub

    Private Shared Function Left(s As String, n As Integer) As String
        Return If(s.Length > n, s.Substring(0, n), s)
    End Function

    ''' <summary>One RPC request: a stored procedure by name, or sp_executesql.</summary>
    Public Sub RunRpc(c As RpcCall, isLast As Boolean)
        Dim more = If(isLast, 0, DoneMore)
        Try
            Dim ret As Integer
            Dim outScope As Scope
            Dim baseName = c.Name.Split("."c).Last().Trim("["c, "]"c)
            If baseName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                outScope = ExecuteSql(c.Params.Select(Function(p) New ProcArg With {.Name = p.Name, .Value = p.Value, .IsOutput = p.IsOutput, .IsDefault = p.IsDefault}).ToList())
                ret = 0
            Else
                Dim args = c.Params.Select(Function(p) New ProcArg With {.Name = If(p.Name = "", Nothing, p.Name), .Value = p.Value, .IsOutput = p.IsOutput, .IsDefault = p.IsDefault}).ToList()
                Dim r = CallProc(c.Name, args)
                ret = r.Item1 : outScope = r.Item2
            End If
            Out.ReturnStatus(ret)
            For i = 0 To c.Params.Count - 1
                Dim p = c.Params(i)
                If p.IsOutput AndAlso outScope IsNot Nothing Then
                    Dim v As Variable = Nothing
                    Dim val As Object = p.Value
                    If outScope.Vars.TryGetValue(If(p.Name.StartsWith("@"), p.Name, "@" & p.Name), v) Then val = v.Value
                    Dim st = p.SqlType
                    If st Is Nothing AndAlso v IsNot Nothing Then st = v.Type
                    Out.ReturnValue(i, p.Name, st.Tds(), If(val Is Nothing, Nothing, st.Coerce(val)))
                End If
            Next
            Out.Done(&HFE, more, 0, 0)
        Catch ex As SqlError
            WriteError(ex)
            Out.Done(&HFE, more Or DoneError, 0, 0)
        End Try
    End Sub

    Public Sub TransactionManager(msg As Byte())
        ' Only the requests a plain SqlTransaction needs.
        Dim r As New TdsReader(msg)
        SkipAllHeaders(r)
        Dim req = r.U16()
        Select Case req
            Case 5 ' begin
                RawExec("START TRANSACTION") : TranCount = 1
                Dim descr = BitConverter.GetBytes(CLng(Session.Spid))
                Out.U8(&HE3) : Out.U16(1 + 1 + 8 + 1) : Out.U8(8) : Out.U8(8) : Out.Raw(descr) : Out.U8(0)
            Case 7, 8 ' commit, rollback
                RawExec(If(req = 7, "COMMIT", "ROLLBACK")) : TranCount = 0
                Out.U8(&HE3) : Out.U16(1 + 1 + 1 + 8) : Out.U8(If(req = 7, 9, 10)) : Out.U8(0) : Out.U8(8) : Out.Raw(BitConverter.GetBytes(CLng(Session.Spid)))
            Case Else
                WriteError(New SqlError(8509, 16, "Transaction manager request " & req & " is not supported."))
        End Select
        Out.Done(&HFD, DoneFinal, 0, 0)
    End Sub

    ' ------------------------------------------------------------------ output --------------
    Public Sub WriteError(ex As SqlError)
        LastError = ex.Number
        Program.Log(Session.Spid, "error " & ex.Number & ": " & ex.Message)
        Out.Message(True, ex.Number, ex.State, ex.Severity, ex.Message, Program.ServerName, ex.ProcName, ex.Line)
    End Sub

    Private Sub DoneFor(sc As Scope, curCmd As Integer, count As Long, Optional isError As Boolean = False)
        Dim st = DoneMore
        If Not NoCount Then st = st Or DoneCount
        If isError Then st = st Or DoneError
        Out.Done(If(sc.InProc, &HFF, &HFD), st, curCmd, count)
    End Sub

    Public Sub SendResult(rs As ResultSet, sc As Scope)
        If _capture IsNot Nothing Then
            _capture.Rows.AddRange(rs.Rows)
            If _capture.Columns.Count = 0 Then _capture.Columns.AddRange(rs.Columns)
            Return
        End If
        Out.ColMetadata(rs.Columns)
        For Each r In rs.Rows
            Out.Row(rs.Columns, r)
        Next
        DoneFor(sc, CmdSelect, rs.Rows.Count)
    End Sub

    ' ------------------------------------------------------------------ MariaDB access ------
    Public Function Query(sql As String) As ResultSet
        Dim rs As New ResultSet
        Try
            Using cmd As New MySqlCommand(sql, Conn)
                Using r = cmd.ExecuteReader()
                    Dim schema = r.GetColumnSchema()
                    Dim n = r.FieldCount
                    While r.Read()
                        Dim row(n - 1) As Object
                        For i = 0 To n - 1
                            If r.IsDBNull(i) Then
                                row(i) = Nothing
                            Else
                                Try
                                    row(i) = r.GetValue(i)
                                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
                                    row(i) = r.GetString(i)
                                End Try
                            End If
                        Next
                        rs.Rows.Add(row)
                    End While
                    For i = 0 To n - 1
                        rs.Columns.Add(MapColumn(schema(i), r.GetFieldType(i), rs.Rows, i))
                    Next
                End Using
            End Using
        Catch ex As MySqlException
            Throw MapError(ex, sql)
        End Try
        Return rs
    End Function

    Public Function NonQuery(sql As String, Optional ByRef lastId As Long = 0) As Long
        Try
            Using cmd As New MySqlCommand(sql, Conn)
                Dim n = cmd.ExecuteNonQuery()
                lastId = cmd.LastInsertedId
                Return n
            End Using
        Catch ex As MySqlException
            Throw MapError(ex, sql)
        End Try
    End Function

    Private Function MapColumn(c As System.Data.Common.DbColumn, t As Type, rows As List(Of Object()), i As Integer) As ResultColumn
        Dim name = c.ColumnName
        If name.StartsWith("__noname_") Then name = ""
        Dim tt As TdsType
        Dim dtn = If(c.DataTypeName, "").ToUpperInvariant()
        If t Is GetType(Integer) OrElse t Is GetType(UShort) Then
            tt = New TdsType(TdsKind.Int)
        ElseIf t Is GetType(Long) OrElse t Is GetType(UInteger) Then
            tt = New TdsType(TdsKind.BigInt)
            ' MariaDB types integer expressions (COUNT(*), 1, a + b) as BIGINT where SQL Server says int.
            If dtn.StartsWith("BIGINT") AndAlso String.IsNullOrEmpty(c.BaseColumnName) AndAlso
               rows.All(Function(r) r(i) Is Nothing OrElse (Convert.ToInt64(r(i)) >= Integer.MinValue AndAlso Convert.ToInt64(r(i)) <= Integer.MaxValue)) Then
                tt = New TdsType(TdsKind.Int)
            End If
        ElseIf t Is GetType(Short) OrElse t Is GetType(SByte) Then
            tt = New TdsType(TdsKind.SmallInt)
        ElseIf t Is GetType(Byte) Then
            tt = New TdsType(TdsKind.TinyInt)
        ElseIf t Is GetType(ULong) Then
            tt = New TdsType(TdsKind.Decimal, 0, 20, 0)
        ElseIf t Is GetType(Boolean) Then
            tt = New TdsType(TdsKind.Bit)
        ElseIf t Is GetType(Decimal) Then
            Dim p = If(c.NumericPrecision, 38)
            Dim s = If(c.NumericScale, 0)
            If p > 38 Then p = 38
            If s > p Then s = p
            If p = 0 Then p = 38
            tt = New TdsType(TdsKind.Decimal, 0, p, s)
        ElseIf t Is GetType(Double) Then
            tt = New TdsType(TdsKind.Float)
        ElseIf t Is GetType(Single) Then
            tt = New TdsType(TdsKind.Real)
        ElseIf t Is GetType(DateTime) OrElse t Is GetType(DateTimeOffset) Then
            tt = New TdsType(If(dtn = "DATE", TdsKind.Date, TdsKind.DateTime))
        ElseIf t Is GetType(DateOnly) Then
            tt = New TdsType(TdsKind.Date)
        ElseIf t Is GetType(TimeSpan) Then
            tt = New TdsType(TdsKind.Time, 0, 0, 7)
        ElseIf t Is GetType(Guid) Then
            tt = New TdsType(TdsKind.Guid)
        ElseIf t Is GetType(Byte()) Then
            Dim len = If(c.ColumnSize, -1)
            tt = New TdsType(TdsKind.VarBinary, If(len <= 0 OrElse len > 8000, -1, len))
        Else
            Dim len = If(c.ColumnSize, -1)
            If rows.Count > 0 AndAlso len > 0 Then
                Dim longest = rows.Max(Function(r) If(r(i) Is Nothing, 0, Values.ToStr(r(i)).Length))
                If longest > len Then len = longest
            End If
            tt = New TdsType(TdsKind.NVarChar, If(len <= 0 OrElse len > 4000, -1, len))
            For Each r In rows
                If r(i) IsNot Nothing AndAlso Not TypeOf r(i) Is String Then r(i) = Values.ToStr(r(i))
            Next
        End If
        Return New ResultColumn(name, tt)
    End Function

    Public Function MapError(ex As MySqlException, sql As String) As SqlError
        Dim m = ex.Message
        Dim q = Function(s As String) As String
                    Dim a = s.IndexOf("'"c)
                    Dim b = If(a >= 0, s.IndexOf("'"c, a + 1), -1)
                    Return If(b > a, s.Substring(a + 1, b - a - 1), "")
                End Function
        Select Case ex.Number
            Case 1146
                Dim n = q(m)
                If n.Contains("."c) Then n = n.Substring(n.IndexOf("."c) + 1)
                ' MariaDB reports the name in lower case; give it back as the SQL wrote it
                Dim mm = Regex.Match(sql, "`(" & Regex.Escape(n) & ")`", RegexOptions.IgnoreCase)
                If mm.Success Then n = mm.Groups(1).Value
                Return New SqlError(208, 16, "Invalid object name '" & n & "'.")
            Case 1054 : Return New SqlError(207, 16, "Invalid column name '" & q(m) & "'.")
            Case 1062 : Return New SqlError(2627, 14, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key. The duplicate key value is (" & q(m) & ").", True)
            Case 1048, 1364 : Return New SqlError(515, 16, "Cannot insert the value NULL into column '" & q(m) & "'; column does not allow nulls. The statement fails.", True)
            Case 1406 : Return New SqlError(8152, 16, "String or binary data would be truncated.", True)
            Case 1264 : Return New SqlError(8115, 16, "Arithmetic overflow error converting expression to data type " & q(m) & ".")
            Case 1292, 1366, 1367
                If m.Contains("date") OrElse m.Contains("time") Then Return New SqlError(241, 16, "Conversion failed when converting date and/or time from character string.")
                Return New SqlError(245, 16, "Conversion failed when converting the value '" & q(m) & "' to the column's data type.")
            Case 1451, 1452 : Return New SqlError(547, 16, "The statement conflicted with a FOREIGN KEY constraint. " & m, True)
            Case 1050 : Return New SqlError(2714, 16, "There is already an object named '" & q(m) & "' in the database.")
            Case 1060 : Return New SqlError(2705, 16, "Column names in each table must be unique. Column name '" & q(m) & "' is specified more than once.")
            Case 1061 : Return New SqlError(1913, 16, "The operation failed because an index or statistics with name '" & q(m) & "' already exists.")
            Case 1091 : Return New SqlError(4924, 16, "'" & q(m) & "' does not exist. " & m)
            Case 1049 : Return New SqlError(911, 16, "Database '" & q(m) & "' does not exist. Make sure that the name is entered correctly.")
            Case 1051 : Return New SqlError(3701, 11, "Cannot drop the table '" & q(m) & "', because it does not exist or you do not have permission.")
            Case 1242 : Return New SqlError(512, 16, "Subquery returned more than 1 value. This is not permitted when the subquery follows =, !=, <, <= , >, >= or when the subquery is used as an expression.", True)
            Case 1365 : Return New SqlError(8134, 16, "Divide by zero error encountered.", True)
            Case Else
                Program.Log(Session.Spid, "MariaDB error " & ex.Number & " on: " & sql)
                Return New SqlError(50000, 16, "MariaDB error " & ex.Number & ": " & m)
        End Select
    End Function

    ' ------------------------------------------------------------------ statements ----------
    Public Function RunStatements(stmts As IList(Of TSqlStatement), sc As Scope) As Flow
        For Each st In stmts
            Dim f = ExecStmt(st, sc)
            If f <> Flow.Normal Then Return f
        Next
        Return Flow.Normal
    End Function

    Public Function ExecStmt(st As TSqlStatement, sc As Scope) As Flow
        Try
            Dim f = ExecStmtInner(st, sc)
            If Not TypeOf st Is IfStatement AndAlso Not TypeOf st Is WhileStatement AndAlso Not TypeOf st Is BeginEndBlockStatement AndAlso Not TypeOf st Is TryCatchStatement Then LastError = 0
            Return f
        Catch ex As SqlError
            If ex.Line <= 1 Then ex.Line = st.StartLine
            If ex.ProcName = "" Then ex.ProcName = sc.ProcName
            If ex.StatementOnly AndAlso sc.TryDepth = 0 Then
                WriteError(ex)
                If _capture Is Nothing Then DoneFor(sc, 0, 0, True)
                Return Flow.Normal
            End If
            Throw
        Catch ex As MySqlException
            Dim e = MapError(ex, "")
            e.Line = st.StartLine : e.ProcName = sc.ProcName
            Throw e
        End Try
    End Function

    Private Function ExecStmtInner(st As TSqlStatement, sc As Scope) As Flow
        Select Case True
            Case TypeOf st Is SelectStatement
                ExecSelect(CType(st, SelectStatement), sc)
            Case TypeOf st Is InsertStatement
                ExecInsert(CType(st, InsertStatement).InsertSpecification, sc)
            Case TypeOf st Is UpdateStatement
                ExecUpdate(CType(st, UpdateStatement).UpdateSpecification, sc)
            Case TypeOf st Is DeleteStatement
                ExecDelete(CType(st, DeleteStatement).DeleteSpecification, sc)
            Case TypeOf st Is IfStatement
                Dim s = CType(st, IfStatement)
                If EvalBool(s.Predicate, sc) Then
                    Return ExecStmt(s.ThenStatement, sc)
                ElseIf s.ElseStatement IsNot Nothing Then
                    Return ExecStmt(s.ElseStatement, sc)
                End If
            Case TypeOf st Is WhileStatement
                Dim s = CType(st, WhileStatement)
                Dim guard = 0
                While EvalBool(s.Predicate, sc)
                    Dim f = ExecStmt(s.Statement, sc)
                    If f = Flow.Break Then Exit While
                    If f = Flow.Return Then Return f
                    guard += 1
                End While
            Case TypeOf st Is BeginEndBlockStatement
                Return RunStatements(CType(st, BeginEndBlockStatement).StatementList.Statements, sc)
            Case TypeOf st Is DeclareVariableStatement
                For Each d In CType(st, DeclareVariableStatement).Declarations
                    Dim t = SqlTypeSpec.FromRef(d.DataType)
                    Dim v As New Variable With {.Name = d.VariableName.Value, .Type = t}
                    sc.Vars(v.Name) = v
                    If d.Value IsNot Nothing Then v.Value = t.Coerce(EvalScalar(d.Value, sc))
                Next
            Case TypeOf st Is DeclareTableVariableStatement
                DeclareTableVariable(CType(st, DeclareTableVariableStatement), sc)
            Case TypeOf st Is SetVariableStatement
                Dim s = CType(st, SetVariableStatement)
                If s.CursorDefinition IsNot Nothing Then Throw Unsupported(st, "cursor variables")
                Dim v = GetVar(s.Variable.Name, sc)
                Dim val = EvalScalar(s.Expression, sc)
                v.Value = v.Type.Coerce(Compound(s.AssignmentKind, v, val))
                RowCount = 1
            Case TypeOf st Is ReturnStatement
                Dim s = CType(st, ReturnStatement)
                If s.Expression IsNot Nothing Then
                    Dim v = EvalScalar(s.Expression, sc)
                    sc.ReturnValue = If(v Is Nothing, 0, CInt(Values.ToWhole(v, SqlTypeSpec.Parse("int"))))
                End If
                Return Flow.Return
            Case TypeOf st Is BreakStatement
                Return Flow.Break
            Case TypeOf st Is ContinueStatement
                Return Flow.Continue
            Case TypeOf st Is PredicateSetStatement
                Dim s = CType(st, PredicateSetStatement)
                If (s.Options And SetOptions.NoCount) <> 0 Then NoCount = s.IsOn
            Case TypeOf st Is SetOnOffStatement, TypeOf st Is SetCommandStatement, TypeOf st Is SetTransactionIsolationLevelStatement,
                 TypeOf st Is SetRowCountStatement, TypeOf st Is SetTextSizeStatement, TypeOf st Is SetErrorLevelStatement
                ' accepted; nothing in the project depends on them here
            Case TypeOf st Is PrintStatement
                Dim v = EvalScalar(CType(st, PrintStatement).Expression, sc)
                If _capture Is Nothing Then Out.Message(False, 0, 1, 0, If(Values.ToStr(v), ""), Program.ServerName, sc.ProcName, st.StartLine)
            Case TypeOf st Is RaiseErrorStatement
                RaiseError(CType(st, RaiseErrorStatement), sc)
            Case TypeOf st Is ThrowStatement
                Dim s = CType(st, ThrowStatement)
                If s.ErrorNumber Is Nothing Then
                    If sc.CatchError IsNot Nothing Then Throw sc.CatchError
                    Throw New SqlError(10704, 16, "To rethrow an error, a THROW statement must be used inside a CATCH block.")
                End If
                Throw New SqlError(CInt(Values.ToWhole(EvalScalar(s.ErrorNumber, sc), SqlTypeSpec.Parse("int"))), 16, Values.ToStr(EvalScalar(s.Message, sc)))
            Case TypeOf st Is TryCatchStatement
                Dim s = CType(st, TryCatchStatement)
                sc.TryDepth += 1
                Dim caught As SqlError = Nothing
                Dim f As Flow
                Try
                    f = RunStatements(s.TryStatements.Statements, sc)
                Catch ex As SqlError When ex.Severity > 10
                    caught = ex
                Finally
                    sc.TryDepth -= 1
                End Try
                If caught Is Nothing Then Return f
                If TranCount > 0 Then TranCount = TranCount ' transaction left as it is (XACT_STATE)
                Dim saved = sc.CatchError
                sc.CatchError = caught
                LastError = caught.Number
                Try
                    Return RunStatements(s.CatchStatements.Statements, sc)
                Finally
                    sc.CatchError = saved
                End Try
            Case TypeOf st Is ExecuteStatement
                ExecExecute(CType(st, ExecuteStatement).ExecuteSpecification, sc)
            Case TypeOf st Is ProcedureStatementBody
                Throw New SqlError(111, 15, "'CREATE/ALTER PROCEDURE' must be the first statement in a query batch.")
            Case TypeOf st Is DropProcedureStatement
                Dim s = CType(st, DropProcedureStatement)
                For Each o In s.Objects
                    If Not Catalog.DropProc(Conn, DbOf(o), o.BaseIdentifier.Value) AndAlso Not s.IsIfExists Then
                        Throw New SqlError(3701, 11, "Cannot drop the procedure '" & o.BaseIdentifier.Value & "', because it does not exist or you do not have permission.")
                    End If
                Next
            Case TypeOf st Is CreateDatabaseStatement
                Catalog.CreateDb(Conn, CType(st, CreateDatabaseStatement).DatabaseName.Value)
            Case TypeOf st Is DropDatabaseStatement
                Dim s = CType(st, DropDatabaseStatement)
                For Each d In s.Databases
                    If Catalog.DbExists(Conn, d.Value) Is Nothing Then
                        If s.IsIfExists Then Continue For
                        Throw New SqlError(3701, 11, "Cannot drop the database '" & d.Value & "', because it does not exist or you do not have permission.")
                    End If
                    If d.Value.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase) Then Throw New SqlError(3702, 16, "Cannot drop database """ & d.Value & """ because it is currently in use.")
                    NonQuery("DROP DATABASE " & QId(d.Value))
                    Catalog.DropDbProcs(Conn, d.Value)
                    Threading.Interlocked.Increment(Catalog.DdlVersion)
                Next
            Case TypeOf st Is UseStatement
                Dim old = CurrentDb
                Dim n = UseDatabase(CType(st, UseStatement).DatabaseName.Value, False)
                If _capture Is Nothing Then
                    Out.EnvChange(1, n, old)
                    Out.Message(False, 5701, 1, 0, "Changed database context to '" & n & "'.", Program.ServerName, "", st.StartLine)
                End If
            Case TypeOf st Is DeclareCursorStatement
                Dim s = CType(st, DeclareCursorStatement)
                sc.Cursors(s.Name.Value) = New CursorState With {.Name = s.Name.Value, .Definition = s.CursorDefinition, .Scope = sc}
            Case TypeOf st Is OpenCursorStatement
                Dim c = GetCursor(CType(st, CursorStatement).Cursor, sc)
                If c.IsOpen Then Throw New SqlError(16905, 16, "The cursor is already open.")
                c.Rows = Query(SelectSql(c.Definition.Select, sc)).Rows
                c.Pos = -1 : c.IsOpen = True
            Case TypeOf st Is FetchCursorStatement
                Dim s = CType(st, FetchCursorStatement)
                Dim c = GetCursor(s.Cursor, sc)
                If Not c.IsOpen Then Throw New SqlError(16917, 16, "Cursor is not open.")
                Dim orient = If(s.FetchType Is Nothing, FetchOrientation.Next, s.FetchType.Orientation)
                Select Case orient
                    Case FetchOrientation.None, FetchOrientation.Next : c.Pos += 1
                    Case FetchOrientation.Prior : c.Pos -= 1
                    Case FetchOrientation.First : c.Pos = 0
                    Case FetchOrientation.Last : c.Pos = c.Rows.Count - 1
                    Case FetchOrientation.Absolute : c.Pos = CInt(Values.ToWhole(EvalScalar(s.FetchType.RowOffset, sc), SqlTypeSpec.Parse("int"))) - 1
                    Case FetchOrientation.Relative : c.Pos += CInt(Values.ToWhole(EvalScalar(s.FetchType.RowOffset, sc), SqlTypeSpec.Parse("int")))
                End Select
                If c.Pos < 0 OrElse c.Pos >= c.Rows.Count Then
                    FetchStatus = -1
                    If c.Pos >= c.Rows.Count Then c.Pos = c.Rows.Count Else c.Pos = -1
                Else
                    FetchStatus = 0
                    Dim row = c.Rows(c.Pos)
                    If s.IntoVariables.Count > 0 Then
                        If s.IntoVariables.Count <> row.Length Then Throw New SqlError(16924, 16, "Cursorfetch: The number of variables declared in the INTO list must match that of selected columns.")
                        For i = 0 To row.Length - 1
                            Dim v = GetVar(s.IntoVariables(i).Name, sc)
                            v.Value = v.Type.Coerce(row(i))
                        Next
                    Else
                        Dim one As New ResultSet
                        one.Rows.Add(row)
                        Dim cols = Query(SelectSql(c.Definition.Select, sc) & " LIMIT 0").Columns
                        one.Columns.AddRange(cols)
                        SendResult(one, sc)
                    End If
                End If
            Case TypeOf st Is CloseCursorStatement
                Dim c = GetCursor(CType(st, CursorStatement).Cursor, sc)
                c.IsOpen = False : c.Rows = Nothing
            Case TypeOf st Is DeallocateCursorStatement
                Dim cs = CType(st, CursorStatement)
                Dim c = GetCursor(cs.Cursor, sc)
                sc.Cursors.Remove(c.Name)
                GlobalCursors.Remove(c.Name)
            Case TypeOf st Is BeginTransactionStatement
                If TranCount = 0 Then NonQuery("START TRANSACTION")
                TranCount += 1
            Case TypeOf st Is CommitTransactionStatement
                If TranCount = 0 Then Throw New SqlError(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
                TranCount -= 1
                If TranCount = 0 Then NonQuery("COMMIT")
            Case TypeOf st Is RollbackTransactionStatement
                If TranCount = 0 Then Throw New SqlError(3903, 16, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
                NonQuery("ROLLBACK")
                TranCount = 0
            Case TypeOf st Is SaveTransactionStatement
                ' savepoints are not used by the project
            Case TypeOf st Is WaitForStatement
                Dim s = CType(st, WaitForStatement)
                If s.WaitForOption = WaitForOption.Delay Then
                    Dim d = Values.ToDate(EvalScalar(s.Parameter, sc))
                    Threading.Thread.Sleep(CInt(Math.Min(d.TimeOfDay.TotalMilliseconds, 60000)))
                End If
            Case Else
                If Not ExecDdl(st, sc) Then Throw Unsupported(st, st.GetType().Name)
        End Select
        Return Flow.Normal
    End Function

    Public Function Unsupported(f As TSqlFragment, what As String) As SqlError
        Return New SqlError(40000, 16, "The SQL Server stand-in does not support " & what & ": " & FragmentText(f)) With {.Line = f.StartLine}
    End Function

    Public Shared Function FragmentText(f As TSqlFragment) As String
        If f.ScriptTokenStream Is Nothing OrElse f.FirstTokenIndex < 0 Then Return ""
        Dim sb As New StringBuilder
        For i = f.FirstTokenIndex To Math.Min(f.LastTokenIndex, f.FirstTokenIndex + 60)
            sb.Append(f.ScriptTokenStream(i).Text)
        Next
        Return sb.ToString()
    End Function

    Private Function Compound(kind As AssignmentKind, v As Variable, val As Object) As Object
        If kind = AssignmentKind.Equals Then Return val
        Dim cur = v.Value
        If cur Is Nothing OrElse val Is Nothing Then Return Nothing
        Select Case kind
            Case AssignmentKind.AddEquals
                If v.Type.Category = "S"c Then Return Values.ToStr(cur) & Values.ToStr(val)
                Return Convert.ToDecimal(cur) + Convert.ToDecimal(val)
            Case AssignmentKind.SubtractEquals : Return Convert.ToDecimal(cur) - Convert.ToDecimal(val)
            Case AssignmentKind.MultiplyEquals : Return Convert.ToDecimal(cur) * Convert.ToDecimal(val)
            Case AssignmentKind.DivideEquals
                If v.Type.Category = "I"c Then Return Convert.ToInt64(cur) \ Convert.ToInt64(val)
                Return Convert.ToDecimal(cur) / Convert.ToDecimal(val)
            Case AssignmentKind.ModEquals : Return Convert.ToInt64(cur) Mod Convert.ToInt64(val)
            Case AssignmentKind.ConcatEquals : Return Values.ToStr(cur) & Values.ToStr(val)
            Case Else : Return val
        End Select
    End Function

    Public Function GetVar(name As String, sc As Scope) As Variable
        Dim v As Variable = Nothing
        If sc.Vars.TryGetValue(name, v) Then Return v
        Throw New SqlError(137, 15, "Must declare the scalar variable """ & name & """.")
    End Function

    Private Function GetCursor(id As CursorId, sc As Scope) As CursorState
        Dim name = If(id.Name.Identifier IsNot Nothing, id.Name.Identifier.Value, id.Name.Value)
        Dim c As CursorState = Nothing
        If sc.Cursors.TryGetValue(name, c) Then Return c
        If GlobalCursors.TryGetValue(name, c) Then Return c
        Throw New SqlError(16916, 16, "A cursor with the name '" & name & "' does not exist.")
    End Function

    Private Sub RaiseError(s As RaiseErrorStatement, sc As Scope)
        Dim first = EvalScalar(s.FirstParameter, sc)
        Dim sev = CInt(Values.ToWhole(EvalScalar(s.SecondParameter, sc), SqlTypeSpec.Parse("int")))
        Dim state = CInt(Values.ToWhole(EvalScalar(s.ThirdParameter, sc), SqlTypeSpec.Parse("int")))
        Dim number = 50000
        Dim msg As String
        If TypeOf first Is String Then
            msg = CStr(first)
            Dim args = s.OptionalParameters.Select(Function(p) EvalScalar(p, sc)).ToList()
            Dim k = 0
            msg = Regex.Replace(msg, "%[-+ 0#]*\d*(?:\.\d+)?(?:h|l)?[disuxXoc]", Function(m)
                                                                                                          If k >= args.Count Then Return "(null)"
                                                                                                          k += 1
                                                                                                          Return If(Values.ToStr(args(k - 1)), "(null)")
                                                                                                      End Function)
        Else
            number = CInt(Values.ToWhole(first, SqlTypeSpec.Parse("int")))
            msg = "Error " & number & "."
        End If
        If sev <= 10 Then
            If _capture Is Nothing Then Out.Message(False, number, state, sev, msg, Program.ServerName, sc.ProcName, s.StartLine)
        Else
            Throw New SqlError(number, sev, msg, True) With {.State = state}
        End If
    End Sub

    ' ------------------------------------------------------------------ evaluation ----------
    Public Function EvalScalar(e As ScalarExpression, sc As Scope) As Object
        If e Is Nothing Then Return Nothing
        If TypeOf e Is Literal Then Return LiteralValue(CType(e, Literal))
        If TypeOf e Is VariableReference Then Return GetVar(CType(e, VariableReference).Name, sc).Value
        If TypeOf e Is UnaryExpression AndAlso TypeOf CType(e, UnaryExpression).Expression Is Literal AndAlso CType(e, UnaryExpression).UnaryExpressionType = UnaryExpressionType.Negative Then
            Dim v = LiteralValue(CType(CType(e, UnaryExpression).Expression, Literal))
            If TypeOf v Is Integer Then Return -CInt(v)
            If TypeOf v Is Long Then Return -CLng(v)
            If TypeOf v Is Decimal Then Return -CDec(v)
            If TypeOf v Is Double Then Return -CDbl(v)
        End If
        Dim rs = Query("SELECT " & ExprSql(e, sc))
        Return If(rs.Rows.Count = 0, Nothing, rs.Rows(0)(0))
    End Function

    Public Function EvalBool(b As BooleanExpression, sc As Scope) As Boolean
        Dim local = LocalBool(b, sc)
        If local.HasValue Then Return local.Value = 1
        Dim rs = Query("SELECT CASE WHEN " & BoolSql(b, sc) & " THEN 1 ELSE 0 END")
        Return Convert.ToInt32(rs.Rows(0)(0)) = 1
    End Function

    ''' <summary>
    ''' Conditions on variables and literals only (IF @RowState = 'Added', WHILE @@FETCH_STATUS = 0)
    ''' are decided here without a round trip: 1 true, 0 false, -1 unknown (NULL); Nothing when
    ''' MariaDB has to decide.
    ''' </summary>
    Private Function LocalBool(b As BooleanExpression, sc As Scope) As Integer?
        Select Case True
            Case TypeOf b Is BooleanParenthesisExpression
                Return LocalBool(CType(b, BooleanParenthesisExpression).Expression, sc)
            Case TypeOf b Is BooleanNotExpression
                Dim r = LocalBool(CType(b, BooleanNotExpression).Expression, sc)
                If Not r.HasValue Then Return Nothing
                Return If(r.Value = -1, -1, 1 - r.Value)
            Case TypeOf b Is BooleanBinaryExpression
                Dim bb = CType(b, BooleanBinaryExpression)
                Dim l = LocalBool(bb.FirstExpression, sc)
                If Not l.HasValue Then Return Nothing
                Dim r = LocalBool(bb.SecondExpression, sc)
                If Not r.HasValue Then Return Nothing
                If bb.BinaryExpressionType = BooleanBinaryExpressionType.And Then
                    If l.Value = 0 OrElse r.Value = 0 Then Return 0
                    If l.Value = -1 OrElse r.Value = -1 Then Return -1
                    Return 1
                End If
                If l.Value = 1 OrElse r.Value = 1 Then Return 1
                If l.Value = -1 OrElse r.Value = -1 Then Return -1
                Return 0
            Case TypeOf b Is BooleanIsNullExpression
                Dim n = CType(b, BooleanIsNullExpression)
                Dim ok As Boolean
                Dim v = LocalValue(n.Expression, sc, ok)
                If Not ok Then Return Nothing
                Return If((v Is Nothing) Xor n.IsNot, 1, 0)
            Case TypeOf b Is BooleanComparisonExpression
                Dim c = CType(b, BooleanComparisonExpression)
                Dim ok1, ok2 As Boolean
                Dim a = LocalValue(c.FirstExpression, sc, ok1)
                If Not ok1 Then Return Nothing
                Dim z = LocalValue(c.SecondExpression, sc, ok2)
                If Not ok2 Then Return Nothing
                If a Is Nothing OrElse z Is Nothing Then Return -1
                Dim cmp As Integer
                If TypeOf a Is String AndAlso TypeOf z Is String Then
                    cmp = String.Compare(CStr(a).TrimEnd(" "c), CStr(z).TrimEnd(" "c), StringComparison.OrdinalIgnoreCase)
                ElseIf IsNumber(a) AndAlso IsNumber(z) Then
                    cmp = Convert.ToDecimal(a).CompareTo(Convert.ToDecimal(z))
                ElseIf TypeOf a Is DateTime AndAlso TypeOf z Is DateTime Then
                    cmp = CDate(a).CompareTo(CDate(z))
                Else
                    Return Nothing
                End If
                Select Case c.ComparisonType
                    Case BooleanComparisonType.Equals : Return If(cmp = 0, 1, 0)
                    Case BooleanComparisonType.NotEqualToBrackets, BooleanComparisonType.NotEqualToExclamation : Return If(cmp <> 0, 1, 0)
                    Case BooleanComparisonType.GreaterThan : Return If(cmp > 0, 1, 0)
                    Case BooleanComparisonType.LessThan : Return If(cmp < 0, 1, 0)
                    Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : Return If(cmp >= 0, 1, 0)
                    Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : Return If(cmp <= 0, 1, 0)
                End Select
        End Select
        Return Nothing
    End Function

    Private Shared Function IsNumber(v As Object) As Boolean
        Return TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Decimal OrElse TypeOf v Is Boolean OrElse TypeOf v Is Short OrElse TypeOf v Is Byte
    End Function

    Private Function LocalValue(e As ScalarExpression, sc As Scope, ByRef ok As Boolean) As Object
        ok = True
        If TypeOf e Is Literal AndAlso Not TypeOf e Is RealLiteral Then Return LiteralValue(CType(e, Literal))
        If TypeOf e Is VariableReference Then
            Dim v = GetVar(CType(e, VariableReference).Name, sc)
            If v.Type.Category = "N"c AndAlso (v.Type.Name = "float" OrElse v.Type.Name = "real") Then ok = False
            Return v.Value
        End If
        If TypeOf e Is GlobalVariableExpression Then
            Select Case CType(e, GlobalVariableExpression).Name.ToUpperInvariant()
                Case "@@FETCH_STATUS" : Return FetchStatus
                Case "@@ROWCOUNT" : Return RowCount
                Case "@@ERROR" : Return LastError
                Case "@@TRANCOUNT" : Return TranCount
            End Select
        End If
        ok = False
        Return Nothing
    End Function

    Public Shared Function LiteralValue(l As Literal) As Object
        Select Case True
            Case TypeOf l Is NullLiteral : Return Nothing
            Case TypeOf l Is StringLiteral : Return l.Value
            Case TypeOf l Is IntegerLiteral
                Dim v As Long = Long.Parse(l.Value, Values.Inv)
                If v >= Integer.MinValue AndAlso v <= Integer.MaxValue Then Return CInt(v)
                Return v
            Case TypeOf l Is NumericLiteral : Return Decimal.Parse(l.Value, Globalization.NumberStyles.Float, Values.Inv)
            Case TypeOf l Is RealLiteral : Return Double.Parse(l.Value, Values.Inv)
            Case TypeOf l Is MoneyLiteral : Return Decimal.Parse(l.Value.TrimStart("$"c), Values.Inv)
            Case TypeOf l Is BinaryLiteral
                Dim h = l.Value.Substring(2)
                If h.Length Mod 2 = 1 Then h = "0" & h
                Return Convert.FromHexString(h)
            Case Else : Return l.Value
        End Select
    End Function

    ' ------------------------------------------------------------------ SELECT / DML --------
    Private Sub ExecSelect(s As SelectStatement, sc As Scope)
        Dim qs = TryCast(s.QueryExpression, QuerySpecification)
        If qs IsNot Nothing AndAlso qs.SelectElements.Any(Function(el) TypeOf el Is SelectSetVariable) Then
            Dim rs = Query(SelectSql(s, sc, True))
            Dim sets = qs.SelectElements.Cast(Of SelectSetVariable)().ToList()
            If rs.Rows.Count > 0 Then
                ' SQL Server assigns row by row; the values of the last row are the ones left.
                For Each row In rs.Rows
                    For i = 0 To sets.Count - 1
                        Dim v = GetVar(sets(i).Variable.Name, sc)
                        v.Value = v.Type.Coerce(Compound(sets(i).AssignmentKind, v, row(i)))
                    Next
                Next
            End If
            RowCount = rs.Rows.Count
            Return
        End If
        If s.Into IsNot Nothing Then
            Dim name = s.Into.BaseIdentifier.Value
            Dim isTemp = name.StartsWith("#")
            Dim n = NonQuery("CREATE " & If(isTemp, "TEMPORARY ", "") & "TABLE " & TableSql(s.Into) & " AS " & SelectSql(s, sc))
            If isTemp Then
                TempTables.Add(name)
                sc.TempsCreated.Add(name)
            Else
                Catalog.SaveTableName(Conn, DbOf(s.Into), name)
            End If
            Threading.Interlocked.Increment(Catalog.DdlVersion)
            RowCount = n
            DoneFor(sc, CmdSelect, n)
            Return
        End If
        Dim res = Query(SelectSql(s, sc))
        RowCount = res.Rows.Count
        SendResult(res, sc)
    End Sub

    Private Sub AfterInsert(n As Long, lastId As Long, sc As Scope)
        If lastId > 0 Then
            Dim id = CDec(lastId + Math.Max(n, 1) - 1)
            Identity = id
            sc.ScopeIdentity = id
        Else
            Identity = Nothing
        End If
    End Sub

    Private Sub ExecInsert(spec As InsertSpecification, sc As Scope)
        Dim lastId As Long
        Dim n As Long
        Dim exec = TryCast(spec.InsertSource, ExecuteInsertSource)
        If exec IsNot Nothing Then
            Dim saved = _capture
            _capture = New ResultSet
            Dim got As ResultSet
            Try
                ExecExecute(exec.Execute, sc)
                got = _capture
            Finally
                _capture = saved
            End Try
            n = 0
            If got.Rows.Count > 0 Then
                Dim head = InsertHead(spec, sc)
                Dim rows = String.Join(", ", got.Rows.Select(Function(r) "(" & String.Join(", ", r.Select(Function(v) Values.Lit(v))) & ")"))
                n = NonQuery(head & " VALUES " & rows, lastId)
            End If
        Else
            n = NonQuery(InsertSql(spec, sc), lastId)
        End If
        AfterInsert(n, lastId, sc)
        RowCount = n
        DoneFor(sc, CmdInsert, n)
    End Sub

    Private Sub ExecUpdate(spec As UpdateSpecification, sc As Scope)
        Dim n = NonQuery(UpdateSql(spec, sc))
        RowCount = n
        DoneFor(sc, CmdUpdate, n)
    End Sub

    Private Sub ExecDelete(spec As DeleteSpecification, sc As Scope)
        Dim n = NonQuery(DeleteSql(spec, sc))
        RowCount = n
        DoneFor(sc, CmdDelete, n)
    End Sub

    ' ------------------------------------------------------------------ EXEC / procedures ---
    Public Class ProcArg
        Public Name As String
        Public Value As Object
        Public IsOutput As Boolean
        Public IsDefault As Boolean
        Public Target As Variable
    End Class

    Private Sub ExecExecute(spec As ExecuteSpecification, sc As Scope)
        Dim strs = TryCast(spec.ExecutableEntity, ExecutableStringList)
        If strs IsNot Nothing Then
            Dim sb As New StringBuilder
            For Each s In strs.Strings
                sb.Append(Values.ToStr(EvalScalar(s, sc)))
            Next
            Dim inner As New Scope With {.InProc = True}
            RunBatchText(sb.ToString(), inner)
            Return
        End If
        Dim pr = CType(spec.ExecutableEntity, ExecutableProcedureReference)
        Dim name As String
        If pr.ProcedureReference.ProcedureVariable IsNot Nothing Then
            name = Values.ToStr(GetVar(pr.ProcedureReference.ProcedureVariable.Name, sc).Value)
        Else
            name = String.Join(".", pr.ProcedureReference.ProcedureReference.Name.Identifiers.Select(Function(i) i.Value))
        End If
        Dim args As New List(Of ProcArg)
        For Each p In pr.Parameters
            Dim a As New ProcArg With {.Name = If(p.Variable Is Nothing, Nothing, p.Variable.Name), .IsOutput = p.IsOutput}
            If TypeOf p.ParameterValue Is DefaultLiteral Then
                a.IsDefault = True
            ElseIf p.IsOutput AndAlso TypeOf p.ParameterValue Is VariableReference Then
                a.Target = GetVar(CType(p.ParameterValue, VariableReference).Name, sc)
                a.Value = a.Target.Value
            ElseIf TypeOf p.ParameterValue Is ColumnReferenceExpression AndAlso CType(p.ParameterValue, ColumnReferenceExpression).MultiPartIdentifier.Count = 1 Then
                ' EXEC p abc: an unquoted word is a string
                a.Value = CType(p.ParameterValue, ColumnReferenceExpression).MultiPartIdentifier.Identifiers(0).Value
            Else
                a.Value = EvalScalar(p.ParameterValue, sc)
            End If
            args.Add(a)
        Next
        Dim ret As Integer
        Dim callee As Scope
        If name.Split("."c).Last().Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            callee = ExecuteSql(args)
        Else
            Dim r = CallProc(name, args)
            ret = r.Item1 : callee = r.Item2
        End If
        For Each a In args
            If a.IsOutput AndAlso a.Target IsNot Nothing AndAlso callee IsNot Nothing AndAlso a.Name IsNot Nothing Then
                Dim v As Variable = Nothing
                If callee.Vars.TryGetValue(a.Name, v) Then a.Target.Value = a.Target.Type.Coerce(v.Value)
            End If
        Next
        If spec.Variable IsNot Nothing Then
            Dim rv = GetVar(spec.Variable.Name, sc)
            rv.Value = rv.Type.Coerce(ret)
        End If
    End Sub

    ''' <summary>sp_executesql: statement, parameter declarations, then the values.</summary>
    Private Function ExecuteSql(args As List(Of ProcArg)) As Scope
        If args.Count = 0 Then Throw New SqlError(201, 16, "Procedure or function 'sp_executesql' expects parameter '@statement', which was not supplied.")
        Dim stmt = Values.ToStr(args(0).Value)
        Dim sc As New Scope With {.InProc = True}
        If args.Count > 1 Then
            Dim decl = Values.ToStr(args(1).Value)
            If Not String.IsNullOrWhiteSpace(decl) Then
                Dim ps = Catalog.ParseProc("CREATE PROCEDURE __sp_executesql " & decl & " AS RETURN").Statement
                Dim rest = args.Skip(2).ToList()
                For i = 0 To ps.Parameters.Count - 1
                    Dim p = ps.Parameters(i)
                    Dim t = SqlTypeSpec.FromRef(p.DataType)
                    Dim a = rest.FirstOrDefault(Function(x) x.Name IsNot Nothing AndAlso x.Name.TrimStart("@"c).Equals(p.VariableName.Value.TrimStart("@"c), StringComparison.OrdinalIgnoreCase))
                    If a Is Nothing AndAlso i < rest.Count AndAlso rest(i).Name Is Nothing Then a = rest(i)
                    Dim v As New Variable With {.Name = p.VariableName.Value, .Type = t}
                    If a IsNot Nothing AndAlso Not a.IsDefault Then v.Value = t.Coerce(a.Value)
                    sc.Vars(v.Name) = v
                Next
            End If
        End If
        If stmt Is Nothing Then Return sc
        _depth += 1
        Try
            If _depth > 32 Then Throw New SqlError(217, 16, "Maximum stored procedure, function, trigger, or view nesting level exceeded (limit 32).")
            RunBatchText(stmt, sc)
        Finally
            _depth -= 1
        End Try
        Return sc
    End Function

    Public Function CallProc(fullName As String, args As List(Of ProcArg)) As Tuple(Of Integer, Scope)
        Dim parts = fullName.Split("."c).Select(Function(p) p.Trim().Trim("["c, "]"c)).ToArray()
        Dim name = parts.Last()
        Dim db = If(parts.Length >= 3 AndAlso parts(parts.Length - 3) <> "", parts(parts.Length - 3), CurrentDb)
        If name.StartsWith("sp_", StringComparison.OrdinalIgnoreCase) Then
            Dim sys = SystemProc(name, args)
            If sys IsNot Nothing Then Return sys
        End If
        Dim def = Catalog.GetProc(Conn, db, name)
        If def Is Nothing Then Throw New SqlError(2812, 16, "Could not find stored procedure '" & name & "'.")
        Dim ps = def.Statement
        Dim sc As New Scope With {.InProc = True, .ProcName = def.Name}
        Dim positional = args.TakeWhile(Function(a) a.Name Is Nothing).ToList()
        If positional.Count > ps.Parameters.Count Then Throw New SqlError(8144, 16, "Procedure or function " & def.Name & " has too many arguments specified.")
        For Each a In args.Skip(positional.Count)
            If a.Name Is Nothing Then Throw New SqlError(119, 15, "Must pass parameter number " & (args.IndexOf(a) + 1) & " and subsequent parameters as '@name = value'. After the form '@name = value' has been used, all subsequent parameters must be passed in the form '@name = value'.")
            If Not ps.Parameters.Any(Function(p) p.VariableName.Value.TrimStart("@"c).Equals(a.Name.TrimStart("@"c), StringComparison.OrdinalIgnoreCase)) Then
                Throw New SqlError(8145, 16, If(a.Name.StartsWith("@"), a.Name, "@" & a.Name) & " is not a parameter for procedure " & def.Name & ".")
            End If
        Next
        For i = 0 To ps.Parameters.Count - 1
            Dim p = ps.Parameters(i)
            Dim t = SqlTypeSpec.FromRef(p.DataType)
            Dim a As ProcArg = If(i < positional.Count, positional(i), args.Skip(positional.Count).FirstOrDefault(Function(x) x.Name.TrimStart("@"c).Equals(p.VariableName.Value.TrimStart("@"c), StringComparison.OrdinalIgnoreCase)))
            Dim v As New Variable With {.Name = p.VariableName.Value, .Type = t}
            If a Is Nothing OrElse a.IsDefault Then
                If p.Value Is Nothing Then
                    Throw New SqlError(201, 16, "Procedure or function '" & def.Name & "' expects parameter '" & p.VariableName.Value & "', which was not supplied.")
                End If
                v.Value = t.Coerce(EvalScalar(p.Value, sc))
            Else
                v.Value = t.Coerce(a.Value)
                If a.Name Is Nothing Then a.Name = p.VariableName.Value
            End If
            sc.Vars(v.Name) = v
        Next
        _depth += 1
        Dim savedNoCount = NoCount
        Try
            If _depth > 32 Then Throw New SqlError(217, 16, "Maximum stored procedure, function, trigger, or view nesting level exceeded (limit 32).")
            RunStatements(ps.StatementList.Statements, sc)
        Finally
            _depth -= 1
            NoCount = savedNoCount ' a SET inside a procedure lasts until it returns
            For Each t In sc.TempsCreated
                If TempTables.Remove(t) Then
                    Try
                        RawExec("DROP TEMPORARY TABLE IF EXISTS " & QId(t))
                    Catch
                    End Try
                End If
            Next
        End Try
        Return Tuple.Create(sc.ReturnValue, sc)
    End Function

    ''' <summary>The few system procedures the project may call.</summary>
    Private Function SystemProc(name As String, args As List(Of ProcArg)) As Tuple(Of Integer, Scope)
        Dim sc As New Scope With {.InProc = True, .ProcName = name}
        Select Case name.ToLowerInvariant()
            Case "sp_rename"
                Dim obj = Values.ToStr(args(0).Value).Replace("[", "").Replace("]", "")
                Dim newName = Values.ToStr(args(1).Value)
                Dim kind = If(args.Count > 2, Values.ToStr(args(2).Value), "")
                Dim parts = obj.Split("."c)
                If kind.Equals("COLUMN", StringComparison.OrdinalIgnoreCase) Then
                    NonQuery("ALTER TABLE " & QId(parts(parts.Length - 2)) & " RENAME COLUMN " & QId(parts.Last()) & " TO " & QId(newName))
                Else
                    NonQuery("RENAME TABLE " & QId(parts.Last()) & " TO " & QId(newName))
                    Catalog.SaveTableName(Conn, CurrentDb, newName)
                End If
                Threading.Interlocked.Increment(Catalog.DdlVersion)
                Return Tuple.Create(0, sc)
            Case "sp_databases"
                SendResult(Query("SELECT name AS DATABASE_NAME, CAST(0 AS SIGNED) AS DATABASE_SIZE, CAST(NULL AS CHAR) AS REMARKS FROM " & Catalog.SysDatabasesSql() & " d ORDER BY name"), sc)
                Return Tuple.Create(0, sc)
            Case "sp_helptext"
                Dim p = Catalog.GetProc(Conn, CurrentDb, Values.ToStr(args(0).Value).Split("."c).Last().Trim("["c, "]"c))
                If p Is Nothing Then Throw New SqlError(15009, 16, "The object '" & Values.ToStr(args(0).Value) & "' does not exist in database '" & CurrentDb & "' or is invalid for this operation.")
                Dim rs As New ResultSet
                rs.Columns.Add(New ResultColumn("Text", New TdsType(TdsKind.NVarChar, 255)))
                For Each line In Regex.Split(p.Definition, "(?<=\n)")
                    If line <> "" Then rs.Rows.Add(New Object() {line})
                Next
                SendResult(rs, sc)
                Return Tuple.Create(0, sc)
        End Select
        Return Nothing
    End Function

    Private Sub CreateProcedure(ps As ProcedureStatementBody, definition As String)
        Dim name = ps.ProcedureReference.Name.BaseIdentifier.Value
        Dim db = DbOf(ps.ProcedureReference.Name)
        Dim def As New ProcDef With {.Name = name, .Definition = definition, .Statement = ps}
        If TypeOf ps Is AlterProcedureStatement Then
            If Catalog.GetProc(Conn, db, name) Is Nothing Then Throw New SqlError(208, 16, "Invalid object name '" & name & "'.")
            Catalog.SaveProc(Conn, db, def, True)
        ElseIf TypeOf ps Is CreateOrAlterProcedureStatement Then
            Catalog.SaveProc(Conn, db, def, Catalog.GetProc(Conn, db, name) IsNot Nothing)
        Else
            Catalog.SaveProc(Conn, db, def, False)
        End If
        Program.Log(Session.Spid, "procedure " & name & " saved in " & db)
    End Sub

    Public Function DbOf(n As SchemaObjectName) As String
        If n.DatabaseIdentifier IsNot Nothing AndAlso n.DatabaseIdentifier.Value <> "" Then Return n.DatabaseIdentifier.Value
        Return CurrentDb
    End Function
End Class
