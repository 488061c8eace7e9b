' Checks the schema version recorded in a SQL Server database and upgrades the schema one step at
' a time. CheckSchemaVersion first looks for the MstOptions table and, if it is missing, creates
' it with a seed row marked 1.0.0. It then reads the stored version from that row. If the stored
' version differs from the target, UpdateMasterschema walks it forward and writes the new version
' back. The fields DBversion, OrigVersion and sSql are shared between the two methods, so
' UpdateMasterschema relies on CheckSchemaVersion having set them first.
Imports Microsoft.VisualBasic
Imports GMIIdac
Public Class SchemaCheckG2M

    ''' <summary>
    ''' This is the target version. It must equal the version produced by the last step in
    ''' UpdateMasterschema; otherwise every call re-enters the upgrade without changing anything.
    ''' </summary>
    Private _ThisDBversion As String = "1.0.2"
    Private sSql As String = String.Empty
    Private DBversion As String = "1.0.0"
    Private DBverPart() As String
    Private OrigVersion As String = String.Empty

    Public Function CheckSchemaVersion() As Boolean
        Dim ReturnSta As Boolean = False
        Dim tmpTable As DataTable = Nothing
        ' Cleared so that a database without a readable DBversion row ends up with an empty value,
        ' which matches no upgrade step.
        DBversion = ""
        Dim NoMstoption As Boolean

        NoMstoption = False
        sSql = "Select Table_Name from information_schema.tables where Table_Name='MstOptions'"
        Try
            tmpTable = DAC.ExecuteQuery(DAC.Dbtype.MSSQL, sSql)
            If tmpTable IsNot Nothing AndAlso tmpTable.Rows.Count > 0 Then
                NoMstoption = False
            Else
                NoMstoption = True
            End If
        Catch ex As Exception
            ' Only the message is kept, and any failure of the existence check ends the whole
            ' method.
            Throw New Exception(ex.Message)
        End Try
        If NoMstoption = True Then
            sSql = "CREATE TABLE [dbo].[MstOptions]("
            sSql &= "[UnqID] [int] IDENTITY(1,1) NOT NULL,"
            sSql &= "[ProcessName][varchar](50) NOT NULL,"
            sSql &= "[AuxL1] [int] NULL DEFAULT 0,"
            sSql &= "[AuxL2] [int] NULL DEFAULT 0,"
            sSql &= "[AuxL3] [int] NULL DEFAULT 0,"
            sSql &= "[AuxL4] [int] NULL DEFAULT 0,"
            sSql &= "[AuxS1] [varchar](250) NULL DEFAULT '',"
            sSql &= "[AuxS2] [varchar](250) NULL DEFAULT '',"
            sSql &= "[AuxS3] [varchar](250) NULL DEFAULT '',"
            sSql &= "[AuxS4] [varchar](250) NULL DEFAULT '',"
            sSql &= "[AuxD1] [DateTime] NULL ,"
            sSql &= "[AuxD2] [DateTime] NULL ,"
            sSql &= "[AuxD3] [DateTime] NULL ,"
            sSql &= "[AuxD4] [DateTime] NULL ,"
            sSql &= "CONSTRAINT [PK_MstOptions_1] PRIMARY KEY CLUSTERED "
            sSql &= "(" & vbTab & "[UnqID] ASC "
            sSql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]) ON [PRIMARY]"
            SQLexecute(sSql)
            sSql = "Insert into MstOptions(ProcessName,AuxL1,AuxS1,AuxD1,AuxD2,AuxD3,AuxD4) "
            ' The seed row stores 1.0.0 in AuxS1, which the following query reads back as the
            ' starting version.
            sSql &= "Values('DBversion',1,'1.0.0','2009-12-31','2009-12-31','2009-12-31','2009-12-31')"
            SQLexecute(sSql)
            DBversion = "1.0.0"
        End If
        'Mstoptions Table exists
        sSql = "Select AuxS1 from MstOptions where ProcessName='DBversion'"
        ' A failed read leaves tmpTable as Nothing, so DBversion keeps whatever value it already
        ' had.
        Try
            tmpTable = DAC.ExecuteQuery(DAC.Dbtype.MSSQL, sSql)
        Catch ex As Exception
            tmpTable = Nothing
        End Try
        If tmpTable IsNot Nothing AndAlso tmpTable.Rows.Count > 0 Then
            Dim dr As DataRow = tmpTable.Rows(0)
            DBversion = dr("AuxS1").ToString()
            dr = Nothing
        End If
        If DBversion = _ThisDBversion Then
            'No Changes in schema: Not entering version check
        Else
            ' OrigVersion lets UpdateMasterschema write to the database only when a step actually
            ' advanced the version.
            OrigVersion = DBversion
            UpdateMasterschema()
        End If
        ReturnSta = True
        Return ReturnSta
    End Function
    ''' <summary>
    ''' Returns True only when the statement ran without an exception; any error is discarded, so
    ''' callers see only the Boolean.
    ''' </summary>
    Private Function SQLexecute(ByVal sSql As String) As Boolean
        Dim ReturnSta As Boolean = False
        Try
            DAC.ExecuteNonquery(DAC.Dbtype.MSSQL, sSql)
            ReturnSta = True
        Catch ex As Exception
        End Try
        Return ReturnSta
    End Function
    Private Sub UpdateMasterschema()
        Dim tmpTable As DataTable = Nothing

        'To update db schema from version "xxx" to "xxy"
        If DBversion = "1.0.0" Then
            DBversion = "1.0.1"
        End If

        'Add changes method below this line
        If DBversion = "1.0.1" Then
            sSql = "CREATE TABLE [dbo].[MstPOStrans]("
            sSql &= "[UnqID] [int] IDENTITY(1,1) NOT NULL,"
            sSql &= "[DBname] [varchar](50) NULL,"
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
            ' The version advances only if the CREATE succeeds. If it fails, 1.0.1 is written
            ' back, and the next call retries this step.
            If SQLexecute(sSql) Then
                DBversion = "1.0.2"
            End If
        End If

        'Updating is complete now
        DBverPart = DBversion.Split("."c)
        If OrigVersion <> DBversion Then
            ' For example, "1.0.2" splits into "1", "0" and "2", giving AuxS1='1.0.2', AuxS2='1',
            ' AuxL1=0 and AuxL2=2. The version must therefore have three parts, with numeric
            ' second and third parts.
            sSql = "Update MstOptions set AuxS1='" & DBversion & "',Auxs2='" & DBverPart(0) & "',AuxL1=" & DBverPart(1) & ",AuxL2=" & DBverPart(2) & " where ProcessName='DBVersion'"
            SQLexecute(sSql)
        End If
    End Sub

End Class
