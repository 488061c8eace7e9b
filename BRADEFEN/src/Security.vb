Imports System.ComponentModel
Imports GMIIdac
Imports System.Data.SqlClient

Public Class security
    Inherits GMBObase
    Private Const CN_DBid As String = "DBid"
    Private Const CN_Active As String = "Active"
    Private Const CN_DBname As String = "DBname"
    Private Const CN_IPaddress As String = "IPaddress"
    Private Const CN_LongName As String = "LongName"
    Private Const CN_Password As String = "Password"
    Private Const CN_RunEOD As String = "RunEOD"
    Private Const CN_ShortName As String = "ShortName"
    Private Const CN_SQLserver As String = "SQLserver"
    Private Const CN_TimeToRun As String = "TimeToRun"
    Private DefaultEODtime As Date
    Private _DBid As Integer
    Private _Active As String
    Private _DBname As String
    Private _IPaddress As String
    Private _LongName As String
    Private _Password As String
    Private _RunEOD As String
    Private _ShortName As String
    Private _SQLserver As String
    Private _TimeToRun As Date
    Private _Exist As Boolean
    Private _Flag As Boolean
    Private _DefaultDB As Boolean
    Private _ListOrder As Integer
    Public Property DBid() As Integer
        Get
            Return _DBid
        End Get
        Set(ByVal Value As Integer)
            If _DBid <> Value Then
                Dim strProperty As String = CN_DBid
                DataStateChanged(EntityStateEnum.Modified)
                _DBid = Value
            End If
        End Set
    End Property
    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal Value As String)
            If _Active <> Value Then
                Dim strProperty As String = CN_Active
                DataStateChanged(EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property
    Public Property DBname() As String
        Get
            Return _DBname
        End Get
        Set(ByVal Value As String)
            If _DBname <> Value Then
                Dim strProperty As String = CN_DBname
                DataStateChanged(EntityStateEnum.Modified)
                _DBname = Value
            End If
        End Set
    End Property
    Public Property IPaddress() As String
        Get
            Return _IPaddress
        End Get
        Set(ByVal Value As String)
            If _IPaddress <> Value Then
                Dim strProperty As String = CN_IPaddress
                DataStateChanged(EntityStateEnum.Modified)
                _IPaddress = Value
            End If
        End Set
    End Property
    Public Property LongName() As String
        Get
            Return _LongName
        End Get
        Set(ByVal Value As String)
            If _LongName <> Value Then
                Dim strProperty As String = CN_LongName
                DataStateChanged(EntityStateEnum.Modified)
                _LongName = Value
            End If
        End Set
    End Property
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal Value As String)
            If _Password <> Value Then
                Dim strProperty As String = CN_Password
                DataStateChanged(EntityStateEnum.Modified)
                _Password = Value
            End If
        End Set
    End Property
    Public Property RunEOD() As String
        Get
            Return _RunEOD
        End Get
        Set(ByVal Value As String)
            If _RunEOD <> Value Then
                Dim strProperty As String = CN_RunEOD
                DataStateChanged(EntityStateEnum.Modified)
                _RunEOD = Value
            End If
        End Set
    End Property
    Public Property ShortName() As String
        Get
            Return _ShortName
        End Get
        Set(ByVal Value As String)
            If _ShortName <> Value Then
                Dim strProperty As String = CN_ShortName
                DataStateChanged(EntityStateEnum.Modified)
                _ShortName = Value
            End If
        End Set
    End Property
    Public Property SQLserver() As String
        Get
            Return _SQLserver
        End Get
        Set(ByVal Value As String)
            If _SQLserver <> Value Then
                Dim strProperty As String = CN_SQLserver
                DataStateChanged(EntityStateEnum.Modified)
                _SQLserver = Value
            End If
        End Set
    End Property
    Public Property TimeToRun() As Date
        Get
            Return _TimeToRun
        End Get
        Set(ByVal Value As Date)
            If _TimeToRun <> Value Then
                Dim strProperty As String = CN_TimeToRun
                DataStateChanged(EntityStateEnum.Modified)
                _TimeToRun = Value
            End If
        End Set
    End Property
    Public ReadOnly Property sTimeToRun() As String ' hhmm Value
        Get
            Dim _sTimeToRun As String = _TimeToRun.ToString("HHmm")
            Return _sTimeToRun
        End Get
    End Property
    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
    Public Property Flag() As Boolean
        Get
            Return _Flag
        End Get
        Set(ByVal Value As Boolean)
            _Flag = Value
        End Set
    End Property
    Public Property DefaultDB() As Boolean
        Get
            Return _DefaultDB
        End Get
        Set(ByVal Value As Boolean)
            _DefaultDB = Value
        End Set
    End Property
    Public ReadOnly Property ConnectionString() As String
        Get
            Dim SqlConnectionString As New SqlClient.SqlConnectionStringBuilder
            SqlConnectionString.DataSource = Me.SQLserver
            SqlConnectionString.IntegratedSecurity = False
            SqlConnectionString.InitialCatalog = Me.DBname
            SqlConnectionString.UserID = "sa"
            SqlConnectionString.Password = Me.Password
            SqlConnectionString.Pooling = True
            Return SqlConnectionString.ConnectionString
        End Get
    End Property
    Public Property ListOrder() As Integer
        Get
            Return _ListOrder
        End Get
        Set(ByVal Value As Integer)
            _ListOrder = Value
        End Set
    End Property
    Public Shared Function Create(ByVal DBid As Integer) As security
        Dim dtHold As DataTable = Nothing
        Dim _instance As security
        If DBid <> 0 Then
            Try
                dtHold = DAC.ExecuteDataTable(DAC.Dbtype.GMIIstatic, My.Resources.SP_SecurityRetrieveByID, DAC.Parameter(CN_DBid, DBid))
            Catch ex As Exception
                ErrorHandler.ProcessException(My.Application, _
                            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                            "Security_Create error: " & My.Resources.SP_SecurityRetrieveByID)
            End Try
            '-------------------------
        End If
        _instance = New security
        '-----------------------------
        If Not dtHold Is Nothing AndAlso dtHold.Rows.Count > 0 Then
            Try
                Dim dr As DataRow = dtHold.Rows(0)
                _instance.DBid = CInt(dr.Item(CN_DBid))
                _instance.Active = dr.Item(CN_Active).ToString
                _instance.DBname = dr.Item(CN_DBname).ToString
                _instance.IPaddress = dr.Item(CN_IPaddress).ToString
                _instance.LongName = dr.Item(CN_LongName).ToString
                _instance.Password = dr.Item(CN_Password).ToString
                _instance.RunEOD = dr.Item(CN_RunEOD).ToString
                _instance.ShortName = dr.Item(CN_ShortName).ToString
                _instance.SQLserver = dr.Item(CN_SQLserver).ToString
                If dr.Item(CN_TimeToRun) Is System.DBNull.Value Then
                Else
                    _instance.TimeToRun = CDate(dr.Item(CN_TimeToRun))
                End If
                _instance.DataStateChanged(EntityStateEnum.Unchanged)
                dr = Nothing
                _instance.Exist = True
            Catch ex As Exception
            End Try
        Else
            _instance.DBid() = 0
            _instance.Exist = False
            _instance.DataStateChanged(EntityStateEnum.Added)
        End If

        Return _instance
    End Function
    Public Function Save() As Boolean
        Dim returnvalue As Boolean = False
        Dim dtlist As DataTable
        Try
            dtlist = DAC.ExecuteDataTable(DAC.Dbtype.GMIIstatic, My.Resources.SP_SecuritySave, _
                    DAC.Parameter(CN_DBid, DBid), _
                    DAC.Parameter(CN_Active, Active), _
                    DAC.Parameter(CN_DBname, DBname), _
                    DAC.Parameter(CN_IPaddress, IPaddress), _
                    DAC.Parameter(CN_LongName, LongName), _
                    DAC.Parameter(CN_Password, Password), _
                    DAC.Parameter(CN_RunEOD, RunEOD), _
                    DAC.Parameter(CN_ShortName, ShortName), _
                    DAC.Parameter(CN_SQLserver, SQLserver), _
                    DAC.Parameter(CN_TimeToRun, TimeToRun), _
                    DAC.Parameter(CN_RowState, EntityState.ToString))
            If EntityState = EntityStateEnum.Added Then
                DBid = dtlist.Rows(0).Item(CN_DBid)
            End If
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            returnvalue = True
        Catch sqlEx As SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, _
                            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlEx), _
                            "Security_Create error: " & My.Resources.SP_SecuritySave)
            returnvalue = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                            "Security_Create error: " & My.Resources.SP_SecuritySave)
            returnvalue = False
        End Try
        Return returnvalue
    End Function
    Public Function Delete() As Boolean
        Dim returnValue As Boolean = False
        Try
            DataStateChanged(EntityStateEnum.Deleted)
            returnValue = Save()
        Catch ex As Exception
            returnValue = False
        End Try
        Return returnValue
    End Function
    Public Function DayPass(ByVal inPass As String) As Boolean
        Dim returnValue As Boolean = False
        Dim num1, num2, num3 As Integer
        num1 = Now.ToString("ddMMyyyy")
        num2 = Now.ToString("MMdd")
        num3 = num1 / num2
        If inPass = Right("231" & num3.ToString, 4) Then
            returnValue = True
        End If
        Return returnValue
    End Function
