' A stand-in for SQL Server, for this project's tests and runs: translation of T-SQL expressions,
' queries and INSERT/UPDATE/DELETE (ScriptDom trees) to MariaDB SQL. Variables are put in as
' literals of their declared types; T-SQL types steer '+' (concatenation or addition), integer
' division, CONVERT styles and the other places where the two dialects differ.
Imports MySqlConnector

Partial Public Class Engine
    Private Class TableSrc
        Public [Alias] As String
        Public Table As String
        Public Cols As Dictionary(Of String, Char)
    End Class

    Private ReadOnly _src As New List(Of List(Of TableSrc))
    Private ReadOnly _colCache As New Dictionary(Of String, Dictionary(Of String, Char))(StringComparer.OrdinalIgnoreCase)
    Private _colCacheVersion As Integer = -1
    Private _noname As Integer

    ' ------------------------------------------------------------------ names ---------------
    ''' <summary>The MariaDB name of a table: temp tables keep their #, dbo. and brackets go.</summary>
    Public Function TableSql(n As SchemaObjectName) As String
        Dim baseName = n.BaseIdentifier.Value
        If baseName.StartsWith("#") Then Return QId(baseName)
        If n.DatabaseIdentifier IsNot Nothing AndAlso n.DatabaseIdentifier.Value <> "" AndAlso Not n.DatabaseIdentifier.Value.Equals("tempdb", StringComparison.OrdinalIgnoreCase) Then
            Return QId(n.DatabaseIdentifier.Value.ToLowerInvariant()) & "." & QId(baseName)
        End If
        Return QId(baseName)
    End Function

    ''' <summary>A catalog view (sys.*, INFORMATION_SCHEMA.*) as a derived table, or Nothing.</summary>
    Private Function CatalogView(n As SchemaObjectName) As String
        Dim schema = If(n.SchemaIdentifier Is Nothing, "", n.SchemaIdentifier.Value.ToLowerInvariant())
        Dim baseName = n.BaseIdentifier.Value.ToLowerInvariant()
        If schema = "information_schema" Then
            Select Case baseName
                Case "tables" : Return Catalog.InfoTablesSql(CurrentDb)
                Case "routines" : Return Catalog.InfoRoutinesSql(CurrentDb)
                Case "columns" : Return Catalog.InfoColumnsSql(CurrentDb)
            End Select
        End If
        If schema = "sys" OrElse schema = "" OrElse schema = "dbo" Then
            Select Case baseName
                Case "objects", "sysobjects", "all_objects"
                    If schema = "sys" OrElse baseName = "sysobjects" Then
                        Dim o = Catalog.SysObjectsSql()
                        If baseName = "sysobjects" Then Return "(SELECT name, object_id AS id, type AS xtype, type, 1 AS uid, parent_object_id AS parent_obj, create_date AS crdate FROM " & o & " so)"
                        Return o
                    End If
                Case "tables"
                    If schema = "sys" Then Return "(SELECT * FROM " & Catalog.SysObjectsSql() & " so WHERE type = 'U')"
                Case "procedures"
                    If schema = "sys" Then Return "(SELECT * FROM " & Catalog.SysObjectsSql() & " so WHERE type = 'P')"
                Case "databases", "sysdatabases"
                    If schema = "sys" OrElse baseName = "sysdatabases" Then Return Catalog.SysDatabasesSql()
            End Select
        End If
        Return Nothing
    End Function

    ' ------------------------------------------------------------------ column types --------
    Private Function TableCols(table As String) As Dictionary(Of String, Char)
        If _colCacheVersion <> Catalog.DdlVersion Then
            _colCache.Clear()
            _colCacheVersion = Catalog.DdlVersion
        End If
        Dim key = CurrentDb & "|" & table
        Dim d As Dictionary(Of String, Char) = Nothing
        If _colCache.TryGetValue(key, d) Then Return d
        d = New Dictionary(Of String, Char)(StringComparer.OrdinalIgnoreCase)
        Try
            Using cmd As New MySqlCommand("SHOW COLUMNS FROM " & table, Conn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        d(r.GetString(0)) = MySqlCat(r.GetString(1))
                    End While
                End Using
            End Using
        Catch ex As MySqlException
        End Try
        _colCache(key) = d
        Return d
    End Function

    Private Shared Function MySqlCat(t As String) As Char
        t = t.ToLowerInvariant()
        If t.StartsWith("tinyint(1)") Then Return "X"c
        If t.Contains("int") Then Return "I"c
        If t.StartsWith("decimal") OrElse t.StartsWith("double") OrElse t.StartsWith("float") Then Return "N"c
        If t.StartsWith("date") OrElse t.StartsWith("time") Then Return "T"c
        If t.Contains("blob") OrElse t.Contains("binary") Then Return "B"c
        Return "S"c
    End Function

    Private Function ColumnCat(c As ColumnReferenceExpression) As Char
        Dim ids = c.MultiPartIdentifier.Identifiers
        If ids.Count = 0 Then Return "?"c
        Dim col = ids(ids.Count - 1).Value
        Dim qual = If(ids.Count >= 2, ids(ids.Count - 2).Value, Nothing)
        For lvl = _src.Count - 1 To 0 Step -1
            For Each s In _src(lvl)
                If qual IsNot Nothing AndAlso Not qual.Equals(s.Alias, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim cols = If(s.Cols, If(s.Table Is Nothing, Nothing, TableCols(s.Table)))
                If cols Is Nothing Then Continue For
                Dim ch As Char
                If cols.TryGetValue(col, ch) Then Return ch
            Next
        Next
        Return "?"c
    End Function

    ''' <summary>The T-SQL type family of an expression: I int, X bit, N decimal/float, S string, T date, B binary, G guid, 0 NULL, ? unknown.</summary>
    Public Function Cat(e As ScalarExpression, sc As Scope) As Char
        Select Case True
            Case e Is Nothing : Return "0"c
            Case TypeOf e Is IntegerLiteral : Return "I"c
            Case TypeOf e Is NumericLiteral, TypeOf e Is RealLiteral, TypeOf e Is MoneyLiteral : Return "N"c
            Case TypeOf e Is StringLiteral : Return "S"c
            Case TypeOf e Is NullLiteral : Return "0"c
            Case TypeOf e Is BinaryLiteral : Return "B"c
            Case TypeOf e Is VariableReference
                Dim v As Variable = Nothing
                If sc.Vars.TryGetValue(CType(e, VariableReference).Name, v) Then Return v.Type.Category
                Return "?"c
            Case TypeOf e Is GlobalVariableExpression
                Dim n = CType(e, GlobalVariableExpression).Name.ToUpperInvariant()
                If n = "@@SERVERNAME" OrElse n = "@@VERSION" OrElse n = "@@LANGUAGE" OrElse n = "@@SERVICENAME" Then Return "S"c
                If n = "@@IDENTITY" Then Return "N"c
                Return "I"c
            Case TypeOf e Is ColumnReferenceExpression : Return ColumnCat(CType(e, ColumnReferenceExpression))
            Case TypeOf e Is ParenthesisExpression : Return Cat(CType(e, ParenthesisExpression).Expression, sc)
            Case TypeOf e Is UnaryExpression : Return Cat(CType(e, UnaryExpression).Expression, sc)
            Case TypeOf e Is BinaryExpression
                Dim be = CType(e, BinaryExpression)
                Dim a = Cat(be.FirstExpression, sc), b = Cat(be.SecondExpression, sc)
                Select Case be.BinaryExpressionType
                    Case BinaryExpressionType.Add
                        If IsConcat(a, b) Then Return "S"c
                        If a = "T"c OrElse b = "T"c Then Return "T"c
                        If a = "I"c AndAlso b = "I"c Then Return "I"c
                        If a = "?"c OrElse b = "?"c Then Return "?"c
                        Return "N"c
                    Case BinaryExpressionType.Subtract
                        If a = "T"c Then Return "T"c
                        If a = "I"c AndAlso b = "I"c Then Return "I"c
                        Return "N"c
                    Case Else
                        If (a = "I"c OrElse a = "X"c) AndAlso (b = "I"c OrElse b = "X"c) Then Return "I"c
                        Return "N"c
                End Select
            Case TypeOf e Is ConvertCall : Return SqlTypeSpec.FromRef(CType(e, ConvertCall).DataType, 30).Category
            Case TypeOf e Is CastCall : Return SqlTypeSpec.FromRef(CType(e, CastCall).DataType, 30).Category
            Case TypeOf e Is TryConvertCall : Return SqlTypeSpec.FromRef(CType(e, TryConvertCall).DataType, 30).Category
            Case TypeOf e Is TryCastCall : Return SqlTypeSpec.FromRef(CType(e, TryCastCall).DataType, 30).Category
            Case TypeOf e Is LeftFunctionCall, TypeOf e Is RightFunctionCall : Return "S"c
            Case TypeOf e Is ParameterlessCall
                Return If(CType(e, ParameterlessCall).ParameterlessCallType = ParameterlessCallType.CurrentTimestamp, "T"c, "S"c)
            Case TypeOf e Is SearchedCaseExpression
                Dim ce = CType(e, SearchedCaseExpression)
                For Each w In ce.WhenClauses
                    Dim c = Cat(w.ThenExpression, sc)
                    If c <> "0"c Then Return c
                Next
                Return Cat(ce.ElseExpression, sc)
            Case TypeOf e Is SimpleCaseExpression
                Dim ce = CType(e, SimpleCaseExpression)
                For Each w In ce.WhenClauses
                    Dim c = Cat(w.ThenExpression, sc)
                    If c <> "0"c Then Return c
                Next
                Return Cat(ce.ElseExpression, sc)
            Case TypeOf e Is CoalesceExpression
                For Each x In CType(e, CoalesceExpression).Expressions
                    Dim c = Cat(x, sc)
                    If c <> "0"c Then Return c
                Next
                Return "0"c
            Case TypeOf e Is NullIfExpression : Return Cat(CType(e, NullIfExpression).FirstExpression, sc)
            Case TypeOf e Is IIfCall : Return Cat(CType(e, IIfCall).ThenExpression, sc)
            Case TypeOf e Is ScalarSubquery
                Dim q = TryCast(CType(e, ScalarSubquery).QueryExpression, QuerySpecification)
                If q IsNot Nothing AndAlso q.SelectElements.Count = 1 AndAlso TypeOf q.SelectElements(0) Is SelectScalarExpression Then
                    _src.Add(New List(Of TableSrc))
                    Try
                        If q.FromClause IsNot Nothing Then
                            For Each t In q.FromClause.TableReferences
                                FromSql(t, sc)
                            Next
                        End If
                        Return Cat(CType(q.SelectElements(0), SelectScalarExpression).Expression, sc)
                    Finally
                        _src.RemoveAt(_src.Count - 1)
                    End Try
                End If
                Return "?"c
            Case TypeOf e Is FunctionCall
                Dim f = CType(e, FunctionCall)
                Select Case f.FunctionName.Value.ToUpperInvariant()
                    Case "SUBSTRING", "UPPER", "LOWER", "LTRIM", "RTRIM", "TRIM", "REPLACE", "STR", "SPACE", "REPLICATE", "CHAR", "NCHAR",
                         "DATENAME", "CONCAT", "STUFF", "REVERSE", "DB_NAME", "HOST_NAME", "APP_NAME", "SUSER_SNAME", "SUSER_NAME", "USER_NAME",
                         "OBJECT_NAME", "QUOTENAME", "FORMAT", "NEWID", "CONCAT_WS"
                        Return "S"c
                    Case "LEN", "CHARINDEX", "PATINDEX", "DATEDIFF", "DATEPART", "YEAR", "MONTH", "DAY", "COUNT", "ASCII", "UNICODE",
                         "OBJECT_ID", "DATALENGTH", "ISNUMERIC", "ISDATE", "COUNT_BIG", "ROW_NUMBER", "RANK", "DENSE_RANK", "DB_ID", "SCOPE_IDENTITY_INT"
                        Return "I"c
                    Case "SCOPE_IDENTITY", "IDENT_CURRENT" : Return "N"c
                    Case "GETDATE", "GETUTCDATE", "SYSDATETIME", "DATEADD", "EOMONTH", "DATEFROMPARTS", "SYSUTCDATETIME", "CURRENT_TIMESTAMP"
                        Return "T"c
                    Case "ISNULL", "SUM", "MAX", "MIN", "ABS", "ROUND", "FLOOR", "CEILING", "SIGN"
                        If f.Parameters.Count > 0 Then Return Cat(f.Parameters(0), sc)
                        Return "?"c
                    Case "AVG", "POWER", "SQRT", "RAND", "PI", "EXP", "LOG", "LOG10" : Return "N"c
                    Case Else : Return "?"c
                End Select
        End Select
        Return "?"c
    End Function

    Private Shared Function IsConcat(a As Char, b As Char) As Boolean
        Dim loose = Function(c As Char) c = "S"c OrElse c = "0"c OrElse c = "?"c OrElse c = "G"c
        Return (a = "S"c AndAlso loose(b)) OrElse (b = "S"c AndAlso loose(a))
    End Function

    ' ------------------------------------------------------------------ scalar ---------------
    ''' <summary>A variable's value as a MariaDB literal of its declared type.</summary>
    Private Function VarLit(v As Variable) As String
        If v.Value Is Nothing Then Return "NULL"
        Select Case v.Type.Name
            Case "decimal", "numeric", "money", "smallmoney" : Return "CAST(" & Values.Lit(v.Value) & " AS DECIMAL(" & Math.Min(v.Type.Precision, 65) & "," & v.Type.Scale & "))"
            Case "float", "real" : Return Values.Lit(CDbl(Convert.ToDouble(v.Value)))
            Case "bit" : Return If(Values.ToBool(v.Value), "1", "0")
            Case "date" : Return "DATE'" & Values.ToDate(v.Value).ToString("yyyy-MM-dd", Values.Inv) & "'"
            Case "smalldatetime" : Return "TIMESTAMP'" & Values.ToDate(v.Value).ToString("yyyy-MM-dd HH:mm:ss", Values.Inv) & "'"
            Case Else : Return Values.Lit(v.Value)
        End Select
    End Function

    Private Function GlobalVar(name As String, sc As Scope) As String
        Select Case name.ToUpperInvariant()
            Case "@@IDENTITY" : Return If(Identity Is Nothing, "CAST(NULL AS DECIMAL(38,0))", "CAST(" & Values.Lit(Identity) & " AS DECIMAL(38,0))")
            Case "@@ROWCOUNT" : Return CStr(RowCount)
            Case "@@ERROR" : Return CStr(LastError)
            Case "@@FETCH_STATUS" : Return CStr(FetchStatus)
            Case "@@TRANCOUNT" : Return CStr(TranCount)
            Case "@@SERVERNAME" : Return Values.Quote(Program.ServerName)
            Case "@@SERVICENAME" : Return "'MSSQLSERVER'"
            Case "@@VERSION" : Return "'Microsoft SQL Server 2008 R2 - 10.50.1600.1 (SQL Server stand-in on MariaDB)'"
            Case "@@SPID" : Return CStr(Session.Spid)
            Case "@@DATEFIRST" : Return "7"
            Case "@@LANGUAGE" : Return "'us_english'"
            Case "@@MAX_PRECISION" : Return "38"
            Case "@@NESTLEVEL" : Return CStr(_depth)
            Case "@@PROCID", "@@OPTIONS", "@@LOCK_TIMEOUT" : Return "0"
            Case Else : Throw New SqlError(40000, 16, "The SQL Server stand-in does not support " & name & ".")
        End Select
    End Function

    Public Function ExprSql(e As ScalarExpression, sc As Scope) As String
        Select Case True
            Case e Is Nothing : Return "NULL"
            Case TypeOf e Is StringLiteral : Return Values.Quote(CType(e, StringLiteral).Value)
            Case TypeOf e Is NullLiteral : Return "NULL"
            Case TypeOf e Is IntegerLiteral : Return CType(e, IntegerLiteral).Value
            Case TypeOf e Is NumericLiteral : Return CType(e, NumericLiteral).Value
            Case TypeOf e Is RealLiteral : Return CType(e, RealLiteral).Value
            Case TypeOf e Is MoneyLiteral : Return CType(e, MoneyLiteral).Value.TrimStart("$"c)
            Case TypeOf e Is BinaryLiteral : Return Values.Lit(LiteralValue(CType(e, BinaryLiteral)))
            Case TypeOf e Is DefaultLiteral : Return "DEFAULT"
            Case TypeOf e Is VariableReference : Return VarLit(GetVar(CType(e, VariableReference).Name, sc))
            Case TypeOf e Is GlobalVariableExpression : Return GlobalVar(CType(e, GlobalVariableExpression).Name, sc)
            Case TypeOf e Is ColumnReferenceExpression : Return ColumnSql(CType(e, ColumnReferenceExpression))
            Case TypeOf e Is ParenthesisExpression : Return "(" & ExprSql(CType(e, ParenthesisExpression).Expression, sc) & ")"
            Case TypeOf e Is UnaryExpression
                Dim u = CType(e, UnaryExpression)
                Select Case u.UnaryExpressionType
                    Case UnaryExpressionType.Negative : Return "-" & ExprSql(u.Expression, sc)
                    Case UnaryExpressionType.BitwiseNot : Return "~" & ExprSql(u.Expression, sc)
                    Case Else : Return ExprSql(u.Expression, sc)
                End Select
            Case TypeOf e Is BinaryExpression : Return BinarySql(CType(e, BinaryExpression), sc)
            Case TypeOf e Is ScalarSubquery : Return "(" & QuerySql(CType(e, ScalarSubquery).QueryExpression, sc, False) & ")"
            Case TypeOf e Is ConvertCall
                Dim c = CType(e, ConvertCall)
                Return ConvertSql(SqlTypeSpec.FromRef(c.DataType, 30), c.Parameter, c.Style, sc)
            Case TypeOf e Is CastCall
                Dim c = CType(e, CastCall)
                Return ConvertSql(SqlTypeSpec.FromRef(c.DataType, 30), c.Parameter, Nothing, sc)
            Case TypeOf e Is TryConvertCall
                Dim c = CType(e, TryConvertCall)
                Return ConvertSql(SqlTypeSpec.FromRef(c.DataType, 30), c.Parameter, c.Style, sc)
            Case TypeOf e Is TryCastCall
                Dim c = CType(e, TryCastCall)
                Return ConvertSql(SqlTypeSpec.FromRef(c.DataType, 30), c.Parameter, Nothing, sc)
            Case TypeOf e Is LeftFunctionCall
                Dim p = CType(e, LeftFunctionCall).Parameters
                Return "LEFT(" & ExprSql(p(0), sc) & ", " & ExprSql(p(1), sc) & ")"
            Case TypeOf e Is RightFunctionCall
                Dim p = CType(e, RightFunctionCall).Parameters
                Return "RIGHT(" & ExprSql(p(0), sc) & ", " & ExprSql(p(1), sc) & ")"
            Case TypeOf e Is ParameterlessCall
                Select Case CType(e, ParameterlessCall).ParameterlessCallType
                    Case ParameterlessCallType.CurrentTimestamp : Return "NOW(3)"
                    Case ParameterlessCallType.SystemUser : Return Values.Quote(Session.UserName)
                    Case Else : Return "'dbo'"
                End Select
            Case TypeOf e Is SearchedCaseExpression
                Dim c = CType(e, SearchedCaseExpression)
                Dim sb As New StringBuilder("CASE")
                For Each w In c.WhenClauses
                    sb.Append(" WHEN ").Append(BoolSql(w.WhenExpression, sc)).Append(" THEN ").Append(ExprSql(w.ThenExpression, sc))
                Next
                If c.ElseExpression IsNot Nothing Then sb.Append(" ELSE ").Append(ExprSql(c.ElseExpression, sc))
                Return sb.Append(" END").ToString()
            Case TypeOf e Is SimpleCaseExpression
                Dim c = CType(e, SimpleCaseExpression)
                Dim sb As New StringBuilder("CASE " & ExprSql(c.InputExpression, sc))
                For Each w In c.WhenClauses
                    sb.Append(" WHEN ").Append(ExprSql(w.WhenExpression, sc)).Append(" THEN ").Append(ExprSql(w.ThenExpression, sc))
                Next
                If c.ElseExpression IsNot Nothing Then sb.Append(" ELSE ").Append(ExprSql(c.ElseExpression, sc))
                Return sb.Append(" END").ToString()
            Case TypeOf e Is CoalesceExpression
                Return "COALESCE(" & String.Join(", ", CType(e, CoalesceExpression).Expressions.Select(Function(a) ExprSql(a, sc))) & ")"
            Case TypeOf e Is NullIfExpression
                Dim n = CType(e, NullIfExpression)
                Return "NULLIF(" & ExprSql(n.FirstExpression, sc) & ", " & ExprSql(n.SecondExpression, sc) & ")"
            Case TypeOf e Is IIfCall
                Dim i = CType(e, IIfCall)
                Return "(CASE WHEN " & BoolSql(i.Predicate, sc) & " THEN " & ExprSql(i.ThenExpression, sc) & " ELSE " & ExprSql(i.ElseExpression, sc) & " END)"
            Case TypeOf e Is FunctionCall : Return FunctionSql(CType(e, FunctionCall), sc)
        End Select
        Throw Unsupported(e, e.GetType().Name)
    End Function

    Private Shared Function Unparen(e As ScalarExpression) As ScalarExpression
        While TypeOf e Is ParenthesisExpression
            e = CType(e, ParenthesisExpression).Expression
        End While
        Return e
    End Function

    Private Function ColumnSql(c As ColumnReferenceExpression) As String
        If c.ColumnType = ColumnType.Wildcard Then
            If c.MultiPartIdentifier IsNot Nothing AndAlso c.MultiPartIdentifier.Count > 0 Then Return QId(c.MultiPartIdentifier.Identifiers.Last().Value) & ".*"
            Return "*"
        End If
        Dim ids = c.MultiPartIdentifier.Identifiers
        If ids.Count = 1 Then Return QId(ids(0).Value)
        Return QId(ids(ids.Count - 2).Value) & "." & QId(ids(ids.Count - 1).Value)
    End Function

    Private Function BinarySql(be As BinaryExpression, sc As Scope) As String
        Dim a = ExprSql(be.FirstExpression, sc), b = ExprSql(be.SecondExpression, sc)
        Dim ca = Cat(be.FirstExpression, sc), cb = Cat(be.SecondExpression, sc)
        Select Case be.BinaryExpressionType
            Case BinaryExpressionType.Add
                If IsConcat(ca, cb) Then Return "CONCAT(" & a & ", " & b & ")"
                If ca = "T"c AndAlso cb <> "T"c Then Return DaysAdd(a, b, cb)
                If cb = "T"c AndAlso ca <> "T"c Then Return DaysAdd(b, a, ca)
                Return "(" & a & " + " & b & ")"
            Case BinaryExpressionType.Subtract
                If ca = "T"c AndAlso cb <> "T"c Then Return DaysAdd(a, "-(" & b & ")", cb)
                Return "(" & a & " - " & b & ")"
            Case BinaryExpressionType.Multiply : Return "(" & a & " * " & b & ")"
            Case BinaryExpressionType.Divide
                If (ca = "I"c OrElse ca = "X"c) AndAlso (cb = "I"c OrElse cb = "X"c) Then Return "(" & a & " DIV " & b & ")"
                Return "(" & a & " / " & b & ")"
            Case BinaryExpressionType.Modulo : Return "(" & a & " % " & b & ")"
            Case BinaryExpressionType.BitwiseAnd : Return "(" & a & " & " & b & ")"
            Case BinaryExpressionType.BitwiseOr : Return "(" & a & " | " & b & ")"
            Case BinaryExpressionType.BitwiseXor : Return "(" & a & " ^ " & b & ")"
            Case Else : Throw Unsupported(be, "this operator")
        End Select
    End Function

    Private Shared Function DaysAdd(dateSql As String, daysSql As String, daysCat As Char) As String
        If daysCat = "I"c Then Return "(" & dateSql & " + INTERVAL (" & daysSql & ") DAY)"
        Return "TIMESTAMPADD(MICROSECOND, ROUND((" & daysSql & ") * 86400000000), " & dateSql & ")"
    End Function

    Private Function AsDate(e As ScalarExpression, sc As Scope) As String
        Dim s = ExprSql(e, sc)
        If Cat(e, sc) = "T"c Then Return s
        Return "CAST(" & s & " AS DATETIME(3))"
    End Function

    Private Shared Function DatePartName(e As ScalarExpression) As String
        Dim n As String
        If TypeOf e Is ColumnReferenceExpression Then
            n = CType(e, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
        ElseIf TypeOf e Is StringLiteral Then
            n = CType(e, StringLiteral).Value
        Else
            n = Engine.FragmentText(e)
        End If
        Select Case n.ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "YEAR"
            Case "quarter", "qq", "q" : Return "QUARTER"
            Case "month", "mm", "m" : Return "MONTH"
            Case "dayofyear", "dy", "y" : Return "DAYOFYEAR"
            Case "day", "dd", "d" : Return "DAY"
            Case "week", "wk", "ww" : Return "WEEK"
            Case "weekday", "dw", "w" : Return "WEEKDAY"
            Case "hour", "hh" : Return "HOUR"
            Case "minute", "mi", "n" : Return "MINUTE"
            Case "second", "ss", "s" : Return "SECOND"
            Case "millisecond", "ms" : Return "MILLISECOND"
            Case Else : Throw New SqlError(155, 15, "'" & n & "' is not a recognized datepart option.")
        End Select
    End Function

    Private Function DateFormatSql(d As String, style As Integer) As String
        Dim ms = "LPAD(FLOOR(MICROSECOND(" & d & ") / 1000), 3, '0')"
        Dim style0 = "CONCAT(DATE_FORMAT(" & d & ", '%b '), LPAD(DAY(" & d & "), 2, ' '), DATE_FORMAT(" & d & ", ' %Y '), LPAD(DATE_FORMAT(" & d & ", '%l'), 2, ' '), DATE_FORMAT(" & d & ", ':%i%p'))"
        Select Case style
            Case 0, 100 : Return style0
            Case 9, 109 : Return "CONCAT(DATE_FORMAT(" & d & ", '%b '), LPAD(DAY(" & d & "), 2, ' '), DATE_FORMAT(" & d & ", ' %Y '), LPAD(DATE_FORMAT(" & d & ", '%l'), 2, ' '), DATE_FORMAT(" & d & ", ':%i:%s:'), " & ms & ", DATE_FORMAT(" & d & ", '%p'))"
            Case 13, 113 : Return "CONCAT(DATE_FORMAT(" & d & ", '%d %b %Y %H:%i:%s:'), " & ms & ")"
            Case 14, 114 : Return "CONCAT(DATE_FORMAT(" & d & ", '%H:%i:%s:'), " & ms & ")"
            Case 21, 25, 121 : Return "CONCAT(DATE_FORMAT(" & d & ", '%Y-%m-%d %H:%i:%s.'), " & ms & ")"
            Case 126, 127 : Return "CONCAT(DATE_FORMAT(" & d & ", '%Y-%m-%dT%H:%i:%s'), IF(MICROSECOND(" & d & ") = 0, '', CONCAT('.', " & ms & ")))"
        End Select
        Dim f = DateStyleFormat(style)
        If f Is Nothing Then Throw New SqlError(281, 16, style & " is not a valid style number when converting from datetime to a character string.")
        Return "DATE_FORMAT(" & d & ", '" & f & "')"
    End Function

    Private Shared Function DateStyleFormat(style As Integer) As String
        Select Case style
            Case 1 : Return "%m/%d/%y"
            Case 101 : Return "%m/%d/%Y"
            Case 2 : Return "%y.%m.%d"
            Case 102 : Return "%Y.%m.%d"
            Case 3 : Return "%d/%m/%y"
            Case 103 : Return "%d/%m/%Y"
            Case 4 : Return "%d.%m.%y"
            Case 104 : Return "%d.%m.%Y"
            Case 5 : Return "%d-%m-%y"
            Case 105 : Return "%d-%m-%Y"
            Case 6 : Return "%d %b %y"
            Case 106 : Return "%d %b %Y"
            Case 7 : Return "%b %d, %y"
            Case 107 : Return "%b %d, %Y"
            Case 8, 108 : Return "%H:%i:%s"
            Case 10 : Return "%m-%d-%y"
            Case 110 : Return "%m-%d-%Y"
            Case 11 : Return "%y/%m/%d"
            Case 111 : Return "%Y/%m/%d"
            Case 12 : Return "%y%m%d"
            Case 112 : Return "%Y%m%d"
            Case 20, 120 : Return "%Y-%m-%d %H:%i:%s"
            Case 23 : Return "%Y-%m-%d"
            Case 21, 121 : Return "%Y-%m-%d %H:%i:%s.%f"
            Case 126, 127 : Return "%Y-%m-%dT%H:%i:%s.%f"
            Case 0, 100 : Return "%b %e %Y %l:%i%p"
            Case Else : Return Nothing
        End Select
    End Function

    Private Function ConvertSql(t As SqlTypeSpec, e As ScalarExpression, style As ScalarExpression, sc As Scope) As String
        Dim inner = ExprSql(e, sc)
        Dim c = Cat(e, sc)
        Dim st As Integer = -1
        If style IsNot Nothing Then
            Dim sv = EvalScalar(style, sc)
            If sv IsNot Nothing Then st = CInt(Values.ToWhole(sv, SqlTypeSpec.Parse("int")))
        End If
        Select Case t.Category
            Case "S"c
                If c = "T"c Then Return t.MySqlCast(DateFormatSql(inner, If(st < 0, 0, st)))
                Return t.MySqlCast(inner)
            Case "T"c
                If c = "S"c AndAlso st >= 0 Then
                    Dim f = DateStyleFormat(st)
                    If f IsNot Nothing Then Return t.MySqlCast("STR_TO_DATE(TRIM(" & inner & "), '" & f & "')")
                End If
                If c = "I"c OrElse c = "N"c Then Return t.MySqlCast("(TIMESTAMP'1900-01-01 00:00:00' + INTERVAL (" & inner & ") DAY)")
                Return t.MySqlCast(inner)
            Case "I"c
                If c = "N"c OrElse c = "?"c Then Return t.MySqlCast("TRUNCATE(" & inner & ", 0)")
                If c = "T"c Then Return t.MySqlCast("DATEDIFF(" & inner & ", '1900-01-01')")
                Return t.MySqlCast(inner)
            Case Else
                Return t.MySqlCast(inner)
        End Select
    End Function

    Private Function ObjectIdSql(arg As ScalarExpression, sc As Scope) As String
        If TypeOf arg Is StringLiteral OrElse TypeOf arg Is VariableReference Then
            Dim s = Values.ToStr(EvalScalar(arg, sc))
            If s Is Nothing Then Return "NULL"
            Dim baseName = s.Split("."c).Last().Trim().Trim("["c, "]"c)
            If baseName.StartsWith("#") Then
                Return If(TempTables.Contains(baseName), "(CRC32(LOWER(" & Values.Quote(baseName) & ")) & 2147483647)", "NULL")
            End If
            Return "(SELECT so.object_id FROM " & Catalog.SysObjectsSql() & " so WHERE so.name = " & Values.Quote(baseName) & " LIMIT 1)"
        End If
        Return "(SELECT so.object_id FROM " & Catalog.SysObjectsSql() & " so WHERE so.name = SUBSTRING_INDEX(REPLACE(REPLACE(" & ExprSql(arg, sc) & ", '[', ''), ']', ''), '.', -1) LIMIT 1)"
    End Function

    Private Function FunctionSql(f As FunctionCall, sc As Scope) As String
        Dim name = f.FunctionName.Value.ToUpperInvariant()
        Dim p = f.Parameters
        Dim a = Function(i As Integer) ExprSql(p(i), sc)
        Dim all = Function() String.Join(", ", p.Select(Function(x) ExprSql(x, sc)))
        If f.CallTarget IsNot Nothing Then Throw Unsupported(f, "user-defined functions")
        Select Case name
            Case "GETDATE", "SYSDATETIME" : Return "NOW(3)"
            Case "GETUTCDATE", "SYSUTCDATETIME" : Return "UTC_TIMESTAMP(3)"
            Case "ISNULL" : Return "IFNULL(" & a(0) & ", " & a(1) & ")"
            Case "LEN" : Return "CHAR_LENGTH(RTRIM(" & a(0) & "))"
            Case "DATALENGTH" : Return "LENGTH(" & a(0) & ")"
            Case "SUBSTRING"
                If TypeOf p(1) Is IntegerLiteral AndAlso CInt(CType(p(1), IntegerLiteral).Value) >= 1 Then Return "SUBSTRING(" & a(0) & ", " & a(1) & ", " & a(2) & ")"
                Return "SUBSTRING(" & a(0) & ", GREATEST(" & a(1) & ", 1), GREATEST((" & a(1) & ") + (" & a(2) & ") - GREATEST(" & a(1) & ", 1), 0))"
            Case "CHARINDEX"
                If p.Count = 3 Then Return "LOCATE(" & a(0) & ", " & a(1) & ", GREATEST(" & a(2) & ", 1))"
                Return "LOCATE(" & a(0) & ", " & a(1) & ")"
            Case "PATINDEX"
                Return "(CASE WHEN " & a(1) & " LIKE " & a(0) & " THEN GREATEST(LOCATE(REPLACE(REPLACE(" & a(0) & ", '%', ''), '_', ''), " & a(1) & "), 1) ELSE 0 END)"
            Case "UPPER", "LOWER", "LTRIM", "RTRIM", "REVERSE", "REPLACE", "ASCII", "SPACE", "ABS", "FLOOR", "SIGN", "SQRT", "EXP", "PI", "YEAR", "MONTH", "DAY", "COALESCE", "LOG10", "SIN", "COS", "TAN"
                Return name & "(" & all() & ")"
            Case "TRIM" : Return "TRIM(" & a(0) & ")"
            Case "LOG" : Return If(p.Count = 2, "LOG(" & a(1) & ", " & a(0) & ")", "LN(" & a(0) & ")")
            Case "POWER" : Return "POWER(" & a(0) & ", " & a(1) & ")"
            Case "CEILING" : Return "CEILING(" & a(0) & ")"
            Case "ROUND"
                If p.Count = 3 AndAlso Values.ToStr(EvalScalar(p(2), sc)) <> "0" Then Return "TRUNCATE(" & a(0) & ", " & a(1) & ")"
                Return "ROUND(" & a(0) & ", " & a(1) & ")"
            Case "RAND" : Return If(p.Count = 0, "RAND()", "RAND(" & a(0) & ")")
            Case "REPLICATE" : Return "REPEAT(" & a(0) & ", " & a(1) & ")"
            Case "STUFF" : Return "INSERT(" & a(0) & ", " & a(1) & ", " & a(2) & ", " & a(3) & ")"
            Case "CHAR" : Return "CHAR(" & a(0) & " USING latin1)"
            Case "NCHAR" : Return "CHAR(" & a(0) & " USING ucs2)"
            Case "UNICODE" : Return "ORD(CONVERT(LEFT(" & a(0) & ", 1) USING ucs2))"
            Case "STR"
                Dim len = If(p.Count > 1, a(1), "10")
                Dim dec = If(p.Count > 2, a(2), "0")
                Return "LPAD(ROUND(" & a(0) & ", " & dec & "), " & len & ", ' ')"
            Case "CONCAT" : Return "CONCAT_WS(''" & If(p.Count > 0, ", " & all(), "") & ")"
            Case "QUOTENAME" : Return "CONCAT('[', REPLACE(" & a(0) & ", ']', ']]'), ']')"
            Case "NEWID" : Return "UPPER(UUID())"
            Case "ISNUMERIC" : Return "(CASE WHEN TRIM(" & a(0) & ") REGEXP '^[-+$]?([0-9]+[.]?[0-9]*|[.][0-9]+)([eEdD][-+]?[0-9]+)?$' THEN 1 ELSE 0 END)"
            Case "ISDATE" : Return "(CASE WHEN CAST(" & a(0) & " AS DATETIME) IS NULL THEN 0 ELSE 1 END)"
            Case "DATEADD"
                Dim part = DatePartName(p(0))
                Dim n = If(Cat(p(1), sc) = "I"c, a(1), "TRUNCATE(" & a(1) & ", 0)")
                Dim d = AsDate(p(2), sc)
                Select Case part
                    Case "DAYOFYEAR", "WEEKDAY" : part = "DAY"
                    Case "MILLISECOND" : Return "TIMESTAMPADD(MICROSECOND, (" & n & ") * 1000, " & d & ")"
                End Select
                Return "TIMESTAMPADD(" & part & ", " & n & ", " & d & ")"
            Case "DATEDIFF"
                Dim part = DatePartName(p(0))
                Dim d1 = AsDate(p(1), sc), d2 = AsDate(p(2), sc)
                Select Case part
                    Case "YEAR" : Return "(YEAR(" & d2 & ") - YEAR(" & d1 & "))"
                    Case "QUARTER" : Return "((YEAR(" & d2 & ") * 4 + QUARTER(" & d2 & ")) - (YEAR(" & d1 & ") * 4 + QUARTER(" & d1 & ")))"
                    Case "MONTH" : Return "((YEAR(" & d2 & ") * 12 + MONTH(" & d2 & ")) - (YEAR(" & d1 & ") * 12 + MONTH(" & d1 & ")))"
                    Case "DAY", "DAYOFYEAR", "WEEKDAY" : Return "DATEDIFF(" & d2 & ", " & d1 & ")"
                    Case "WEEK" : Return "((TO_DAYS(" & d2 & ") - DAYOFWEEK(" & d2 & ") - TO_DAYS(" & d1 & ") + DAYOFWEEK(" & d1 & ")) DIV 7)"
                    Case "HOUR" : Return "TIMESTAMPDIFF(HOUR, DATE_FORMAT(" & d1 & ", '%Y-%m-%d %H:00:00'), DATE_FORMAT(" & d2 & ", '%Y-%m-%d %H:00:00'))"
                    Case "MINUTE" : Return "TIMESTAMPDIFF(MINUTE, DATE_FORMAT(" & d1 & ", '%Y-%m-%d %H:%i:00'), DATE_FORMAT(" & d2 & ", '%Y-%m-%d %H:%i:00'))"
                    Case "SECOND" : Return "TIMESTAMPDIFF(SECOND, DATE_FORMAT(" & d1 & ", '%Y-%m-%d %H:%i:%s'), DATE_FORMAT(" & d2 & ", '%Y-%m-%d %H:%i:%s'))"
                    Case Else : Return "(TIMESTAMPDIFF(MICROSECOND, " & d1 & ", " & d2 & ") DIV 1000)"
                End Select
            Case "DATEPART"
                Dim part = DatePartName(p(0))
                Dim d = AsDate(p(1), sc)
                Select Case part
                    Case "WEEKDAY" : Return "DAYOFWEEK(" & d & ")"
                    Case "WEEK" : Return "(WEEK(" & d & ", 0) + IF(DAYOFWEEK(MAKEDATE(YEAR(" & d & "), 1)) = 1, 0, 1))"
                    Case "MILLISECOND" : Return "(MICROSECOND(" & d & ") DIV 1000)"
                    Case Else : Return part & "(" & d & ")"
                End Select
            Case "DATENAME"
                Dim part = DatePartName(p(0))
                Dim d = AsDate(p(1), sc)
                Select Case part
                    Case "MONTH" : Return "MONTHNAME(" & d & ")"
                    Case "WEEKDAY" : Return "DAYNAME(" & d & ")"
                    Case Else : Return "CAST(" & part & "(" & d & ") AS CHAR)"
                End Select
            Case "EOMONTH" : Return "LAST_DAY(" & AsDate(p(0), sc) & ")"
            Case "DATEFROMPARTS" : Return "MAKEDATE(" & a(0) & ", 1) + INTERVAL (" & a(1) & " - 1) MONTH + INTERVAL (" & a(2) & " - 1) DAY"
            Case "COUNT", "SUM", "MAX", "MIN", "AVG", "COUNT_BIG", "STDEV", "VAR"
                Dim fn = If(name = "COUNT_BIG", "COUNT", If(name = "STDEV", "STDDEV_SAMP", If(name = "VAR", "VAR_SAMP", name)))
                Dim inner = If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "") & all()
                Dim s = fn & "(" & inner & ")"
                If name = "AVG" AndAlso p.Count > 0 AndAlso Cat(p(0), sc) = "I"c Then s = "TRUNCATE(" & s & ", 0)"
                Return s & OverSql(f.OverClause, sc)
            Case "ROW_NUMBER", "RANK", "DENSE_RANK" : Return name & "()" & OverSql(f.OverClause, sc)
            Case "SCOPE_IDENTITY" : Return If(sc.ScopeIdentity Is Nothing, "CAST(NULL AS DECIMAL(38,0))", "CAST(" & Values.Lit(sc.ScopeIdentity) & " AS DECIMAL(38,0))")
            Case "IDENT_CURRENT"
                Return "(SELECT CAST(AUTO_INCREMENT - 1 AS DECIMAL(38,0)) FROM information_schema.tables WHERE table_schema = DATABASE() AND table_name = " & a(0) & ")"
            Case "OBJECT_ID" : Return ObjectIdSql(p(0), sc)
            Case "OBJECT_NAME" : Return "(SELECT so.name FROM " & Catalog.SysObjectsSql() & " so WHERE so.object_id = " & a(0) & " LIMIT 1)"
            Case "DB_NAME"
                If p.Count = 0 Then Return Values.Quote(CurrentDb)
                Return "(SELECT sd.name FROM " & Catalog.SysDatabasesSql() & " sd WHERE sd.database_id = " & a(0) & ")"
            Case "DB_ID"
                Return "(SELECT sd.database_id FROM " & Catalog.SysDatabasesSql() & " sd WHERE sd.name = " & If(p.Count = 0, Values.Quote(CurrentDb), a(0)) & ")"
            Case "HOST_NAME" : Return Values.Quote(Session.HostName)
            Case "APP_NAME" : Return Values.Quote(Session.AppName)
            Case "SUSER_SNAME", "SUSER_NAME", "SYSTEM_USER" : Return Values.Quote(Session.UserName)
            Case "USER_NAME", "CURRENT_USER" : Return "'dbo'"
            Case "USER_ID" : Return "1"
            Case "SERVERPROPERTY"
                Select Case Values.ToStr(EvalScalar(p(0), sc)).ToLowerInvariant()
                    Case "servername", "machinename", "computernamephysicalnetbios" : Return Values.Quote(Program.ServerName)
                    Case "productversion" : Return "'10.50.1600.1'"
                    Case "productlevel" : Return "'RTM'"
                    Case "edition" : Return "'Express Edition'"
                    Case "engineedition" : Return "4"
                    Case "collation" : Return "'SQL_Latin1_General_CP1_CI_AS'"
                    Case Else : Return "NULL"
                End Select
            Case "ERROR_MESSAGE" : Return If(sc.CatchError Is Nothing, "NULL", Values.Quote(sc.CatchError.Message))
            Case "ERROR_NUMBER" : Return If(sc.CatchError Is Nothing, "NULL", CStr(sc.CatchError.Number))
            Case "ERROR_SEVERITY" : Return If(sc.CatchError Is Nothing, "NULL", CStr(sc.CatchError.Severity))
            Case "ERROR_STATE" : Return If(sc.CatchError Is Nothing, "NULL", CStr(sc.CatchError.State))
            Case "ERROR_LINE" : Return If(sc.CatchError Is Nothing, "NULL", CStr(sc.CatchError.Line))
            Case "ERROR_PROCEDURE" : Return If(sc.CatchError Is Nothing, "NULL", Values.Quote(sc.CatchError.ProcName))
            Case "XACT_STATE" : Return If(TranCount > 0, "1", "0")
            Case Else
                Throw New SqlError(195, 15, "'" & f.FunctionName.Value & "' is not a recognized built-in function name.")
        End Select
    End Function

    Private Function OverSql(o As OverClause, sc As Scope) As String
        If o Is Nothing Then Return ""
        Dim parts As New List(Of String)
        If o.Partitions.Count > 0 Then parts.Add("PARTITION BY " & String.Join(", ", o.Partitions.Select(Function(p) ExprSql(p, sc))))
        If o.OrderByClause IsNot Nothing Then parts.Add(OrderSql(o.OrderByClause, sc))
        Return " OVER (" & String.Join(" ", parts) & ")"
    End Function

    Private Function OrderSql(o As OrderByClause, sc As Scope) As String
        Return "ORDER BY " & String.Join(", ", o.OrderByElements.Select(Function(el) ExprSql(el.Expression, sc) & If(el.SortOrder = SortOrder.Descending, " DESC", "")))
    End Function

    ' ------------------------------------------------------------------ boolean --------------
    Public Function BoolSql(e As BooleanExpression, sc As Scope) As String
        Select Case True
            Case TypeOf e Is BooleanComparisonExpression
                Dim c = CType(e, BooleanComparisonExpression)
                Dim op As String
                Select Case c.ComparisonType
                    Case BooleanComparisonType.Equals : op = "="
                    Case BooleanComparisonType.GreaterThan : op = ">"
                    Case BooleanComparisonType.LessThan : op = "<"
                    Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : op = ">="
                    Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : op = "<="
                    Case BooleanComparisonType.NotEqualToBrackets, BooleanComparisonType.NotEqualToExclamation : op = "<>"
                    Case BooleanComparisonType.IsNotDistinctFrom : op = "<=>"
                    Case Else : Throw Unsupported(e, "old-style outer joins (*=, =*)")
                End Select
                Return "(" & ExprSql(c.FirstExpression, sc) & " " & op & " " & ExprSql(c.SecondExpression, sc) & ")"
            Case TypeOf e Is BooleanBinaryExpression
                Dim c = CType(e, BooleanBinaryExpression)
                Return "(" & BoolSql(c.FirstExpression, sc) & If(c.BinaryExpressionType = BooleanBinaryExpressionType.And, " AND ", " OR ") & BoolSql(c.SecondExpression, sc) & ")"
            Case TypeOf e Is BooleanNotExpression : Return "(NOT " & BoolSql(CType(e, BooleanNotExpression).Expression, sc) & ")"
            Case TypeOf e Is BooleanParenthesisExpression : Return "(" & BoolSql(CType(e, BooleanParenthesisExpression).Expression, sc) & ")"
            Case TypeOf e Is BooleanIsNullExpression
                Dim c = CType(e, BooleanIsNullExpression)
                Return "(" & ExprSql(c.Expression, sc) & If(c.IsNot, " IS NOT NULL)", " IS NULL)")
            Case TypeOf e Is InPredicate
                Dim c = CType(e, InPredicate)
                Dim lst = If(c.Subquery IsNot Nothing, QuerySql(c.Subquery.QueryExpression, sc, False), String.Join(", ", c.Values.Select(Function(v) ExprSql(v, sc))))
                Return "(" & ExprSql(c.Expression, sc) & If(c.NotDefined, " NOT IN (", " IN (") & lst & "))"
            Case TypeOf e Is LikePredicate
                Dim c = CType(e, LikePredicate)
                Dim pat = c.SecondExpression
                If TypeOf pat Is StringLiteral AndAlso CType(pat, StringLiteral).Value.Contains("["c) AndAlso c.EscapeExpression Is Nothing Then
                    Return "(" & ExprSql(c.FirstExpression, sc) & If(c.NotDefined, " NOT", "") & " REGEXP " & Values.Quote(LikeToRegex(CType(pat, StringLiteral).Value)) & ")"
                End If
                Return "(" & ExprSql(c.FirstExpression, sc) & If(c.NotDefined, " NOT LIKE ", " LIKE ") & ExprSql(pat, sc) & If(c.EscapeExpression IsNot Nothing, " ESCAPE " & ExprSql(c.EscapeExpression, sc), "") & ")"
            Case TypeOf e Is ExistsPredicate
                Return "EXISTS (" & QuerySql(CType(e, ExistsPredicate).Subquery.QueryExpression, sc, False) & ")"
            Case TypeOf e Is BooleanTernaryExpression
                Dim c = CType(e, BooleanTernaryExpression)
                Return "(" & ExprSql(c.FirstExpression, sc) & If(c.TernaryExpressionType = BooleanTernaryExpressionType.NotBetween, " NOT BETWEEN ", " BETWEEN ") & ExprSql(c.SecondExpression, sc) & " AND " & ExprSql(c.ThirdExpression, sc) & ")"
        End Select
        Throw Unsupported(e, e.GetType().Name)
    End Function

    Private Shared Function LikeToRegex(p As String) As String
        Dim sb As New StringBuilder("^")
        Dim i = 0
        While i < p.Length
            Dim ch = p(i)
            Select Case ch
                Case "%"c : sb.Append(".*")
                Case "_"c : sb.Append(".")
                Case "["c
                    Dim j = p.IndexOf("]"c, i + 1)
                    If j < 0 Then sb.Append("[[]") Else sb.Append("[").Append(p.Substring(i + 1, j - i - 1).Replace("^", "\^").Replace("[", "").Replace("]", "")).Append("]") : i = j
                Case Else
                    If ".*+?^$(){}|\".Contains(ch) Then sb.Append("[").Append(ch).Append("]") Else sb.Append(ch)
            End Select
            i += 1
        End While
        Return sb.Append("$").ToString().Replace("[!", "[^")
    End Function

    ' ------------------------------------------------------------------ queries --------------
    Public Function SelectSql(s As SelectStatement, sc As Scope, Optional assign As Boolean = False) As String
        Return QuerySql(s.QueryExpression, sc, assign, True)
    End Function

    Public Function QuerySql(q As QueryExpression, sc As Scope, assign As Boolean, Optional top As Boolean = False) As String
        Dim sql As String
        Select Case True
            Case TypeOf q Is QuerySpecification
                Return SpecSql(CType(q, QuerySpecification), sc, assign, top)
            Case TypeOf q Is QueryParenthesisExpression
                sql = "(" & QuerySql(CType(q, QueryParenthesisExpression).QueryExpression, sc, assign, False) & ")"
            Case TypeOf q Is BinaryQueryExpression
                Dim bq = CType(q, BinaryQueryExpression)
                Dim op = If(bq.BinaryQueryExpressionType = BinaryQueryExpressionType.Union, " UNION ", If(bq.BinaryQueryExpressionType = BinaryQueryExpressionType.Except, " EXCEPT ", " INTERSECT "))
                sql = QuerySql(bq.FirstQueryExpression, sc, assign, top) & op & If(bq.All, "ALL ", "") & QuerySql(bq.SecondQueryExpression, sc, False, False)
            Case Else
                Throw Unsupported(q, q.GetType().Name)
        End Select
        If q.OrderByClause IsNot Nothing Then sql &= " " & OrderSql(q.OrderByClause, sc)
        sql &= OffsetSql(q, sc)
        Return sql
    End Function

    Private Function OffsetSql(q As QueryExpression, sc As Scope) As String
        If q.OffsetClause Is Nothing Then Return ""
        Dim off = ExprSql(q.OffsetClause.OffsetExpression, sc)
        Dim fetch = If(q.OffsetClause.FetchExpression Is Nothing, "18446744073709551615", ExprSql(q.OffsetClause.FetchExpression, sc))
        Return " LIMIT " & fetch & " OFFSET " & off
    End Function

    Private Function SpecSql(q As QuerySpecification, sc As Scope, assign As Boolean, outer As Boolean) As String
        _src.Add(New List(Of TableSrc))
        Try
            Dim from = ""
            If q.FromClause IsNot Nothing Then from = " FROM " & String.Join(", ", q.FromClause.TableReferences.Select(Function(t) FromSql(t, sc)))
            Dim els As New List(Of String)
            For Each el In q.SelectElements
                Select Case True
                    Case TypeOf el Is SelectScalarExpression
                        Dim se = CType(el, SelectScalarExpression)
                        Dim elSql = ExprSql(se.Expression, sc)
                        If se.ColumnName IsNot Nothing Then
                            Dim n = If(se.ColumnName.Identifier IsNot Nothing, se.ColumnName.Identifier.Value, If(se.ColumnName.ValueExpression IsNot Nothing, Values.ToStr(LiteralValue(TryCast(se.ColumnName.ValueExpression, Literal))), se.ColumnName.Value))
                            els.Add(elSql & " AS " & QId(n))
                        ElseIf TypeOf se.Expression Is ColumnReferenceExpression Then
                            els.Add(elSql)
                        ElseIf TypeOf se.Expression Is ParenthesisExpression AndAlso TypeOf Unparen(se.Expression) Is ColumnReferenceExpression AndAlso CType(Unparen(se.Expression), ColumnReferenceExpression).ColumnType <> ColumnType.Wildcard Then
                            ' SELECT DISTINCT(col): SQL Server names the column after col
                            els.Add(elSql & " AS " & QId(CType(Unparen(se.Expression), ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value))
                        Else
                            _noname += 1
                            els.Add(elSql & " AS " & QId("__noname_" & _noname))
                        End If
                    Case TypeOf el Is SelectStarExpression
                        Dim st = CType(el, SelectStarExpression)
                        If st.Qualifier IsNot Nothing AndAlso st.Qualifier.Count > 0 Then els.Add(QId(st.Qualifier.Identifiers.Last().Value) & ".*") Else els.Add("*")
                    Case TypeOf el Is SelectSetVariable
                        If Not assign Then Throw New SqlError(141, 15, "A SELECT statement that assigns a value to a variable must not be combined with data-retrieval operations.")
                        _noname += 1
                        els.Add(ExprSql(CType(el, SelectSetVariable).Expression, sc) & " AS " & QId("__v_" & _noname))
                End Select
            Next
            Dim sb As New StringBuilder("SELECT ")
            If q.UniqueRowFilter = UniqueRowFilter.Distinct Then sb.Append("DISTINCT ")
            sb.Append(String.Join(", ", els))
            sb.Append(from)
            If q.WhereClause IsNot Nothing Then
                If q.WhereClause.Cursor IsNot Nothing Then Throw Unsupported(q.WhereClause, "WHERE CURRENT OF")
                sb.Append(" WHERE ").Append(BoolSql(q.WhereClause.SearchCondition, sc))
            End If
            If q.GroupByClause IsNot Nothing Then
                sb.Append(" GROUP BY ").Append(String.Join(", ", q.GroupByClause.GroupingSpecifications.Select(Function(g)
                                                                                                                    Dim eg = TryCast(g, ExpressionGroupingSpecification)
                                                                                                                    If eg Is Nothing Then Throw Unsupported(g, "this GROUP BY form")
                                                                                                                    Return ExprSql(eg.Expression, sc)
                                                                                                                End Function)))
            End If
            If q.HavingClause IsNot Nothing Then sb.Append(" HAVING ").Append(BoolSql(q.HavingClause.SearchCondition, sc))
            If q.OrderByClause IsNot Nothing Then sb.Append(" ").Append(OrderSql(q.OrderByClause, sc))
            If q.TopRowFilter IsNot Nothing AndAlso Not q.TopRowFilter.Percent Then
                sb.Append(" LIMIT ").Append(Values.ToWhole(EvalScalar(q.TopRowFilter.Expression, sc), SqlTypeSpec.Parse("bigint")))
            ElseIf q.OffsetClause IsNot Nothing Then
                sb.Append(OffsetSql(q, sc))
            End If
            Return sb.ToString()
        Finally
            _src.RemoveAt(_src.Count - 1)
        End Try
    End Function

    Private Sub AddSrc(aliasName As String, table As String, cols As Dictionary(Of String, Char))
        If _src.Count = 0 Then _src.Add(New List(Of TableSrc))
        _src(_src.Count - 1).Add(New TableSrc With {.Alias = aliasName, .Table = table, .Cols = cols})
    End Sub

    Private Function FromSql(t As TableReference, sc As Scope) As String
        Select Case True
            Case TypeOf t Is NamedTableReference
                Dim n = CType(t, NamedTableReference)
                Dim aliasName = If(n.Alias IsNot Nothing, n.Alias.Value, Nothing)
                Dim view = CatalogView(n.SchemaObject)
                If view IsNot Nothing Then
                    AddSrc(If(aliasName, n.SchemaObject.BaseIdentifier.Value), Nothing, Nothing)
                    Return view & " AS " & QId(If(aliasName, n.SchemaObject.BaseIdentifier.Value))
                End If
                Dim tbl = TableSql(n.SchemaObject)
                AddSrc(If(aliasName, n.SchemaObject.BaseIdentifier.Value), tbl, Nothing)
                Return tbl & If(aliasName IsNot Nothing, " AS " & QId(aliasName), "")
            Case TypeOf t Is QualifiedJoin
                Dim j = CType(t, QualifiedJoin)
                Dim kw As String
                Select Case j.QualifiedJoinType
                    Case QualifiedJoinType.Inner : kw = " INNER JOIN "
                    Case QualifiedJoinType.LeftOuter : kw = " LEFT JOIN "
                    Case QualifiedJoinType.RightOuter : kw = " RIGHT JOIN "
                    Case Else : Throw Unsupported(t, "FULL OUTER JOIN")
                End Select
                Dim l = FromSql(j.FirstTableReference, sc)
                Dim r = FromSql(j.SecondTableReference, sc)
                Return l & kw & r & " ON " & BoolSql(j.SearchCondition, sc)
            Case TypeOf t Is UnqualifiedJoin
                Dim j = CType(t, UnqualifiedJoin)
                If j.UnqualifiedJoinType <> UnqualifiedJoinType.CrossJoin Then Throw Unsupported(t, "APPLY")
                Return FromSql(j.FirstTableReference, sc) & " CROSS JOIN " & FromSql(j.SecondTableReference, sc)
            Case TypeOf t Is JoinParenthesisTableReference
                Return "(" & FromSql(CType(t, JoinParenthesisTableReference).Join, sc) & ")"
            Case TypeOf t Is QueryDerivedTable
                Dim d = CType(t, QueryDerivedTable)
                Dim inner = QuerySql(d.QueryExpression, sc, False)
                Dim cols As New Dictionary(Of String, Char)(StringComparer.OrdinalIgnoreCase)
                Dim qs = TryCast(d.QueryExpression, QuerySpecification)
                If qs IsNot Nothing Then
                    _src.Add(New List(Of TableSrc))
                    Try
                        If qs.FromClause IsNot Nothing Then
                            For Each tr In qs.FromClause.TableReferences
                                FromSql(tr, sc)
                            Next
                        End If
                        For Each el In qs.SelectElements.OfType(Of SelectScalarExpression)()
                            Dim n As String = Nothing
                            If el.ColumnName IsNot Nothing Then
                                n = If(el.ColumnName.Identifier IsNot Nothing, el.ColumnName.Identifier.Value, el.ColumnName.Value)
                            ElseIf TypeOf el.Expression Is ColumnReferenceExpression Then
                                n = CType(el.Expression, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
                            End If
                            If n IsNot Nothing Then cols(n) = Cat(el.Expression, sc)
                        Next
                    Finally
                        _src.RemoveAt(_src.Count - 1)
                    End Try
                End If
                AddSrc(d.Alias.Value, Nothing, cols)
                Return "(" & inner & ") AS " & QId(d.Alias.Value)
            Case TypeOf t Is VariableTableReference
                Dim v = CType(t, VariableTableReference)
                Dim tn = QId(TableVarName(v.Variable.Name, sc))
                Dim aliasName = If(v.Alias IsNot Nothing, v.Alias.Value, v.Variable.Name)
                AddSrc(aliasName, tn, Nothing)
                Return tn & " AS " & QId(aliasName)
        End Select
        Throw Unsupported(t, t.GetType().Name)
    End Function

    ' ------------------------------------------------------------------ DML ------------------
    Private Function TargetName(t As TableReference, sc As Scope) As Tuple(Of String, String)
        ' (MariaDB table, name used to qualify columns)
        If TypeOf t Is NamedTableReference Then
            Dim n = CType(t, NamedTableReference)
            Return Tuple.Create(TableSql(n.SchemaObject), If(n.Alias IsNot Nothing, n.Alias.Value, n.SchemaObject.BaseIdentifier.Value))
        End If
        If TypeOf t Is VariableTableReference Then
            Dim v = CType(t, VariableTableReference)
            Return Tuple.Create(QId(TableVarName(v.Variable.Name, sc)), v.Variable.Name)
        End If
        Throw Unsupported(t, "this INSERT/UPDATE/DELETE target")
    End Function

    Public Function InsertHead(spec As InsertSpecification, sc As Scope) As String
        Dim tn = TargetName(spec.Target, sc)
        Dim cols = If(spec.Columns.Count > 0, " (" & String.Join(", ", spec.Columns.Select(Function(c) QId(c.MultiPartIdentifier.Identifiers.Last().Value))) & ")", "")
        Return "INSERT INTO " & tn.Item1 & cols
    End Function

    Public Function InsertSql(spec As InsertSpecification, sc As Scope) As String
        Dim head = InsertHead(spec, sc)
        _src.Add(New List(Of TableSrc))
        Try
            Select Case True
                Case TypeOf spec.InsertSource Is ValuesInsertSource
                    Dim v = CType(spec.InsertSource, ValuesInsertSource)
                    If v.IsDefaultValues Then Return "INSERT INTO " & TargetName(spec.Target, sc).Item1 & " () VALUES ()"
                    Return head & " VALUES " & String.Join(", ", v.RowValues.Select(Function(r) "(" & String.Join(", ", r.ColumnValues.Select(Function(c) ExprSql(c, sc))) & ")"))
                Case TypeOf spec.InsertSource Is SelectInsertSource
                    Return head & " " & QuerySql(CType(spec.InsertSource, SelectInsertSource).Select, sc, False, True)
            End Select
        Finally
            _src.RemoveAt(_src.Count - 1)
        End Try
        Throw Unsupported(spec, "this INSERT form")
    End Function

    Private Function FromHasName(refs As IList(Of TableReference), name As String) As Boolean
        For Each r In refs
            If TypeOf r Is NamedTableReference Then
                Dim n = CType(r, NamedTableReference)
                If (n.Alias IsNot Nothing AndAlso n.Alias.Value.Equals(name, StringComparison.OrdinalIgnoreCase)) OrElse
                   (n.Alias Is Nothing AndAlso n.SchemaObject.BaseIdentifier.Value.Equals(name, StringComparison.OrdinalIgnoreCase)) Then Return True
            ElseIf TypeOf r Is JoinTableReference Then
                Dim j = CType(r, JoinTableReference)
                If FromHasName({j.FirstTableReference, j.SecondTableReference}, name) Then Return True
            ElseIf TypeOf r Is JoinParenthesisTableReference Then
                If FromHasName({CType(r, JoinParenthesisTableReference).Join}, name) Then Return True
            ElseIf TypeOf r Is TableReferenceWithAlias AndAlso CType(r, TableReferenceWithAlias).Alias IsNot Nothing Then
                If CType(r, TableReferenceWithAlias).Alias.Value.Equals(name, StringComparison.OrdinalIgnoreCase) Then Return True
            End If
        Next
        Return False
    End Function

    Public Function UpdateSql(spec As UpdateSpecification, sc As Scope) As String
        _src.Add(New List(Of TableSrc))
        Try
            Dim tn = TargetName(spec.Target, sc)
            Dim tables As String
            Dim qualify As Boolean = spec.FromClause IsNot Nothing
            If spec.FromClause Is Nothing Then
                tables = FromSql(spec.Target, sc)
            Else
                Dim refs = spec.FromClause.TableReferences
                tables = String.Join(", ", refs.Select(Function(r) FromSql(r, sc)))
                If Not FromHasName(refs, tn.Item2) Then
                    AddSrc(tn.Item2, tn.Item1, Nothing)
                    tables = tn.Item1 & ", " & tables
                End If
            End If
            Dim sets As New List(Of String)
            For Each s In spec.SetClauses
                Dim a = TryCast(s, AssignmentSetClause)
                If a Is Nothing OrElse a.Variable IsNot Nothing Then Throw Unsupported(s, "this SET form")
                Dim col = a.Column.MultiPartIdentifier.Identifiers.Last().Value
                Dim lhs = If(qualify, QId(tn.Item2) & "." & QId(col), QId(col))
                Dim rhs = ExprSql(a.NewValue, sc)
                Select Case a.AssignmentKind
                    Case AssignmentKind.AddEquals
                        rhs = If(ColumnCat(a.Column) = "S"c, "CONCAT(" & lhs & ", " & rhs & ")", "(" & lhs & " + " & rhs & ")")
                    Case AssignmentKind.SubtractEquals : rhs = "(" & lhs & " - " & rhs & ")"
                    Case AssignmentKind.MultiplyEquals : rhs = "(" & lhs & " * " & rhs & ")"
                    Case AssignmentKind.DivideEquals : rhs = "(" & lhs & " / " & rhs & ")"
                End Select
                sets.Add(lhs & " = " & rhs)
            Next
            Dim sql = "UPDATE " & tables & " SET " & String.Join(", ", sets)
            If spec.WhereClause IsNot Nothing Then sql &= " WHERE " & BoolSql(spec.WhereClause.SearchCondition, sc)
            If spec.TopRowFilter IsNot Nothing AndAlso spec.FromClause Is Nothing Then sql &= " LIMIT " & Values.ToWhole(EvalScalar(spec.TopRowFilter.Expression, sc), SqlTypeSpec.Parse("bigint"))
            Return sql
        Finally
            _src.RemoveAt(_src.Count - 1)
        End Try
    End Function

    Public Function DeleteSql(spec As DeleteSpecification, sc As Scope) As String
        _src.Add(New List(Of TableSrc))
        Try
            Dim tn = TargetName(spec.Target, sc)
            Dim sql As String
            If spec.FromClause Is Nothing Then
                AddSrc(tn.Item2, tn.Item1, Nothing)
                sql = "DELETE FROM " & tn.Item1
            Else
                Dim refs = spec.FromClause.TableReferences
                Dim tables = String.Join(", ", refs.Select(Function(r) FromSql(r, sc)))
                If Not FromHasName(refs, tn.Item2) Then
                    AddSrc(tn.Item2, tn.Item1, Nothing)
                    tables = tn.Item1 & ", " & tables
                End If
                sql = "DELETE " & QId(tn.Item2) & " FROM " & tables
            End If
            If spec.WhereClause IsNot Nothing Then sql &= " WHERE " & BoolSql(spec.WhereClause.SearchCondition, sc)
            If spec.TopRowFilter IsNot Nothing AndAlso spec.FromClause Is Nothing Then sql &= " LIMIT " & Values.ToWhole(EvalScalar(spec.TopRowFilter.Expression, sc), SqlTypeSpec.Parse("bigint"))
            Return sql
        Finally
            _src.RemoveAt(_src.Count - 1)
        End Try
    End Function
End Class
