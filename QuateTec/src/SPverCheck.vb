' Keeps a fixed set of SQL Server stored procedures in the connected database in line with the
' definitions held in code. FillTable builds a table with one row per procedure, holding its name,
' a version string and its CREATE PROCEDURE text. CheckStoredProcs walks that table and reads each
' procedure's stored definition through INFORMATION_SCHEMA.ROUTINES. It parses a version and name
' header from the start of that definition. When the procedure is missing, the header cannot be
' parsed, or the version or name differs, the procedure is dropped and recreated through
' sp_executesql with a fresh header, so the next run finds it current. The names of recreated
' procedures and any error texts are appended to two strings, which callers read through the
' read-only properties after the call.
Imports System.Text
Imports SelbeDex


''' <summary>
''' An instance keeps its error and done lists across calls, and nothing in the class clears them.
''' If one instance is reused, both strings grow, so callers must read them as totals since
''' construction.
''' </summary>
Public Class SPverCheck

    ''' <summary>
    ''' FillTable shares this builder across all its blocks. It empties it with Length = 0 before
    ''' each procedure text and copies the text out with ToString when adding the row, so one buffer
    ''' serves every entry without text from one leaking into the next.
    ''' </summary>
    Private sb As New StringBuilder
    ''' <summary>
    ''' Holds the accumulated error report, with one entry per failed recreate: the procedure name
    ''' and the full exception text, followed by CR LF. Its length at the start of CheckStoredProcs
    ''' decides that call's result.
    ''' </summary>
    Private _Errors As String = String.Empty
    ''' <summary>
    ''' Holds the accumulated list of procedure names that were recreated without an exception,
    ''' separated by CR LF and in the order FillTable lists them.
    ''' </summary>
    Private _ProcsDone As String = String.Empty

    ''' <summary>
    ''' Returns the whole error text gathered by every CheckStoredProcs call on this instance, not
    ''' only the last one. It stays empty until a recreate fails.
    ''' </summary>
    Public ReadOnly Property Errors() As String
        Get
            Return _Errors
        End Get
    End Property

    ''' <summary>
    ''' Returns the names recreated so far on this instance. A procedure whose header already
    ''' matched is not listed, so an empty value after a successful call means every procedure was
    ''' current.
    ''' </summary>
    Public ReadOnly Property ProcsDone() As String
        Get
            Return _ProcsDone
        End Get
    End Property

    ''' <summary>
    ''' Compares each procedure from FillTable with its stored copy and recreates the ones that are
    ''' missing or stale, one at a time in table order. Returns True when this call added nothing to
    ''' Errors, even if earlier calls did. A failure on one procedure does not stop the rest. An
    ''' exception from the lookup query itself is not caught here; it leaves the method and the
    ''' later procedures go unchecked.
    ''' </summary>
    Public Function CheckStoredProcs() As Boolean
        Dim ver As DataTable
        Dim tr As DataTable
        Dim verDone As Boolean
        Dim bSave As Boolean

        ' The definitions are rebuilt on every call, so edits in FillTable take effect on the next
        ' check with no cached state involved.
        ver = FillTable()
        ' Errors is never cleared, so success is judged by whether it grew during this call.
        ' Example: 120 characters of old errors and no new failure give 120 = 120, so the method
        ' returns True.
        Dim errStart As Integer = _Errors.Length


        verDone = False

        Dim selStatement As String
        Dim sp As New StringBuilder
        Dim txt As DataTable
        Dim ProcName As String = String.Empty
        Dim vers As String = String.Empty
        Dim proc As String = String.Empty


        ' Each row appends the procedure name after the opening quote and then a closing quote.
        ' ROUTINE_NAME holds the bare name, so the lookup uses the Name column as it is, without a
        ' schema.
        selStatement = "SELECT ROUTINE_DEFINITION " _
                 & "FROM INFORMATION_SCHEMA.ROUTINES WHERE ROUTINE_NAME ='"


        ' Each row carries Name, Version and Proc as filled by FillTable, and all three are read
        ' as strings through ToString.
        For Each r As DataRow In ver.Rows
            ' This is the decision flag for the current row. Any of the checks below can set it,
            ' and once it is True the later checks are skipped.
            bSave = False

            ' The same builder first holds the lookup query and later, when needed, the recreate
            ' script, so it is emptied at each use.
            sp.Length = 0
            sp.Append(selStatement.ToString)
            sp.Append(r("Name").ToString)
            sp.Append("'")

            ' Read once per row. vers and ProcName feed both the header comparison and, when
            ' recreating, the new header.
            vers = r("Version").ToString
            ProcName = r("Name").ToString
            proc = r("Proc").ToString

            ' Returns the definition text of routines with this name; only the first returned row
            ' is examined below.
            txt = DAC.ExecuteQuery(sp.ToString)

            ' A Nothing result is treated the same as an empty one, so a missing procedure is
            ' created rather than reported as an error.
            If txt Is Nothing OrElse txt.Rows.Count < 1 Then
                'STORD PROCEDURE DOES NOT EXIST, save it to be on the safe side
                bSave = True
            Else
                'Find version of existing SP
                Dim st As String
                Dim d As String
                Dim pa As String()
                Dim APversion As String
                Dim APname As String
                ' Only the leading 100 characters are needed, because the header written by the
                ' recreate step sits at the very start of the stored text. Left returns the whole
                ' string when it is shorter, and a null definition turns into an empty string
                ' here.
                st = Left(txt.Rows(0).Item(0).ToString, 100)
                d = "*"

                pa = Split(st, d)

                ' Fewer than seven pieces means the text does not start with a complete header, as
                ' with a procedure created some other way or an empty definition, so the procedure
                ' is recreated. The header up to its closing pair of asterisks must fit inside the
                ' 100 characters. With a nine-character version, that allows names of up to 71
                ' characters.
                If UBound(pa) < 6 Then
                    bSave = True

                End If
                If bSave = False Then
                    ' Piece 2 holds 'Version=' and the version. Removing the label, commas and
                    ' spaces leaves the bare version for comparison.
                    APversion = pa(2).ToString
                    APversion = APversion.Replace("Version=", "")
                    APversion = APversion.Replace(",", "")
                    APversion = APversion.Replace(" ", "")
                    ' The check is plain string inequality, not an ordering, so any difference
                    ' triggers a recreate, even when the version in code is lower than the one in
                    ' the database. Change the version string whenever a procedure's text changes;
                    ' otherwise the stored copy is kept.
                    If APversion.ToString <> vers.ToString Then
                        bSave = True

                    End If
                End If
                If bSave = False Then
                    ' Piece 4 holds 'Name=' and the procedure name from the stored header. It is
                    ' read only after the piece count and the version have passed.
                    APname = pa(4).ToString

                    ' The label, spaces and commas are stripped from the stored side only, while
                    ' ProcName is compared as it is. A name containing a space or comma would
                    ' therefore never match and would be recreated on every run.
                    APname = APname.Replace("Name=", "")
                    APname = APname.Replace(" ", "")
                    APname = APname.Replace(",", "")
                    APname = APname.Replace("*", "")

                    ' A header naming a different procedure, for example text copied from another
                    ' entry, counts as stale, and the row is recreated under its own name.
                    If APname.ToString <> ProcName.ToString Then
                        bSave = True

                    End If

                End If
            End If

            ' The script below is sent as one batch. It drops the old procedure if present, then
            ' creates the new one inside dynamic SQL, so that the header comment becomes part of
            ' the stored definition the next check reads.
            If bSave = True Then
                'Encoding need to be  "\'" = "'"
                sp.Length = 0
                ' This banner with the procedure name and local time lies outside the
                ' sp_executesql string. It is not stored with the procedure, so its asterisks
                ' never reach the header parser.
                sp.AppendLine("/********* Stored procedure [" & ProcName.ToString & " created " & Now.ToString & " *****/")
                ' The drop uses the Name column, so that name must equal the one on the CREATE
                ' PROCEDURE line of the Proc text. Otherwise one object would be dropped and a
                ' different one created, and the next lookup would again find no matching header.
                sp.AppendLine("IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & ProcName.ToString & "]') AND type in (N'P',N'PC'))")
                sp.AppendLine("DROP PROCEDURE [dbo].[" & ProcName.ToString & "];")

                ' SQL Server stores these two settings with a procedure when it is created, so
                ' they are fixed here rather than taken from whatever the connection happened to
                ' have.
                sp.AppendLine("SET ANSI_NULLS ON;")
                sp.AppendLine("SET QUOTED_IDENTIFIER ON;")
                ' Right after the drop above this test holds, and it also holds when no procedure
                ' existed, so the create runs in both cases.
                sp.AppendLine("IF NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & ProcName & "]') AND type in (N'P',N'PC'))")
                sp.AppendLine("BEGIN")
                ' CREATE PROCEDURE must be the first statement of its batch, so it cannot follow
                ' the IF directly; sp_executesql runs it as a separate batch. The whole definition
                ' becomes one N'' string literal, which is why single quotes inside the Proc texts
                ' are written doubled.
                sp.Append("EXEC dbo.sp_executesql @statement = N'")

                ' The header written here is the format the checks above parse, with two asterisks
                ' between the fields and at both ends. The version and name must not contain
                ' asterisks, or the pieces would shift.
                sp.AppendLine("/**Version=" & vers.ToString & "**Name=" & ProcName.ToString & "**/")
                ' The quote after the procedure text closes the string literal opened before the
                ' header.
                sp.AppendLine(proc.ToString & "'")
                sp.AppendLine("END")

                ' Only the recreate is guarded. A failure is recorded and the loop moves on to the
                ' next procedure.
                Try
                    DAC.ExecuteQuery(sp.ToString)
                    ' Appended only when ExecuteQuery returned without throwing, giving one name
                    ' per line.
                    _ProcsDone = _ProcsDone.ToString & ProcName.ToString & vbCr & vbLf
                Catch ex As Exception
                    ' ex.ToString includes the exception type, message and stack trace, so one
                    ' entry can span many lines; each entry ends with CR LF.
                    _Errors = _Errors.ToString & "Error in " & ProcName.ToString & ". Error=" & ex.ToString & vbCr & vbLf

                End Try
            End If

        Next

        ' True when no recreate failed in this call. Procedures that were already current and ones
        ' recreated without error both count as success.
        Return _Errors.Length = errStart
    End Function

    ''' <summary>
    ''' Builds the in-code catalogue of procedures. Each row holds a procedure's name, a version
    ''' string and its CREATE PROCEDURE text, with single quotes doubled for embedding. The order of
    ''' the rows is the order CheckStoredProcs processes them. To change a procedure, edit its text
    ''' and its version string. To add one, add a block whose row name matches the name on its
    ''' CREATE line.
    ''' </summary>
    Private Function FillTable() As DataTable
        Dim ver As New DataTable
        ' Columns created without a type default to string, and CheckStoredProcs reads them by
        ' these exact names.
        ver.Columns.Add(New DataColumn("Name"))
        ver.Columns.Add(New DataColumn("Version"))
        ver.Columns.Add(New DataColumn("Proc"))

        ' Every block starts by emptying the shared builder, so each Proc value holds exactly one
        ' procedure.
        sb.Length = 0
        ' Returns the Availability row whose UnqID matches, with every column named explicitly.
        sb.AppendLine("CREATE PROCEDURE dbo.AvailabilityRetrieveByID_sp")

        sb.AppendLine("		(")
        sb.AppendLine("		@UnqID	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID        		,")
        sb.AppendLine("		Actual       		,")
        sb.AppendLine("		AvailDate    		,")
        sb.AppendLine("		CalDate      		,")
        sb.AppendLine("		DBid         		,")
        sb.AppendLine("		DelDate      		,")
        sb.AppendLine("		QtyCalculated		,")
        sb.AppendLine("		AvailableRooms		,")
        sb.AppendLine("		RoomsSold		    ,")
        sb.AppendLine("		QtyHeld      		,")
        sb.AppendLine("		RoomType     		,")
        sb.AppendLine("		SentDate     		")
        sb.AppendLine("	FROM 	Availability")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        ' The row takes a copy of the builder text through ToString, so reusing sb for the next
        ' block does not alter this entry.
        ver.Rows.Add(New Object() {"AvailabilityRetrieveByID_sp", "200803202", sb.ToString})

        sb.Length = 0
        ' Finds availability rows by DBid, room type and Actual, and matches AvailDate by calendar
        ' day only.
        sb.AppendLine("CREATE PROCEDURE dbo.AvailabilityRetrieveByKey1_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@DBid	    int,	")
        sb.AppendLine("		@RoomType	varchar(30),	")
        sb.AppendLine("		@AvailDate	smallDatetime,	")
        sb.AppendLine("		@Actual 	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID        		,")
        sb.AppendLine("		Actual       		,")
        sb.AppendLine("		AvailDate    		,")
        sb.AppendLine("		CalDate      		,")
        sb.AppendLine("		DBid         		,")
        sb.AppendLine("		DelDate      		,")
        sb.AppendLine("		QtyCalculated		,")
        sb.AppendLine("		AvailableRooms		,")
        sb.AppendLine("		RoomsSold		    ,")
        sb.AppendLine("		QtyHeld      		,")
        sb.AppendLine("		RoomType     		,")
        sb.AppendLine("		SentDate     		")
        sb.AppendLine("	FROM 	Availability")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	     = @DBid AND")
        sb.AppendLine("		RoomType	 = @RoomType AND")
        sb.AppendLine("		Actual	     = @Actual AND")
        ' Style 112 formats a date as yyyymmdd, so comparing the two char(8) values ignores the
        ' time part. A value at 14:00 and one at midnight on the same day give the same eight
        ' characters and match.
        sb.AppendLine("		CONVERT(char(8),AvailDate,112)	 = CONVERT(char(8),@AvailDate,112)")
        ver.Rows.Add(New Object() {"AvailabilityRetrieveByKey1_sp", "200803262", sb.ToString})

        sb.Length = 0
        ' Returns every Availability row, with no filter.
        sb.AppendLine("CREATE PROCEDURE dbo.AvailabilityRetrieveList_sp")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID        	 ,")
        sb.AppendLine("		Actual       	 ,")
        sb.AppendLine("		AvailDate    	 ,")
        sb.AppendLine("		CalDate      	 ,")
        sb.AppendLine("		DBid         	 ,")
        sb.AppendLine("		DelDate      	 ,")
        sb.AppendLine("		QtyCalculated	 ,")
        sb.AppendLine("		AvailableRooms	 ,")
        sb.AppendLine("		RoomsSold		 ,")
        sb.AppendLine("		QtyHeld      	 ,")
        sb.AppendLine("		RoomType     	 ,")
        sb.AppendLine("		SentDate     		")
        sb.AppendLine("	FROM 	Availability")
        sb.AppendLine("	RETURN ")
        ver.Rows.Add(New Object() {"AvailabilityRetrieveList_sp", "200803202", sb.ToString})

        sb.Length = 0
        ' A single procedure handles insert, update and delete, chosen by the @RowState text. The
        ' three IF blocks are independent, so any value other than 'Added', 'Modified' or
        ' 'Deleted' changes nothing.
        sb.AppendLine("CREATE PROCEDURE dbo.AvailabilitySave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@UnqID          int ,")
        sb.AppendLine("	@Actual         int ,")
        sb.AppendLine("	@AvailDate      smalldatetime ,")
        sb.AppendLine("	@CalDate        datetime ,")
        sb.AppendLine("	@DBid           int ,")
        sb.AppendLine("	@DelDate        datetime ,")
        sb.AppendLine("	@QtyCalculated  int ,")
        sb.AppendLine("	@AvailableRooms int ,")
        sb.AppendLine("	@RoomsSold      int ,")
        sb.AppendLine("	@QtyHeld        int ,")
        sb.AppendLine("	@RoomType       varchar(30) ,")
        sb.AppendLine("	@SentDate       datetime ,")
        sb.AppendLine("	@RowState       VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        ' The quotes are doubled because the whole text is later placed inside an N'' literal.
        ' Once stored, the line reads IF @RowState = 'Added'.
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        ' UnqID is not in the insert list, and the new value is read back through @@Identity
        ' below; @UnqID is ignored in this branch.
        sb.AppendLine("	INSERT INTO Availability")
        sb.AppendLine("		(")
        sb.AppendLine("		Actual        ,")
        sb.AppendLine("		AvailDate     ,")
        sb.AppendLine("		CalDate       ,")
        sb.AppendLine("		DBid          ,")
        sb.AppendLine("		DelDate       ,")
        sb.AppendLine("		QtyCalculated ,")
        sb.AppendLine("		AvailableRooms ,")
        sb.AppendLine("		RoomsSold	  ,")
        sb.AppendLine("		QtyHeld       ,")
        sb.AppendLine("		RoomType      ,")
        sb.AppendLine("		SentDate     ")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@Actual        ,")
        sb.AppendLine("		@AvailDate     ,")
        sb.AppendLine("		@CalDate       ,")
        sb.AppendLine("		@DBid          ,")
        sb.AppendLine("		@DelDate       ,")
        sb.AppendLine("		@QtyCalculated ,")
        sb.AppendLine("		@AvailableRooms	,")
        sb.AppendLine("		@RoomsSold		,")
        sb.AppendLine("		@QtyHeld       ,")
        sb.AppendLine("		@RoomType      ,")
        sb.AppendLine("		@SentDate     ")
        sb.AppendLine("		)")
        sb.AppendLine("	/* Return the inserted row identity */")
        ' @@Identity gives the last identity value created in the session, which the caller
        ' receives as a one-row result named UnqID.
        sb.AppendLine("	SELECT	UnqID	 = @@Identity")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        ' Updates every column except UnqID, which only selects the row.
        sb.AppendLine("	UPDATE Availability")
        sb.AppendLine("	SET")
        sb.AppendLine("		Actual        = @Actual        ,")
        sb.AppendLine("		AvailDate     = @AvailDate     ,")
        sb.AppendLine("		CalDate       = @CalDate       ,")
        sb.AppendLine("		DBid          = @DBid          ,")
        sb.AppendLine("		DelDate       = @DelDate       ,")
        sb.AppendLine("		QtyCalculated = @QtyCalculated ,")
        sb.AppendLine("		AvailableRooms = @AvailableRooms ,")
        sb.AppendLine("		RoomsSold	  = @RoomsSold     ,")
        sb.AppendLine("		QtyHeld       = @QtyHeld       ,")
        sb.AppendLine("		RoomType      = @RoomType      ,")
        sb.AppendLine("		SentDate      = @SentDate     ")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        ' Deletes by UnqID alone. The other parameters are still part of the signature but play no
        ' part here.
        sb.AppendLine("	DELETE FROM Availability")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ver.Rows.Add(New Object() {"AvailabilitySave_sp", "200803202", sb.ToString})

        sb.Length = 0
        ' Reads the Config row for one DBid, which is the key of this table rather than a
        ' generated UnqID.
        sb.AppendLine("CREATE PROCEDURE dbo.ConfigRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@DBid	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		DBid            		,")
        sb.AppendLine("		AvailEngine     		,")
        sb.AppendLine("		CancelReason    		,")
        sb.AppendLine("		CheckComms      		,")
        sb.AppendLine("		CompanyName     		,")
        sb.AppendLine("		ConnectionString		,")
        sb.AppendLine("		DBname          		,")
        sb.AppendLine("		DBType          		,")
        sb.AppendLine("		EnableComs      		,")
        sb.AppendLine("		EngineType      		,")
        sb.AppendLine("		GMuser          		,")
        sb.AppendLine("		HotelCode       		,")
        sb.AppendLine("		LastAvailCheck  		,")
        sb.AppendLine("		LastFullUpdate  		,")
        sb.AppendLine("		LastRescheck    		,")
        sb.AppendLine("		LastUpdate      		,")
        sb.AppendLine("		LicenseKey      		,")
        sb.AppendLine("		ListGhost       		,")
        sb.AppendLine("		LockDate        		,")
        sb.AppendLine("		Locked          		,")
        sb.AppendLine("		MakeAvailable   		,")
        sb.AppendLine("		PayType            		,")
        sb.AppendLine("		PMSid           		,")
        sb.AppendLine("		ResSubType      		,")
        sb.AppendLine("		ResType         		,")
        sb.AppendLine("		RoomRateDesc    		,")
        sb.AppendLine("		RoomRateType    		,")
        sb.AppendLine("		SendFullUpdates 		,")
        sb.AppendLine("		Server          		,")
        sb.AppendLine("		ShortName       		,")
        sb.AppendLine("		SQLpass         		,")
        sb.AppendLine("		UserID          		,")
        sb.AppendLine("		UserName        		,")
        sb.AppendLine("		UserPassword    		")
        sb.AppendLine("	FROM 	[Config]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid")
        ver.Rows.Add(New Object() {"ConfigRetrieveByID_sp", "200907311", sb.ToString})

        sb.Length = 0
        ' Returns every Config row with the same column list as the by-ID procedure. Keep the two
        ' lists in step when a column is added.
        sb.AppendLine("CREATE PROCEDURE dbo.ConfigRetrieveList_sp")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		DBid            	 ,")
        sb.AppendLine("		AvailEngine     	 ,")
        sb.AppendLine("		CancelReason    	 ,")
        sb.AppendLine("		CheckComms      	 ,")
        sb.AppendLine("		CompanyName     	 ,")
        sb.AppendLine("		ConnectionString	 ,")
        sb.AppendLine("		DBname          	 ,")
        sb.AppendLine("		DBType          	 ,")
        sb.AppendLine("		EnableComs      	 ,")
        sb.AppendLine("		EngineType      	 ,")
        sb.AppendLine("		GMuser          	 ,")
        sb.AppendLine("		HotelCode       	 ,")
        sb.AppendLine("		LastAvailCheck  	 ,")
        sb.AppendLine("		LastFullUpdate  	 ,")
        sb.AppendLine("		LastRescheck    	 ,")
        sb.AppendLine("		LastUpdate      	 ,")
        sb.AppendLine("		LicenseKey      	 ,")
        sb.AppendLine("		ListGhost       	 ,")
        sb.AppendLine("		LockDate        	 ,")
        sb.AppendLine("		Locked          	 ,")
        sb.AppendLine("		MakeAvailable   	 ,")
        sb.AppendLine("		PayType            	 ,")
        sb.AppendLine("		PMSid           	 ,")
        sb.AppendLine("		ResSubType      	 ,")
        sb.AppendLine("		ResType         	 ,")
        sb.AppendLine("		RoomRateDesc    	 ,")
        sb.AppendLine("		RoomRateType    	 ,")
        sb.AppendLine("		SendFullUpdates 	 ,")
        sb.AppendLine("		Server          	 ,")
        sb.AppendLine("		ShortName       	 ,")
        sb.AppendLine("		SQLpass         	 ,")
        sb.AppendLine("		UserID          	 ,")
        sb.AppendLine("		UserName        	 ,")
        sb.AppendLine("		UserPassword    		")
        sb.AppendLine("	FROM 	[Config]")
        sb.AppendLine("	RETURN ")
        ver.Rows.Add(New Object() {"ConfigRetrieveList_sp", "200907311", sb.ToString})

        sb.Length = 0
        ' Follows the same three-way @RowState pattern as the other save procedures, keyed on
        ' DBid.
        sb.AppendLine("CREATE PROCEDURE dbo.ConfigSave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@DBid              int ,")
        sb.AppendLine("	@AvailEngine       varchar(50) ,")
        sb.AppendLine("	@CancelReason      varchar(20) ,")
        sb.AppendLine("	@CheckComms        int ,")
        sb.AppendLine("	@CompanyName       varchar(50) ,")
        sb.AppendLine("	@ConnectionString  varchar(200) ,")
        sb.AppendLine("	@DBname            varchar(50) ,")
        sb.AppendLine("	@DBType            int ,")
        sb.AppendLine("	@EnableComs        char(1) ,")
        sb.AppendLine("	@EngineType        varchar(50) ,")
        sb.AppendLine("	@GMuser            varchar(50) ,")
        sb.AppendLine("	@HotelCode         varchar(50) ,")
        sb.AppendLine("	@LastAvailCheck    datetime ,")
        sb.AppendLine("	@LastFullUpdate    datetime ,")
        sb.AppendLine("	@LastRescheck      datetime ,")
        sb.AppendLine("	@LastUpdate        datetime ,")
        sb.AppendLine("	@LicenseKey        varchar(50) ,")
        sb.AppendLine("	@ListGhost         char(10) ,")
        sb.AppendLine("	@LockDate          datetime ,")
        sb.AppendLine("	@Locked            char(1) ,")
        sb.AppendLine("	@MakeAvailable     int ,")
        sb.AppendLine("	@PayType           varchar(20) ,")
        sb.AppendLine("	@PMSid             varchar(20) ,")
        sb.AppendLine("	@ResSubType        char(1) ,")
        sb.AppendLine("	@ResType           varchar(50) ,")
        sb.AppendLine("	@RoomRateDesc      varchar(20) ,")
        sb.AppendLine("	@RoomRateType      varchar(20) ,")
        sb.AppendLine("	@SendFullUpdates   int ,")
        sb.AppendLine("	@Server            varchar(50) ,")
        sb.AppendLine("	@ShortName         varchar(50) ,")
        sb.AppendLine("	@SQLpass           varchar(50) ,")
        sb.AppendLine("	@UserID            varchar(50) ,")
        sb.AppendLine("	@UserName          varchar(50) ,")
        sb.AppendLine("	@UserPassword      varchar(50) ,")
        sb.AppendLine("	@RowState          VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO [Config]")
        sb.AppendLine("		(")
        ' Unlike the tables with a generated key, Config takes its DBid from the caller on insert,
        ' so no identity is selected back afterwards.
        sb.AppendLine("		DBid             ,")
        sb.AppendLine("		AvailEngine      ,")
        sb.AppendLine("		CancelReason     ,")
        sb.AppendLine("		CheckComms       ,")
        sb.AppendLine("		CompanyName      ,")
        sb.AppendLine("		ConnectionString ,")
        sb.AppendLine("		DBname           ,")
        sb.AppendLine("		DBType           ,")
        sb.AppendLine("		EnableComs       ,")
        sb.AppendLine("		EngineType       ,")
        sb.AppendLine("		GMuser           ,")
        sb.AppendLine("		HotelCode        ,")
        sb.AppendLine("		LastAvailCheck   ,")
        sb.AppendLine("		LastFullUpdate   ,")
        sb.AppendLine("		LastRescheck     ,")
        sb.AppendLine("		LastUpdate       ,")
        sb.AppendLine("		LicenseKey       ,")
        sb.AppendLine("		ListGhost        ,")
        sb.AppendLine("		LockDate         ,")
        sb.AppendLine("		Locked           ,")
        sb.AppendLine("		MakeAvailable    ,")
        sb.AppendLine("		PayType          ,")
        sb.AppendLine("		PMSid            ,")
        sb.AppendLine("		ResSubType       ,")
        sb.AppendLine("		ResType          ,")
        sb.AppendLine("		RoomRateDesc     ,")
        sb.AppendLine("		RoomRateType     ,")
        sb.AppendLine("		SendFullUpdates  ,")
        sb.AppendLine("		Server           ,")
        sb.AppendLine("		ShortName        ,")
        sb.AppendLine("		SQLpass          ,")
        sb.AppendLine("		UserID           ,")
        sb.AppendLine("		UserName         ,")
        sb.AppendLine("		UserPassword    ")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@DBid             ,")
        sb.AppendLine("		@AvailEngine      ,")
        sb.AppendLine("		@CancelReason     ,")
        sb.AppendLine("		@CheckComms       ,")
        sb.AppendLine("		@CompanyName      ,")
        sb.AppendLine("		@ConnectionString ,")
        sb.AppendLine("		@DBname           ,")
        sb.AppendLine("		@DBType           ,")
        sb.AppendLine("		@EnableComs       ,")
        sb.AppendLine("		@EngineType       ,")
        sb.AppendLine("		@GMuser           ,")
        sb.AppendLine("		@HotelCode        ,")
        sb.AppendLine("		@LastAvailCheck   ,")
        sb.AppendLine("		@LastFullUpdate   ,")
        sb.AppendLine("		@LastRescheck     ,")
        sb.AppendLine("		@LastUpdate       ,")
        sb.AppendLine("		@LicenseKey       ,")
        sb.AppendLine("		@ListGhost        ,")
        sb.AppendLine("		@LockDate         ,")
        sb.AppendLine("		@Locked           ,")
        sb.AppendLine("		@MakeAvailable    ,")
        sb.AppendLine("		@PayType          ,")
        sb.AppendLine("		@PMSid            ,")
        sb.AppendLine("		@ResSubType       ,")
        sb.AppendLine("		@ResType          ,")
        sb.AppendLine("		@RoomRateDesc     ,")
        sb.AppendLine("		@RoomRateType     ,")
        sb.AppendLine("		@SendFullUpdates  ,")
        sb.AppendLine("		@Server           ,")
        sb.AppendLine("		@ShortName        ,")
        sb.AppendLine("		@SQLpass          ,")
        sb.AppendLine("		@UserID           ,")
        sb.AppendLine("		@UserName         ,")
        sb.AppendLine("		@UserPassword    ")
        sb.AppendLine("		)")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        ' DBid is used only to find the row, so an update cannot move a Config row to another
        ' DBid.
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE [Config]")
        sb.AppendLine("	SET")
        sb.AppendLine("		AvailEngine      = @AvailEngine      ,")
        sb.AppendLine("		CancelReason     = @CancelReason     ,")
        sb.AppendLine("		CheckComms       = @CheckComms       ,")
        sb.AppendLine("		CompanyName      = @CompanyName      ,")
        sb.AppendLine("		ConnectionString = @ConnectionString ,")
        sb.AppendLine("		DBname           = @DBname           ,")
        sb.AppendLine("		DBType           = @DBType           ,")
        sb.AppendLine("		EnableComs       = @EnableComs       ,")
        sb.AppendLine("		EngineType       = @EngineType       ,")
        sb.AppendLine("		GMuser           = @GMuser           ,")
        sb.AppendLine("		HotelCode        = @HotelCode        ,")
        sb.AppendLine("		LastAvailCheck   = @LastAvailCheck   ,")
        sb.AppendLine("		LastFullUpdate   = @LastFullUpdate   ,")
        sb.AppendLine("		LastRescheck     = @LastRescheck     ,")
        sb.AppendLine("		LastUpdate       = @LastUpdate       ,")
        sb.AppendLine("		LicenseKey       = @LicenseKey       ,")
        sb.AppendLine("		ListGhost        = @ListGhost        ,")
        sb.AppendLine("		LockDate         = @LockDate         ,")
        sb.AppendLine("		Locked           = @Locked           ,")
        sb.AppendLine("		MakeAvailable    = @MakeAvailable    ,")
        sb.AppendLine("		PayType          = @PayType          ,")
        sb.AppendLine("		PMSid            = @PMSid            ,")
        sb.AppendLine("		ResSubType       = @ResSubType       ,")
        sb.AppendLine("		ResType          = @ResType          ,")
        sb.AppendLine("		RoomRateDesc     = @RoomRateDesc     ,")
        sb.AppendLine("		RoomRateType     = @RoomRateType     ,")
        sb.AppendLine("		SendFullUpdates  = @SendFullUpdates  ,")
        sb.AppendLine("		Server           = @Server           ,")
        sb.AppendLine("		ShortName        = @ShortName        ,")
        sb.AppendLine("		SQLpass          = @SQLpass          ,")
        sb.AppendLine("		UserID           = @UserID           ,")
        sb.AppendLine("		UserName         = @UserName         ,")
        sb.AppendLine("		UserPassword     = @UserPassword    ")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM [Config]")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ver.Rows.Add(New Object() {"ConfigSave_sp", "200907311", sb.ToString})

        sb.Length = 0
        ' Returns the Control row whose UnqID matches.
        sb.AppendLine("CREATE PROCEDURE dbo.ControlRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@UnqID	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID      		,")
        sb.AppendLine("		DBid       		,")
        sb.AppendLine("		Type       		,")
        sb.AppendLine("		SequenceNumber		")
        sb.AppendLine("	FROM 	Control")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        ver.Rows.Add(New Object() {"ControlRetrieveByID_sp", "200803202", sb.ToString})

        sb.Length = 0
        ' Looks up Control rows by DBid and a one-character Type.
        sb.AppendLine("CREATE PROCEDURE dbo.ControlRetrieveByKey_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@DBid	int	,")
        sb.AppendLine("		@Type   char(1) ")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID      		,")
        sb.AppendLine("		DBid       		,")
        sb.AppendLine("		Type       		,")
        sb.AppendLine("		SequenceNumber		")
        sb.AppendLine("	FROM 	Control")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBID	 = @DBID AND Type = @Type ")
        ver.Rows.Add(New Object() {"ControlRetrieveByKey_sp", "200803202", sb.ToString})

        sb.Length = 0
        ' Lists every Control row, with no filter.
        sb.AppendLine("CREATE PROCEDURE dbo.ControlRetrieveList_sp")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID      	 ,")
        sb.AppendLine("		DBid       	 ,")
        sb.AppendLine("		Type       		,")
        sb.AppendLine("		SequenceNumber		")
        sb.AppendLine("	FROM 	Control")
        sb.AppendLine("	RETURN ")
        ver.Rows.Add(New Object() {"ControlRetrieveList_sp", "200803202", sb.ToString})

        sb.Length = 0
        ' Inserts, updates or deletes a Control row according to @RowState; the insert returns the
        ' new UnqID.
        sb.AppendLine("CREATE PROCEDURE dbo.ControlSave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@UnqID        int ,")
        sb.AppendLine("	@DBid         int ,")
        sb.AppendLine("	@Type         char(1) ,")
        sb.AppendLine("	@SequenceNumber  int ,")
        sb.AppendLine("	@RowState     VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO Control")
        sb.AppendLine("		(")
        sb.AppendLine("		DBid        ,")
        sb.AppendLine("		Type       		,")
        sb.AppendLine("		SequenceNumber		")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@DBid        ,")
        sb.AppendLine("		@Type       		,")
        sb.AppendLine("		@SequenceNumber		")
        sb.AppendLine("		)")
        sb.AppendLine("	/* Return the inserted row identity */")
        sb.AppendLine("	SELECT	UnqID	 = @@Identity")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE Control")
        sb.AppendLine("	SET")
        sb.AppendLine("		DBid        = @DBid         ,")
        sb.AppendLine("		Type       	= @Type         ,")
        sb.AppendLine("		SequenceNumber = 	@SequenceNumber	")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM Control")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ' This entry's version string differs from the other Control procedures. Versions are
        ' compared per procedure, so only this one is recreated when its own string changes.
        ver.Rows.Add(New Object() {"ControlSave_sp", "200803203", sb.ToString})

        sb.Length = 0
        ' Reads the Log row whose UnqID matches, including the message type, reservation number
        ' and payload columns.
        sb.AppendLine("CREATE PROCEDURE dbo.LogRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@UnqID	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID  		,")
        sb.AppendLine("		DBid   		,")
        sb.AppendLine("		InText 		,")
        sb.AppendLine("		EchoToken   ,")
        sb.AppendLine("		SeqNo 		,")
        sb.AppendLine("		LogDate		,")
        sb.AppendLine("		Payload		,")
        sb.AppendLine("		MessType	,")
        sb.AppendLine("		ResNumber	,")
        sb.AppendLine("		xmlCode		")
        sb.AppendLine("	FROM 	Log")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        ver.Rows.Add(New Object() {"LogRetrieveByID_sp", "200803206", sb.ToString})

        sb.Length = 0
        ' Returns every Log row, with no filter.
        sb.AppendLine("CREATE PROCEDURE dbo.LogRetrieveList_sp")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID  	 ,")
        sb.AppendLine("		DBid   	 ,")
        sb.AppendLine("		InText 	 ,")
        sb.AppendLine("		EchoToken ,")
        sb.AppendLine("		SeqNo 	,")
        sb.AppendLine("		LogDate	,")
        sb.AppendLine("		Payload		,")
        sb.AppendLine("		MessType	,")
        sb.AppendLine("		ResNumber	,")
        sb.AppendLine("		xmlCode		")
        sb.AppendLine("	FROM 	Log")
        sb.AppendLine("	RETURN ")
        ver.Rows.Add(New Object() {"LogRetrieveList_sp", "200803206", sb.ToString})

        sb.Length = 0
        ' Inserts, updates or deletes a Log row according to @RowState; the insert returns the new
        ' UnqID through @@Identity.
        sb.AppendLine("CREATE PROCEDURE dbo.LogSave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@UnqID    int ,")
        sb.AppendLine("	@DBid     int ,")
        sb.AppendLine("	@InText   varchar(250) ,")
        sb.AppendLine("	@EchoToken varchar(50) ,")
        sb.AppendLine("	@SeqNo 	   int,")
        sb.AppendLine("	@LogDate  datetime ,")
        ' Payload and xmlCode are varchar(MAX), so they take much longer text than the 250
        ' characters of InText.
        sb.AppendLine("	@xmlCode  varchar(MAX) ,")
        sb.AppendLine("	@Payload  varchar(MAX)		,")
        sb.AppendLine("	@MessType varchar(50)	,")
        sb.AppendLine(" @ResNumber varchar(50)	,")
        sb.AppendLine("	@RowState VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO Log")
        sb.AppendLine("		(")
        sb.AppendLine("		DBid    ,")
        sb.AppendLine("		InText  ,")
        sb.AppendLine("		EchoToken ,")
        sb.AppendLine("		SeqNo 	,")
        sb.AppendLine("		LogDate ,")
        sb.AppendLine("		Payload		,")
        sb.AppendLine("		MessType	,")
        sb.AppendLine("		ResNumber	,")
        sb.AppendLine("		xmlCode")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@DBid    ,")
        sb.AppendLine("		@InText  ,")
        sb.AppendLine("		@EchoToken ,")
        sb.AppendLine("		@SeqNo 	,")
        sb.AppendLine("		@LogDate ,")
        sb.AppendLine("		@Payload		,")
        sb.AppendLine("		@MessType	,")
        sb.AppendLine("		@ResNumber	,")
        sb.AppendLine("		@xmlCode")
        sb.AppendLine("		)")
        sb.AppendLine("	/* Return the inserted row identity */")
        sb.AppendLine("	SELECT	UnqID	 = @@Identity")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE Log")
        sb.AppendLine("	SET")
        sb.AppendLine("		DBid    = @DBid    ,")
        sb.AppendLine("		InText  = @InText  ,")
        sb.AppendLine("		EchoToken = @EchoToken ,")
        sb.AppendLine("		SeqNo   = @SeqNo	,")
        sb.AppendLine("		LogDate = @LogDate ,")
        sb.AppendLine("		Payload	= @Payload	,")
        sb.AppendLine("		MessType = @MessType ,")
        sb.AppendLine("		ResNumber = @ResNumber	,")
        sb.AppendLine("		xmlCode = @xmlCode")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM Log")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ver.Rows.Add(New Object() {"LogSave_sp", "200803206", sb.ToString})


        sb.Length = 0
        ' RoomTypes is keyed on DBid together with GMRoomType; this returns the mapping row for
        ' one such pair.
        sb.AppendLine("CREATE PROCEDURE dbo.RoomTypesRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@DBid	int	,")
        sb.AppendLine("		@GMRoomType	varchar (30)	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		DBid       		,")
        sb.AppendLine("		GMRoomType 		,")
        sb.AppendLine("		Active     		,")
        sb.AppendLine("		AvailPercentage ,")
        sb.AppendLine("		OTARoomType		")
        sb.AppendLine("	FROM 	RoomTypes")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid	AND")
        sb.AppendLine("		GMRoomType	 = @GMRoomType")
        ver.Rows.Add(New Object() {"RoomTypesRetrieveByID_sp", "200905041", sb.ToString})

        sb.Length = 0
        ' Reverse lookup: finds the RoomTypes row for a DBid from the OTARoomType side of the
        ' mapping.
        sb.AppendLine("CREATE PROCEDURE dbo.RoomTypesRetrieveByOTA_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@DBid	int	,")
        sb.AppendLine("		@OTARoomType	varchar (30)	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		DBid       		,")
        sb.AppendLine("		GMRoomType 		,")
        sb.AppendLine("		Active     		,")
        sb.AppendLine("		AvailPercentage ,")
        sb.AppendLine("		OTARoomType		")
        sb.AppendLine("	FROM 	RoomTypes")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid	AND")
        sb.AppendLine("		OTARoomType	 = @OTARoomType")
        ver.Rows.Add(New Object() {"RoomTypesRetrieveByOTA_sp", "200905041", sb.ToString})

        sb.Length = 0
        ' Unlike the other list procedures, this one takes @DBid and returns only the room types
        ' for that DBid.
        sb.AppendLine("CREATE PROCEDURE dbo.RoomTypesRetrieveList_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@DBid	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		DBid       	 ,")
        sb.AppendLine("		GMRoomType 	 ,")
        sb.AppendLine("		Active     	 ,")
        sb.AppendLine("		AvailPercentage ,")
        sb.AppendLine("		OTARoomType		")
        sb.AppendLine("	FROM 	RoomTypes")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid")
        sb.AppendLine("	RETURN ")
        ver.Rows.Add(New Object() {"RoomTypesRetrieveList_sp", "200905041", sb.ToString})

        sb.Length = 0
        ' Saves a RoomTypes row keyed on DBid plus GMRoomType. AvailPercentage is declared after
        ' OTARoomType, but the column list and the VALUES list both place it before OTARoomType,
        ' so each value lands in the right column.
        sb.AppendLine("CREATE PROCEDURE dbo.RoomTypesSave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@DBid         int ,")
        sb.AppendLine("	@GMRoomType   varchar(30) ,")
        sb.AppendLine("	@Active       char(1) ,")
        sb.AppendLine("	@OTARoomType  varchar(30) ,")
        sb.AppendLine(" @AvailPercentage int,")
        sb.AppendLine("	@RowState     VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO RoomTypes")
        sb.AppendLine("		(")
        sb.AppendLine("		DBid        ,")
        sb.AppendLine("		GMRoomType  ,")
        sb.AppendLine("		Active      ,")
        sb.AppendLine("		AvailPercentage ,")
        sb.AppendLine("		OTARoomType")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@DBid        ,")
        sb.AppendLine("		@GMRoomType  ,")
        sb.AppendLine("		@Active      ,")
        sb.AppendLine("     @AvailPercentage ,")
        sb.AppendLine("		@OTARoomType")
        sb.AppendLine("		)")
        ' No identity is read back, since the caller supplies the whole key.
        sb.AppendLine("END")
        sb.AppendLine(" ")
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE RoomTypes")
        sb.AppendLine("	SET")
        ' Only Active, AvailPercentage and OTARoomType change; the two key columns select the row
        ' and are left as they are.
        sb.AppendLine("		Active      = @Active      ,")
        sb.AppendLine("		AvailPercentage = @AvailPercentage ,")
        sb.AppendLine("		OTARoomType = @OTARoomType")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid	AND")
        sb.AppendLine("		GMRoomType	 = @GMRoomType")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM RoomTypes")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		DBid	 = @DBid	AND")
        sb.AppendLine("		GMRoomType	 = @GMRoomType")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ver.Rows.Add(New Object() {"RoomTypesSave_sp", "200905041", sb.ToString})

        sb.Length = 0
        ' Deletes Availability rows for every DBid whose date falls before @StartDate or after
        ' @EndDate.
        sb.AppendLine("CREATE PROCEDURE dbo.ClearUpAvailability_sp")
        sb.AppendLine(" (")
        sb.AppendLine("	@StartDate Varchar(8),")
        sb.AppendLine("	@EndDate   Varchar(8)")
        sb.AppendLine(" )")
        sb.AppendLine("AS")
        sb.AppendLine("DELETE FROM AVAILABILITY")
        ' Both sides are eight-character yyyymmdd strings, so text order equals date order, and
        ' callers must pass the bounds in that format. A row one day before @StartDate compares
        ' lower and is deleted. Rows on the start or end day are kept, because both tests are
        ' strict.
        sb.AppendLine("	WHERE(CONVERT(varchar(8),AvailDate,112) < @StartDate) OR")
        sb.AppendLine("	     (CONVERT(varchar(8),AvailDate,112) > @EndDate)")
        sb.AppendLine(" RETURN")
        ver.Rows.Add(New Object() {"ClearUpAvailability_sp", "200803261", sb.ToString})

        sb.Length = 0
        ' Works on one DBid and Actual value, on the availability rows whose RoomType is not an
        ' OTARoomType marked Active = 'Y' in RoomTypes for that DBid. It zeroes their calculated
        ' quantity, and for rows whose DelDate is in year 1899 it sets a deletion date two days
        ' ahead.
        sb.AppendLine("CREATE PROCEDURE dbo.UnusedTypeAvailability_sp")
        sb.AppendLine(" (")
        sb.AppendLine("	@DBid       int  ,")
        sb.AppendLine("	@Actual     int ")
        sb.AppendLine(" )")
        sb.AppendLine(" AS ")
        sb.AppendLine(" DECLARE  @RoomType   Varchar(30) ")
        sb.AppendLine(" UPDATE Availability")
        ' The first pass zeroes QtyCalculated and stamps CalDate with the current time on each
        ' matching row.
        sb.AppendLine("       SET QtyCalculated=0, CalDate=GetDate()")
        sb.AppendLine(" WHERE DBid     = @DBid AND")
        sb.AppendLine("       RoomType NOT IN (SELECT OTARoomType FROM RoomTypes WHERE Active=''Y'' and DBid=@DBid) AND")
        sb.AppendLine("       Actual = @Actual;")
        sb.AppendLine(" UPDATE Availability")
        ' The second pass touches only rows whose DelDate year is 1899. A row already given
        ' another DelDate keeps it, so running the procedure again does not push the date further
        ' out.
        sb.AppendLine("       SET DelDate=DATEADD(dd,2,getdate())")
        sb.AppendLine(" WHERE DBid     = @DBid AND")
        sb.AppendLine("       RoomType NOT IN (SELECT OTARoomType FROM RoomTypes WHERE AcTive=''Y'' and DBid=@DBid) AND ")
        sb.AppendLine("       YEAR(DelDate) = 1899  AND")
        sb.AppendLine("       Actual = @Actual")
        sb.AppendLine(" RETURN")
        ver.Rows.Add(New Object() {"UnusedTypeAvailability_sp", "200803261", sb.ToString})

        sb.Length = 0
        ' Runs the same two updates as UnusedTypeAvailability_sp, but for one named RoomType
        ' instead of every type missing from the active mapping.
        sb.AppendLine("CREATE PROCEDURE dbo.UnusedTypeAvailabilityG_sp")
        sb.AppendLine(" (")
        sb.AppendLine("	@DBid       int  ,")
        sb.AppendLine(" @RoomType   Varchar(30),")
        sb.AppendLine("	@Actual     int")
        sb.AppendLine(" )")
        sb.AppendLine("AS")
        sb.AppendLine("UPDATE Availability")
        sb.AppendLine("       SET QtyCalculated=0, CalDate=GetDate()")
        sb.AppendLine(" WHERE DBid     = @DBid AND")
        sb.AppendLine("       RoomType = @RoomType AND")
        sb.AppendLine("       Actual = @Actual")
        sb.AppendLine("UPDATE Availability")
        sb.AppendLine("       SET DelDate=DATEADD(dd,2,getdate())")
        sb.AppendLine(" WHERE DBid     = @DBid AND")
        sb.AppendLine("       RoomType = @RoomType AND")
        sb.AppendLine("       YEAR(DelDate) = 1899 AND")
        sb.AppendLine("       Actual = @Actual")
        sb.AppendLine("RETURN")
        ver.Rows.Add(New Object() {"UnusedTypeAvailabilityG_sp", "200803261", sb.ToString})

        sb.Length = 0
        ' Removes availability rows for one DBid in two passes, both limited to rows whose DelDate
        ' year is not 1899.
        sb.AppendLine("CREATE PROCEDURE dbo.DelAvailability_sp")
        sb.AppendLine(" (")
        sb.AppendLine("	@DBid       int  ")
        sb.AppendLine(" )")
        sb.AppendLine("AS")
        ' The first pass deletes rows whose DelDate is earlier than their SentDate.
        sb.AppendLine("DELETE FROM Availability")
        sb.AppendLine(" WHERE DBid     = @DBid AND")
        sb.AppendLine("       Year(DelDate) <> 1899 AND")
        sb.AppendLine("       DelDate < SentDate")
        ' The second pass deletes rows whose SentDate year is 1899, whatever their DelDate.
        sb.AppendLine("DELETE FROM Availability")
        sb.AppendLine(" WHERE DBid     = @DBid AND")
        sb.AppendLine("       YEAR(DelDate) <> 1899 AND")
        sb.AppendLine("       YEAR(SentDate) = 1899")
        sb.AppendLine("RETURN")
        ver.Rows.Add(New Object() {"DelAvailability_sp", "200803262", sb.ToString})

        sb.Length = 0
        ' Rebuilds AvailabilitySumm from scratch. Consecutive Availability rows with the same
        ' DBid, room type, available rooms and rooms sold are collapsed into one row with a start
        ' date and an end date.
        sb.AppendLine("CREATE PROCEDURE dbo.AvailSummary_sp")
        sb.AppendLine("AS")
        sb.AppendLine(" SELECT DBid,RoomType, AvailDate,AvailableRooms,RoomsSold")
        ' The snapshot in #T fixes the column order DBid, RoomType, AvailDate, AvailableRooms,
        ' RoomsSold. The SELECT * cursor and both FETCH INTO lists depend on that order, so change
        ' them together.
        sb.AppendLine(" INTO #T")
        sb.AppendLine(" FROM Availability ")
        sb.AppendLine(" ORDER BY DBid,RoomType,AvailDate,AvailableRooms,RoomsSold")
        ' The summary table is emptied first, so rows from earlier runs do not remain alongside
        ' the new ones.
        sb.AppendLine(" DELETE FROM AvailabilitySumm")

        sb.AppendLine(" DECLARE")
        sb.AppendLine(" 	@DBid		int,")
        sb.AppendLine(" 	@RoomType	varchar(30),")
        sb.AppendLine(" 	@AvailDate	datetime,")
        sb.AppendLine(" 	@RatePlanCode varchar(30),")
        sb.AppendLine(" 	@AllInvCode varchar(30),")
        sb.AppendLine(" 	@AvailRooms int,")
        sb.AppendLine(" 	@RoomsSold	int, ")
        sb.AppendLine(" 	@pDBid		int,")
        sb.AppendLine(" 	@pRoomType	varchar(30),")
        sb.AppendLine(" 	@pStartDate	datetime,")
        sb.AppendLine(" 	@pEndDate	datetime,")
        sb.AppendLine(" 	@pAvailRooms int,")
        sb.AppendLine(" 	@pRoomsSold	int, ")
        sb.AppendLine(" 	@Flag		char(1)")
        ' Sorting by DBid, RoomType and AvailDate brings each room type's days together in date
        ' order, which the run building below relies on.
        sb.AppendLine(" DECLARE CT CURSOR FOR")
        sb.AppendLine(" 	SELECT * from #T ORDER BY DBid,RoomType,AvailDate,AvailableRooms,RoomsSold")
        sb.AppendLine(" OPEN CT;")
        ' @Flag stays Y until the first row is handled. RatePlanCode and AllInvCode are fixed
        ' strings written into every summary row this procedure inserts.
        sb.AppendLine(" 	SET @Flag=''Y''")
        sb.AppendLine(" 	SET @RatePlanCode=''RACK''")
        sb.AppendLine(" 	SET @AllInvCode=''true''")
        sb.AppendLine(" FETCH NEXT FROM CT INTO @DBid,@RoomType,@AvailDate,@AvailRooms,@RoomsSold")
        sb.AppendLine(" WHILE @@FETCH_STATUS = 0")
        sb.AppendLine("         BEGIN")
        ' The first fetched row opens a run whose start and end are both its own date.
        sb.AppendLine(" 	IF @Flag=''Y'' ")
        sb.AppendLine("         BEGIN")
        sb.AppendLine(" 		    SET @pStartDate=@AvailDate")
        sb.AppendLine(" 		    SET @pEndDate=@AvailDate")
        sb.AppendLine(" 		    SET @pDBid=@DBid")
        sb.AppendLine(" 		    SET @pRoomType=@RoomType")
        sb.AppendLine(" 		    SET @pAvailRooms=@AvailRooms")
        sb.AppendLine(" 		    SET @pRoomsSold=@RoomsSold")
        sb.AppendLine(" 	        SET @Flag=''N''	")
        sb.AppendLine("         END")
        sb.AppendLine("      ELSE")
        sb.AppendLine("        BEGIN")
        ' A row with the same key and counts as the open run extends the run to its date. Example:
        ' for one room type, days 1 and 2 have 5 available and 0 sold, and day 3 has 4 and 1. Day
        ' 2 extends the run, while day 3 differs.
        sb.AppendLine(" 		 IF @pDBid=@DBid AND @pRoomType=@RoomType AND @pAvailRooms=@AvailRooms AND @pRoomsSold=@RoomsSold ")
        sb.AppendLine("             BEGIN")
        sb.AppendLine(" 			 SET @pEndDate=@AvailDate")
        sb.AppendLine("             END")
        sb.AppendLine("          ELSE")
        sb.AppendLine("             BEGIN")
        ' When the key or the counts change, the open run is written and a new one starts at the
        ' current row. In the example, reading day 3 writes the run for days 1 to 2.
        sb.AppendLine(" 			    INSERT INTO AvailabilitySumm(DBid,RoomType,StartDate,EndDate,RatePlanCode,AllInvCode,AvailRooms,RoomsSold)")
        sb.AppendLine(" 				    VALUES(@pDBid,@pRoomType,@pStartDate,@pEndDate,@RatePlanCode,@AllInvCode,@pAvailRooms,@pRoomsSold)")
        sb.AppendLine(" 		        SET @pStartDate=@AvailDate")
        sb.AppendLine(" 		        SET @pEndDate=@AvailDate")
        sb.AppendLine(" 		        SET @pDBid=@DBid")
        sb.AppendLine(" 		        SET @pRoomType=@RoomType")
        sb.AppendLine(" 		        SET @pAvailRooms=@AvailRooms")
        sb.AppendLine(" 		        SET @pRoomsSold=@RoomsSold")
        sb.AppendLine("             END")
        sb.AppendLine("          END")
        sb.AppendLine(" 	  FETCH NEXT FROM CT INTO @DBid,@RoomType,@AvailDate,@AvailRooms,@RoomsSold")
        sb.AppendLine("END")
        ' The last run is still open when the fetch loop ends, so it is written here. @Flag stays
        ' Y when #T is empty, so nothing is inserted for an empty table.
        sb.AppendLine("IF @Flag=''N''")
        sb.AppendLine("   BEGIN")
        sb.AppendLine(" 	INSERT INTO AvailabilitySumm(DBid,RoomType,StartDate,EndDate,RatePlanCode,AllInvCode,AvailRooms,RoomsSold)")
        sb.AppendLine(" 				VALUES(@pDBid,@pRoomType,@pStartDate,@pEndDate,@RatePlanCode,@AllInvCode,@pAvailRooms,@pRoomsSold)")
        sb.AppendLine("   END")
        ' The cursor and the temporary table are released explicitly at the end.
        sb.AppendLine("CLOSE CT;")
        sb.AppendLine("DEALLOCATE CT;")
        sb.AppendLine("DROP TABLE #T;")
        ver.Rows.Add(New Object() {"AvailSummary_sp", "200803265", sb.ToString})

        sb.Length = 0
        ' Reads the AvailabilitySumm row whose Unqid matches.
        sb.AppendLine("CREATE PROCEDURE dbo.AvailabilitySummRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@Unqid	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		Unqid       		,")
        sb.AppendLine("		AllInvCode  		,")
        sb.AppendLine("		AvailRooms  		,")
        sb.AppendLine("		DBid        		,")
        sb.AppendLine("		EndDate     		,")
        sb.AppendLine("		RatePlanCode		,")
        sb.AppendLine("		RoomsSold   		,")
        sb.AppendLine("		RoomType    		,")
        sb.AppendLine("		StartDate   		")
        sb.AppendLine("	FROM 	AvailabilitySumm")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		Unqid	 = @Unqid")
        ver.Rows.Add(New Object() {"AvailabilitySummRetrieveByID_sp", "200807151", sb.ToString})



        sb.Length = 0
        ' Reads the OTAcode row whose UnqID matches.
        sb.AppendLine("CREATE PROCEDURE dbo.OTAcodeRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@UnqID	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID     		,")
        sb.AppendLine("		CodeName  		,")
        sb.AppendLine("		CodeType  		,")
        sb.AppendLine("		CodeValue 		,")
        sb.AppendLine("		Definition		")
        sb.AppendLine("	FROM 	OTAcode")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        ver.Rows.Add(New Object() {"OTAcodeRetrieveByID_sp", "200807221", sb.ToString})


        sb.Length = 0
        ' Looks up OTAcode entries by their type and value pair.
        sb.AppendLine("CREATE PROCEDURE dbo.OTAcodeRetrieveByKey_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@CodeType    varchar(50),	")
        sb.AppendLine("		@CodeValue   varchar(50)	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID     		,")
        sb.AppendLine("		CodeName  		,")
        sb.AppendLine("		CodeType  		,")
        sb.AppendLine("		CodeValue 		,")
        sb.AppendLine("		Definition		")
        sb.AppendLine("	FROM 	OTAcode")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		CodeType = @CodeType AND ")
        sb.AppendLine("		CodeValue = @CodeValue   ")
        ver.Rows.Add(New Object() {"OTAcodeRetrieveByKey_sp", "200807221", sb.ToString})


        sb.Length = 0
        ' Inserts, updates or deletes an OTAcode row according to @RowState; the insert returns
        ' the new UnqID via @@Identity.
        sb.AppendLine("CREATE PROCEDURE dbo.OTAcodeSave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@UnqID       int ,")
        sb.AppendLine("	@CodeName    varchar(200) ,")
        sb.AppendLine("	@CodeType    varchar(50) ,")
        sb.AppendLine("	@CodeValue   varchar(50) ,")
        sb.AppendLine("	@Definition  varchar(400) ,")
        sb.AppendLine("	@RowState    VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO OTAcode")
        sb.AppendLine("		(")
        sb.AppendLine("		CodeName   ,")
        sb.AppendLine("		CodeType   ,")
        sb.AppendLine("		CodeValue  ,")
        sb.AppendLine("		Definition")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@CodeName   ,")
        sb.AppendLine("		@CodeType   ,")
        sb.AppendLine("		@CodeValue  ,")
        sb.AppendLine("		@Definition")
        sb.AppendLine("		)")
        sb.AppendLine("	/* Return the inserted row identity */")
        sb.AppendLine("	SELECT	UnqID	 = @@Identity")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE OTAcode")
        sb.AppendLine("	SET")
        sb.AppendLine("		CodeName   = @CodeName   ,")
        sb.AppendLine("		CodeType   = @CodeType   ,")
        sb.AppendLine("		CodeValue  = @CodeValue  ,")
        sb.AppendLine("		Definition = @Definition")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM OTAcode")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ver.Rows.Add(New Object() {"OTAcodeSave_sp", "200807221", sb.ToString})

        sb.Length = 0
        ' Reads the Profile row whose UnqID matches, with all its contact, address and payment
        ' columns.
        sb.AppendLine("CREATE PROCEDURE dbo.ProfileRetrieveByID_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@UnqID	int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID          		,")
        sb.AppendLine("		AcctNo         		,")
        sb.AppendLine("		CCexpiry       		,")
        sb.AppendLine("		CCno           		,")
        sb.AppendLine("		Code           		,")
        sb.AppendLine("		ContactFN      		,")
        sb.AppendLine("		ContactSN      		,")
        sb.AppendLine("		Email          		,")
        sb.AppendLine("		Fax            		,")
        sb.AppendLine("		Name           		,")
        sb.AppendLine("		PayForm        		,")
        sb.AppendLine("		PhysicalAdd1   		,")
        sb.AppendLine("		PhysicalAdd2   		,")
        sb.AppendLine("		PhysicalCountry		,")
        sb.AppendLine("		PhysicalPC     		,")
        sb.AppendLine("		PhysicalProv   		,")
        sb.AppendLine("		PhysicalRegion 		,")
        sb.AppendLine("		PostalAdd1     		,")
        sb.AppendLine("		PostalAdd2     		,")
        sb.AppendLine("		PostalCity     		,")
        sb.AppendLine("		PostalPC       		,")
        sb.AppendLine("		Tel            		,")
        sb.AppendLine("		TravelSector   		,")
        sb.AppendLine("		Type           		,")
        sb.AppendLine("		VatNo          		,")
        sb.AppendLine("		Web            		")
        sb.AppendLine("	FROM 	Profile")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        ver.Rows.Add(New Object() {"ProfileRetrieveByID_sp", "200808151", sb.ToString})

        sb.Length = 0
        ' Looks up Profile rows by Type and Code.
        sb.AppendLine("CREATE PROCEDURE dbo.ProfileRetrieveByKey_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@Type   varchar(50),	")
        sb.AppendLine("	    @Code   varchar(50)	    ")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	SELECT ")
        sb.AppendLine("		UnqID          		,")
        sb.AppendLine("		AcctNo         		,")
        sb.AppendLine("		CCexpiry       		,")
        sb.AppendLine("		CCno           		,")
        sb.AppendLine("		Code           		,")
        sb.AppendLine("		ContactFN      		,")
        sb.AppendLine("		ContactSN      		,")
        sb.AppendLine("		Email          		,")
        sb.AppendLine("		Fax            		,")
        sb.AppendLine("		Name           		,")
        sb.AppendLine("		PayForm        		,")
        sb.AppendLine("		PhysicalAdd1   		,")
        sb.AppendLine("		PhysicalAdd2   		,")
        sb.AppendLine("		PhysicalCountry		,")
        sb.AppendLine("		PhysicalPC     		,")
        sb.AppendLine("		PhysicalProv   		,")
        sb.AppendLine("		PhysicalRegion 		,")
        sb.AppendLine("		PostalAdd1     		,")
        sb.AppendLine("		PostalAdd2     		,")
        sb.AppendLine("		PostalCity     		,")
        sb.AppendLine("		PostalPC       		,")
        sb.AppendLine("		Tel            		,")
        sb.AppendLine("		TravelSector   		,")
        sb.AppendLine("		Type           		,")
        sb.AppendLine("		VatNo          		,")
        sb.AppendLine("		Web            		")
        sb.AppendLine("	FROM 	Profile")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		Type	 = @Type AND ")
        sb.AppendLine("		Code	 = @Code  ")
        ver.Rows.Add(New Object() {"ProfileRetrieveByKey_sp", "200808151", sb.ToString})

        sb.Length = 0
        ' Inserts, updates or deletes a Profile row according to @RowState; each text parameter is
        ' varchar(50), and the insert returns the new UnqID.
        sb.AppendLine("CREATE PROCEDURE dbo.ProfileSave_sp")
        sb.AppendLine("	(")
        sb.AppendLine("	@UnqID            int ,")
        sb.AppendLine("	@AcctNo           varchar(50) ,")
        sb.AppendLine("	@CCexpiry         varchar(50) ,")
        sb.AppendLine("	@CCno             varchar(50) ,")
        sb.AppendLine("	@Code             varchar(50) ,")
        sb.AppendLine("	@ContactFN        varchar(50) ,")
        sb.AppendLine("	@ContactSN        varchar(50) ,")
        sb.AppendLine("	@Email            varchar(50) ,")
        sb.AppendLine("	@Fax              varchar(50) ,")
        sb.AppendLine("	@Name             varchar(50) ,")
        sb.AppendLine("	@PayForm          varchar(50) ,")
        sb.AppendLine("	@PhysicalAdd1     varchar(50) ,")
        sb.AppendLine("	@PhysicalAdd2     varchar(50) ,")
        sb.AppendLine("	@PhysicalCountry  varchar(50) ,")
        sb.AppendLine("	@PhysicalPC       varchar(50) ,")
        sb.AppendLine("	@PhysicalProv     varchar(50) ,")
        sb.AppendLine("	@PhysicalRegion   varchar(50) ,")
        sb.AppendLine("	@PostalAdd1       varchar(50) ,")
        sb.AppendLine("	@PostalAdd2       varchar(50) ,")
        sb.AppendLine("	@PostalCity       varchar(50) ,")
        sb.AppendLine("	@PostalPC         varchar(50) ,")
        sb.AppendLine("	@Tel              varchar(50) ,")
        sb.AppendLine("	@TravelSector     varchar(50) ,")
        sb.AppendLine("	@Type             varchar(50) ,")
        sb.AppendLine("	@VatNo            varchar(50) ,")
        sb.AppendLine("	@Web              varchar(50) ,")
        sb.AppendLine("	@RowState         VarChar(50)")
        sb.AppendLine("	)")
        sb.AppendLine("AS")
        sb.AppendLine("IF @RowState = ''Added''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	INSERT INTO Profile")
        sb.AppendLine("		(")
        sb.AppendLine("		AcctNo          ,")
        sb.AppendLine("		CCexpiry        ,")
        sb.AppendLine("		CCno            ,")
        sb.AppendLine("		Code            ,")
        sb.AppendLine("		ContactFN       ,")
        sb.AppendLine("		ContactSN       ,")
        sb.AppendLine("		Email           ,")
        sb.AppendLine("		Fax             ,")
        sb.AppendLine("		Name            ,")
        sb.AppendLine("		PayForm         ,")
        sb.AppendLine("		PhysicalAdd1    ,")
        sb.AppendLine("		PhysicalAdd2    ,")
        sb.AppendLine("		PhysicalCountry ,")
        sb.AppendLine("		PhysicalPC      ,")
        sb.AppendLine("		PhysicalProv    ,")
        sb.AppendLine("		PhysicalRegion  ,")
        sb.AppendLine("		PostalAdd1      ,")
        sb.AppendLine("		PostalAdd2      ,")
        sb.AppendLine("		PostalCity      ,")
        sb.AppendLine("		PostalPC        ,")
        sb.AppendLine("		Tel             ,")
        sb.AppendLine("		TravelSector    ,")
        sb.AppendLine("		Type            ,")
        sb.AppendLine("		VatNo           ,")
        sb.AppendLine("		Web            ")
        sb.AppendLine("		)")
        sb.AppendLine("		VALUES	(")
        sb.AppendLine("		@AcctNo          ,")
        sb.AppendLine("		@CCexpiry        ,")
        sb.AppendLine("		@CCno            ,")
        sb.AppendLine("		@Code            ,")
        sb.AppendLine("		@ContactFN       ,")
        sb.AppendLine("		@ContactSN       ,")
        sb.AppendLine("		@Email           ,")
        sb.AppendLine("		@Fax             ,")
        sb.AppendLine("		@Name            ,")
        sb.AppendLine("		@PayForm         ,")
        sb.AppendLine("		@PhysicalAdd1    ,")
        sb.AppendLine("		@PhysicalAdd2    ,")
        sb.AppendLine("		@PhysicalCountry ,")
        sb.AppendLine("		@PhysicalPC      ,")
        sb.AppendLine("		@PhysicalProv    ,")
        sb.AppendLine("		@PhysicalRegion  ,")
        sb.AppendLine("		@PostalAdd1      ,")
        sb.AppendLine("		@PostalAdd2      ,")
        sb.AppendLine("		@PostalCity      ,")
        sb.AppendLine("		@PostalPC        ,")
        sb.AppendLine("		@Tel             ,")
        sb.AppendLine("		@TravelSector    ,")
        sb.AppendLine("		@Type            ,")
        sb.AppendLine("		@VatNo           ,")
        sb.AppendLine("		@Web            ")
        sb.AppendLine("		)")
        sb.AppendLine("	/* Return the inserted row identity */")
        sb.AppendLine("	SELECT	UnqID	 = @@Identity")
        sb.AppendLine("END")
        sb.AppendLine(" ")
        sb.AppendLine("IF @RowState = ''Modified''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	UPDATE Profile")
        sb.AppendLine("	SET")
        sb.AppendLine("		AcctNo          = @AcctNo          ,")
        sb.AppendLine("		CCexpiry        = @CCexpiry        ,")
        sb.AppendLine("		CCno            = @CCno            ,")
        sb.AppendLine("		Code            = @Code            ,")
        sb.AppendLine("		ContactFN       = @ContactFN       ,")
        sb.AppendLine("		ContactSN       = @ContactSN       ,")
        sb.AppendLine("		Email           = @Email           ,")
        sb.AppendLine("		Fax             = @Fax             ,")
        sb.AppendLine("		Name            = @Name            ,")
        sb.AppendLine("		PayForm         = @PayForm         ,")
        sb.AppendLine("		PhysicalAdd1    = @PhysicalAdd1    ,")
        sb.AppendLine("		PhysicalAdd2    = @PhysicalAdd2    ,")
        sb.AppendLine("		PhysicalCountry = @PhysicalCountry ,")
        sb.AppendLine("		PhysicalPC      = @PhysicalPC      ,")
        sb.AppendLine("		PhysicalProv    = @PhysicalProv    ,")
        sb.AppendLine("		PhysicalRegion  = @PhysicalRegion  ,")
        sb.AppendLine("		PostalAdd1      = @PostalAdd1      ,")
        sb.AppendLine("		PostalAdd2      = @PostalAdd2      ,")
        sb.AppendLine("		PostalCity      = @PostalCity      ,")
        sb.AppendLine("		PostalPC        = @PostalPC        ,")
        sb.AppendLine("		Tel             = @Tel             ,")
        sb.AppendLine("		TravelSector    = @TravelSector    ,")
        sb.AppendLine("		Type            = @Type            ,")
        sb.AppendLine("		VatNo           = @VatNo           ,")
        sb.AppendLine("		Web             = @Web            ")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("IF @RowState = ''Deleted''")
        sb.AppendLine("	BEGIN")
        sb.AppendLine("	DELETE FROM Profile")
        sb.AppendLine("	WHERE")
        sb.AppendLine("		UnqID	 = @UnqID")
        sb.AppendLine("END")
        sb.AppendLine("")
        sb.AppendLine("RETURN")
        sb.AppendLine("")
        ver.Rows.Add(New Object() {"ProfileSave_sp", "200808151", sb.ToString})

        'Add the following:
        sb.Length = 0
        ' Trims the Log table in two passes: first by message type regardless of age, then by age
        ' in months for every row left.
        sb.AppendLine("CREATE PROCEDURE dbo.CleanLog_sp")
        sb.AppendLine("		(")
        sb.AppendLine("		@Months int	")
        sb.AppendLine("		)")
        sb.AppendLine("AS")
        sb.AppendLine("	DELETE FROM Log WHERE  ")
        ' Rows with any of the listed message types are deleted whatever their date. The final
        ' '''' is stored as '', an empty string, so rows with an empty MessType go too. Rows whose
        ' MessType is NULL do not match IN and are kept by this pass.
        sb.AppendLine("		MessType IN (''OTA_HotelGetMsgRS'',''OTA_HotelGetMsgRQ'',''In1_InvCountNotifRQ'',''In1_InvCountNotifRS'',''OTA_HotelInvCountNotifRQ'',''OTA_HotelInvCountNotifRS'','''')     		")
        sb.AppendLine("	DELETE FROM Log WHERE ")
        ' DATEDIFF counts month boundaries crossed, not elapsed time. With @Months 3, a row dated
        ' four calendar months before the current month gives 4 and is deleted, while one dated
        ' three calendar months back gives 3 and stays, whatever the day of the month.
        sb.AppendLine("		DATEDIFF(month,LogDate,GetDate()) > @Months ")
        ver.Rows.Add(New Object() {"CleanLog_sp", "200905021", sb.ToString})

        ' The table holds the procedures in the order they were added above, which is the order
        ' they are checked and recreated.
        Return ver
    End Function
End Class