End Class
Public Class SecurityList
    Inherits BindingList(Of security)
    Private Sub New()
        ' require use of factory method 
    End Sub
    Public Shared Function Create() As SecurityList
        Dim _List As New SecurityList
        Dim result As String = String.Empty
        Dim dtlist As DataTable = Nothing
        result = "SELECT DBid from Security order by DBid"
        Try
            dtlist = DAC.ExecuteQuery(DAC.Dbtype.GMIIstatic, _
                    result)
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                            "SecurityList error: " & result.ToString)
        End Try
        '-------------------------
        If Not dtlist Is Nothing Then
            For Each dr As DataRow In dtlist.Rows
                _List.Add(security.Create(CInt(dr.Item("DBid"))))
            Next
        End If

        Dim SectionName As String
        Dim dbconnstr As System.Configuration.ConnectionStringSettings
        For I As Integer = 1 To 2000
            SectionName = "DBase" & I.ToString
            dbconnstr = DBconfig.Instance.GetConnString(SectionName)
            If dbconnstr Is Nothing Then
                Exit For
            End If
            Dim SqlConnectionConnstr As New SqlClient.SqlConnectionStringBuilder
            SqlConnectionConnstr.ConnectionString = dbconnstr.ConnectionString
            For Each _security As security In _List
                If SqlConnectionConnstr.InitialCatalog = _security.DBname And SqlConnectionConnstr.DataSource = _security.SQLserver Then
                    _security.Flag = True
                    If I = 1 Then
                        _security.DefaultDB = True
                        Exit For
                    End If
                    Exit For
                End If
            Next
        Next
        Return _List
    End Function
    Public Function isFound(ByVal name As String) As Boolean
        Dim returnvalue As Boolean = False
        For Each _security As security In Me
            If _security.DBname.ToUpper = name.ToUpper Then
                returnvalue = True
                Exit For
            End If
        Next
        Return returnvalue
    End Function
    Public Function GetListSelection(ByVal inListOrder As Integer) As security
        Dim _security As security = Nothing
        For Each s As security In Me
            If s.ListOrder = inListOrder Then
                _security = s
                Exit For
            End If
        Next
        Return _security
    End Function
    Public Sub GetCompanyNames()
        Dim dtlist As DataTable
        Dim selectstmt As String
        For Each s As security In Me
            If s.ShortName = "" Then
                Dim SqlConnectionString As New SqlClient.SqlConnectionStringBuilder
                SqlConnectionString.DataSource = s.SQLserver
                SqlConnectionString.IntegratedSecurity = False
                SqlConnectionString.InitialCatalog = s.DBname
                SqlConnectionString.UserID = "sa"
                SqlConnectionString.Password = s.Password
                SqlConnectionString.Pooling = True
                _Settings.DBconnGM2(SqlConnectionString.ConnectionString)
                Try
                    selectstmt = "Select CompanyName,ShortName from company"
                    dtlist = DAC.ExecuteQuery(selectstmt)
                    If Not dtlist Is Nothing AndAlso dtlist.Rows.Count > 0 Then
                        Dim dr As DataRow = dtlist.Rows(0)
                        s.LongName = dr.Item("CompanyName").ToString
                        s.ShortName = dr.Item("ShortName").ToString
                        dr = Nothing
                    End If
                    s.Save()
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
    Public Function GetDefaultConnection() As String
        Dim returnvalue As String = String.Empty
        For Each _security As security In Me
            If _security.Flag And _security.DefaultDB Then
                returnvalue = _security.ConnectionString
                Exit For
            End If
        Next
        If returnvalue = "" Then
            For Each _security As security In Me
                If _security.Flag Then
                    returnvalue = _security.ConnectionString
                    Exit For
                End If
            Next
        End If
        Return returnvalue
    End Function
    Public Function MutipleDBs() As Boolean
        Dim returnvalue As Boolean = False
        Dim i As Integer = 0
        For Each _security As security In Me
            If _security.Flag Then
                i += 1
            End If
        Next
        If i > 1 Then
            returnvalue = True
        End If
        Return returnvalue
    End Function

