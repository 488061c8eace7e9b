Imports GMIIdac
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class Security
    Inherits GMBObase

#Region "Declarations"

#Region "Column Names"
    Private Const CN_DBid As String = "DBid"
    Private Const CN_Active As String = "Active"
    Private Const CN_DBname As String = "DBname"
    Private Const CN_DBversion As String = "DBversion"
    Private Const CN_IPaddress As String = "IPaddress"
    Private Const CN_LongName As String = "LongName"
    Private Const CN_Password As String = "Password"
    Private Const CN_RunEOD As String = "RunEOD"
    Private Const CN_ShortName As String = "ShortName"
    Private Const CN_SQLserver As String = "SQLserver"
    Private Const CN_TimeToRun As String = "TimeToRun"
    Private Const CN_TrainingDBind As String = "TrainingDBind"
#End Region

#Region "Fields"
    Private _DBid As Integer = 0
    Private _Active As String = "N"
    Private _DBname As String = String.Empty
    Private _DBversion As String = String.Empty
    Private _IPaddress As String = String.Empty
    Private _LongName As String = String.Empty
    Private _Password As String = String.Empty
    Private _RunEOD As String = "N"
    Private _ShortName As String = String.Empty
    Private _SQLserver As String = String.Empty
    Private _TimeToRun As Date = DefaultDate
    Private _TrainingDBind As String = "N"
    Private _Exist As Boolean = False
    Private _Flag As Boolean = False
    Private _DefaultDB As Boolean = False
    Private _ListOrder As Integer = 0
    Private _bDone As Boolean = False
#End Region

#End Region

#Region "Properties"
    Public Property DBid() As Integer
        Get
            Return _DBid
        End Get
        Set(ByVal value As Integer)
            Dim ColumnName As String = CN_DBid
            If _DBid <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _DBid = value
            End If
        End Set
    End Property

    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_Active
            If _Active <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 1)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Active = value
            End If
        End Set
    End Property

    Public Property DBname() As String
        Get
            Return _DBname
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_DBname
            If _DBname <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 100)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _DBname = value
            End If
        End Set
    End Property

    Public Property DBversion() As String
        Get
            Return _DBversion
        End Get
        Set(ByVal value As String)
            value = CleanStr(value, 50)
            Dim ColumnName As String = CN_DBversion
            If _DBversion <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 50)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _DBversion = value
            End If
        End Set
    End Property

    Public Property IPaddress() As String
        Get
            Return _IPaddress
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_IPaddress
            If _IPaddress <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 50)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _IPaddress = value
            End If
        End Set
    End Property

    Public Property LongName() As String
        Get
            Return _LongName
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_LongName
            If _LongName <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 100)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _LongName = value
            End If
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_Password
            If _Password <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 50)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Password = value
            End If
        End Set
    End Property

    Public Property RunEOD() As String
        Get
            Return _RunEOD
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_RunEOD
            If _RunEOD <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 1)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RunEOD = value
            End If
        End Set
    End Property

    Public Property ShortName() As String
        Get
            Return _ShortName
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_ShortName
            If _ShortName <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 50)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ShortName = value
            End If
        End Set
    End Property

    Public Property SQLserver() As String
        Get
            Return _SQLserver
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_SQLserver
            If _SQLserver <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 200)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _SQLserver = value
            End If
        End Set
    End Property

    Public Property TimeToRun() As Date
        Get
            Return _TimeToRun
        End Get
        Set(ByVal value As Date)
            Dim ColumnName As String = CN_TimeToRun
            If _TimeToRun <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TimeToRun = value
            End If
        End Set
    End Property

    Public Property TrainingDBind() As String
        Get
            Return _TrainingDBind
        End Get
        Set(ByVal value As String)
            Dim ColumnName As String = CN_TrainingDBind
            If _TrainingDBind <> value Then
                ValidationInstance.ValidationClear(ColumnName)
                ValidationInstance.ValidationMaxLength(ColumnName, value, 1)
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TrainingDBind = value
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

    Public ReadOnly Property ConnectionString() As String
        Get
            Dim sb As New SqlConnectionStringBuilder
            sb.DataSource = Me.SQLserver
            sb.IntegratedSecurity = False
            sb.InitialCatalog = Me.DBname
            sb.UserID = "sa"
            sb.Password = Me.Password
            sb.Pooling = True
            Return sb.ConnectionString
        End Get
    End Property

    Public Property Flag() As Boolean
        Get
            Return _Flag
        End Get
        Set(ByVal value As Boolean)
            _Flag = value
        End Set
    End Property

    Public Property DefaultDB() As Boolean
        Get
            Return _DefaultDB
        End Get
        Set(ByVal value As Boolean)
            _DefaultDB = value
        End Set
    End Property

    Public Property ListOrder() As Integer
        Get
            Return _ListOrder
        End Get
        Set(ByVal value As Integer)
            _ListOrder = value
        End Set
    End Property

    Public Property Done() As Boolean
        Get
            Return _bDone
        End Get
        Set(ByVal value As Boolean)
            _bDone = value
        End Set
    End Property

