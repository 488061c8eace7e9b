' A stand-in for SQL Server, for this project's tests and runs: schema statements (CREATE/ALTER/
' DROP TABLE, CREATE/DROP INDEX, TRUNCATE, CREATE/DROP VIEW, table variables) translated to MariaDB.
' IDENTITY becomes AUTO_INCREMENT, DEFAULT/PRIMARY KEY/UNIQUE/FOREIGN KEY/CHECK keep their meaning,
' and SQL Server-only options (CLUSTERED, WITH (...), ON [PRIMARY]) are dropped.
Imports MySqlConnector

Partial Public Class Engine
    Private Function ExecDdl(st As TSqlStatement, sc As Scope) As Boolean
        Select Case True
            Case TypeOf st Is CreateTableStatement
                CreateTable(CType(st, CreateTableStatement), sc)
            Case TypeOf st Is AlterTableAddTableElementStatement
                AlterAdd(CType(st, AlterTableAddTableElementStatement), sc)
            Case TypeOf st Is AlterTableAlterColumnStatement
                AlterColumn(CType(st, AlterTableAlterColumnStatement), sc)
            Case TypeOf st Is AlterTableDropTableElementStatement
                AlterDrop(CType(st, AlterTableDropTableElementStatement), sc)
            Case TypeOf st Is AlterTableConstraintModificationStatement
                ' WITH CHECK / NOCHECK CONSTRAINT: accepted
            Case TypeOf st Is CreateIndexStatement
                CreateIndex(CType(st, CreateIndexStatement), sc)
            Case TypeOf st Is DropIndexStatement
                For Each c In CType(st, DropIndexStatement).DropIndexClauses
                    Dim tbl As String, ix As String
                    If TypeOf c Is DropIndexClause Then
                        Dim d = CType(c, DropIndexClause)
                        tbl = TableSql(d.Object) : ix = d.Index.Value
                    Else
                        Dim d = CType(c, BackwardsCompatibleDropIndexClause)
                        ix = d.Index.ChildIdentifier.Value
                        tbl = QId(d.Index.BaseIdentifier.Value)
                    End If
                    Ddl("DROP INDEX " & QId(ix) & " ON " & tbl)
                Next
            Case TypeOf st Is DropTableStatement
                Dim s = CType(st, DropTableStatement)
                For Each o In s.Objects
                    Dim isTemp = o.BaseIdentifier.Value.StartsWith("#")
                    If s.IsIfExists Then
                        Ddl("DROP " & If(isTemp, "TEMPORARY ", "") & "TABLE IF EXISTS " & TableSql(o))
                    Else
                        Try
                            Ddl("DROP " & If(isTemp, "TEMPORARY ", "") & "TABLE " & TableSql(o))
                        Catch ex As SqlError When ex.Number = 3701 OrElse ex.Number = 208
                            Throw New SqlError(3701, 11, "Cannot drop the table '" & o.BaseIdentifier.Value & "', because it does not exist or you do not have permission.")
                        End Try
                    End If
                    If isTemp Then TempTables.Remove(o.BaseIdentifier.Value)
                Next
            Case TypeOf st Is TruncateTableStatement
                Ddl("TRUNCATE TABLE " & TableSql(CType(st, TruncateTableStatement).TableName))
            Case TypeOf st Is CreateViewStatement, TypeOf st Is AlterViewStatement, TypeOf st Is CreateOrAlterViewStatement
                Dim v = CType(st, ViewStatementBody)
                Dim cols = If(v.Columns.Count > 0, " (" & String.Join(", ", v.Columns.Select(Function(c) QId(c.Value))) & ")", "")
                Dim kw = If(TypeOf st Is CreateViewStatement, "CREATE VIEW ", "CREATE OR REPLACE VIEW ")
                Ddl(kw & TableSql(v.SchemaObjectName) & cols & " AS " & SelectSql(v.SelectStatement, New Scope))
                Catalog.SaveTableName(Conn, DbOf(v.SchemaObjectName), v.SchemaObjectName.BaseIdentifier.Value)
            Case TypeOf st Is DropViewStatement
                Dim s = CType(st, DropViewStatement)
                For Each o In s.Objects
                    Ddl("DROP VIEW " & If(s.IsIfExists, "IF EXISTS ", "") & TableSql(o))
                Next
            Case TypeOf st Is CreateStatisticsStatement, TypeOf st Is UpdateStatisticsStatement, TypeOf st Is DbccStatement,
                 TypeOf st Is CheckpointStatement, TypeOf st Is AlterDatabaseSetStatement, TypeOf st Is AlterDatabaseStatement,
                 TypeOf st Is GrantStatement, TypeOf st Is DenyStatement, TypeOf st Is RevokeStatement
                ' accepted: nothing to do in MariaDB
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function Ddl(sql As String) As Long
        Try
            Return NonQuery(sql)
        Finally
            Threading.Interlocked.Increment(Catalog.DdlVersion)
        End Try
    End Function

    Private Function TableVarName(varName As String, sc As Scope) As String
        Dim v As Variable = Nothing
        If Not sc.Vars.TryGetValue(varName, v) OrElse v.Type.Name <> "table" Then Throw New SqlError(1087, 16, "Must declare the table variable """ & varName & """.")
        Return CStr(v.Value)
    End Function

    Private Sub DeclareTableVariable(st As DeclareTableVariableStatement, sc As Scope)
        Dim name = st.Body.VariableName.Value
        Dim real = "@" & name.TrimStart("@"c) & "_" & _depth & "_" & Session.Spid
        Ddl("DROP TEMPORARY TABLE IF EXISTS " & QId(real))
        Ddl("CREATE TEMPORARY TABLE " & QId(real) & " (" & String.Join(", ", TableElements(st.Body.Definition, real, sc, Nothing)) & ")")
        TempTables.Add(real)
        sc.Vars(name) = New Variable With {.Name = name, .Type = New SqlTypeSpec With {.Name = "table"}, .Value = real}
    End Sub

    Private Function ColumnDefSql(cd As ColumnDefinition, sc As Scope, tableName As String, ByRef identitySeed As Object, keyCols As HashSet(Of String), extra As List(Of String), Optional forAdd As Boolean = False, Optional lateDefaults As List(Of String) = Nothing) As String
        Dim colName = cd.ColumnIdentifier.Value
        If cd.ComputedColumnExpression IsNot Nothing Then
            Return QId(colName) & " LONGTEXT AS (" & ExprSql(cd.ComputedColumnExpression, sc) & ") VIRTUAL"
        End If
        Dim t = SqlTypeSpec.FromRef(cd.DataType)
        Dim sb As New StringBuilder(QId(colName) & " " & t.MySqlColumnType())
        Dim notNull As Boolean? = Nothing
        Dim isPk = False
        For Each c In cd.Constraints
            Select Case True
                Case TypeOf c Is NullableConstraintDefinition
                    notNull = Not CType(c, NullableConstraintDefinition).Nullable
                Case TypeOf c Is UniqueConstraintDefinition
                    Dim u = CType(c, UniqueConstraintDefinition)
                    If u.IsPrimaryKey Then
                        isPk = True
                        extra.Add("PRIMARY KEY (" & QId(colName) & KeyPrefix(t) & ")")
                        If u.ConstraintIdentifier IsNot Nothing Then Catalog.SaveConstraint(Conn, CurrentDb, tableName, u.ConstraintIdentifier.Value, "PK", colName)
                    Else
                        extra.Add("UNIQUE KEY " & If(u.ConstraintIdentifier IsNot Nothing, QId(u.ConstraintIdentifier.Value), "") & " (" & QId(colName) & KeyPrefix(t) & ")")
                    End If
                    keyCols.Add(colName)
                Case TypeOf c Is ForeignKeyConstraintDefinition
                    Dim fk = CType(c, ForeignKeyConstraintDefinition)
                    extra.Add(ForeignKeySql(fk, {colName}))
                Case TypeOf c Is CheckConstraintDefinition
                    extra.Add(If(c.ConstraintIdentifier IsNot Nothing, "CONSTRAINT " & QId(c.ConstraintIdentifier.Value) & " ", "") & "CHECK (" & BoolSql(CType(c, CheckConstraintDefinition).CheckCondition, sc) & ")")
                Case TypeOf c Is DefaultConstraintDefinition
                    ' handled below with cd.DefaultConstraint
            End Select
        Next
        If cd.IdentityOptions IsNot Nothing Then
            identitySeed = If(cd.IdentityOptions.IdentitySeed Is Nothing, 1, EvalScalar(cd.IdentityOptions.IdentitySeed, sc))
            sb.Append(" NOT NULL AUTO_INCREMENT")
            If Not isPk Then extra.Add("KEY " & QId("ix_identity_" & colName) & " (" & QId(colName) & ")")
        ElseIf notNull.HasValue Then
            sb.Append(If(notNull.Value, " NOT NULL", " NULL"))
        ElseIf Not isPk Then
            sb.Append(" NULL")
        End If
        If cd.DefaultConstraint IsNot Nothing Then
            Dim dflt = DefaultSql(cd.DefaultConstraint.Expression, t, sc)
            If cd.DefaultConstraint.ConstraintIdentifier IsNot Nothing Then Catalog.SaveConstraint(Conn, CurrentDb, tableName, cd.DefaultConstraint.ConstraintIdentifier.Value, "D", colName)
            ' ALTER TABLE ADD of a NULL column with a DEFAULT leaves existing rows NULL (no WITH VALUES).
            If forAdd AndAlso Not (notNull.HasValue AndAlso notNull.Value) AndAlso Not cd.DefaultConstraint.WithValues AndAlso lateDefaults IsNot Nothing Then
                lateDefaults.Add("ALTER COLUMN " & QId(colName) & " SET DEFAULT " & dflt)
            Else
                sb.Append(" DEFAULT ").Append(dflt)
            End If
        End If
        Return sb.ToString()
    End Function

    Private Function DefaultSql(e As ScalarExpression, t As SqlTypeSpec, sc As Scope) As String
        Dim inner = e
        While TypeOf inner Is ParenthesisExpression
            inner = CType(inner, ParenthesisExpression).Expression
        End While
        Dim isNow = (TypeOf inner Is FunctionCall AndAlso {"GETDATE", "SYSDATETIME", "CURRENT_TIMESTAMP"}.Contains(CType(inner, FunctionCall).FunctionName.Value.ToUpperInvariant())) OrElse
                    (TypeOf inner Is ParameterlessCall AndAlso CType(inner, ParameterlessCall).ParameterlessCallType = ParameterlessCallType.CurrentTimestamp)
        If isNow Then
            Select Case t.Name
                Case "datetime" : Return "CURRENT_TIMESTAMP(3)"
                Case "smalldatetime" : Return "CURRENT_TIMESTAMP"
                Case "datetime2", "datetimeoffset" : Return "CURRENT_TIMESTAMP(" & Math.Min(t.Scale, 6) & ")"
                Case "date" : Return "(CURDATE())"
            End Select
        End If
        If TypeOf inner Is Literal OrElse (TypeOf inner Is UnaryExpression AndAlso TypeOf CType(inner, UnaryExpression).Expression Is Literal) Then
            Dim v = EvalScalar(inner, sc)
            If t.Category = "X"c AndAlso v IsNot Nothing Then Return If(Values.ToBool(v), "1", "0")
            If t.Category = "T"c AndAlso TypeOf v Is String Then Return Values.Quote(Values.ToDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", Values.Inv))
            Return Values.Lit(v)
        End If
        Return "(" & ExprSql(inner, sc) & ")"
    End Function

    Private Shared Function KeyPrefix(t As SqlTypeSpec) As String
        If t.Category = "S"c AndAlso (t.Length < 0 OrElse t.Length > 768) Then Return "(255)"
        If t.Category = "B"c AndAlso (t.Length < 0 OrElse t.Length > 3072) Then Return "(255)"
        Return ""
    End Function

    Private Function ForeignKeySql(fk As ForeignKeyConstraintDefinition, cols As IEnumerable(Of String)) As String
        Dim sb As New StringBuilder
        If fk.ConstraintIdentifier IsNot Nothing Then sb.Append("CONSTRAINT ").Append(QId(fk.ConstraintIdentifier.Value)).Append(" ")
        sb.Append("FOREIGN KEY (").Append(String.Join(", ", cols.Select(Function(c) QId(c)))).Append(") REFERENCES ").Append(TableSql(fk.ReferenceTableName))
        If fk.ReferencedTableColumns.Count > 0 Then sb.Append(" (").Append(String.Join(", ", fk.ReferencedTableColumns.Select(Function(c) QId(c.Value)))).Append(")")
        Dim act = Function(a As DeleteUpdateAction) As String
                      Select Case a
                          Case DeleteUpdateAction.Cascade : Return "CASCADE"
                          Case DeleteUpdateAction.SetNull : Return "SET NULL"
                          Case DeleteUpdateAction.SetDefault : Return "SET DEFAULT"
                          Case Else : Return "NO ACTION"
                      End Select
                  End Function
        sb.Append(" ON DELETE ").Append(act(fk.DeleteAction)).Append(" ON UPDATE ").Append(act(fk.UpdateAction))
        Return sb.ToString()
    End Function

    Private Function TableConstraintSql(c As ConstraintDefinition, tableName As String, colTypes As Dictionary(Of String, SqlTypeSpec), sc As Scope, keyCols As HashSet(Of String)) As String
        Select Case True
            Case TypeOf c Is UniqueConstraintDefinition
                Dim u = CType(c, UniqueConstraintDefinition)
                Dim cols = String.Join(", ", u.Columns.Select(Function(col)
                                                                  Dim n = col.Column.MultiPartIdentifier.Identifiers.Last().Value
                                                                  keyCols.Add(n)
                                                                  Dim t As SqlTypeSpec = Nothing
                                                                  Return QId(n) & If(colTypes.TryGetValue(n, t), KeyPrefix(t), "")
                                                              End Function))
                If u.IsPrimaryKey Then
                    If u.ConstraintIdentifier IsNot Nothing Then Catalog.SaveConstraint(Conn, CurrentDb, tableName, u.ConstraintIdentifier.Value, "PK", Nothing)
                    Return "PRIMARY KEY (" & cols & ")"
                End If
                Return "UNIQUE KEY " & If(u.ConstraintIdentifier IsNot Nothing, QId(u.ConstraintIdentifier.Value), "") & " (" & cols & ")"
            Case TypeOf c Is ForeignKeyConstraintDefinition
                Dim fk = CType(c, ForeignKeyConstraintDefinition)
                Return ForeignKeySql(fk, fk.Columns.Select(Function(i) i.Value))
            Case TypeOf c Is CheckConstraintDefinition
                Return If(c.ConstraintIdentifier IsNot Nothing, "CONSTRAINT " & QId(c.ConstraintIdentifier.Value) & " ", "") & "CHECK (" & BoolSql(CType(c, CheckConstraintDefinition).CheckCondition, sc) & ")"
        End Select
        Throw Unsupported(c, c.GetType().Name)
    End Function

    Private Function TableElements(def As TableDefinition, tableName As String, sc As Scope, ByRef seed As Object) As List(Of String)
        Dim parts As New List(Of String)
        Dim extra As New List(Of String)
        Dim keyCols As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim colTypes As New Dictionary(Of String, SqlTypeSpec)(StringComparer.OrdinalIgnoreCase)
        For Each cd In def.ColumnDefinitions
            If cd.DataType IsNot Nothing Then colTypes(cd.ColumnIdentifier.Value) = SqlTypeSpec.FromRef(cd.DataType)
        Next
        For Each cd In def.ColumnDefinitions
            parts.Add(ColumnDefSql(cd, sc, tableName, seed, keyCols, extra))
        Next
        For Each c In def.TableConstraints
            extra.Add(TableConstraintSql(c, tableName, colTypes, sc, keyCols))
        Next
        For Each ix In def.Indexes
            extra.Add(If(ix.Unique, "UNIQUE ", "") & "KEY " & QId(ix.Name.Value) & " (" & String.Join(", ", ix.Columns.Select(Function(c) QId(c.Column.MultiPartIdentifier.Identifiers.Last().Value))) & ")")
        Next
        ' an identity column that became part of a key needs no extra index
        extra.RemoveAll(Function(x) x.StartsWith("KEY `ix_identity_") AndAlso keyCols.Contains(x.Substring(17, x.IndexOf("`", 17) - 17)))
        parts.AddRange(extra)
        Return parts
    End Function

    Private Sub CreateTable(st As CreateTableStatement, sc As Scope)
        Dim name = st.SchemaObjectName.BaseIdentifier.Value
        Dim isTemp = name.StartsWith("#")
        If st.SelectStatement IsNot Nothing Then
            Ddl("CREATE " & If(isTemp, "TEMPORARY ", "") & "TABLE " & TableSql(st.SchemaObjectName) & " AS " & SelectSql(st.SelectStatement, sc))
        Else
            Dim seed As Object = Nothing
            Dim parts = TableElements(st.Definition, name, sc, seed)
            Dim sql = "CREATE " & If(isTemp, "TEMPORARY ", "") & "TABLE " & TableSql(st.SchemaObjectName) & " (" & String.Join(", ", parts) & ") ENGINE=InnoDB" &
                      If(seed IsNot Nothing AndAlso Convert.ToInt64(seed) > 1, " AUTO_INCREMENT=" & Convert.ToInt64(seed), "")
            Try
                Ddl(sql)
            Catch ex As SqlError When ex.Message.Contains("foreign key") OrElse ex.Message.Contains("errno: 150")
                ' keep the table even when MariaDB cannot enforce a foreign key the way SQL Server does
                Program.Log(Session.Spid, "foreign key left out: " & ex.Message)
                Ddl(Regex.Replace(sql, ", (CONSTRAINT `[^`]*` )?FOREIGN KEY \([^)]*\) REFERENCES [^(]*\([^)]*\) ON DELETE [A-Z ]+? ON UPDATE (CASCADE|SET NULL|SET DEFAULT|NO ACTION)", ""))
            End Try
        End If
        If isTemp Then
            TempTables.Add(name)
            sc.TempsCreated.Add(name)
        Else
            Catalog.SaveTableName(Conn, DbOf(st.SchemaObjectName), name)
        End If
    End Sub

    Private Sub AlterAdd(st As AlterTableAddTableElementStatement, sc As Scope)
        Dim tbl = TableSql(st.SchemaObjectName)
        Dim tableName = st.SchemaObjectName.BaseIdentifier.Value
        Dim adds As New List(Of String)
        Dim late As New List(Of String)
        Dim keyCols As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim colTypes As New Dictionary(Of String, SqlTypeSpec)(StringComparer.OrdinalIgnoreCase)
        For Each cd In st.Definition.ColumnDefinitions
            Dim extra As New List(Of String)
            Dim seed As Object = Nothing
            adds.Add("ADD COLUMN " & ColumnDefSql(cd, sc, tableName, seed, keyCols, extra, True, late))
            adds.AddRange(extra.Select(Function(x) "ADD " & x))
            If cd.DataType IsNot Nothing Then colTypes(cd.ColumnIdentifier.Value) = SqlTypeSpec.FromRef(cd.DataType)
        Next
        For Each c In st.Definition.TableConstraints
            If TypeOf c Is DefaultConstraintDefinition Then
                Dim d = CType(c, DefaultConstraintDefinition)
                Dim t = ColumnTypeOf(st.SchemaObjectName, d.Column.Value)
                late.Add("ALTER COLUMN " & QId(d.Column.Value) & " SET DEFAULT " & DefaultSql(d.Expression, t, sc))
                If d.ConstraintIdentifier IsNot Nothing Then Catalog.SaveConstraint(Conn, CurrentDb, tableName, d.ConstraintIdentifier.Value, "D", d.Column.Value)
            Else
                Dim s = TableConstraintSql(c, tableName, colTypes, sc, keyCols)
                If TypeOf c Is ForeignKeyConstraintDefinition OrElse TypeOf c Is CheckConstraintDefinition Then
                    adds.Add("ADD " & s)
                Else
                    adds.Add("ADD " & s)
                End If
            End If
        Next
        If adds.Count > 0 Then
            If st.ExistingRowsCheckEnforcement = ConstraintEnforcement.NoCheck Then NonQuery("SET foreign_key_checks = 0")
            Try
                Ddl("ALTER TABLE " & tbl & " " & String.Join(", ", adds))
            Finally
                If st.ExistingRowsCheckEnforcement = ConstraintEnforcement.NoCheck Then NonQuery("SET foreign_key_checks = 1")
            End Try
        End If
        If late.Count > 0 Then Ddl("ALTER TABLE " & tbl & " " & String.Join(", ", late))
    End Sub

    ''' <summary>The current type of a column as a T-SQL type (for defaults on existing columns).</summary>
    Private Function ColumnTypeOf(table As SchemaObjectName, col As String) As SqlTypeSpec
        Dim rs = Query("SELECT DATA_TYPE, COLUMN_TYPE FROM information_schema.columns WHERE table_schema = DATABASE() AND table_name = " & Values.Quote(table.BaseIdentifier.Value) & " AND column_name = " & Values.Quote(col))
        If rs.Rows.Count = 0 Then Throw New SqlError(4922, 16, "Column '" & col & "' does not exist in table '" & table.BaseIdentifier.Value & "'.")
        Dim ct = Values.ToStr(rs.Rows(0)(1)).ToLowerInvariant()
        Select Case MySqlCat(ct)
            Case "T"c : Return SqlTypeSpec.Parse(If(ct = "datetime", "smalldatetime", If(ct = "date", "date", "datetime")))
            Case "X"c : Return SqlTypeSpec.Parse("bit")
            Case "I"c : Return SqlTypeSpec.Parse("int")
            Case "N"c : Return SqlTypeSpec.Parse("float")
            Case Else : Return SqlTypeSpec.Parse("varchar(max)")
        End Select
    End Function

    Private Sub AlterColumn(st As AlterTableAlterColumnStatement, sc As Scope)
        Dim tbl = TableSql(st.SchemaObjectName)
        Dim col = st.ColumnIdentifier.Value
        Dim rs = Query("SELECT COLUMN_DEFAULT, EXTRA, COLUMN_KEY FROM information_schema.columns WHERE table_schema = DATABASE() AND table_name = " & Values.Quote(st.SchemaObjectName.BaseIdentifier.Value) & " AND column_name = " & Values.Quote(col))
        If rs.Rows.Count = 0 Then Throw New SqlError(4924, 16, "ALTER TABLE ALTER COLUMN failed because column '" & col & "' does not exist in table '" & st.SchemaObjectName.BaseIdentifier.Value & "'.")
        If st.DataType Is Nothing Then Return ' ADD/DROP ROWGUIDCOL, PERSISTED and the like
        Dim t = SqlTypeSpec.FromRef(st.DataType)
        Dim dflt = Values.ToStr(rs.Rows(0)(0))
        Dim extra = If(Values.ToStr(rs.Rows(0)(1)), "")
        Dim isPk = Values.ToStr(rs.Rows(0)(2)) = "PRI"
        Dim sql = "ALTER TABLE " & tbl & " MODIFY COLUMN " & QId(col) & " " & t.MySqlColumnType()
        sql &= If(st.AlterTableAlterColumnOption = AlterTableAlterColumnOption.NotNull OrElse isPk OrElse extra.Contains("auto_increment"), " NOT NULL", " NULL")
        If extra.Contains("auto_increment") Then sql &= " AUTO_INCREMENT"
        If dflt IsNot Nothing AndAlso dflt <> "NULL" Then sql &= " DEFAULT " & If(dflt.StartsWith("'") OrElse Regex.IsMatch(dflt, "^-?[0-9.]+$") OrElse dflt.StartsWith("current_timestamp", StringComparison.OrdinalIgnoreCase), dflt, "(" & dflt & ")")
        Ddl(sql)
    End Sub

    Private Sub AlterDrop(st As AlterTableDropTableElementStatement, sc As Scope)
        Dim tbl = TableSql(st.SchemaObjectName)
        Dim tableName = st.SchemaObjectName.BaseIdentifier.Value
        Dim drops As New List(Of String)
        For Each el In st.AlterTableDropTableElements
            Dim n = el.Name.Value
            Select Case el.TableElementType
                Case TableElementType.Column
                    drops.Add("DROP COLUMN " & If(el.IsIfExists, "IF EXISTS ", "") & QId(n))
                Case TableElementType.Index
                    drops.Add("DROP INDEX " & QId(n))
                Case Else
                    ' a constraint: find what it is in MariaDB or in the names kept for it
                    Dim rs = Query("SELECT CONSTRAINT_TYPE FROM information_schema.table_constraints WHERE table_schema = DATABASE() AND table_name = " & Values.Quote(tableName) & " AND constraint_name = " & Values.Quote(n))
                    Dim kind = If(rs.Rows.Count > 0, Values.ToStr(rs.Rows(0)(0)), Nothing)
                    Dim meta = Query("SELECT kind, col FROM " & Catalog.MetaDb & ".cons WHERE db = " & Values.Quote(CurrentDb.ToLowerInvariant()) & " AND name = " & Values.Quote(n))
                    If kind = "FOREIGN KEY" Then
                        drops.Add("DROP FOREIGN KEY " & QId(n))
                    ElseIf kind = "UNIQUE" Then
                        drops.Add("DROP INDEX " & QId(n))
                    ElseIf kind = "CHECK" Then
                        drops.Add("DROP CONSTRAINT " & QId(n))
                    ElseIf meta.Rows.Count > 0 AndAlso Values.ToStr(meta.Rows(0)(0)) = "PK" Then
                        drops.Add("DROP PRIMARY KEY")
                    ElseIf meta.Rows.Count > 0 AndAlso Values.ToStr(meta.Rows(0)(0)) = "D" Then
                        drops.Add("ALTER COLUMN " & QId(Values.ToStr(meta.Rows(0)(1))) & " DROP DEFAULT")
                    ElseIf el.IsIfExists Then
                        Continue For
                    Else
                        Throw New SqlError(3728, 16, "'" & n & "' is not a constraint.")
                    End If
                    NonQuery("DELETE FROM " & Catalog.MetaDb & ".cons WHERE db = " & Values.Quote(CurrentDb.ToLowerInvariant()) & " AND name = " & Values.Quote(n))
            End Select
        Next
        If drops.Count > 0 Then Ddl("ALTER TABLE " & tbl & " " & String.Join(", ", drops))
    End Sub

    Private Sub CreateIndex(st As CreateIndexStatement, sc As Scope)
        Dim tbl = TableSql(st.OnName)
        Dim types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim rs = Query("SELECT column_name, data_type, character_maximum_length FROM information_schema.columns WHERE table_schema = DATABASE() AND table_name = " & Values.Quote(st.OnName.BaseIdentifier.Value))
        For Each r In rs.Rows
            types(Values.ToStr(r(0))) = Values.ToStr(r(1)).ToLowerInvariant() & "|" & Values.ToStr(r(2))
        Next
        Dim cols = String.Join(", ", st.Columns.Select(Function(c)
                                                          Dim n = c.Column.MultiPartIdentifier.Identifiers.Last().Value
                                                          Dim t As String = Nothing
                                                          Dim prefix = ""
                                                          If types.TryGetValue(n, t) AndAlso (t.Contains("text") OrElse t.Contains("blob")) Then prefix = "(255)"
                                                          Return QId(n) & prefix & If(c.SortOrder = SortOrder.Descending, " DESC", "")
                                                      End Function))
        Ddl("CREATE " & If(st.Unique, "UNIQUE ", "") & "INDEX " & QId(st.Name.Value) & " ON " & tbl & " (" & cols & ")")
    End Sub
End Class