End Class

#Region "TMSlog Class"

Public Class TMSlog
    Inherits GMBObase

#Region "Declarations"

#Region "Column Names"
    Private Const CN_TMStransID As String = "TMStransID"
    Private Const CN_TMSid As String = "TMSid"
    Private Const CN_TMStrans As String = "TMStrans"
    Private Const CN_TMStransTime As String = "TMStransTime"
#End Region

#Region "Fields"
    Private _TMStransID As Integer = 0
    Private _TMSid As Integer = 0
    Private _TMStrans As String = String.Empty
    Private _TMStransTime As Date = DefaultDate
    Private _Exist As Boolean = False
#End Region

#End Region

#Region "Properties"
    Public Property TMStransID() As Integer
        Get
            Return _TMStransID
        End Get
        Set(ByVal value As Integer)
            Dim ColumnName As String = CN_TMStransID
            If _TMStransID <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TMStransID = value
            End If
        End Set
    End Property

    Public Property TMSid() As Integer
        Get
            Return _TMSid
        End Get
        Set(ByVal value As Integer)
            Dim ColumnName As String = CN_TMSid
            If _TMSid <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TMSid = value
            End If
        End Set
    End Property

    Public Property TMStrans() As String
        Get
            Return _TMStrans
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_TMStrans
            If _TMStrans <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 200)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TMStrans = value
            End If
        End Set
    End Property

    Public Property TMStransTime() As Date
        Get
            Return _TMStransTime
        End Get
        Set(ByVal value As Date)
            Dim ColumnName As String = CN_TMStransTime
            If _TMStransTime <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TMStransTime = value
            End If
        End Set
    End Property


    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region

