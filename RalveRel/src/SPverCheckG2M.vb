' Makes sure a set of SQL Server stored procedures exists at a required version in the database
' that DAC reaches with the GMIIMon type, and recreates any procedure that is missing, older than
' required or named differently. FillTable builds the catalogue in memory as a DataTable of name,
' required version and CREATE PROCEDURE text, filled through the shared sb buffer and then passed
' to FillTableMaster. CheckStoredProcs walks that table and reads each installed definition from
' INFORMATION_SCHEMA.ROUTINES. It parses the version and name out of a header comment that its own
' rebuild script writes at the top of every procedure it creates. Failed rebuilds are collected in
' Errors, successful ones in ProcsDone, and the Boolean result reports whether Errors is empty.
Imports System.Text
Imports GMIIdac

Partial Public Class SPverCheckG2M
    ''' <summary>
    ''' Shared scratch buffer for FillTable; each procedure's text is built in it and copied out
    ''' with ToString, so it must be cleared with Length = 0 before the next procedure or the texts
    ''' would run together.
    ''' </summary>
    Dim sb As New StringBuilder
    ''' <summary>
    ''' Gets one line per failed rebuild, with the procedure name and the full exception text;
    ''' nothing shown resets it, so errors from an earlier call on the same instance stay in it and
    ''' still make CheckStoredProcs return False.
    ''' </summary>
    Private _Errors As String = String.Empty
    Public ReadOnly Property Errors() As String
        Get
            Return _Errors
        End Get
    End Property

    ''' <summary>
    ''' Gets one line per procedure that was dropped and recreated without an exception, each ended
    ''' by vbCrLf; it stays empty when every installed procedure already passes the checks.
    ''' </summary>
    Private _ProcsDone As String = String.Empty
    Public ReadOnly Property ProcsDone() As String
        Get
            Return _ProcsDone
        End Get
    End Property

    ''' <summary>
    ''' For each catalogue row, looks up the installed definition, decides whether it needs a
    ''' rebuild (missing, unreadable header, lower version or different name), and if so runs a
    ''' drop-and-create script. Returns True only when _Errors is still empty afterwards.
    ''' </summary>
    Public Function CheckStoredProcs() As Boolean
        ' Rows are processed in the order FillTable added them, and each row is checked and
        ' rebuilt on its own, so one failure doesn't stop the rest.
        Dim dt As DataTable = FillTable()
        Dim SQLstring As String
        Dim c As StringBuilder = New StringBuilder
        Dim outerProcError As Boolean = False
        Dim ProcName As String = String.Empty
        Dim ProcText As String
        Dim ProcVer As String = String.Empty
        ProcText = String.Empty
        ' get the name and proc text
        SQLstring = "SELECT ROUTINE_DEFINITION FROM INFORMATION_SCHEMA.ROUTINES WHERE ROUTINE_NAME ='"

        For Each rw As DataRow In dt.Rows
            With rw
                ' The flag is reset for every row because it carries the rebuild decision for the
                ' current procedure only.
                outerProcError = False
                ' The same builder first holds the lookup query and later, if needed, the rebuild
                ' script, so it is emptied at the start of each row.
                c.Length = 0
                c.Append(SQLstring.ToString)
                ' The name goes into the WHERE clause as a quoted literal, so it must match
                ' ROUTINE_NAME exactly as the catalogue spells it.
                c.Append(rw("Name").ToString)
                c.Append("'")
                ProcVer = rw("Version").ToString
                ProcName = rw("Name").ToString
                ProcText = rw("Proc").ToString

                ' check existence
                Dim procDt As DataTable = DAC.ExecuteQuery(DAC.Dbtype.GMIIMon, c.ToString)
                ' No table or no rows means the procedure isn't installed, which forces a rebuild;
                ' the header checks below are then skipped.
                If procDt Is Nothing OrElse procDt.Rows.Count < 1 Then outerProcError = True  ' proc doesn't exist

                ' if exists, retrieve the proc's version and name
                If Not procDt Is Nothing AndAlso procDt.Rows.Count > 0 Then
                    ' Only the first 100 characters are parsed, so the header comment written on
                    ' rebuild must sit at the very start of the definition and fit inside that
                    ' length.
                    Dim strProcText As String = Left(procDt.Rows(0).Item(0).ToString, 100)
                    Dim SplitChar As String = "*"
                    Dim splitString() As String = Split(strProcText, SplitChar)
                    ' Fewer than seven pieces means the header is absent or malformed, for example
                    ' a procedure created by other means, and the procedure is rebuilt so that it
                    ' gets a readable header.
                    If UBound(splitString) < 6 Then outerProcError = True

                    If Not outerProcError Then
                        ' check version
                        Dim strVer As String = splitString(2).ToString
                        ' Stripping the label, commas and spaces leaves just the digits, for
                        ' example "200902171", for Val to read.
                        strVer = strVer.Replace("Version=", "")
                        strVer = strVer.Replace(",", "")
                        strVer = strVer.Replace(" ", "")
                        ' Versions compare as numbers. Only an older installed version triggers a
                        ' rebuild; an equal or newer one is kept.
                        If Val(strVer.ToString) < Val(ProcVer.ToString) Then outerProcError = True
                    End If

                    If Not outerProcError Then
                        ' check name
                        Dim strName As String = splitString(4).ToString
                        strName = strName.Replace("Name=", "")
                        strName = strName.Replace(" ", "")
                        strName = strName.Replace(",", "")
                        strName = strName.Replace("*", "")
                        ' The name stored in the header must equal the catalogue name after
                        ' stripping; any difference forces a rebuild.
                        If strName.ToString <> ProcName.ToString Then outerProcError = True
                    End If
                End If

                ' The rebuild script is built in c, replacing the lookup query, and sent as one
                ' batch.
                If outerProcError Then
                    c.Length = 0
                    ' The leading line is only a SQL comment stamped with the current time; it
                    ' isn't part of the procedure and nothing parses it.
                    c.AppendLine("/********* Stored procedure [" & ProcName.ToString & " created " & Now.ToString & " *****/")
                    ' Drops the procedure if it exists as either a T-SQL ('P') or CLR ('PC')
                    ' procedure, so the create below never collides with an old copy.
                    c.AppendLine("IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & ProcName.ToString & "]') AND type in (N'P',N'PC'))")
                    c.AppendLine("DROP PROCEDURE [dbo].[" & ProcName.ToString & "];")
                    c.AppendLine("SET ANSI_NULLS ON;")
                    c.AppendLine("SET QUOTED_IDENTIFIER ON;")
                    ' After the drop this test normally passes; it keeps the create from running
                    ' if a procedure of that name still exists.
                    c.AppendLine("IF NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & ProcName & "]') AND type in (N'P',N'PC'))")
                    c.AppendLine("BEGIN")
                    ' CREATE PROCEDURE must be the first statement in its batch, so it is run
                    ' through sp_executesql as a separate statement, which lets it sit inside the
                    ' IF block. The procedure text becomes an N'...' string literal here.
                    c.Append("EXEC dbo.sp_executesql @statement = N'")
                    c.AppendLine("/**Version=" & ProcVer.ToString & "**Name=" & ProcName.ToString & "**/")
                    c.AppendLine(ProcText.ToString & "'")
                    c.AppendLine("END")
                    Try
                        ' The result of the script is not used; only whether it throws matters.
                        DAC.ExecuteQuery(DAC.Dbtype.GMIIMon, c.ToString)
                        _ProcsDone = _ProcsDone.ToString & ProcName.ToString & vbCrLf
                    Catch ex As Exception
                        ' A failure is recorded and the loop goes on to the next procedure;
                        ' ex.ToString includes the stack trace, so entries can run over several
                        ' lines.
                        _Errors = _Errors.ToString & "Error in " & ProcName.ToString & ". Error=" & ex.ToString & vbCrLf
                    End Try
                End If

            End With
        Next

        ' True means no error text has accumulated, counting any left by earlier calls on this
        ' instance.
        Return _Errors = String.Empty
    End Function
    ''' <summary>
    ''' Builds the catalogue: one row per procedure with its name, required version and CREATE
    ''' PROCEDURE text, and then passes the table to FillTableMaster before returning it. Raising a
    ''' row's version string makes CheckStoredProcs rebuild that procedure wherever the installed
    ''' header holds a lower number.
    ''' </summary>
    Private Function FillTable() As DataTable
        Dim dt As New DataTable
        ' Rows are added by position, so the columns must stay in this order: Name, Version, Proc.
        dt.Columns.Add(New DataColumn("Name"))
        dt.Columns.Add(New DataColumn("Version"))
        dt.Columns.Add(New DataColumn("Proc"))

        ' Clears the shared buffer before each procedure's text is built; every entry below starts
        ' the same way.
        sb.Length = 0
        ' The name in CREATE PROCEDURE must match the Name column of its row, because the lookup
        ' and the header check both use the column value.
        sb.AppendLine("CREATE PROCEDURE dbo.SecurityRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@DBid	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		DBid     		,")
        sb.AppendLine("		Active   		,")
        sb.AppendLine("		DBname   		,")
        sb.AppendLine("		IPaddress		,")
        sb.AppendLine("		LongName 		,")
        sb.AppendLine("		Password 		,")
        sb.AppendLine("		RunEOD   		,")
        sb.AppendLine("		ShortName		,")
        sb.AppendLine("		SQLserver		,")
        sb.AppendLine("		TimeToRun		")
        sb.AppendLine("	FROM 	[Security]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid")
        ' Row values are name, required version and text; the version is compared numerically with
        ' the installed header via Val.
        dt.Rows.Add(New Object() {"SecurityRetrieveByID_sp", "200902171", sb.ToString})

        sb.Length = 0
        ' Save procedures take a @RowState argument and run the INSERT, UPDATE or DELETE branch
        ' that matches it.
        sb.AppendLine("CREATE PROCEDURE dbo.SecuritySave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@DBid       int ,")
        sb.AppendLine("	@Active     char(1) ,")
        sb.AppendLine("	@DBname     varchar(100) ,")
        sb.AppendLine("	@IPaddress  varchar(50) ,")
        sb.AppendLine("	@LongName   varchar(100) ,")
        sb.AppendLine("	@Password   varchar(50) ,")
        sb.AppendLine("	@RunEOD     char(1) ,")
        sb.AppendLine("	@ShortName  varchar(50) ,")
        sb.AppendLine("	@SQLserver  varchar(200) ,")
        sb.AppendLine("	@TimeToRun  datetime ,")
        sb.AppendLine("	@RowState   VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        ' Quotes are doubled here because this text is later embedded in the N'...' literal passed
        ' to sp_executesql; in the created procedure they become ordinary 'Added' literals.
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO [Security]")
        sb.AppendLine("		(")
        sb.AppendLine("		Active    ,")
        sb.AppendLine("		DBname    ,")
        sb.AppendLine("		IPaddress ,")
        sb.AppendLine("		LongName  ,")
        sb.AppendLine("		Password  ,")
        sb.AppendLine("		RunEOD    ,")
        sb.AppendLine("		ShortName ,")
        sb.AppendLine("		SQLserver ,")
        sb.AppendLine("		TimeToRun")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@Active    ,")
        sb.AppendLine("		@DBname    ,")
        sb.AppendLine("		@IPaddress ,")
        sb.AppendLine("		@LongName  ,")
        sb.AppendLine("		@Password  ,")
        sb.AppendLine("		@RunEOD    ,")
        sb.AppendLine("		@ShortName ,")
        sb.AppendLine("		@SQLserver ,")
        sb.AppendLine("		@TimeToRun")
        sb.AppendLine("		)")
        sb.AppendLine("	/* Return the inserted row identity */")
        ' The Added branch returns the new identity value as a one-column result set named after
        ' the key column.
        sb.AppendLine("	SELECT	DBid	 = @@Identity")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        ' Each branch is a separate IF, so a @RowState that matches none of the three values does
        ' nothing and reaches RETURN.
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE [Security]")
        sb.AppendLine("	SET")
        sb.AppendLine("		Active    = @Active    ,")
        sb.AppendLine("		DBname    = @DBname    ,")
        sb.AppendLine("		IPaddress = @IPaddress ,")
        sb.AppendLine("		LongName  = @LongName  ,")
        sb.AppendLine("		Password  = @Password  ,")
        sb.AppendLine("		RunEOD    = @RunEOD    ,")
        sb.AppendLine("		ShortName = @ShortName ,")
        sb.AppendLine("		SQLserver = @SQLserver ,")
        sb.AppendLine("		TimeToRun = @TimeToRun")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM [Security]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ' All three entries for this table share the same version string, so one bump is needed
        ' per procedure that changes.
        dt.Rows.Add(New Object() {"SecuritySave_sp", "200902171", sb.ToString})

        sb.Length = 0
        ' Same Save pattern for the ErrorLog table, with UnqID as the key.
        sb.AppendLine("CREATE PROCEDURE dbo.ErrorLogSave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@UnqID       int ,")
        sb.AppendLine("	@DBName      varchar(50) ,")
        sb.AppendLine("	@DBdataSource  varchar(50) ,")
        sb.AppendLine("	@ErrorDesc   varchar(200) ,")
        sb.AppendLine("	@StackTrace  varchar(8000) ,")
        sb.AppendLine("	@Version     varchar(50) ,")
        sb.AppendLine("	@RowState    VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO ErrorLog")
        sb.AppendLine("		(")
        sb.AppendLine("		DBName     ,")
        sb.AppendLine("		DBdataSource ,")
        sb.AppendLine("		ErrorDesc  ,")
        sb.AppendLine("		LogDate    ,")
        sb.AppendLine("		StackTrace ,")
        sb.AppendLine("		Version   ")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@DBName     ,")
        sb.AppendLine("		@DBdataSource ,")
        sb.AppendLine("		@ErrorDesc  ,")
        ' LogDate is never a parameter: the server sets it with GetDate() on insert and again on
        ' every update.
        sb.AppendLine("		GetDate()   ,")
        sb.AppendLine("		@StackTrace ,")
        sb.AppendLine("		@Version   ")
        sb.AppendLine("		)")
        sb.AppendLine("	/* Return the inserted row identity */")
        sb.AppendLine("	SELECT	UnqID	 = @@Identity")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE ErrorLog")
        sb.AppendLine("	SET")
        sb.AppendLine("		DBName     = @DBName     ,")
        sb.AppendLine("		DBdataSource = @DBdataSource ,")
        sb.AppendLine("		ErrorDesc  = @ErrorDesc  ,")
        sb.AppendLine("		LogDate    = GetDate()    ,")
        sb.AppendLine("		StackTrace = @StackTrace ,")
        sb.AppendLine("		Version    = @Version   ")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM ErrorLog")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ' This row's version string differs from the Security procedures' value; each row is
        ' compared on its own, so procedures can move forward independently.
        dt.Rows.Add(New Object() {"ErrorLogSave_sp", "200901162", sb.ToString})

        sb.Length = 0
        ' Single-row lookup by UnqID; it returns the same columns that the Save procedure writes,
        ' plus the key and LogDate.
        sb.AppendLine("CREATE PROCEDURE dbo.ErrorLogRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@UnqID	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID       		,")
        sb.AppendLine("		DBdataSource		,")
        sb.AppendLine("		DBName      		,")
        sb.AppendLine("		ErrorDesc   		,")
        sb.AppendLine("		LogDate     		,")
        sb.AppendLine("		StackTrace  		,")
        sb.AppendLine("		Version     		")
        sb.AppendLine("	FROM 	ErrorLog")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        dt.Rows.Add(New Object() {"ErrorLogRetrieveByID_sp", "200901162", sb.ToString})

        sb.Length = 0
        ' Save procedure for MstOptions: four datetime, four int and four varchar(250) columns
        ' plus ProcessName, keyed by UnqID.
        sb.AppendLine("CREATE PROCEDURE dbo.MstOptionsSave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@UnqID        int ,")
        sb.AppendLine("	@AuxD1        datetime ,")
        sb.AppendLine("	@AuxD2        datetime ,")
        sb.AppendLine("	@AuxD3        datetime ,")
        sb.AppendLine("	@AuxD4        datetime ,")
        sb.AppendLine("	@AuxL1        int ,")
        sb.AppendLine("	@AuxL2        int ,")
        sb.AppendLine("	@AuxL3        int ,")
        sb.AppendLine("	@AuxL4        int ,")
        sb.AppendLine("	@AuxS1        varchar(250) ,")
        sb.AppendLine("	@AuxS2        varchar(250) ,")
        sb.AppendLine("	@AuxS3        varchar(250) ,")
        sb.AppendLine("	@AuxS4        varchar(250) ,")
        sb.AppendLine("	@ProcessName  varchar(50) ,")
        sb.AppendLine("	@RowState     VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO [MstOptions]")
        sb.AppendLine("		(")
        sb.AppendLine("		AuxD1       ,")
        sb.AppendLine("		AuxD2       ,")
        sb.AppendLine("		AuxD3       ,")
        sb.AppendLine("		AuxD4       ,")
        sb.AppendLine("		AuxL1       ,")
        sb.AppendLine("		AuxL2       ,")
        sb.AppendLine("		AuxL3       ,")
        sb.AppendLine("		AuxL4       ,")
        sb.AppendLine("		AuxS1       ,")
        sb.AppendLine("		AuxS2       ,")
        sb.AppendLine("		AuxS3       ,")
        sb.AppendLine("		AuxS4       ,")
        sb.AppendLine("		ProcessName")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@AuxD1       ,")
        sb.AppendLine("		@AuxD2       ,")
        sb.AppendLine("		@AuxD3       ,")
        sb.AppendLine("		@AuxD4       ,")
        sb.AppendLine("		@AuxL1       ,")
        sb.AppendLine("		@AuxL2       ,")
        sb.AppendLine("		@AuxL3       ,")
        sb.AppendLine("		@AuxL4       ,")
        sb.AppendLine("		@AuxS1       ,")
        sb.AppendLine("		@AuxS2       ,")
        sb.AppendLine("		@AuxS3       ,")
        sb.AppendLine("		@AuxS4       ,")
        sb.AppendLine("		@ProcessName")
        sb.AppendLine("		)")
        sb.AppendLine("	/* Return the inserted row identity */")
        sb.AppendLine("	SELECT	UnqID	 = @@Identity")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE [MstOptions]")
        sb.AppendLine("	SET")
        sb.AppendLine("		AuxD1       = @AuxD1       ,")
        sb.AppendLine("		AuxD2       = @AuxD2       ,")
        sb.AppendLine("		AuxD3       = @AuxD3       ,")
        sb.AppendLine("		AuxD4       = @AuxD4       ,")
        sb.AppendLine("		AuxL1       = @AuxL1       ,")
        sb.AppendLine("		AuxL2       = @AuxL2       ,")
        sb.AppendLine("		AuxL3       = @AuxL3       ,")
        sb.AppendLine("		AuxL4       = @AuxL4       ,")
        sb.AppendLine("		AuxS1       = @AuxS1       ,")
        sb.AppendLine("		AuxS2       = @AuxS2       ,")
        sb.AppendLine("		AuxS3       = @AuxS3       ,")
        sb.AppendLine("		AuxS4       = @AuxS4       ,")
        sb.AppendLine("		ProcessName = @ProcessName")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM [MstOptions]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ' The MstOptions procedures added from here on carry their own version values, independent
        ' of the entries above.
        dt.Rows.Add(New Object() {"MstOptionsSave_sp", "200907231", sb.ToString})
        sb.Length = 0
        ' Each MstOptions retrieve procedure returns the same column list and differs only in its
        ' WHERE filter.
        sb.AppendLine("CREATE PROCEDURE dbo.MstOptionsRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@UnqID	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID      		,")
        sb.AppendLine("		AuxD1      		,")
        sb.AppendLine("		AuxD2      		,")
        sb.AppendLine("		AuxD3      		,")
        sb.AppendLine("		AuxD4      		,")
        sb.AppendLine("		AuxL1      		,")
        sb.AppendLine("		AuxL2      		,")
        sb.AppendLine("		AuxL3      		,")
        sb.AppendLine("		AuxL4      		,")
        sb.AppendLine("		AuxS1      		,")
        sb.AppendLine("		AuxS2      		,")
        sb.AppendLine("		AuxS3      		,")
        sb.AppendLine("		AuxS4      		,")
        sb.AppendLine("		ProcessName		")
        sb.AppendLine("	FROM 	[MstOptions]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        dt.Rows.Add(New Object() {"MstOptionsRetrieveByID_sp", "200907231", sb.ToString})
        sb.Length = 0
        ' Filters on ProcessName alone, so it can return several rows.
        sb.AppendLine("CREATE PROCEDURE dbo.MstOptionsRetrieveByProcess_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@ProcessName varchar(50)	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID      		,")
        sb.AppendLine("		AuxD1      		,")
        sb.AppendLine("		AuxD2      		,")
        sb.AppendLine("		AuxD3      		,")
        sb.AppendLine("		AuxD4      		,")
        sb.AppendLine("		AuxL1      		,")
        sb.AppendLine("		AuxL2      		,")
        sb.AppendLine("		AuxL3      		,")
        sb.AppendLine("		AuxL4      		,")
        sb.AppendLine("		AuxS1      		,")
        sb.AppendLine("		AuxS2      		,")
        sb.AppendLine("		AuxS3      		,")
        sb.AppendLine("		AuxS4      		,")
        sb.AppendLine("		ProcessName		")
        sb.AppendLine("	FROM 	[MstOptions]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		ProcessName	 = @ProcessName")
        dt.Rows.Add(New Object() {"MstOptionsRetrieveByProcess_sp", "200907231", sb.ToString})
        sb.Length = 0
        ' Every filter is joined with AND, so a row must match ProcessName, AuxS1, AuxL1 and AuxL2
        ' all at once; a NULL argument matches nothing under the ANSI_NULLS ON setting used when
        ' the procedure is created.
        sb.AppendLine("CREATE PROCEDURE dbo.MstOptionsRetrieveByProcessS1L1L2_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@ProcessName varchar(50),	")
        sb.AppendLine("		@AuxS1 varchar(250),	")
        sb.AppendLine("		@AuxL1 int,	")
        sb.AppendLine("		@AuxL2 int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID      		,")
        sb.AppendLine("		AuxD1      		,")
        sb.AppendLine("		AuxD2      		,")
        sb.AppendLine("		AuxD3      		,")
        sb.AppendLine("		AuxD4      		,")
        sb.AppendLine("		AuxL1      		,")
        sb.AppendLine("		AuxL2      		,")
        sb.AppendLine("		AuxL3      		,")
        sb.AppendLine("		AuxL4      		,")
        sb.AppendLine("		AuxS1      		,")
        sb.AppendLine("		AuxS2      		,")
        sb.AppendLine("		AuxS3      		,")
        sb.AppendLine("		AuxS4      		,")
        sb.AppendLine("		ProcessName		")
        sb.AppendLine("	FROM 	[MstOptions]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		ProcessName	 = @ProcessName AND ")
        sb.AppendLine("		AuxS1	 = @AuxS1 AND ")
        sb.AppendLine("		AuxL1	 = @AuxL1 AND ")
        sb.AppendLine("		AuxL2	 = @AuxL2 ")
        dt.Rows.Add(New Object() {"MstOptionsRetrieveByProcessS1L1L2_sp", "200907231", sb.ToString})
        sb.Length = 0
        ' Same as the ProcessName filter but narrowed by AuxL1.
        sb.AppendLine("CREATE PROCEDURE dbo.MstOptionsRetrieveByProcessAuxL1_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@ProcessName varchar(50),	")
        sb.AppendLine("		@AuxL1 int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID      		,")
        sb.AppendLine("		AuxD1      		,")
        sb.AppendLine("		AuxD2      		,")
        sb.AppendLine("		AuxD3      		,")
        sb.AppendLine("		AuxD4      		,")
        sb.AppendLine("		AuxL1      		,")
        sb.AppendLine("		AuxL2      		,")
        sb.AppendLine("		AuxL3      		,")
        sb.AppendLine("		AuxL4      		,")
        sb.AppendLine("		AuxS1      		,")
        sb.AppendLine("		AuxS2      		,")
        sb.AppendLine("		AuxS3      		,")
        sb.AppendLine("		AuxS4      		,")
        sb.AppendLine("		ProcessName		")
        sb.AppendLine("	FROM 	[MstOptions]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		ProcessName	 = @ProcessName AND ")
        sb.AppendLine("		AuxL1	 = @AuxL1  ")
        dt.Rows.Add(New Object() {"MstOptionsRetrieveByProcessAuxL1_sp", "200907231", sb.ToString})
        sb.Length = 0
        ' Narrowed by both AuxL1 and AuxL2.
        sb.AppendLine("CREATE PROCEDURE dbo.MstOptionsRetrieveByProcessL1L2_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@ProcessName varchar(50),	")
        sb.AppendLine("		@AuxL1 int	,")
        sb.AppendLine("		@AuxL2 int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID      		,")
        sb.AppendLine("		AuxD1      		,")
        sb.AppendLine("		AuxD2      		,")
        sb.AppendLine("		AuxD3      		,")
        sb.AppendLine("		AuxD4      		,")
        sb.AppendLine("		AuxL1      		,")
        sb.AppendLine("		AuxL2      		,")
        sb.AppendLine("		AuxL3      		,")
        sb.AppendLine("		AuxL4      		,")
        sb.AppendLine("		AuxS1      		,")
        sb.AppendLine("		AuxS2      		,")
        sb.AppendLine("		AuxS3      		,")
        sb.AppendLine("		AuxS4      		,")
        sb.AppendLine("		ProcessName		")
        sb.AppendLine("	FROM 	[MstOptions]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		ProcessName	 = @ProcessName AND ")
        sb.AppendLine("		AuxL1	 = @AuxL1  AND ")
        sb.AppendLine("		AuxL2	 = @AuxL2  ")
        ' This row has its own version value, so only this procedure is rebuilt when that value is
        ' raised.
        dt.Rows.Add(New Object() {"MstOptionsRetrieveByProcessL1L2_sp", "200908251", sb.ToString})

        sb.Length = 0
        ' Single-row lookup for MstPOStrans by UnqID, returning CreateDate along with the columns
        ' that the Save procedure sets.
        sb.AppendLine("CREATE PROCEDURE dbo.MstPOStransRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@UnqID	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID     		,")
        sb.AppendLine("		AccountNo 		,")
        sb.AppendLine("		CreateDate		,")
        sb.AppendLine("		DBname    		,")
        sb.AppendLine("		DeptS1    		,")
        sb.AppendLine("		DeptS2    		,")
        sb.AppendLine("		DeptS3    		,")
        sb.AppendLine("		DeptS4    		,")
        sb.AppendLine("		DeptTips  		,")
        sb.AppendLine("		GuestNo   		,")
        sb.AppendLine("		Guid      		,")
        sb.AppendLine("		POSid     		,")
        sb.AppendLine("		RawMess   		,")
        sb.AppendLine("		ResNumber 		,")
        sb.AppendLine("		Room      		,")
        sb.AppendLine("		Sales1    		,")
        sb.AppendLine("		Sales2    		,")
        sb.AppendLine("		Sales3    		,")
        sb.AppendLine("		Sales4    		,")
        sb.AppendLine("		Tips      		,")
        sb.AppendLine("		TransID   		")
        sb.AppendLine("	FROM 	[MstPOStrans]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        dt.Rows.Add(New Object() {"MstPOStransRetrieveByID_sp", "200907272", sb.ToString})

    ' Save procedure for MstPOStrans; like the others it branches on @RowState and returns the new
    ' identity on insert.
    sb.Length = 0
    sb.AppendLine("CREATE PROCEDURE dbo.MstPOStransSave_sp")
    sb.AppendLine("	(")
    sb.AppendLine("	@UnqID       int ,")
    sb.AppendLine("	@AccountNo   varchar(50) ,")
    sb.AppendLine("	@DBname      varchar(50) ,")
    sb.AppendLine("	@DeptS1      varchar(50) ,")
    sb.AppendLine("	@DeptS2      varchar(50) ,")
    sb.AppendLine("	@DeptS3      varchar(50) ,")
    sb.AppendLine("	@DeptS4      varchar(50) ,")
    sb.AppendLine("	@DeptTips    varchar(50) ,")
    sb.AppendLine("	@GuestNo     int ,")
    sb.AppendLine("	@Guid        varchar(50) ,")
    sb.AppendLine("	@POSid       varchar(50) ,")
    sb.AppendLine("	@RawMess     varchar(200) ,")
    sb.AppendLine("	@ResNumber   varchar(10) ,")
    sb.AppendLine("	@Room        varchar(50) ,")
    ' The sales and tips amounts use the SQL money type; they arrive from the caller as parameters
    ' of that type.
    sb.AppendLine("	@Sales1      money ,")
    sb.AppendLine("	@Sales2      money ,")
    sb.AppendLine("	@Sales3      money ,")
    sb.AppendLine("	@Sales4      money ,")
    sb.AppendLine("	@Tips        money ,")
    sb.AppendLine("	@TransID     varchar(50) ,")
    sb.AppendLine("	@RowState    VarChar(50)")
    sb.AppendLine("	)")
    sb.AppendLine("AS")
    sb.AppendLine("IF @RowState = ''Added''")
    sb.AppendLine("	BEGIN")
    sb.AppendLine("	INSERT INTO [MstPOStrans]")
    sb.AppendLine("		(")
    sb.AppendLine("		AccountNo  ,")
    sb.AppendLine("		CreateDate ,")
    sb.AppendLine("		DBname     ,")
    sb.AppendLine("		DeptS1     ,")
    sb.AppendLine("		DeptS2     ,")
    sb.AppendLine("		DeptS3     ,")
    sb.AppendLine("		DeptS4     ,")
    sb.AppendLine("		DeptTips   ,")
    sb.AppendLine("		GuestNo    ,")
    sb.AppendLine("		Guid       ,")
    sb.AppendLine("		POSid      ,")
    sb.AppendLine("		RawMess    ,")
    sb.AppendLine("		ResNumber  ,")
    sb.AppendLine("		Room       ,")
    sb.AppendLine("		Sales1     ,")
    sb.AppendLine("		Sales2     ,")
    sb.AppendLine("		Sales3     ,")
    sb.AppendLine("		Sales4     ,")
    sb.AppendLine("		Tips       ,")
    sb.AppendLine("		TransID   ")
    sb.AppendLine("		)")
    sb.AppendLine("		VALUES	(")
    sb.AppendLine("		@AccountNo  ,")
    ' CreateDate is set by the server at insert time and is left out of the UPDATE branch, so it
    ' keeps its original value when a row is modified.
    sb.AppendLine("		GETDATE()             ,")
    sb.AppendLine("		@DBname     ,")
    sb.AppendLine("		@DeptS1     ,")
    sb.AppendLine("		@DeptS2     ,")
    sb.AppendLine("		@DeptS3     ,")
    sb.AppendLine("		@DeptS4     ,")
    sb.AppendLine("		@DeptTips   ,")
    sb.AppendLine("		@GuestNo    ,")
    sb.AppendLine("		@Guid       ,")
    sb.AppendLine("		@POSid      ,")
    sb.AppendLine("		@RawMess    ,")
    sb.AppendLine("		@ResNumber  ,")
    sb.AppendLine("		@Room       ,")
    sb.AppendLine("		@Sales1     ,")
    sb.AppendLine("		@Sales2     ,")
    sb.AppendLine("		@Sales3     ,")
    sb.AppendLine("		@Sales4     ,")
    sb.AppendLine("		@Tips       ,")
    sb.AppendLine("		@TransID   ")
    sb.AppendLine("		)")
    sb.AppendLine("	/* Return the inserted row identity */")
    sb.AppendLine("	SELECT	UnqID	 = @@Identity")
    sb.AppendLine("END")
    sb.AppendLine(" ")
    sb.AppendLine("IF @RowState = ''Modified''")
    sb.AppendLine("	BEGIN")
    sb.AppendLine("	UPDATE [MstPOStrans]")
    sb.AppendLine("	SET")
    sb.AppendLine("		AccountNo  = @AccountNo  ,")
    sb.AppendLine("		DBname     = @DBname     ,")
    sb.AppendLine("		DeptS1     = @DeptS1     ,")
    sb.AppendLine("		DeptS2     = @DeptS2     ,")
    sb.AppendLine("		DeptS3     = @DeptS3     ,")
    sb.AppendLine("		DeptS4     = @DeptS4     ,")
    sb.AppendLine("		DeptTips   = @DeptTips   ,")
    sb.AppendLine("		GuestNo    = @GuestNo    ,")
    sb.AppendLine("		Guid       = @Guid       ,")
    sb.AppendLine("		POSid      = @POSid      ,")
    sb.AppendLine("		RawMess    = @RawMess    ,")
    sb.AppendLine("		ResNumber  = @ResNumber  ,")
    sb.AppendLine("		Room       = @Room       ,")
    sb.AppendLine("		Sales1     = @Sales1     ,")
    sb.AppendLine("		Sales2     = @Sales2     ,")
    sb.AppendLine("		Sales3     = @Sales3     ,")
    sb.AppendLine("		Sales4     = @Sales4     ,")
    sb.AppendLine("		Tips       = @Tips       ,")
    sb.AppendLine("		TransID    = @TransID   ")
    sb.AppendLine("	WHERE")
    sb.AppendLine("		UnqID	 = @UnqID")
    sb.AppendLine("END")
    sb.AppendLine("")
    sb.AppendLine("IF @RowState = ''Deleted''")
    sb.AppendLine("	BEGIN")
    sb.AppendLine("	DELETE FROM [MstPOStrans]")
    sb.AppendLine("	WHERE")
    sb.AppendLine("		UnqID	 = @UnqID")
    sb.AppendLine("END")
    sb.AppendLine("")
    sb.AppendLine("RETURN")
    sb.AppendLine("")
    ' The version string for this row differs from the one for MstPOStransRetrieveByID_sp, so the
    ' two are checked separately.
    dt.Rows.Add(New Object() {"MstPOStransSave_sp", "200907273", sb.ToString})

        ' The same table, with the rows above already in it, is passed to FillTableMaster before
        ' it is returned, so whatever rows that call adds are also processed by CheckStoredProcs.
        FillTableMaster(dt)
        Return dt
    End Function
End Class
