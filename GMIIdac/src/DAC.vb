''' <summary>
''' Data access for the business objects. A Module, so callers may write DAC.X, GMIIdac.DAC.X or
''' the bare member name. Stored procedures run as CommandType.StoredProcedure, other text as a
''' SQL batch.
''' </summary>
Public Module DAC

    ''' <summary>
    ''' The database a call goes to. The master kinds (GM2, SQL, GMIIA, SMAX, GMIIstatic, MSSQL,
    ''' GMIIMon) use the GM2master connection; UseDACglobal, like a call with no Dbtype, uses the
    ''' current hotel database.
    ''' </summary>
    Public Enum Dbtype
        GM2
        UseDACglobal
        SQL
        GMIIA
        SMAX
        GMIIstatic
        MSSQL
        GMIIMon
    End Enum

    Private Function ConnString(ByVal db As Dbtype) As String
        Select Case db
            Case Dbtype.GM2, Dbtype.SQL, Dbtype.GMIIA, Dbtype.SMAX, Dbtype.GMIIstatic, Dbtype.MSSQL, Dbtype.GMIIMon
                Return Sing.Instance.sConnG2M.ToString
            Case Else
                Return Sing.Instance.sConnGM2.ToString
        End Select
    End Function

    Public Function ExecuteDataTable(ByVal storedProcedureName As String, ByVal ParamArray arrParam() As SqlParameter _
                                            ) As DataTable

        Return ExecuteDataTable(Dbtype.UseDACglobal, storedProcedureName, arrParam)

    End Function

    Public Function ExecuteDataTable(ByVal storedProcedureName As String _
                                            ) As DataTable

        Return ExecuteDataTable(Dbtype.UseDACglobal, storedProcedureName, Nothing)

    End Function

    ''' <summary>
    ''' Errors reach the caller: a SqlException as it is, so the callers' SqlException branches
    ''' see it.
    ''' </summary>
    Public Function ExecuteDataTable(ByVal db As Dbtype, ByVal storedProcedureName As String, ByVal ParamArray arrParam() As SqlParameter _
                                            ) As DataTable

        Dim Dt As DataTable = Nothing

        Using conn As New SqlConnection(ConnString(db))
            conn.Open()

            Dim cmd As New SqlCommand()
            cmd.Connection = conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = storedProcedureName.ToString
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

            Finally
                cmd.Parameters.Clear()
                conn.Close()
            End Try

        End Using
        Return Dt

    End Function

    ''' <summary>
    ''' Nothing is sent as DBNull, so a field never set reaches the procedure as NULL. No
    ''' SqlDbType is set; the type is inferred from the value.
    ''' </summary>
    Public Function Parameter(ByVal parameterName As String, ByVal parameterValue As Object) As SqlParameter

        Dim prmParam As New SqlParameter()

        prmParam.ParameterName = parameterName

        If parameterValue Is Nothing Then parameterValue = DBNull.Value
        prmParam.Value = parameterValue

        Return prmParam

    End Function

    Public Function ExecuteReader(ByVal storedProcedureName As String, ByVal ParamArray arrParam() As SqlParameter) As SqlDataReader

        Return ExecuteReader(Dbtype.UseDACglobal, storedProcedureName, arrParam)

    End Function

    ''' <summary>
    ''' The reader is returned open; closing it closes its connection.
    ''' </summary>
    Public Function ExecuteReader(ByVal db As Dbtype, ByVal storedProcedureName As String, ByVal ParamArray arrParam() As SqlParameter) As SqlDataReader

        Dim sqlConnection As New SqlConnection(ConnString(db))
        Try
            sqlConnection.Open()

            Dim sqlCommand As New SqlCommand
            sqlCommand.Connection = sqlConnection
            sqlCommand.CommandType = CommandType.StoredProcedure
            sqlCommand.CommandText = storedProcedureName.ToString
            sqlCommand.CommandTimeout = 99999

            If Not arrParam Is Nothing Then
                For Each param As SqlParameter In arrParam
                    sqlCommand.Parameters.Add(param)
                Next
            End If

            Return sqlCommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            sqlConnection.Close()
            Throw
        End Try

    End Function

#Region "Execute Query DAL"

    Public Function ExecuteQuery(ByVal inputQuery As String) As DataTable

        Return ExecuteQuery(Dbtype.UseDACglobal, inputQuery)

    End Function

    ''' <summary>
    ''' The first argument may be left out (ExecuteQuery(, sql)); it then means GM2, the master
    ''' database (the callers that leave it out read mstoptions).
    ''' </summary>
    Public Function ExecuteQuery(Optional ByVal db As Dbtype = Dbtype.GM2, Optional ByVal inputQuery As String = "") As DataTable

        Dim result As DataTable

        Using sqlConnection As New SqlConnection(ConnString(db))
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

            Finally
                sqlConnection.Close()

            End Try

        End Using

        Return result

    End Function
#End Region

    Public Function ExecuteNonquery(ByVal inputQuery As String) As Int32

        Return ExecuteNonquery(Dbtype.UseDACglobal, inputQuery)

    End Function

    Public Function ExecuteNonquery(Optional ByVal db As Dbtype = Dbtype.GM2, Optional ByVal inputQuery As String = "") As Int32

        Dim result As Int32 = 0

        Using sqlConnection As New SqlConnection(ConnString(db))
            sqlConnection.Open()

            Dim sqlCommand As New SqlCommand
            sqlCommand.Connection = sqlConnection
            sqlCommand.CommandType = CommandType.Text
            sqlCommand.CommandText = inputQuery
            sqlCommand.CommandTimeout = 99999
            Try

                result = sqlCommand.ExecuteNonQuery()

            Catch ex As SqlClient.SqlException
                Throw New Exception("SQLerr :'" & inputQuery & "' " + ex.Message.ToString())

            Finally
                sqlConnection.Close()

            End Try

        End Using

        Return result

    End Function

    Public Function ExecuteScaler(ByVal inputQuery As String) As String

        Return ExecuteScaler(Dbtype.UseDACglobal, inputQuery)

    End Function

    ''' <summary>
    ''' No row, or a NULL first column, gives an empty string.
    ''' </summary>
    Public Function ExecuteScaler(Optional ByVal db As Dbtype = Dbtype.GM2, Optional ByVal inputQuery As String = "") As String

        Dim result As String = String.Empty

        Using sqlConnection As New SqlConnection(ConnString(db))
            sqlConnection.Open()

            Dim sqlCommand As New SqlCommand
            sqlCommand.Connection = sqlConnection
            sqlCommand.CommandType = CommandType.Text
            sqlCommand.CommandText = inputQuery
            sqlCommand.CommandTimeout = 99999
            Try

                result = Convert.ToString(sqlCommand.ExecuteScalar)

            Catch ex As SqlClient.SqlException
                Throw New Exception("SQLerr :'" & inputQuery & "' " + ex.Message.ToString())

            Finally
                sqlConnection.Close()

            End Try

        End Using

        Return result

    End Function

End Module