#End Region

#Region "Factory Methods"

    Private Sub New()
        ' require use of factory methods
    End Sub

    Public Shared Function Create(ByVal DBid As Integer) As Security
        Dim drSecurity As SqlDataReader = Nothing
        If DBid <> 0 Then
            Try
                drSecurity = _
                    DAC.ExecuteReader( _
                                        DAC.Dbtype.SMAX, _
                                        My.Resources.SP_SecurityRetrieveByID, _
                                        DAC.Parameter(CN_DBid, DBid) _
                    )
            Catch ex As Exception
                Dim arg As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, arg, _
                "Security_Create error: " & My.Resources.SP_SecurityRetrieveByID)
            End Try
        End If
        Dim BO As New Security
        If Not drSecurity Is Nothing AndAlso drSecurity.HasRows Then
            drSecurity.Read()
            BO.CreateGetInRec(BO, drSecurity)
        Else
            BO.DBid = DBid
            BO.Exist = False
            BO.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        If Not drSecurity Is Nothing Then
            drSecurity.Close()
        End If
        Return BO
    End Function

    Public Shared Function Create(ByVal dr As SqlDataReader) As Security
        Dim BO As New Security
        BO.CreateGetInRec(BO, dr)
        Return BO
    End Function


    Protected Friend Sub CreateGetInRec(ByRef Rec As Security, ByRef dr As SqlDataReader)
        Rec.DBid = dr(CN_DBid)
        If Not (dr(CN_Active) Is DBNull.Value) Then
            Rec.Active = dr(CN_Active).ToString()
        End If
        If Not (dr(CN_DBname) Is DBNull.Value) Then
            Rec.DBname = dr(CN_DBname).ToString()
        End If
        If Not (dr(CN_DBversion) Is DBNull.Value) Then
            Rec.DBversion = dr(CN_DBversion).ToString()
        End If
        If Not (dr(CN_IPaddress) Is DBNull.Value) Then
            Rec.IPaddress = dr(CN_IPaddress).ToString()
        End If
        If Not (dr(CN_LongName) Is DBNull.Value) Then
            Rec.LongName = dr(CN_LongName).ToString()
        End If
        If Not (dr(CN_Password) Is DBNull.Value) Then
            Rec.Password = dr(CN_Password).ToString()
        End If
        If Not (dr(CN_RunEOD) Is DBNull.Value) Then
            Rec.RunEOD = dr(CN_RunEOD).ToString()
        End If
        If Not (dr(CN_ShortName) Is DBNull.Value) Then
            Rec.ShortName = dr(CN_ShortName).ToString()
        End If
        If Not (dr(CN_SQLserver) Is DBNull.Value) Then
            Rec.SQLserver = dr(CN_SQLserver).ToString()
        End If
        If Not (dr(CN_TimeToRun) Is DBNull.Value) Then
            Rec.TimeToRun = dr(CN_TimeToRun)
        End If
        Rec.TrainingDBind = dr(CN_TrainingDBind).ToString()
        Rec.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
        Rec.Exist = True
    End Sub

#End Region

