' Holds one exchange-rate row and moves it between stored procedures and typed properties.
' Instances come only from Create, which runs the retrieve-by-ID procedure. It either copies the
' first returned row into the properties or, when no row comes back, keeps the requested key and
' marks the object Added with Exist False. Each setter calls DataStateChanged(Modified) before
' storing a value that differs from the current one. Save sends all columns plus the state name to
' the save procedure, takes a generated key for an added row, and then resets the object to
' Unchanged with Exist True.
Imports GMIIdac.DAC
Imports RalveRel.DataValidation
Public Class ExchangeRates : Inherits GMBObase
#Region "database table column names"
    ''' <summary>
    ''' These names serve both as stored-procedure parameter names and as result-table column keys,
    ''' so each must match the procedures on both sides.
    ''' </summary>
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_AltCurrVal As String = "AltCurrVal"
    Private Const CN_BusDate As String = "BusDate"
    Private Const CN_CurrID As String = "CurrID"
    Private Const CN_CurrVal As String = "CurrVal"
    Private Const CN_CurrValText As String = "CurrValText"
    Private Const CN_GrpCurrID As String = "GrpCurrID"
    Private Const CN_TransDate As String = "TransDate"
    Private Const CN_UserName As String = "UserName"
#End Region

#Region "attributes and properties"
    Private _UnqId As Int32 = 0
    ''' <summary>
    ''' Assigning Nothing to a Decimal yields zero, so both rates start at 0 on a new object.
    ''' </summary>
    Private _AltCurrVal As Decimal = Nothing
    Private _BusDate As Date = DefaultDate
    Private _CurrID As Int32 = 0
    Private _CurrVal As Decimal = Nothing
    Private _CurrValText As String = String.Empty
    Private _GrpCurrID As Int32 = 0
    Private _TransDate As Date = DefaultDate
    Private _UserName As String = String.Empty

    Public Property UnqId() As Int32
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Int32)
            ' Assigning the current value leaves the entity state alone; a different value is
            ' reported as Modified before the field is overwritten. Every setter below uses the
            ' same guard.
            If _UnqId <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _UnqId = Value
            End If
        End Set
    End Property
    Public Property AltCurrVal() As Decimal
        Get
            Return _AltCurrVal
        End Get
        Set(ByVal Value As Decimal)
            If _AltCurrVal <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _AltCurrVal = Value
            End If
        End Set
    End Property
    Public Property BusDate() As Date
        Get
            Return _BusDate
        End Get
        Set(ByVal Value As Date)
            If _BusDate <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _BusDate = Value
            End If
        End Set
    End Property
    Public Property CurrID() As Int32
        Get
            Return _CurrID
        End Get
        Set(ByVal Value As Int32)
            If _CurrID <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _CurrID = Value
            End If
        End Set
    End Property
    Public Property CurrVal() As Decimal
        Get
            Return _CurrVal
        End Get
        Set(ByVal Value As Decimal)
            If _CurrVal <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _CurrVal = Value
            End If
        End Set
    End Property
    Public Property CurrValText() As String
        Get
            Return _CurrValText
        End Get
        Set(ByVal Value As String)
            If _CurrValText <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _CurrValText = Value
            End If
        End Set
    End Property
    Public Property GrpCurrID() As Int32
        Get
            Return _GrpCurrID
        End Get
        Set(ByVal Value As Int32)
            If _GrpCurrID <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _GrpCurrID = Value
            End If
        End Set
    End Property
    Public Property TransDate() As Date
        Get
            Return _TransDate
        End Get
        Set(ByVal Value As Date)
            If _TransDate <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _TransDate = Value
            End If
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _UserName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only this class can set Exist: Create sets it from whether a row was found, and Save sets it
    ''' on success. Browsable(False) keeps it out of property grids.
    ''' </summary>
    Private _Exist As Boolean = False
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region

#Region "constructors and factory methods"
    Private Sub New()
        ' used by static Create() factory method
    End Sub

    Public Shared Function Create(ByVal UnqId As Int32) As ExchangeRates
        Dim dt As DataTable = Nothing
        Try
            Dim params(0) As System.Data.SqlClient.SqlParameter
            params(0) = Parameter(CN_UnqId, UnqId)
            dt = ExecuteDataTable(My.Resources.SP_ExchangeRatesRetrieveByID, params)
        Catch ex As Exception
            ' If ProcessException returns, dt stays Nothing and the not-found branch below runs,
            ' so a failed query comes back looking like a missing row.
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "ExchangeRates_Create error: " & My.Resources.SP_ExchangeRatesRetrieveByID)
        End Try

        Dim obj As New ExchangeRates
        With obj
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                ' Loading goes through the setters, so these lines can mark the object Modified;
                ' the Unchanged call further down must stay after all of them.
                .UnqId = CType(dr(CN_UnqId), Int32)
                ' CType throws on a DBNull value, so the numeric and date columns must be filled;
                ' the text columns use ToString, which gives an empty string for DBNull.
                .AltCurrVal = CType(dr(CN_AltCurrVal), Decimal)
                .BusDate = CType(dr(CN_BusDate), Date)
                .CurrID = CType(dr(CN_CurrID), Int32)
                .CurrVal = CType(dr(CN_CurrVal), Decimal)
                .CurrValText = dr(CN_CurrValText).ToString
                .GrpCurrID = CType(dr(CN_GrpCurrID), Int32)
                .TransDate = CType(dr(CN_TransDate), Date)
                .UserName = dr(CN_UserName).ToString
                .DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
                dr = Nothing
                .Exist = True
            Else
                ' not found - so save key and set Exist to false
                .UnqId = UnqId
                ' The key was stored through its setter, which may mark Modified; setting Added
                ' last makes Added the state that Save will send.
                .Exist = False
                .DataStateChanged(GMBObase.EntityStateEnum.Added)
            End If
        End With
        Return obj
    End Function

#End Region

#Region "saving and deleting"
    Public Function Save() As Boolean
        Dim bSaved As Boolean = False
        Try

            ' Bound 9 gives ten slots: nine columns and the entity state name. Adding a column
            ' means raising the bound too.
            Dim params(9) As System.Data.SqlClient.SqlParameter
            params(0) = Parameter(CN_UnqId, UnqId)
            params(1) = Parameter(CN_AltCurrVal, AltCurrVal)
            params(2) = Parameter(CN_BusDate, BusDate)
            params(3) = Parameter(CN_CurrID, CurrID)
            params(4) = Parameter(CN_CurrVal, CurrVal)
            params(5) = Parameter(CN_CurrValText, CurrValText)
            params(6) = Parameter(CN_GrpCurrID, GrpCurrID)
            params(7) = Parameter(CN_TransDate, TransDate)
            params(8) = Parameter(CN_UserName, UserName)
            params(9) = Parameter(CN_RowState, EntityState.ToString)

            Dim dt As DataTable = ExecuteDataTable(My.Resources.SP_ExchangeRatesSave, params)
            ' Only an added row reads its key back, from the first result row; an empty or missing
            ' result throws here and ends in a catch with the state untouched.
            If EntityState = GMBObase.EntityStateEnum.Added Then
                UnqId = CType(dt.Rows(0)(CN_UnqId), Int32)
            End If

            ' Unchanged must be set after the key assignment above, which would otherwise leave a
            ' just-inserted object marked Modified.
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged) : Exist = True : bSaved = True
        Catch exDb As SqlClient.SqlException           ' catch any database errors
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, exDb), "ExchangeRates_Create error: " & My.Resources.SP_ExchangeRatesSave)
            bSaved = False
        Catch ex As Exception                          ' catch any other raised errors
            ' Other errors reach the shared handler, as a SqlException does above. In both cases
            ' the state and Exist keep their earlier values.
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "ExchangeRates_Create error: " & My.Resources.SP_ExchangeRatesSave)
            bSaved = False
        End Try

        ' True only when every step of the Try completed.
        Return bSaved
    End Function

#End Region

End Class
