' Represents one rate exception row keyed by a date held as text and a room rate name. It carries
' adult, two child and share amounts, two integer ids, a Date copy of the date and two Y/N flags.
' Create runs the retrieve procedure with both keys. It either copies the first row, marking the
' object Unchanged with Exist True, or keeps only the keys and marks it Added. Setters mark the
' object Modified only on a real change, and the b-prefixed properties wrap the Y/N text as
' Booleans through those setters. Save sends all fields with the state name and resets the state;
' the keys come from the caller, so nothing is read back.
Imports GMIIdac

Public Class RateException
    Inherits GMBObase

    Private Const CN_RateDate As String = "RateDate"
    Private Const CN_RoomRateName As String = "RoomRateName"
    Private Const CN_ActiveYN As String = "ActiveYN"
    Private Const CN_AdultRate As String = "AdultRate"
    Private Const CN_Child1Rate As String = "Child1Rate"
    Private Const CN_Child2Rate As String = "Child2Rate"
    Private Const CN_Currid As String = "Currid"
    Private Const CN_RateDateD As String = "RateDateD"
    Private Const CN_RAunqid As String = "RAunqid"
    Private Const CN_ShareRate As String = "ShareRate"
    Private Const CN_UseDefaultYN As String = "UseDefaultYN"

#Region " Entity Fields  "

    ''' <summary>
    ''' The key is held as text next to the Date field _RateDateD. Nothing in this class converts
    ''' one into the other: each is set, loaded and saved on its own.
    ''' </summary>
    Private _RateDate As String = String.Empty
    Private _RoomRateName As String = String.Empty
    Private _ActiveYN As String = String.Empty
    Private _AdultRate As Decimal = 0
    Private _Child1Rate As Decimal = 0
    Private _Child2Rate As Decimal = 0
    Private _Currid As Integer = 0
    Private _RateDateD As Date = DefaultDate
    Private _RAunqid As Integer = 0
    Private _ShareRate As Decimal = 0
    Private _UseDefaultYN As String = String.Empty
    ''' <summary>
    ''' Set only by Create, after a row is found, and by a successful Save.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

    ''' <summary>
    ''' With the constructor private, instances come only from Create, which sets the starting
    ''' entity state.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Public Properties "

    Public Property RateDate() As String
        Get
            Return _RateDate
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing as equal to an empty string, so assigning
            ' Nothing to an empty key is no change and records no Modified state.
            If _RateDate <> Value Then
                Dim propertyName As String = CN_RateDate
                DataStateChanged(EntityStateEnum.Modified)
                _RateDate = Value
            End If
        End Set
    End Property

    Public Property RoomRateName() As String
        Get
            Return _RoomRateName
        End Get
        Set(ByVal Value As String)
            If _RoomRateName <> Value Then
                Dim propertyName As String = CN_RoomRateName
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateName = Value
            End If
        End Set
    End Property

    Public Property ActiveYN() As String
        Get
            Return _ActiveYN
        End Get
        Set(ByVal Value As String)
            If _ActiveYN <> Value Then
                Dim propertyName As String = CN_ActiveYN
                DataStateChanged(EntityStateEnum.Modified)
                _ActiveYN = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only an exact "Y" reads as True. Setting False stores "N" through the ActiveYN setter, so an
    ''' empty flag becomes "N" and the object is marked Modified.
    ''' </summary>
    Public Property bActiveYN() As Boolean
        Get
            Dim b As Boolean = False
            If _ActiveYN = "Y" Then b = True
            Return b
        End Get
        Set(ByVal Value As Boolean)
            Dim strFlag As String = "N"
            If Value Then strFlag = "Y"
            Me.ActiveYN = strFlag
        End Set
    End Property

    Public Property AdultRate() As Decimal
        Get
            Return _AdultRate
        End Get
        Set(ByVal Value As Decimal)
            If _AdultRate <> Value Then
                Dim propertyName As String = CN_AdultRate
                DataStateChanged(EntityStateEnum.Modified)
                _AdultRate = Value
            End If
        End Set
    End Property

    Public Property Child1Rate() As Decimal
        Get
            Return _Child1Rate
        End Get
        Set(ByVal Value As Decimal)
            If _Child1Rate <> Value Then
                Dim propertyName As String = CN_Child1Rate
                DataStateChanged(EntityStateEnum.Modified)
                _Child1Rate = Value
            End If
        End Set
    End Property

    Public Property Child2Rate() As Decimal
        Get
            Return _Child2Rate
        End Get
        Set(ByVal Value As Decimal)
            If _Child2Rate <> Value Then
                Dim propertyName As String = CN_Child2Rate
                DataStateChanged(EntityStateEnum.Modified)
                _Child2Rate = Value
            End If
        End Set
    End Property

    Public Property Currid() As Integer
        Get
            Return _Currid
        End Get
        Set(ByVal Value As Integer)
            If _Currid <> Value Then
                Dim propertyName As String = CN_Currid
                DataStateChanged(EntityStateEnum.Modified)
                _Currid = Value
            End If
        End Set
    End Property

    Public Property RateDateD() As Date
        Get
            Return _RateDateD
        End Get
        Set(ByVal Value As Date)
            If _RateDateD <> Value Then
                Dim propertyName As String = CN_RateDateD
                DataStateChanged(EntityStateEnum.Modified)
                _RateDateD = Value
            End If
        End Set
    End Property

    Public Property RAunqid() As Integer
        Get
            Return _RAunqid
        End Get
        Set(ByVal Value As Integer)
            If _RAunqid <> Value Then
                Dim propertyName As String = CN_RAunqid
                DataStateChanged(EntityStateEnum.Modified)
                _RAunqid = Value
            End If
        End Set
    End Property

    Public Property ShareRate() As Decimal
        Get
            Return _ShareRate
        End Get
        Set(ByVal Value As Decimal)
            If _ShareRate <> Value Then
                Dim propertyName As String = CN_ShareRate
                DataStateChanged(EntityStateEnum.Modified)
                _ShareRate = Value
            End If
        End Set
    End Property

    Public Property UseDefaultYN() As String
        Get
            Return _UseDefaultYN
        End Get
        Set(ByVal Value As String)
            If _UseDefaultYN <> Value Then
                Dim propertyName As String = CN_UseDefaultYN
                DataStateChanged(EntityStateEnum.Modified)
                _UseDefaultYN = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same mapping as bActiveYN, applied to UseDefaultYN: exact "Y" is True, and writes
    ''' store "Y" or "N" through the tracked setter.
    ''' </summary>
    Public Property bUseDefaultYN() As Boolean
        Get
            Dim b As Boolean = False
            If _UseDefaultYN = "Y" Then b = True
            Return b
        End Get
        Set(ByVal Value As Boolean)
            Dim strFlag As String = "N"
            If Value Then strFlag = "Y"
            Me.UseDefaultYN = strFlag
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

#Region " Create "

    Public Shared Function Create(ByVal RateDate As String, ByVal RoomRateName As String) As RateException

        Dim dt As DataTable = Nothing
        ' If this throws, the error is reported and dt stays Nothing, which sends control to the
        ' Added branch below.
        Try
            Dim sp As String = My.Resources.SP_RateExceptionRetrieveByID
            Dim params(1) As SqlClient.SqlParameter
            params(0) = DAC.Parameter(CN_RateDate, RateDate)
            params(1) = DAC.Parameter(CN_RoomRateName, RoomRateName)
            dt = DAC.ExecuteDataTable(sp, params)
        Catch ex As Exception
            Dim HandleErr As ApplicationServices.UnhandledExceptionEventArgs = _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, HandleErr, _
            "RateException_Create error: " & My.Resources.SP_RateExceptionRetrieveByID)
        End Try

        Create = New RateException
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' ToString turns database nulls into empty strings for the text columns.
                Create.RateDate = .Item(CN_RateDate).ToString
                Create.RoomRateName = .Item(CN_RoomRateName).ToString
                Create.ActiveYN = .Item(CN_ActiveYN).ToString
                ' The amounts and ids must hold numeric values. These implicit conversions run
                ' outside the Try, so a failed conversion leaves Create as an exception.
                Create.AdultRate = .Item(CN_AdultRate)
                Create.Child1Rate = .Item(CN_Child1Rate)
                Create.Child2Rate = .Item(CN_Child2Rate)
                Create.Currid = .Item(CN_Currid)
                ' CDate needs a value readable as a date; a null raises an exception out of
                ' Create.
                Create.RateDateD = CDate(.Item(CN_RateDateD))
                Create.RAunqid = .Item(CN_RAunqid)
                Create.ShareRate = .Item(CN_ShareRate)
                Create.UseDefaultYN = .Item(CN_UseDefaultYN).ToString
                ' Must follow every setter above, since each one marked the object Modified.
                Create.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            Create.Exist = True
        Else
            ' The lookup keys are kept so Save writes the row under them. Nothing else is filled:
            ' amounts and ids stay 0, RateDateD stays DefaultDate, and both flags are empty, so
            ' their Boolean forms read False.
            Create.RateDate = RateDate.ToString
            Create.RoomRateName = RoomRateName.ToString
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If

    End Function

#End Region

#Region " Save "

    Public Function Save() As Boolean

        Dim dt As DataTable
        ' This stays False if a SqlException is caught below. That catch reports the error through
        ' the error handler.
        Save = False
        Try
            Dim sp As String = My.Resources.SP_RateExceptionSave
            Dim params(11) As SqlClient.SqlParameter
            params(0) = DAC.Parameter(CN_RateDate, Me.RateDate)
            params(1) = DAC.Parameter(CN_RoomRateName, Me.RoomRateName)
            params(2) = DAC.Parameter(CN_ActiveYN, Me.ActiveYN)
            params(3) = DAC.Parameter(CN_AdultRate, Me.AdultRate)
            params(4) = DAC.Parameter(CN_Child1Rate, Me.Child1Rate)
            params(5) = DAC.Parameter(CN_Child2Rate, Me.Child2Rate)
            params(6) = DAC.Parameter(CN_Currid, Me.Currid)
            params(7) = DAC.Parameter(CN_RateDateD, Me.RateDateD)
            params(8) = DAC.Parameter(CN_RAunqid, Me.RAunqid)
            params(9) = DAC.Parameter(CN_ShareRate, Me.ShareRate)
            params(10) = DAC.Parameter(CN_UseDefaultYN, Me.UseDefaultYN)
            ' The state name is read here, before the reset below, so the procedure receives
            ' "Added" or "Modified" as text.
            params(11) = DAC.Parameter(CN_RowState, Me.EntityState.ToString)
            dt = DAC.ExecuteDataTable(sp, params)

            ' Unlike an id-keyed record, nothing is taken from the result: both keys were supplied
            ' by the caller and are sent as they are.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Return True
        Catch myEx As SqlClient.SqlException
            Dim HandleSqlErr As ApplicationServices.UnhandledExceptionEventArgs =
            New ApplicationServices.UnhandledExceptionEventArgs(True, myEx)
            ErrorHandler.ProcessException(My.Application, HandleSqlErr,
            "RateException_Save error: " & My.Resources.SP_RateExceptionSave)

        Catch ex As Exception
            ' On any failure the state and Exist are left untouched, so the object can be saved
            ' again with the same state name.
            Dim HandleErr As ApplicationServices.UnhandledExceptionEventArgs =
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, HandleErr,
            "RateException_Create error: " & My.Resources.SP_RateExceptionSave)
            Return False
        End Try

    End Function

#End Region

End Class