#Region "Methods"

    Public Function Save() As Boolean
        Dim OK As Boolean = False
        Try
            Dim Res As DataTable = DAC.ExecuteDataTable(DAC.Dbtype.SMAX, _
            My.Resources.SP_SecuritySave, _
                        DAC.Parameter(CN_DBid, Me.DBid), _
                        DAC.Parameter(CN_Active, Me.Active), _
                        DAC.Parameter(CN_DBname, Me.DBname), _
                        DAC.Parameter(CN_DBversion, Me.DBversion), _
                        DAC.Parameter(CN_IPaddress, Me.IPaddress), _
                        DAC.Parameter(CN_LongName, Me.LongName), _
                        DAC.Parameter(CN_Password, Me.Password), _
                        DAC.Parameter(CN_RunEOD, Me.RunEOD), _
                        DAC.Parameter(CN_ShortName, Me.ShortName), _
                        DAC.Parameter(CN_SQLserver, Me.SQLserver), _
                        DAC.Parameter(CN_TimeToRun, Me.TimeToRun), _
                        DAC.Parameter(CN_TrainingDBind, Me.TrainingDBind), _
                        DAC.Parameter(CN_RowState, Me.EntityState.ToString()) _
                         )
            If (Me.EntityState = GMBObase.EntityStateEnum.Added) Then
                    Me.DBid = Res.Rows(0)(CN_DBid)
            End If
            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True
            OK = True
        Catch ex As Exception
            Dim arg As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, arg, _
            "Security_Create error: " & My.Resources.SP_SecuritySave)
            OK = False
        End Try
        Return OK
    End Function

    Public Function Delete() As Boolean
        Dim OK As Boolean = False
        Try
            Me.DataStateChanged(GMBObase.EntityStateEnum.Deleted)
            OK = Me.Save()
        Catch ex As Exception
            OK = False
        End Try
        Return OK
    End Function

    Public Function DayPass(ByVal inPass As String) As Boolean
        Dim A As Integer
        Dim B As Integer
        Dim C As Integer
        Dim bSw As Boolean = False
        A = CInt(Now.ToString("ddMMyyyy"))
        B = CInt(Now.ToString("MMdd"))
        C = CInt(A / B)
        If inPass = Right("231" & C.ToString, 4) Then
            bSw = True
        End If
        Return bSw
    End Function
#End Region

End Class

Public Class SecurityLst
    Inherits BindingList(Of Security)

#Region "Factory Methods"
    Private Sub New()
        ' require use of factory methods
    End Sub

    Public Shared Function Create() As SecurityLst
        Dim L As New SecurityLst
        Dim dr As SqlDataReader = Nothing
        Try
            dr = DAC.ExecuteReader(DAC.Dbtype.SMAX, My.Resources.SP_SecurityRetrieveList)
        Catch ex As Exception
            Dim arg As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, arg, _
            "SecurityLst_Create error: " & My.Resources.SP_SecurityRetrieveList)
        End Try
        If Not (dr Is Nothing) AndAlso dr.HasRows Then
            Do
                While dr.Read()
                    L.Add(Security.Create(dr))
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
                For Each BO As Security In Me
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
                For Each BO As Security In Me
                    If Not BO.IsValid Then
                        bIsvalid = False
                        Exit For
                    End If
                Next
            End If
            Return bIsvalid
        End Get
    End Property

    Public Function isFound(ByVal name As String) As Boolean
        Dim bFound As Boolean = False
        For Each Sec As Security In Me
            If Sec.DBname.ToUpper = name.ToUpper Then
                bFound = True
                Exit For
            End If
        Next
        Return bFound
    End Function

    Public Function GetDefaultConnection() As String
        Dim strConn As String = String.Empty
        For Each Sec As Security In Me
            If Sec.Flag And Sec.DefaultDB Then
                strConn = Sec.ConnectionString
                Exit For
            End If
        Next
        If strConn = "" Then
            For Each Sec As Security In Me
                If Sec.Flag Then
                    strConn = Sec.ConnectionString
                    Exit For
                End If
            Next
        End If
        Return strConn
    End Function

    Public Function GetListSelection(ByVal inDBname As String) As Security
        Dim Sec As Security = Nothing
        For Each S As Security In Me
            If S.DBname = inDBname Then
                Sec = S
                Exit For
            End If
        Next
        Return Sec
    End Function

    Public Sub GetCompanyNames()
        For Each S As Security In Me
            If S.ShortName = "" Then
                Dim sb As New SqlConnectionStringBuilder
                sb.DataSource = S.SQLserver
                sb.IntegratedSecurity = False
                sb.InitialCatalog = S.DBname
                sb.UserID = "sa"
                sb.Password = S.Password
                sb.Pooling = True
                _Settings.DBconn(sb.ConnectionString)
                Dim strSQL As String
                strSQL = "Select CompanyName,ShortName from company"
                Dim Res As DataTable
                Try
                    Res = DAC.ExecuteQuery(strSQL)
                    If Not Res Is Nothing AndAlso Res.Rows.Count > 0 Then
                        With Res.Rows(0)
                            S.LongName = .Item("CompanyName").ToString
                            S.ShortName = .Item("ShortName").ToString
                        End With
                    End If
                    S.Save()
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    Public Sub ClearDone()
        For Each S As Security In Me
            S.Done = False
        Next
    End Sub

#End Region

End Class

