' Brings stored procedures up to date from name, version and body rows returned by FillTable. For
' each row it reads the live procedure text, parses a version-and-name header from its start, and
' rebuilds the procedure when it is missing, has no readable header, is older or carries another
' name. A rebuilt procedure gets the same header ahead of its body, so the next run can read its
' version back. Rebuilt names and failures build up in ProcsDone and Errors, which are never
' cleared between calls.
Imports GMIIdac

Partial Public Class SPverCheck
    Private sb As New Text.StringBuilder
    Private _Errors As String = String.Empty
    Public ReadOnly Property Errors() As String
        Get
            Return _Errors
        End Get
    End Property
    Private _ProcsDone As String = String.Empty
    Public ReadOnly Property ProcsDone() As String
        Get
            Return _ProcsDone
        End Get
    End Property
    Public Function CheckStoredProcs() As Boolean
        Dim dTable As DataTable
        Dim dt As DataTable = FillTable()
        Dim update As Boolean = False

        Dim sbFind As New Text.StringBuilder()

        Dim spName As String = String.Empty
        Dim spVersion As String = String.Empty
        Dim spDef As String = String.Empty
        Dim FindProc As String = ("SELECT ROUTINE_DEFINITION FROM INFORMATION_SCHEMA.ROUTINES WHERE ROUTINE_NAME ='")
        For Each row As DataRow In dt.Rows
            update = False
            sbFind.Length = 0
            sbFind.Append(FindProc.ToString)
            ' Single quotes are doubled so the name stays inside the SQL string literal.
            sbFind.Append(row("Name").ToString.Replace("'", "''"))
            sbFind.Append("'")
            spVersion = row("Version").ToString
            spName = row("Name").ToString
            spDef = row("Proc").ToString
            dTable = GMIIdac.DAC.ExecuteQuery(sbFind.ToString)
            If dTable Is Nothing OrElse dTable.Rows.Count < 1 Then
                update = True
            Else

                ' Only the header at the start of the definition is parsed, so the first 100
                ' characters are enough.
                Dim _split As String = Left(dTable.Rows(0)(0).ToString, 100)
                Dim sep As String = ("*")

                Dim _array() As String = Split(_split, sep)


                If UBound(_array) < 6 Then
                    update = True
                End If
                If Not update Then
                    ' Versions compare as numbers, not as text.
                    Dim section As String = _array(2).ToString()
                    ' Val reads the leading number, so a stored Version=2 against a list version
                    ' of 3 gives 2 < 3 and a rebuild.
                    section = section.Replace("Version=", "")
                    section = section.Replace(",", "")
                    section = section.Replace(" ", "")
                    ' version check
                    If Val(section.ToString) < Val(spVersion.ToString) Then update = True
                End If
                If Not update Then
                    Dim section As String = _array(4).ToString()
                    section = section.Replace("Name=", "")
                    section = section.Replace(" ", "")
                    section = section.Replace(",", "")
                    section = section.Replace("*", "")
                    'name check
                    If section.ToString <> spName.ToString Then update = True
                End If
            End If
            If update Then
                sbFind.Length = 0
                sbFind.AppendLine("/********* Stored procedure [" & spName.ToString & " created " & Now.ToString & " *****/")
                ' The script drops any existing procedure, then creates it through sp_executesql
                ' with the header written ahead of the body.
                sbFind.AppendLine("IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & spName.ToString.Replace("'", "''") & "]') AND type in (N'P',N'PC'))")
                sbFind.AppendLine("DROP PROCEDURE [dbo].[" & spName.ToString & "];")
                sbFind.AppendLine("SET ANSI_NULLS ON;")
                sbFind.AppendLine("SET QUOTED_IDENTIFIER ON;")
                sbFind.AppendLine("IF NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[" & spName.Replace("'", "''") & "]') AND type in (N'P',N'PC'))")
                sbFind.AppendLine("BEGIN")
                sbFind.Append("EXEC dbo.sp_executesql @statement = N'")
                sbFind.AppendLine("/**Version=" & spVersion.ToString & "**Name=" & spName.ToString & "**/")
                sbFind.AppendLine(spDef.ToString() & "'")
                sbFind.AppendLine("END")
                Try
                    GMIIdac.DAC.ExecuteQuery(sbFind.ToString)
                    _ProcsDone = _ProcsDone.ToString & spName.ToString & ControlChars.CrLf
                Catch ex As Exception
                    _Errors = _Errors.ToString & "Error in " & spName.ToString & ". Error=" & ex.ToString & ControlChars.CrLf
                End Try
            End If

        Next
        ' Returns True only if no rebuild has failed in this call or any earlier call on this
        ' instance.
        Return _Errors = String.Empty
    End Function
End Class
