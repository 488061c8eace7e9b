' Runs SQL Server stored procedures and text queries against the connection string held by
' Sing.Instance.sConn, and returns the results as a DataTable, a row count, a string or a reader.
' Each query-running method opens its own connection inside a Using block, builds a SqlCommand,
' runs it and closes the connection before returning, so no connection outlives a call. Parameter
' builds the SqlParameter objects passed to the two parameterised methods. Those two return
' Nothing on any failure. The text-query methods instead throw: ExecuteNonquery rethrows the
' original exception, and the others wrap it in a new Exception whose message starts with SQLerr
' or GENerr.
Imports System.TimeSpan
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common

Public Class DAC

    ''' <summary>
    ''' Runs a stored procedure and fills a new DataTable with its result. A SqlException is
    ''' rewrapped with the procedure name, but that wrapper is thrown inside the outer Try and
    ''' caught there. So callers get Nothing for any failure, including a failed Open: Nothing means
    ''' an error, while an empty table means no rows.
    ''' </summary>
    Public Shared Function ExecuteDataTable(ByVal storedProcedureName As String, ByVal ParamArray arrParam() As SqlParameter _
                                            ) As DataTable


        Dim Dt As DataTable = Nothing

        Try
            Using conn As New SqlConnection(Sing.Instance.sConn.ToString)
                conn.Open()

                Dim cmd As New SqlCommand()
                cmd.Connection = conn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = storedProcedureName.ToString
                ' The timeout is in seconds and far exceeds the 30-second default, so long-running
                ' procedures are not cut off.
                cmd.CommandTimeout = 999999

                'add parameters to command
                If Not arrParam Is Nothing Then
                    ' arrParam is Nothing only when Nothing is passed explicitly, as the
                    ' one-argument overload does. A call with no parameters gives a zero-length
                    ' array, and the loop is skipped. A SqlParameter already attached to another
                    ' command throws on Add, which the outer Catch turns into a Nothing result.
                    For Each param As SqlParameter In arrParam
                        cmd.Parameters.Add(param)
                    Next
                End If

                Try

                    Dim ds As New SqlDataAdapter(cmd)
                    Dt = New DataTable()
                    ' Fill leaves an already open connection open, so the Finally closes it before
                    ' Using disposes it.
                    ds.Fill(Dt)

                Catch ex As SqlClient.SqlException
                    Throw New Exception("SQLerr :'" & storedProcedureName.ToString & "' " + ex.Message.ToString())
                Catch ex As Exception
                    Dt = Nothing
                Finally

                    conn.Close()
                End Try

            End Using
        Catch eX As Exception
            Dt = Nothing


        End Try
        Return Dt

    End Function


    Public Shared Function ExecuteDataTableSP(ByVal storedProcedureSQL As String, ByVal ParamArray arrParam() As SqlParameter _
                                            ) As DataTable


        Dim Dt As DataTable = Nothing

        Try
            Using conn As New SqlConnection(Sing.Instance.sConn.ToString)
                conn.Open()

                Dim cmd As New SqlCommand()
                cmd.Connection = conn
                cmd.CommandType = CommandType.Text
                cmd.CommandText = storedProcedureSQL.ToString
                cmd.CommandTimeout = 999999

                'add parameters to command
                If Not arrParam Is Nothing Then
                    For Each param As SqlParameter In arrParam
                        cmd.Parameters.Add(param)
                    Next
                End If

                Try

                    Dim ds As New SqlDataAdapter(cmd)
                    Dt = New DataTable()
                    ds.Fill(Dt)

                Catch ex As SqlClient.SqlException
                    Throw New Exception("SQLerr :'" & storedProcedureSQL.ToString & "' " + ex.Message.ToString())
                Catch ex As Exception
                    Dt = Nothing
                Finally

                    conn.Close()
                End Try

            End Using
        Catch eX As Exception
            Dt = Nothing


        End Try
        Return Dt

    End Function


    Public Shared Function ExecuteDataTable(ByVal storedProcedureName As String _
                                            ) As DataTable


        ' Passing Nothing explicitly to a ParamArray sets arrParam itself to Nothing, which the
        ' null check in the main overload handles.
        Return ExecuteDataTable(storedProcedureName, Nothing)

    End Function

    ''' <summary>
    ''' Builds an untyped parameter whose SQL type is inferred from the value's .NET type. To send
    ''' SQL NULL, pass DBNull.Value, because a Value of Nothing makes the parameter count as not
    ''' supplied.
    ''' </summary>
    Public Shared Function Parameter(ByVal parameterName As String, ByVal parameterValue As Object) As SqlParameter

        Dim prmParam As New SqlParameter()

        prmParam.ParameterName = parameterName

        prmParam.Value = parameterValue

        Return prmParam

    End Function

#Region "Execute Query DAL"

    ''' <summary>
    ''' Runs unparameterised SQL text and returns its rows. Unlike ExecuteDataTable, failures
    ''' propagate to the caller, with SQL errors wrapped to include the query text. Open sits
    ''' outside the Try, so a connection failure throws the original exception.
    ''' </summary>
    Public Shared Function ExecuteQuery(ByVal inputQuery As String) As DataTable

        Dim sConnection As String = Sing.Instance.sConn.ToString
        Dim result As DataTable

        Using sqlConnection As New SqlConnection(sConnection)
            sqlConnection.Open()

            Dim sqlCommand As New SqlCommand
            sqlCommand.Connection = sqlConnection
            sqlCommand.CommandType = CommandType.Text
            sqlCommand.CommandText = inputQuery
            sqlCommand.CommandTimeout = 99999
            Try

                Dim sqlAdapter As New SqlDataAdapter(sqlCommand)
                result = New DataTable()
                sqlAdapter.Fill(result)

            Catch ex As SqlClient.SqlException
                Throw New Exception("SQLerr :'" & inputQuery & "' " + ex.Message.ToString())

            Catch ex As Exception
                Throw New Exception("GENerr :'" & ex.Message + "' " + ex.Message.ToString)

            Finally
                sqlConnection.Close()

            End Try

        End Using

        Return result

    End Function
