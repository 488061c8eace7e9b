' Represents one rate plan record that is read by ID and written back through stored procedures
' named in the resources and run by DAC. Create is the only way to get an instance. It returns
' either a loaded object reported Unchanged with Exist True, or an empty one reported Added with
' Exist False that carries the requested Unqid. Setters report Modified to the base class only
' when a value really changes. Save sends every field plus the current entity state, so one
' procedure can handle both insert and update. The seven day properties read and rewrite single
' characters of AvailDOW.
Imports System.Data.SqlClient
Imports GMIIdac

Public Class RatePlans
    Inherits GMBObase

    ''' <summary>
    ''' Each name serves as both the column read from result rows in Create and the parameter name
    ''' in Save, so renaming one must match the stored procedures on both sides.
    ''' </summary>
    Private Const CN_Unqid As String = "Unqid"
    Private Const CN_AvailDOW As String = "AvailDOW"
    Private Const CN_Currency As String = "Currency"
    Private Const CN_DBid As String = "DBid"
    Private Const CN_EndDate As String = "EndDate"
    Private Const CN_IsCommissionable As String = "IsCommissionable"
    Private Const CN_MaxGuests As String = "MaxGuests"
    Private Const CN_RatePlanCode As String = "RatePlanCode"
    Private Const CN_StartDate As String = "StartDate"

    Private _Unqid As Integer = 0
    Private _AvailDOW As String = String.Empty
    Private _Currency As String = String.Empty
    Private _DBid As Integer = 0
    ''' <summary>
    ''' Dates start at the base class default rather than Date's own minimum, so an unsaved plan
    ''' sends that default to Save.
    ''' </summary>
    Private _EndDate As Date = GMBObase.DefaultDate
    Private _IsCommissionable As String = String.Empty
    Private _MaxGuests As Integer = 0
    Private _RatePlanCode As String = String.Empty
    Private _StartDate As Date = GMBObase.DefaultDate
    ''' <summary>
    ''' Set only inside the class: True once Create found a row or Save succeeded.
    ''' </summary>
    Private _Exist As Boolean = False

    ''' <summary>
    ''' Private so callers go through Create, which also sets the initial entity state.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
    End Sub

    Public Property Unqid() As Integer
        Get
            Return _Unqid
        End Get
        Set(ByVal Value As Integer)
            ' Writing the value already held reports nothing. VB string comparison treats Nothing
            ' and an empty string as equal, so assigning Nothing over an empty string counts as no
            ' change.
            If _Unqid <> Value Then
                Dim PropertyName As String = CN_Unqid
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _Unqid = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds seven characters, one per day, from Monday at index 0 to Sunday at index 6. "Y" marks
    ''' a day available and any other character reads as unavailable. The day properties below need
    ''' at least seven characters, or Substring throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Property AvailDOW() As String
        Get
            Return _AvailDOW
        End Get
        Set(ByVal Value As String)
            If _AvailDOW <> Value Then
                Dim PropertyName As String = CN_AvailDOW
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AvailDOW = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each day getter checks one character. Each setter rebuilds the whole string and writes it
    ''' through the AvailDOW setter, so a real change is reported as Modified while rewriting the
    ''' same flag is not. The rebuilt string is exactly seven characters, so anything past index 6
    ''' is dropped.
    ''' </summary>
    Public Property Mon() As Boolean
        Get
            Dim value As Boolean = False
            If _AvailDOW.Substring(0, 1) = "Y" Then
                value = True
            End If
            Return value
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                AvailDOW = "N" & _AvailDOW.Substring(1, 6)
            Else
                AvailDOW = "Y" & _AvailDOW.Substring(1, 6)
            End If
        End Set
    End Property
    Public Property Tue() As Boolean
        Get
            Dim value As Boolean = False
            If _AvailDOW.Substring(1, 1) = "Y" Then
                value = True
            End If
            Return value
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                AvailDOW = _AvailDOW.Substring(0, 1) & "N" & _AvailDOW.Substring(2, 5)
            Else
                AvailDOW = _AvailDOW.Substring(0, 1) & "Y" & _AvailDOW.Substring(2, 5)
            End If
        End Set
    End Property
    Public Property Wed() As Boolean
        Get
            Dim value As Boolean = False
            If _AvailDOW.Substring(2, 1) = "Y" Then
                value = True
            End If
            Return value
        End Get
        Set(ByVal value As Boolean)
            ' For AvailDOW "YNYNYNN", setting Wed to False joins "YN", "N" and "NYNN" into
            ' "YNNNYNN". Setting it back to True restores the original.
            If value = False Then
                AvailDOW = _AvailDOW.Substring(0, 2) & "N" & _AvailDOW.Substring(3, 4)
            Else
                AvailDOW = _AvailDOW.Substring(0, 2) & "Y" & _AvailDOW.Substring(3, 4)
            End If
        End Set
    End Property
    Public Property Thur() As Boolean
        Get
            Dim value As Boolean = False
            If _AvailDOW.Substring(3, 1) = "Y" Then
                value = True
            End If
            Return value
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                AvailDOW = _AvailDOW.Substring(0, 3) & "N" & _AvailDOW.Substring(4, 3)
            Else
                AvailDOW = _AvailDOW.Substring(0, 3) & "Y" & _AvailDOW.Substring(4, 3)
            End If
        End Set
    End Property
    Public Property Fri() As Boolean
        Get
            Dim value As Boolean = False
            If _AvailDOW.Substring(4, 1) = "Y" Then
                value = True
            End If
            Return value
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                AvailDOW = _AvailDOW.Substring(0, 4) & "N" & _AvailDOW.Substring(5, 2)
            Else
                AvailDOW = _AvailDOW.Substring(0, 4) & "Y" & _AvailDOW.Substring(5, 2)
            End If
        End Set
    End Property
    Public Property Sat() As Boolean
        Get
            Dim value As Boolean = False
            If _AvailDOW.Substring(5, 1) = "Y" Then
                value = True
            End If
            Return value
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                AvailDOW = _AvailDOW.Substring(0, 5) & "N" & _AvailDOW.Substring(6, 1)
            Else
                AvailDOW = _AvailDOW.Substring(0, 5) & "Y" & _AvailDOW.Substring(6, 1)
            End If
        End Set
    End Property
    Public Property Sun() As Boolean
        Get
            Dim value As Boolean = False
            If _AvailDOW.Substring(6, 1) = "Y" Then
                value = True
            End If
            Return value
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                AvailDOW = _AvailDOW.Substring(0, 6) & "N"
            Else
                AvailDOW = _AvailDOW.Substring(0, 6) & "Y"
            End If
        End Set
    End Property

    Public Property Currency() As String
        Get
            Return _Currency
        End Get
        Set(ByVal Value As String)
            If _Currency <> Value Then
                Dim PropertyName As String = CN_Currency
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _Currency = Value
            End If
        End Set
    End Property
    Public Property DBid() As Integer
        Get
            Return _DBid
        End Get
        Set(ByVal Value As Integer)
            If _DBid <> Value Then
                Dim PropertyName As String = CN_DBid
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _DBid = Value
            End If
        End Set
    End Property
    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal Value As Date)
            If _EndDate <> Value Then
                Dim PropertyName As String = CN_EndDate
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _EndDate = Value
            End If
        End Set
    End Property
    Public Property IsCommissionable() As String
        Get
            Return _IsCommissionable
        End Get
        Set(ByVal Value As String)
            If _IsCommissionable <> Value Then
                Dim PropertyName As String = CN_IsCommissionable
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _IsCommissionable = Value
            End If
        End Set
    End Property
    Public Property MaxGuests() As Integer
        Get
            Return _MaxGuests
        End Get
        Set(ByVal Value As Integer)
            If _MaxGuests <> Value Then
                Dim PropertyName As String = CN_MaxGuests
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _MaxGuests = Value
            End If
        End Set
    End Property
    Public Property RatePlanCode() As String
        Get
            Return _RatePlanCode
        End Get
        Set(ByVal Value As String)
            If _RatePlanCode <> Value Then
                Dim PropertyName As String = CN_RatePlanCode
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _RatePlanCode = Value
            End If
        End Set
    End Property
    Public Property StartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal Value As Date)
            If _StartDate <> Value Then
                Dim PropertyName As String = CN_StartDate
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _StartDate = Value
            End If
        End Set
    End Property

    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the retrieve-by-ID procedure with Unqid as its only parameter and builds the object
    ''' from the first row only. If the query throws, the error goes to ErrorHandler and Result
    ''' stays Nothing, so the caller gets a new Added object rather than an exception.
    ''' </summary>
    Public Shared Function Create(ByVal Unqid As Integer) As RatePlans

        Dim Result As DataTable = Nothing
        Try
            Dim SqlSelect As String = My.Resources.SP_RatePlansRetrieveByID
            Dim Parameters(0) As SqlClient.SqlParameter
            Parameters(0) = DAC.Parameter(CN_Unqid, Unqid)
            Result = DAC.ExecuteDataTable(SqlSelect, Parameters)
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RatePlans_Create error: " & My.Resources.SP_RatePlansRetrieveByID.ToString)
        End Try

        Dim obj As New RatePlans()

        If Not (Result Is Nothing) AndAlso Result.Rows.Count > 0 Then
            ' CType on a DBNull column throws, so Unqid, DBid, MaxGuests and both dates must come
            ' back non-null, and that exception is not caught because it happens outside the Try.
            ' The string columns turn DBNull into an empty string through ToString.
            With Result.Rows(0)
                ' This is existing data row
                obj.Unqid = CType(.Item(CN_Unqid), Integer)
                obj.AvailDOW = .Item(CN_AvailDOW).ToString
                obj.Currency = .Item(CN_Currency).ToString
                obj.DBid = CType(.Item(CN_DBid), Integer)
                obj.EndDate = CType(.Item(CN_EndDate), Date)
                obj.IsCommissionable = .Item(CN_IsCommissionable).ToString
                obj.MaxGuests = CType(.Item(CN_MaxGuests), Integer)
                obj.RatePlanCode = .Item(CN_RatePlanCode).ToString
                obj.StartDate = CType(.Item(CN_StartDate), Date)
                ' Must follow the assignments: each setter above reported Modified, and this
                ' resets the state so a freshly loaded plan does not look changed.
                obj.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            obj.Exist = True
        Else
            ' This is new data row
            obj.Unqid = Unqid
            ' Added is reported last so it overrides the Modified that the Unqid setter reports
            ' when the requested ID is nonzero.
            obj.Exist = False
            obj.DataStateChanged(EntityStateEnum.Added)
        End If

        Return obj

    End Function

    ''' <summary>
    ''' Sends all nine fields plus EntityState as text, which lets the procedure tell an insert from
    ''' an update. On success the object is reported Unchanged with Exist True, and True is
    ''' returned. Any exception, including an empty result on insert, goes to ErrorHandler, leaves
    ''' state and Exist as they were, and returns False.
    ''' </summary>
    Public Function Save() As Boolean

        Dim Result As DataTable
        Dim IsSaveSuccessful As Boolean = False

        Try
            Dim SqlSelect As String = My.Resources.SP_RatePlansSave
            Dim Parameters(9) As SqlClient.SqlParameter
            Parameters(0) = DAC.Parameter(CN_Unqid, Unqid)
            Parameters(1) = DAC.Parameter(CN_AvailDOW, AvailDOW)
            Parameters(2) = DAC.Parameter(CN_Currency, Currency)
            Parameters(3) = DAC.Parameter(CN_DBid, DBid)
            Parameters(4) = DAC.Parameter(CN_EndDate, EndDate)
            Parameters(5) = DAC.Parameter(CN_IsCommissionable, IsCommissionable)
            Parameters(6) = DAC.Parameter(CN_MaxGuests, MaxGuests)
            Parameters(7) = DAC.Parameter(CN_RatePlanCode, RatePlanCode)
            Parameters(8) = DAC.Parameter(CN_StartDate, StartDate)
            Parameters(9) = DAC.Parameter(CN_RowState, EntityState.ToString)

            Result = DAC.ExecuteDataTable(SqlSelect, Parameters)

            ' For an insert, the procedure's first row carries the generated Unqid. This check
            ' must run before the DataStateChanged call below, and that call also replaces the
            ' Modified reported by the Unqid setter.
            If EntityState = EntityStateEnum.Added Then
                Unqid = CType(Result.Rows(0).Item(CN_Unqid), Integer)
            End If

            MyBase.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            IsSaveSuccessful = True

        Catch SqlEx As SqlException
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, SqlEx), "RatePlans_Save error: " & My.Resources.SP_RatePlansSave.ToString)
            IsSaveSuccessful = False

        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RatePlans_Save error: " & My.Resources.SP_RatePlansSave.ToString)
            IsSaveSuccessful = False

        End Try

        Return IsSaveSuccessful

    End Function

    ''' <summary>
    ''' Marks all seven days unavailable. A new plan starts with an empty AvailDOW, so calling this
    ''' first gives the day setters the seven characters they need.
    ''' </summary>
    Public Sub DOWclear()
        AvailDOW = "NNNNNNN"
    End Sub


End Class
