Imports GMIIdac

''' <summary>
''' Checks the two schema versions stored in the Options table and brings each one up to the version
''' this program expects by running SQL Server statements in sequence. CheckSchemaVersion reads the
''' 'DBversion' row first and, if it differs from the target, calls UpdateGMschema; it then reads
''' 'DB2version' and calls UpdateGM2schema in the same way. Each update method runs a chain of If
''' blocks: every block applies one step's changes and moves the in-memory version forward, so later
''' blocks run in the same call. SQLexecute runs each statement and logs failures without stopping
''' the chain. At the end each method writes the reached version back to Options, but only if it
''' changed.
''' </summary>
Public Class SchemaCheck
    ' This is a hmotel module, not an application module 
    ReadOnly _ThisDBversion As String = "3.4.194" ' Version of database this program will work with
    ''' <summary>
    ''' Target second schema version; UpdateGM2schema's last step sets DB2version to this value.
    ''' </summary>
    ReadOnly _ThisDB2version As String = "1.0.4" ' Version of database this program will work with ( also GM2 )
 
    ''' <summary>
    ''' Shared statement buffer reused by every step, so the failure logs in the Catch blocks report
    ''' whichever statement was assigned last.
    ''' </summary>
    Private sSql As String = String.Empty

    ''' <summary>
    ''' Version read from Options and then advanced step by step inside UpdateGMschema.
    ''' </summary>
    Private DBversion As String = String.Empty
    ''' <summary>
    ''' Parts of DBversion split on dots, used to fill the separate AuxS2, AuxL1 and AuxL2 columns.
    ''' </summary>
    Private DBverPart As String()
    ''' <summary>
    ''' Version as read before any upgrade; compared with DBversion at the end of UpdateGMschema to
    ''' decide whether to write Options.
    ''' </summary>
    Private OrigVersion As String = String.Empty
    ''' <summary>
    ''' Starts at "1.0.0", and CheckSchemaVersion does not reset it, so on a first call with no
    ''' 'DB2version' row it stays "1.0.0", which makes UpdateGM2schema insert the row rather than
    ''' update it.
    ''' </summary>
    Private DB2version As String = "1.0.0"
    Private DB2verPart As String()
    ''' <summary>
    ''' Second-schema version as read; "1.0.0" here selects the Insert branch at the end of
    ''' UpdateGM2schema.
    ''' </summary>
    Private Orig2Version As String = String.Empty

    ''' <summary>
    ''' Returns False when the main version cannot be read or is below 3.4.188, or when reading the
    ''' second version throws; otherwise True, even if individual upgrade statements failed, since
    ''' SQLexecute only logs those.
    ''' </summary>
    Public Function CheckSchemaVersion() As Boolean

        Dim bSchemaOK As Boolean = False
        Dim dt As DataTable = Nothing

        ' Find out if we must upgrade data base schema
        DBversion = ""
        ' Only the first returned row is used; a missing row leaves DBversion empty.
        sSql = "Select AuxS1 from Options where ProcessName='DBversion'"
        Try
            dt = DAC.ExecuteQuery(sSql)

        Catch ex As Exception
            ' The exception is wrapped as a non-fatal unhandled-exception event for the shared
            ' error handler; if that call returns, dt is still Nothing, DBversion stays empty, and
            ' the TryParse check below stops the method.
            Dim args2 As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs = New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args2, "Reading Database Version ")
        End Try

        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                Dim row = dt.Rows(0)
                DBversion = row("AuxS1").ToString()
            End If
        End If
        ' Empty Then branch: a matching version skips the upgrade; any other value, newer ones
        ' included, goes to the Else.
        If DBversion = _ThisDBversion Then
        Else
            OrigVersion = DBversion
            Dim dbVer As Version = Nothing
            ' Version compares component by component, so "3.4.187" is below 3.4.188 and rejected,
            ' while "3.4.195" passes; UpdateGMschema then matches no step, leaves DBversion
            ' unchanged and writes nothing.
            If Not Version.TryParse(DBversion, dbVer) OrElse dbVer < New Version("3.4.188") Then
                ' Exits with bSchemaOK still False, so the second schema is not checked at all.
                ErrorHandler.WriteToEventLog("Cannot upgrade Database. It is too old, version=" & DBversion & vbNewLine & "Database: " & Sing.Instance.sConnGM2dbname.ToString())
                Exit Function
            End If

            ' Runs every step from the stored version up to 3.4.194.
            UpdateGMschema()

        End If

        ' ALSO check GM2 version!!
        bSchemaOK = True
        ' Find out if we must upgrade data base schema
        sSql = "Select AuxS1 from Options where ProcessName='DB2version'"
        ' Cleared so that, if the query throws, the previous DataTable is not read as the second
        ' version.
        dt = Nothing
        Try
            dt = DAC.ExecuteQuery(sSql)
        Catch ex As Exception
            ErrorHandler.WriteToEventLog("Reading Database Version failed: " & ex.ToString() & vbNewLine & "Database: " & Sing.Instance.sConnGM2dbname.ToString())
            ' Unlike the first read, a failure here returns False right away without upgrading the
            ' second schema.
            Return False
        End Try

        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                Dim row = dt.Rows(0)
                DB2version = row("AuxS1").ToString()

            End If
        End If
        ' When no 'DB2version' row exists, DB2version keeps its field value ("1.0.0" on a first
        ' call), so the upgrade runs from the start.
        If DB2version = _ThisDB2version Then
        Else
            Orig2Version = DB2version
            UpdateGM2schema()
        End If

        ' True here means only that both versions were read and the upgrade methods ran, not that
        ' each statement succeeded.
        Return bSchemaOK

    End Function

    ''' <summary>
    ''' Returns True only when the statement ran without an exception; every caller here ignores the
    ''' result, so a failed step is logged and the next statement still runs. The parameter hides
    ''' the class field of the same name.
    ''' </summary>
    Private Function SQLexecute(ByVal sSql As String) As Boolean
        Dim bOk = False
        Try
            DAC.ExecuteNonquery(sSql)
            bOk = True
        Catch ex As Exception
            ErrorHandler.WriteToEventLog("Schema Update SQL failed: " & ex.ToString() & vbNewLine & "SQL: " & sSql.ToString() & vbNewLine & "Database: " & Sing.Instance.sConnGM2dbname.ToString())
        End Try
        Return bOk
    End Function

    ''' <summary>
    ''' Each If block checks DBversion after the previous block may have advanced it; for example, a
    ''' stored 3.4.190 runs the 190, 191, 192 and 193 blocks in turn and ends at 3.4.194. Block
    ''' order must match version order for the chain to work.
    ''' </summary>
    Private Sub UpdateGMschema()

        ' Bring schema uptodate
        Dim dt As DataTable = Nothing
        Dim sKey As String
        ' Longer values are cut to 254 characters before the columns are altered to varchar(254),
        ' since SQL Server refuses an ALTER COLUMN that would truncate existing data.
        If DBversion = "3.4.188" Then
            ' Shorten certain fields
            sSql = "Update MoreGuest set CompanyName=left(CompanyName,254) where len(CompanyName)>254"
            SQLexecute(sSql)
            sSql = "Update MoreGuest set Email=left(Email,254) where len(Email)>254"
            SQLexecute(sSql)
            sSql = "Update Options set AuxS1=left(AuxS1,254) where len(AuxS1)>254"
            SQLexecute(sSql)
            sSql = "Update Options set AuxS2=left(AuxS2,254) where len(AuxS2)>254"
            SQLexecute(sSql)
            sSql = "Update OptionsLog set AuxS1new=left(AuxS1new,254) where len(AuxS1new)>254"
            SQLexecute(sSql)
            sSql = "Update OptionsLog set AuxS1old=left(AuxS1old,254) where len(AuxS1old)>254"
            SQLexecute(sSql)
            sSql = "Update OptionsLog set AuxS2new=left(AuxS2new,254) where len(AuxS2new)>254"
            SQLexecute(sSql)
            sSql = "Update OptionsLog set AuxS2old=left(AuxS2old,254) where len(AuxS2old)>254"
            SQLexecute(sSql)
            sSql = "Update UserSummary set PCid=left(PCid,254) where len(PCid)>254"
            SQLexecute(sSql)
            sSql = "Update EodLog set EODmsg=left(EODmsg,254) where len(EODmsg)>254"
            SQLexecute(sSql)
            sSql = "Update TransactionLog set LogText=left(LogText,254) where len(LogText)>254"
            SQLexecute(sSql)
            sSql = "Update Company set LogoFileName=left(LogoFileName,254) where len(LogoFileName)>254"
            SQLexecute(sSql)
            sSql = "Update Payment set Comment=left(Comment,254) where len(Comment)>254"
            SQLexecute(sSql)
            sSql = "Update Reservation set SpecialInstructions=left(SpecialInstructions,254) where len(SpecialInstructions)>254"
            SQLexecute(sSql)
            sSql = "Update GuestRoomOccupation set ConfTitle=left(ConfTitle,254) where len(ConfTitle)>254"
            SQLexecute(sSql)
            sSql = "Update Guest set AddInfo=left(AddInfo,254) where len(AddInfo)>254"
            SQLexecute(sSql)
            sSql = "Update ConfBook set Comment=left(Comment,254) where len(Comment)>254"
            SQLexecute(sSql)
            ' Do the schema changes
            ' need to know default constraint name for table GuestRoomOccupation field ConfTitle
            sSql = "create view v_DEFAULT_CONSTRAINT as " &
                   "select  db_name() as CONSTRAINT_CATALOG " &
                   " ,t_obj.name as TABLE_NAME " &
                   " ,user_name(c_obj.uid) as CONSTRAINT_SCHEMA " &
                   " ,c_obj.name as CONSTRAINT_NAME " &
                   " ,col.name as COLUMN_NAME " &
                   " ,col.colid as ORDINAL_POSITION " &
                   " ,com.text as DEFAULT_CLAUSE " &
                   " from   " &
                   " sysobjects  c_obj join   " &
                   " syscomments com on  c_obj.id = com.id  join   " &
                   " sysobjects  t_obj on c_obj.parent_obj = t_obj.id join sysconstraints con on c_obj.id  = con.constid  join   " &
                   " syscolumns  col on t_obj.id = col.id and con.colid = col.colid  Where c_obj.uid = user_id() and c_obj.xtype = 'D' "
            ' Creates a view over the system tables that lists default constraints with their
            ' table and column names. It is not dropped afterwards, so running this again fails to
            ' create it and the failure is logged.
            SQLexecute(sSql)
            sSql = "Select constraint_name from v_default_constraint where Table_name='GuestRoomOccupation' and column_name='ConfTitle'"
            Try
                ' The ConfTitle default constraint has a generated name, which is looked up here
                ' so it can be dropped before the column type changes at the ALTER COLUMN further
                ' down.
                dt = DAC.ExecuteQuery(sSql)
                sKey = String.Empty
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        Dim row = dt.Rows(0)
                        sKey = row("Constraint_name").ToString()

                    End If
                End If
                ' If no constraint row is found, sKey stays empty, the statement is incomplete,
                ' and SQLexecute logs its failure.
                sSql = "Alter table GuestRoomOccupation drop constraint " & sKey
                SQLexecute(sSql)
            Catch ex As Exception
                ErrorHandler.WriteToEventLog("Schema Update SQL failed: " & ex.ToString() & vbNewLine & "SQL: " & sSql.ToString() & vbNewLine & "Database: " & Sing.Instance.sConnGM2dbname.ToString())

            End Try

            ' Alters each column shortened above; TempPrint.Field2 is altered without a prior
            ' truncation step.
            sSql = "Alter table MoreGuest Alter column CompanyName varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table MoreGuest Alter column Email varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table Options Alter column AuxS1 varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table Options Alter column AuxS2 varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table OptionsLog Alter column AuxS1new varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table OptionsLog Alter column AuxS1old varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table OptionsLog Alter column AuxS2new varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table OptionsLog Alter column AuxS2old varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table UserSummary Alter column PCid varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table EodLog Alter column EODmsg varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table TransactionLog Alter column LogText varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table Company Alter column LogoFileName varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table TempPrint Alter column Field2 varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table Payment Alter column Comment varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table Reservation Alter column SpecialInstructions varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table GuestRoomOccupation Alter column ConfTitle varchar(254)"
            SQLexecute(sSql)
            ' Restores a default on ConfTitle under a fixed name, replacing the generated one
            ' dropped earlier.
            sSql = "Alter table GuestRoomOccupation add Constraint DF_ConfTitle default ' ' for conftitle"
            SQLexecute(sSql)
            sSql = "alter table Guest Alter column AddInfo varchar(254)"
            SQLexecute(sSql)
            sSql = "alter table ConfBook Alter column Comment varchar(254)"
            SQLexecute(sSql)
            DBversion = "3.4.189"

        End If

        If DBversion = "3.4.189" Then

            ' A default on a new nullable column fills only future inserts; existing rows get
            ' NULL, so the next update sets them to 'N'.
            sSql = "Alter table Accounts add Internal varchar(1) default 'N' "
            SQLexecute(sSql)
            sSql = "Update Accounts set Internal='N' where Internal is null"
            SQLexecute(sSql)
            DBversion = "3.4.190"

        End If

        If DBversion = "3.4.190" Then

            ' Replaces NULL memos with empty strings, then adds indexes on Addid to four tables.
            sSql = "Update Payment set Paymemo='' where paymemo is null"
            SQLexecute(sSql)
            sSql = "Create index GuestLedgerPosting_AddidIDX on GuestLedgerPosting (Addid)"
            SQLexecute(sSql)
            sSql = "Create index PayMent_AddidIDX on Payment (Addid)"
            SQLexecute(sSql)
            sSql = "Create index AccountInvoice_AddidIDX on AccountInvoice (Addid)"
            SQLexecute(sSql)
            sSql = "Create index GuestInvoice_AddidIDX on GuestInvoice (Addid)"
            SQLexecute(sSql)

            DBversion = "3.4.191"

        End If

        ' Set password Numbers
        If DBversion = "3.4.191" Then
            ' Adds the new columns before the queries below read UserNo.
            sSql = "Alter table Accounts add AltAccNo varchar(50) default '' "
            SQLexecute(sSql)
            sSql = "Alter table Users add AllowGhostUse varchar(1) default 'N' "
            SQLexecute(sSql)
            sSql = "Alter table Users add UserNo Int default 0"
            SQLexecute(sSql)
            Dim iCount As Integer = 0
            ' Any user with a non-zero UserNo means numbering was already done. If this query
            ' fails, iCount stays 0 and numbering runs anyway.
            sSql = "Select HotelUserName from users where userno <> 0 and userno is not null"
            Try
                dt = DAC.ExecuteQuery(sSql)
                iCount = dt.Rows.Count
            Catch ex As Exception
                ErrorHandler.WriteToEventLog("Schema Update SQL failed: " & ex.ToString() & vbNewLine & "SQL: " & sSql.ToString() & vbNewLine & "Database: " & Sing.Instance.sConnGM2dbname.ToString())

            End Try
            If iCount = 0 Then
                sSql = "Update Accounts set AltAccNo=''"
                SQLexecute(sSql)
                ' All users get AllowGhostUse 'Y' and UserNo 0 before being renumbered.
                sSql = "Update Users set AllowGhostUse='Y',UserNo=0"
                SQLexecute(sSql)
                Dim iNoonext As Integer = 0
                ' Numbers users 1, 2, 3... in HotelUserName order; for example "Ann" and "Bob" get
                ' 1 and 2. Single quotes in names are doubled so the literal stays valid.
                sSql = "Select HotelUserName from Users order by HotelUserName"
                Try
                    dt = DAC.ExecuteQuery(sSql)
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        For Each row As DataRow In dt.Rows

                            iNoonext += 1
                            sSql = "Update Users set UserNo=" & iNoonext & " where HotelUserName='" & row("HotelUserName").ToString().Replace("'", "''") & "' "
                            SQLexecute(sSql)
                        Next
                    End If
                Catch ex As Exception
                    ErrorHandler.WriteToEventLog("Schema Update SQL failed: " & ex.ToString() & vbNewLine & "SQL: " & sSql.ToString() & vbNewLine & "Database: " & Sing.Instance.sConnGM2dbname.ToString())

                End Try

            End If
            ' This block runs whether or not numbering happened above, and inserts one 'GIval'
            ' Options row for each user.
            iCount = 0
            sSql = "Select UserNo,UserPassword from Users "
            Dim sNewPw As String
            Dim sOldPw As String
            Try
                dt = DAC.ExecuteQuery(sSql)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    For Each row As DataRow In dt.Rows
                        sNewPw = ""
                        ' The stored password is reversed and each character becomes its
                        ' three-digit character code; for example "ab" reverses to "ba" and
                        ' encodes as "098097".
                        sOldPw = StrReverse(row("UserPassword").ToString())
                        For iCount = 1 To Len(sOldPw)
                            sNewPw = sNewPw & Format(Asc(Mid(sOldPw, iCount, 1)), "000")
                        Next
                        ' The encoded value goes in AuxS1, keyed by the user's UserNo in AuxL1.
                        sSql = "Insert into Options(ProcessName,AuxL1,AuxS1) Values('GIval'," & row("UserNo").ToString() & ",'" & sNewPw & "')"
                        SQLexecute(sSql)
                    Next
                End If
                ' Runs inside the same Try, so passwords are reset only if the select and loop
                ' finished without an exception.
                sSql = "update users set UserPassword='1234'"
                SQLexecute(sSql)
            Catch ex As Exception
                ErrorHandler.WriteToEventLog("Schema Update SQL failed: " & ex.ToString() & vbNewLine & "SQL: " & sSql.ToString() & vbNewLine & "Database: " & Sing.Instance.sConnGM2dbname.ToString())

            End Try

            DBversion = "3.4.192"

        End If

        If DBversion = "3.4.192" Then
            ' ResID6 is filled from the last six characters of ResNumber, converted to int by SQL
            ' Server; for example "A0123456" gives 123456. The index is created after the values
            ' are filled.
            sSql = "Alter table Reservation add ResID6 Int default 0 "
            SQLexecute(sSql)
            sSql = "Update Reservation set ResID6=right(ResNumber,6)"
            SQLexecute(sSql)
            sSql = "Create index Reservation_ResID6_IDX on reservation (ResID6)"
            SQLexecute(sSql)
            DBversion = "3.4.193"

        End If

        ' No schema change in this step; only the version number advances.
        If DBversion = "3.4.193" Then
            DBversion = "3.4.194"

        End If


        ' Store new version in options table
        Me.DBverPart = DBversion.Split("."c)
        ' Written only when at least one step ran. For "3.4.194", AuxS1 gets the full string,
        ' AuxS2 gets '3', AuxL1 gets 4 and AuxL2 gets 194. The index accesses assume three
        ' dot-separated parts.
        If OrigVersion <> DBversion Then
            sSql = "Update Options set AuxS1='" & DBversion & "',Auxs2='" & Me.DBverPart(0) & "',AuxL1=" & Me.DBverPart(1) & ",AuxL2=" & Me.DBverPart(2) & " where ProcessName='DBVersion'"

            SQLexecute(sSql)

        End If
    End Sub
    ''' <summary>
    ''' Same chained-step pattern as UpdateGMschema: 1.0.1 adds access-level tables, 1.0.2 adds a
    ''' POS transaction table, and 1.0.3 adds three telephone-call tables. Each CREATE TABLE runs
    ''' through SQLexecute, so an existing table is logged and skipped over.
    ''' </summary>
    Private Sub UpdateGM2schema()

        ' Bring schema uptodate
        Dim dt As DataTable = Nothing
        ' Moving from 1.0.0 to 1.0.1 changes no schema; it only lets the next block run.
        If DB2version = "1.0.0" Then
            DB2version = "1.0.1"
        End If

        If DB2version = "1.0.1" Then
            ' Primary key is the pair AccessID plus RestrictionType, so one access ID can hold one
            ' row per restriction type.
            sSql = "CREATE TABLE [dbo].[AccessLevelRestrictions]("
            sSql &= "[AccessID] [int] NOT NULL,"
            sSql &= "[RestrictionType] [varchar](3) NOT NULL,"
            sSql &= "[RestrictionValue] [char](1) NULL,"
            sSql &= "CONSTRAINT [PK_AccessLevelRestrictions_1] PRIMARY KEY CLUSTERED "
            sSql &= "(" & vbTab & "[AccessID] ASC, [RestrictionType] ASC"
            sSql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]) ON [PRIMARY]"

            SQLexecute(sSql)

            sSql = "CREATE TABLE [dbo].[AccessLevelRestrictionsType]("
            sSql &= "[RestrictionType] [varchar](3) NOT NULL,"
            sSql &= "[RestrictionDesc] [varchar](200) NOT NULL,"
            sSql &= "[RestrictionOptionKey] [varchar](50) NULL,"
            sSql &= "CONSTRAINT [PK_AccessLevelRestrictionsType] PRIMARY KEY CLUSTERED ([RestrictionType] Asc"
            sSql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]) ON [PRIMARY]"

            SQLexecute(sSql)

            ' UnqID is the identity primary key, while a separate unique constraint allows each
            ' AccessID only once.
            sSql = "CREATE TABLE [dbo].[GMIIAccessLevels]("
            sSql &= "[UnqID] [int] IDENTITY(1,1) NOT NULL,"
            sSql &= "[KeyName] [varchar](50) NOT NULL,"
            sSql &= "[LinkKey] [varchar](50) NOT NULL,"
            sSql &= "[MenuName] [varchar](50) NOT NULL,"
            sSql &= "[ReportName] [varchar](50) NULL,"
            sSql &= "[AccessLevel] [int] NOT NULL,"
            sSql &= "[AccessID] [int] NOT NULL,"
            sSql &= "CONSTRAINT [PK_GMIIAccessLevels] PRIMARY KEY CLUSTERED ([UnqID] ASC "
            sSql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY],"
            sSql &= " CONSTRAINT [IX_GMIIAccessLevels] UNIQUE NONCLUSTERED ([AccessID] ASC"
            sSql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]) ON [PRIMARY]"

            SQLexecute(sSql)

            DB2version = "1.0.2"
        End If

        If DB2version = "1.0.2" Then

            ' One table for POS transactions, with up to four sales amounts each paired with a
            ' department column.
            sSql = "CREATE TABLE [dbo].[POStrans]("
            sSql &= "[UnqID] [int] IDENTITY(1,1) NOT NULL,"
            sSql &= "[CreateDate] [datetime] NULL,"
            sSql &= "[POSid] [varchar](50) NULL,"
            sSql &= "[TransID] [varchar](50) NULL,"
            sSql &= "[Guid] [varchar](50) NULL,"
            sSql &= "[Tips] [money] NULL,"
            sSql &= "[DeptTips] [varchar](50) NULL,"
            sSql &= "[Sales1] [money] NULL,"
            sSql &= "[DeptS1] [varchar](50) NULL,"
            sSql &= "[Sales2] [money] NULL,"
            sSql &= "[DeptS2] [varchar](50) NULL,"
            sSql &= "[Sales3] [money] NULL,"
            sSql &= "[DeptS3] [varchar](50) NULL,"
            sSql &= "[Sales4] [money] NULL,"
            sSql &= "[DeptS4] [varchar](50) NULL,"
            sSql &= "[Room] [varchar](50) NULL,"
            sSql &= "[ResNumber] [varchar](10) NULL,"
            sSql &= "[GuestNo] [int] NULL,"
            sSql &= "[AccountNo] [varchar](50) NULL,"
            sSql &= "[RawMess] [varchar](200) NULL,"
            sSql &= "CONSTRAINT [PK_POStrans] PRIMARY KEY CLUSTERED ([UnqID] ASC "
            sSql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]) ON [PRIMARY]"

            SQLexecute(sSql)
            DB2version = "1.0.3"
        End If

        If DB2version = "1.0.3" Then


            ' TelBadRecords and TelCallData share the same call columns, and TelCallData adds a
            ' Done flag.
            sSql = "CREATE TABLE [dbo].[TelBadRecords]("
            sSql &= "[UnqID] [int] IDENTITY(1,1) NOT NULL,"
            sSql &= "[DateRecorded] [datetime] NOT NULL,"
            sSql &= "[TelExt] [varchar](50) NOT NULL,"
            sSql &= "[StartofCall] [datetime] NOT NULL,"
            sSql &= "[EndofCall] [datetime] NOT NULL,"
            sSql &= "[NoCalled] [varchar](50) NOT NULL,"
            sSql &= "[Charge] [money] NOT NULL,"
            sSql &= "[Cost] [money] NOT NULL,"
            sSql &= "[BadType] [int] NOT NULL,"
            sSql &= "[PinNo] [nchar](10) NULL,"
            sSql &= "CONSTRAINT [PK_TelBadRecords] PRIMARY KEY CLUSTERED ( [UnqID] Asc "
            sSql &= ") WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]) ON [PRIMARY]"

            SQLexecute(sSql)

            sSql = "CREATE TABLE [dbo].[TelCallData]("
            sSql &= "[UnqID] [int] IDENTITY(1,1) NOT NULL,"
            sSql &= "[DateRecorded] [datetime] NOT NULL,"
            sSql &= "[TelExt] [varchar](50) NOT NULL,"
            sSql &= "[StartofCall] [datetime] NOT NULL,"
            sSql &= "[EndofCall] [datetime] NOT NULL,"
            sSql &= "[NoCalled] [varchar](50) NOT NULL,"
            sSql &= "[Charge] [money] NOT NULL,"
            sSql &= "[Cost] [money] NOT NULL,"
            sSql &= "[BadType] [int] NOT NULL,"
            sSql &= "[PinNo] [nchar](10) NULL,"
            sSql &= "[Done] [char](1) NOT NULL,"
            sSql &= "CONSTRAINT [PK_TelCallData] PRIMARY KEY CLUSTERED ([UnqID] Asc"
            sSql &= ") WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]) ON [PRIMARY]"

            SQLexecute(sSql)

            sSql = "CREATE TABLE [dbo].[TelCallsProcessed]("
            sSql &= "[Unqid] [int] IDENTITY(1,1) NOT NULL,"
            sSql &= "[DateRecorded] [datetime] NOT NULL,"
            sSql &= "[TelExt] [varchar](50) NOT NULL,"
            sSql &= "[ExtType] [char](1) NOT NULL,"
            sSql &= "[Status] [char](1) NOT NULL,"
            sSql &= "[OwnerName] [varchar](50) NOT NULL,"
            sSql &= "[UnitsCharged] [money] NULL,"
            sSql &= "[ChargeOerUnit] [money] NOT NULL,"
            sSql &= "[CostPerUnit] [money] NOT NULL,"
            sSql &= "[ResNumber] [varchar](50) NOT NULL,"
            sSql &= "[GuestNo] [int] NOT NULL,"
            sSql &= "[Addid] [int] NOT NULL,"
            sSql &= "[CallDate] [datetime] NOT NULL,"
            sSql &= "[CallStart] [datetime] NOT NULL,"
            sSql &= "[CallEnd] [datetime] NOT NULL,"
            sSql &= "[CalledNumber] [varchar](50) NOT NULL,"
            sSql &= "[AmountVAT] [money] NOT NULL,"
            sSql &= "[AmountBilled] [money] NOT NULL,"
            sSql &= "[CompanyName] [varchar](254) NOT NULL,"
            sSql &= "[DeptName] [varchar](50) NOT NULL,"
            sSql &= "[Exchange] [varchar](50) NOT NULL,"
            sSql &= "[PinNo] [varchar](50) NOT NULL,"
            sSql &= "CONSTRAINT [PK_TelCallsProcessed] PRIMARY KEY CLUSTERED ( [Unqid] Asc "
            sSql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY] ) ON [PRIMARY]"
            SQLexecute(sSql)


            DB2version = "1.0.4"
        End If

        ' Split into three parts for the separate Options columns below, as in UpdateGMschema.
        Me.DB2verPart = DB2version.Split("."c)
        If Orig2Version <> DB2version Then
            ' Orig2Version "1.0.0" means no row was read, so a new 'DB2Version' row is inserted;
            ' the numeric parts are passed as quoted strings, which SQL Server converts for AuxL1
            ' and AuxL2.
            If Orig2Version = "1.0.0" Then
                sSql = "Insert Options(ProcessName,AuxS1,AuxS2,AuxL1,AuxL2) Values('DB2Version','" & DB2version & "','"
                sSql = sSql & DB2verPart(0) & "','" & DB2verPart(1) & "','" & DB2verPart(2) & "')"

            Else
                ' Otherwise the existing row is updated in place, with AuxL1 and AuxL2 written
                ' unquoted.
                sSql = "Update Options set AuxS1='" & DB2version & "',Auxs2='" &
                    Me.DB2verPart(0) & "',AuxL1=" & Me.DB2verPart(1) & ",AuxL2=" & Me.DB2verPart(2) & " where ProcessName='DB2Version'"

            End If

            SQLexecute(sSql)
        End If
    End Sub
End Class