#Region "Factory Methods"

    Private Sub New()
        ' require use of factory methods
    End Sub

    Public Shared Function Create(ByVal TMStransID As Integer) As TMSlog
        Dim drTMSlog As SqlDataReader = Nothing
        If TMStransID <> 0 Then
            Try
                drTMSlog = _
                    DAC.ExecuteReader( _
                                        DAC.Dbtype.SMAX, _
                                        My.Resources.SP_TMSlogRetrieveByID, _
                                        DAC.Parameter(CN_TMStransID, TMStransID) _
                    )
            Catch ex As Exception
                Dim arg As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, arg, _
                "TMSlog_Create error: " & My.Resources.SP_TMSlogRetrieveByID)
            End Try
        End If
        Dim BO As New TMSlog
        If Not drTMSlog Is Nothing AndAlso drTMSlog.HasRows Then
            drTMSlog.Read()
            BO.CreateGetInRec(BO, drTMSlog)
        Else
            BO.TMStransID = TMStransID
            BO.Exist = False
            BO.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        If Not drTMSlog Is Nothing Then
            drTMSlog.Close()
        End If
        Return BO
    End Function

    Public Shared Function Create(ByVal dr As SqlDataReader) As TMSlog
        Dim BO As New TMSlog
        BO.CreateGetInRec(BO, dr)
        Return BO
    End Function


    Protected Friend Sub CreateGetInRec(ByRef Rec As TMSlog, ByRef dr As SqlDataReader)
        Rec.TMStransID = dr(CN_TMStransID)
        Rec.TMSid = dr(CN_TMSid)
        Rec.TMStrans = dr(CN_TMStrans).ToString()
        Rec.TMStransTime = dr(CN_TMStransTime)
        Rec.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
        Rec.Exist = True
    End Sub

