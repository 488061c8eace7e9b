''' <summary>
''' Holds one serializable availability summary row, covering a date range, room type, rate plan and
''' inventory code for a DBid, together with available and sold room counts. It is loaded by UnqID
''' through stored-procedure text from resources. The single Create factory either copies the first
''' returned row into the properties and marks the object Unchanged, or, when no row comes back or
''' the query fails, returns an object that carries only the requested id and is marked Added. Each
''' data setter reports Modified only on a real change, so the order of the state calls in Create
''' matters. The class has no save path; Exist shows whether a row was found.
''' </summary>
<System.Serializable()> Public Class AvailabilitySumm
    Inherits GMEBObase
    Const CN_Unqid As String = "Unqid"
    Const CN_AllInvCode As String = "AllInvCode"
    Const CN_AvailRooms As String = "AvailRooms"
    Const CN_DBid As String = "DBid"
    Const CN_EndDate As String = "EndDate"
    Const CN_RatePlanCode As String = "RatePlanCode"
    Const CN_RoomsSold As String = "RoomsSold"
    Const CN_RoomType As String = "RoomType"
    Const CN_StartDate As String = "StartDate"
    Private _Unqid As Integer = 0
    Private _AllInvCode As String = String.Empty
    Private _AvailRooms As Integer = 0
    Private _DBid As Integer = 0
    ''' <summary>
    ''' DefaultDate comes from GMEBObase. Create always overwrites both dates when a row is found,
    ''' so the default only survives on the not-found path.
    ''' </summary>
    Private _EndDate As Date = DefaultDate
    Private _RatePlanCode As String = String.Empty
    Private _RoomsSold As Integer = 0
    Private _RoomType As String = String.Empty
    Private _StartDate As Date = DefaultDate
    ''' <summary>
    ''' Set True only when Create finds a row; nothing else in this class changes it.
    ''' </summary>
    Private _Exist As Boolean = False
    '----------------------------------------
    ' Data (mostly read only)
    '----------------------------------------

    '========================================
    '    Name:     Unqid
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _Unqid
    '========================================
    Public Property Unqid() As Integer
        Get
            Return _Unqid
        End Get
        Set(ByVal Value As Integer)
            ' A value equal to the current one reports no state. The data setters below share this
            ' pattern, and the Exist setter does not report a state.
            If _Unqid <> Value Then
                Const sFld As String = CN_Unqid
                DataStateChanged(EntityStateEnum.Modified)
                _Unqid = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     AllInvCode
    ' Returns:     System.String
    '    Type:     Read/Write
    ' Uses Var:    _AllInvCode
    '========================================
    Public Property AllInvCode() As String
        Get
            Return _AllInvCode
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them reports no change.
            If _AllInvCode <> Value Then
                Const sFld As String = CN_AllInvCode
                DataStateChanged(EntityStateEnum.Modified)
                _AllInvCode = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     AvailRooms
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _AvailRooms
    '========================================
    Public Property AvailRooms() As Integer
        Get
            Return _AvailRooms
        End Get
        Set(ByVal Value As Integer)
            If _AvailRooms <> Value Then
                Const sFld As String = CN_AvailRooms
                DataStateChanged(EntityStateEnum.Modified)
                _AvailRooms = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     DBid
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _DBid
    '========================================
    Public Property DBid() As Integer
        Get
            Return _DBid
        End Get
        Set(ByVal Value As Integer)
            If _DBid <> Value Then
                Const sFld As String = CN_DBid
                DataStateChanged(EntityStateEnum.Modified)
                _DBid = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     EndDate
    ' Returns:     System.DateTime
    '    Type:     Read/Write
    ' Uses Var:    _EndDate
    '========================================
    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal Value As Date)
            If _EndDate <> Value Then
                Const sFld As String = CN_EndDate
                DataStateChanged(EntityStateEnum.Modified)
                _EndDate = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     RatePlanCode
    ' Returns:     System.String
    '    Type:     Read/Write
    ' Uses Var:    _RatePlanCode
    '========================================
    Public Property RatePlanCode() As String
        Get
            Return _RatePlanCode
        End Get
        Set(ByVal Value As String)
            If _RatePlanCode <> Value Then
                Const sFld As String = CN_RatePlanCode
                DataStateChanged(EntityStateEnum.Modified)
                _RatePlanCode = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     RoomsSold
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _RoomsSold
    '========================================
    Public Property RoomsSold() As Integer
        Get
            Return _RoomsSold
        End Get
        Set(ByVal Value As Integer)
            If _RoomsSold <> Value Then
                Const sFld As String = CN_RoomsSold
                DataStateChanged(EntityStateEnum.Modified)
                _RoomsSold = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     RoomType
    ' Returns:     System.String
    '    Type:     Read/Write
    ' Uses Var:    _RoomType
    '========================================
    Public Property RoomType() As String
        Get
            Return _RoomType
        End Get
        Set(ByVal Value As String)
            If _RoomType <> Value Then
                Const sFld As String = CN_RoomType
                DataStateChanged(EntityStateEnum.Modified)
                _RoomType = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     StartDate
    ' Returns:     System.DateTime
    '    Type:     Read/Write
    ' Uses Var:    _StartDate
    '========================================
    Public Property StartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal Value As Date)
            If _StartDate <> Value Then
                Const sFld As String = CN_StartDate
                DataStateChanged(EntityStateEnum.Modified)
                _StartDate = Value
            End If
        End Set
    End Property

    '========================================
    '    Name:     Exist
    ' Returns:     System.Boolean
    '    Type:     Read/Write
    ' Uses Var:    _Exist
    '========================================
    Public Property Exist As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
    ''' <summary>
    ''' Being private, this constructor leaves Create as the only way to get an instance outside the
    ''' class.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
    End Sub
    Public Shared Function Create(ByVal Unqid As Integer) As AvailabilitySumm
        Dim dt As Data.DataTable = Nothing
        Try
            Dim sqlStr As String = My.Resources.SP_AvailabilitySummRetrieveByID
            Dim params(0) As SqlClient.SqlParameter
            params(0) = SelbeDex.DAC.Parameter(CN_Unqid, Unqid)
            dt = SelbeDex.DAC.ExecuteDataTable(sqlStr, params)
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            SelbeDex.ErrorHandler.ProcessException(My.Application, args, "AvailabilitySumm_Create error: " & My.Resources.SP_AvailabilitySummRetrieveByID.ToString)
        End Try
        Dim AvailAndAvailSumm As New AvailabilitySumm()
        If (dt IsNot Nothing) AndAlso (dt.Rows.Count > 0) Then
            Dim r As Data.DataRow = dt.Rows(0)
            ' Unqid, AvailRooms, DBid, RoomsSold and both dates are converted without a DBNull
            ' check. A null in any of them throws out of Create, since this code sits outside the
            ' Try.
            AvailAndAvailSumm.Unqid = CType(r(CN_Unqid), Integer)
            ' Converting with ToString turns DBNull codes into empty strings instead of throwing.
            AvailAndAvailSumm.AllInvCode = CType(r(CN_AllInvCode).ToString, String)
            AvailAndAvailSumm.AvailRooms = CType(r(CN_AvailRooms), Integer)
            AvailAndAvailSumm.DBid = CType(r(CN_DBid), Integer)
            AvailAndAvailSumm.EndDate = CType(r(CN_EndDate), Date)
            AvailAndAvailSumm.RatePlanCode = CType(r(CN_RatePlanCode).ToString, String)
            AvailAndAvailSumm.RoomsSold = CType(r(CN_RoomsSold), Integer)
            AvailAndAvailSumm.RoomType = CType(r(CN_RoomType).ToString, String)
            AvailAndAvailSumm.StartDate = CType(r(CN_StartDate), Date)
            ' Reported after every setter has reported Modified, so the loaded summary ends
            ' Unchanged.
            AvailAndAvailSumm.DataStateChanged(EntityStateEnum.Unchanged)
            r = Nothing
            AvailAndAvailSumm.Exist = True
        Else
            ' An Unqid of 0 equals the default, so the setter reports nothing. The Added call that
            ' follows is the final state either way.
            AvailAndAvailSumm.Unqid = Unqid
            AvailAndAvailSumm.Exist = False
            AvailAndAvailSumm.DataStateChanged(EntityStateEnum.Added)
        End If
        Return AvailAndAvailSumm
    End Function
End Class
