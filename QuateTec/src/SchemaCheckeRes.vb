' Makes sure a database carries a schema version row in an erOptions table, creating that table
' with a starting version when it is missing, and then upgrades the schema step by step to the
' target version held in this class. CheckSchemaVersion drives the work: it checks that the table
' exists, creates it and seeds it through SQLexecute if needed, reads the stored version, and
' calls UpdateeResSchema when that version differs from the target. The fields DBversion,
' OrigVersion and sSql carry state between these methods.
Imports SelbeDex

Public Class SchemaCheckeRes


    ''' <summary>
    ''' Target version; any other stored version makes CheckSchemaVersion call UpdateeResSchema.
    ''' </summary>
    Private _ThisDBversion As String = "1.0.3"
    Private sSql As String = String.Empty
    Private DBversion As String = "1.0.0"

    ''' <summary>
    ''' Parts of DBversion split on dots, so "1.0.3" gives "1", "0" and "3".
    ''' </summary>
    Private DBverPart() As String

    ''' <summary>
    ''' Version as read before upgrading; UpdateeResSchema compares against it so it writes nothing
    ''' when no step ran.
    ''' </summary>
    Private OrigVersion As String = String.Empty

    Public Function CheckSchemaVersion() As Boolean
        Dim RetVal As Boolean = False
        Dim dt As DataTable = Nothing
        ' If the version row can't be read, DBversion stays empty; UpdateeResSchema then matches
        ' no step, finds it equal to OrigVersion and exits without changes.
        DBversion = ""

        Dim CreateSchema As Boolean = False
        ' Let's Check to see if the erOptions table exists
        sSql = "Select Table_Name from information_schema.tables where Table_Name='erOptions'"
        Try
            dt = DAC.ExecuteQuery(sSql)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                CreateSchema = False
            Else
                CreateSchema = True
            End If


        Catch ex As Exception
            ' A failed lookup is treated as a missing table; if the table does exist, the CREATE
            ' fails and the method returns False.
            CreateSchema = True
        End Try
        If CreateSchema = True Then
            ' create erOptions table and insert DBversion record
            sSql = "CREATE TABLE [dbo].[erOptions]("
            sSql += "[UnqID] [int] IDENTITY(1,1) NOT NULL,"

            sSql += "[ProcessName][varchar](50) NOT NULL,"

            sSql += "[AuxL1] [int] NULL DEFAULT 0,"
            sSql += "[AuxL2] [int] NULL DEFAULT 0,"
            sSql += "[AuxL3] [int] NULL DEFAULT 0,"
            sSql += "[AuxL4] [int] NULL DEFAULT 0,"
            sSql += "[AuxS1] [varchar](250) NULL DEFAULT '',"
            sSql += "[AuxS2] [varchar](250) NULL DEFAULT '',"
            sSql += "[AuxS3] [varchar](250) NULL DEFAULT '',"
            sSql += "[AuxS4] [varchar](250) NULL DEFAULT '',"
            sSql += "[AuxD1] [DateTime] NULL ,"
            sSql += "[AuxD2] [DateTime] NULL ,"
            sSql += "[AuxD3] [DateTime] NULL ,"
            sSql += "[AuxD4] [DateTime] NULL ,"

            sSql += "CONSTRAINT [PK_erOptions_1] PRIMARY KEY CLUSTERED "
            sSql += "(" & vbTab & "[UnqID] ASC "
            sSql += ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]) ON [PRIMARY]"
            If Not SQLexecute(sSql) Then Return False
            sSql = "Insert into erOptions(ProcessName,AuxL1,AuxS1,AuxD1,AuxD2,AuxD3,AuxD4) "
            ' Seeding 1.0.0 makes a new database pass through every upgrade step afterwards.
            sSql += "Values('DBversion',1,'1.0.0','2009-12-31','2009-12-31','2009-12-31','2009-12-31')"

            If Not SQLexecute(sSql) Then Return False
            DBversion = "1.0.0"
        End If

        sSql = "Select AuxS1 from erOptions where ProcessName='DBversion'"
        Try
            dt = DAC.ExecuteQuery(sSql)
        Catch ex As Exception
            dt = Nothing
        End Try
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                DBversion = .Item("AuxS1").ToString
            End With
        End If

        If DBversion <> _ThisDBversion Then
            OrigVersion = DBversion
            UpdateeResSchema()
        End If


        ' False only when the table or its version row could not be made above. Failed upgrade
        ' statements are not reported here.
        RetVal = True

        Return RetVal
    End Function

    ''' <summary>
    ''' Runs a non-query statement and turns any exception into a False result.
    ''' </summary>
    Private Function SQLexecute(ByVal sSql As String) As Boolean
        Dim oB As Boolean = False
        Try
            DAC.ExecuteNonquery(sSql)
            oB = True
        Catch ex As Exception

        End Try
        Return oB
    End Function


    ' execute tasks via a case select
    ' update the DBversion for each case
    Private Sub UpdateeResSchema()
        Dim dt As DataTable = Nothing
        Select Case DBversion

            Case "1.0.0"
                ' update the schema to 1.0.1
                DBversion = "1.0.1"
        End Select
        ' Separate If blocks rather than ElseIf let each step fall into the next, so 1.0.1 runs
        ' both ALTERs and ends at 1.0.3.
        If DBversion = "1.0.1" Then
            ' add changes to DB
            sSql = "Alter Table Config Alter column EnableComs char(1) "
            ' The result is ignored, so the step counts as done even when the ALTER fails.
            SQLexecute(sSql)
            DBversion = "1.0.2"
        End If
        If DBversion = "1.0.2" Then
            ' add changes to DB
            sSql = "Alter Table Config Add PayType varchar(20) "
            SQLexecute(sSql)
            DBversion = "1.0.3"
        End If

        DBverPart = DBversion.Split("."c)
        If OrigVersion = DBversion Then
            Exit Sub
        Else
            ' For 1.0.3 this writes AuxS1 '1.0.3', AuxS2 '1', AuxL1 0 and AuxL2 3.
            sSql = "Update erOptions set AuxS1='" & DBversion & "',Auxs2='" & DBverPart(0) & "',AuxL1=" & DBverPart(1) & _
                    ",AuxL2=" & DBverPart(2) & " where ProcessName='DBVersion'"
            SQLexecute(sSql)
        End If

    End Sub

End Class