#End Region

#Region "Methods"

    Public Function Save() As Boolean
        Dim OK As Boolean = False
        Try
            Dim Res As DataTable = DAC.ExecuteDataTable(DAC.Dbtype.SMAX, _
            My.Resources.SP_TMSlogSave, _
                        DAC.Parameter(CN_TMStransID, Me.TMStransID), _
                        DAC.Parameter(CN_TMSid, Me.TMSid), _
                        DAC.Parameter(CN_TMStrans, Me.TMStrans), _
                        DAC.Parameter(CN_RowState, Me.EntityState.ToString()) _
                         )
            If (Me.EntityState = GMBObase.EntityStateEnum.Added) Then
                Me.TMStransID = Res.Rows(0)(CN_TMStransID)
            End If
            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True
            OK = True
        Catch ex As Exception
            Dim arg As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, arg, _
            "TMSlog_Create error: " & My.Resources.SP_TMSlogSave)
            OK = False
        End Try
        Return OK
    End Function

#End Region

End Class

Public Class TMSlogLst
    Inherits BindingList(Of TMSlog)

#Region "Factory Methods"
    Private Sub New()
        ' require use of factory methods
    End Sub

    Public Shared Function Create() As TMSlogLst
        Dim L As New TMSlogLst
        Dim dr As SqlDataReader = Nothing
        Try
            dr = DAC.ExecuteReader(DAC.Dbtype.SMAX, My.Resources.SP_TMSlogRetrieveList)
        Catch ex As Exception
            Dim arg As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, arg, _
            "TMSlogLst_Create error: " & My.Resources.SP_TMSlogRetrieveList)
        End Try
        If Not (dr Is Nothing) AndAlso dr.HasRows Then
            Do
                While dr.Read()
                    L.Add(TMSlog.Create(dr))
                End While
            Loop While dr.NextResult()
        End If
        If Not (dr Is Nothing) Then dr.Close()
        Return L
    End Function
#End Region

#Region "Properties"

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim bIsDirty As Boolean = False
            If Not (Me Is Nothing) Then
                For Each BO As TMSlog In Me
                    If BO.IsDirty Then
                        bIsDirty = True
                        Exit For
                    End If
                Next
            End If
            Return bIsDirty
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Dim bIsvalid As Boolean = True
            If Not (Me Is Nothing) Then
                For Each BO As TMSlog In Me
                    If Not BO.IsValid Then
                        bIsvalid = False
                        Exit For
                    End If
                Next
            End If
            Return bIsvalid
        End Get
    End Property

#End Region

End Class
#End Region