#End Region

    ''' <summary>
    ''' Returns the rows-affected count, e.g. 3 after an UPDATE touching three rows, or -1 for
    ''' statements such as DDL. The bare Throw keeps the original exception and its stack trace.
    ''' </summary>
    Public Shared Function ExecuteNonquery(ByVal inputQuery As String) As Int32

        Dim sConnection As String = Sing.Instance.sConn.ToString

        Dim result As Int32

        result = 0


        Using sqlConnection As New SqlConnection(sConnection)
            sqlConnection.Open()

            Dim sqlCommand As New SqlCommand
            sqlCommand.Connection = sqlConnection
            sqlCommand.CommandType = CommandType.Text
            sqlCommand.CommandText = inputQuery
            sqlCommand.CommandTimeout = 99999
            Try

                result = sqlCommand.ExecuteNonQuery()

            Catch ex As Exception
                Throw

            Finally
                sqlConnection.Close()

            End Try

        End Using

        Return result

    End Function


    ''' <summary>
    ''' The rows are first loaded into an in-memory DataTable, and CreateDataReader reads from that
    ''' table. The returned reader therefore still works after the connection is closed here, and as
    ''' a DbDataReader it satisfies the IEnumerable return type.
    ''' </summary>
    Public Shared Function ExecuteReader(ByVal inputQuery As String) As IEnumerable


        Dim sConnection As String = Sing.Instance.sConn.ToString

        Dim result As DbDataReader

        result = Nothing


        Using sqlConnection As New SqlConnection(sConnection)
            sqlConnection.Open()

            Dim sqlCommand As New SqlCommand
            sqlCommand.Connection = sqlConnection
            sqlCommand.CommandType = CommandType.Text
            sqlCommand.CommandText = inputQuery
            sqlCommand.CommandTimeout = 99999

            Try

                Dim table As New DataTable()
                table.Load(sqlCommand.ExecuteReader)
                result = table.CreateDataReader()

            Catch ex As SqlClient.SqlException
                Throw New Exception("SQLerr :'" & inputQuery & "' " + ex.Message.ToString())

            Catch ex As Exception
                Throw New Exception("GENerr :'" & ex.Message + "' " + ex.Message.ToString)

            Finally
                sqlConnection.Close()

            End Try

        End Using

        Return result

    End Function


    ''' <summary>
    ''' Returns the first column of the first row as a string. If the query yields no rows,
    ''' ExecuteScalar returns Nothing, and calling ToString on it surfaces as a GENerr exception.
    ''' </summary>
    Public Shared Function ExecuteScaler(ByVal inputQuery As String) As String


        Dim sConnection As String = Sing.Instance.sConn.ToString

        Dim result As String

        result = String.Empty


        Using sqlConnection As New SqlConnection(sConnection)
            sqlConnection.Open()

            Dim sqlCommand As New SqlCommand
            sqlCommand.Connection = sqlConnection
            sqlCommand.CommandType = CommandType.Text
            sqlCommand.CommandText = inputQuery
            sqlCommand.CommandTimeout = 99999
            Try

                result = sqlCommand.ExecuteScalar.ToString()

            Catch ex As SqlClient.SqlException
                Throw New Exception("SQLerr :'" & inputQuery & "' " + ex.Message.ToString())

            Catch ex As Exception
                Throw New Exception("GENerr :'" & ex.Message + "' " + ex.Message.ToString)

            Finally
                sqlConnection.Close()

            End Try

        End Using

        Return result

    End Function

End Class
