' Represents one currency rate record with a main value and an alternate value, loaded by numeric
' id or by currency code and saved through one stored procedure. The two Create overloads share
' the same fill logic but handle database failure differently: the id overload raises an
' exception, while the code overload logs it and returns a new unsaved record. Setters mark the
' record Modified on any real change, and each loader then forces Unchanged or Added. Save passes
' all fields plus the state name, and resets the state only when the procedure call completes.
Option Strict On
Option Explicit On

Imports GMIIdac
Imports System.Data.SqlClient

Public Class CurrencyRates
    Inherits GMBObase
    'Constant CN
    Private Const CN_CurrID As String = "CurrID"
    Private Const CN_Active As String = "Active"
    Private Const CN_AltCurrVal As String = "AltCurrVal"
    Private Const CN_CurrCode As String = "CurrCode"
    Private Const CN_CurrName As String = "CurrName"
    Private Const CN_CurrVal As String = "CurrVal"

    'Private members
    Private _CurrID As Integer = 0
    Private _Active As String = String.Empty
    ''' <summary>
    ''' Both Decimal fields start at 0D because Nothing converts to zero. A not-found record
    ''' therefore has CurrVal and AltCurrVal of 0 until they are set.
    ''' </summary>
    Private _AltCurrVal As Decimal = Nothing
    Private _CurrCode As String = String.Empty
    Private _CurrName As String = String.Empty
    Private _CurrVal As Decimal = Nothing
    ''' <summary>
    ''' Only the class sets this. It is True after a successful load or Save.
    ''' </summary>
    Private _Exist As Boolean = False

    'Public properties
    Public Property CurrID() As Integer
        Get
            Return _CurrID
        End Get
        Set(ByVal Value As Integer)
            ' Values that are equal do not change the state, so repeated assignments of the same
            ' value keep a record Unchanged.
            If _CurrID <> Value Then
                Dim PropertyName As String = CN_CurrID
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CurrID = Value
            End If
        End Set
    End Property

    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal Value As String)
            If _Active <> Value Then
                Dim PropertyName As String = CN_Active
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property

    Public Property AltCurrVal() As Decimal
        Get
            Return _AltCurrVal
        End Get
        Set(ByVal Value As Decimal)
            If _AltCurrVal <> Value Then
                Dim PropertyName As String = CN_AltCurrVal
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AltCurrVal = Value
            End If
        End Set
    End Property

    Public Property CurrCode() As String
        Get
            Return _CurrCode
        End Get
        Set(ByVal Value As String)
            If _CurrCode <> Value Then
                Dim PropertyName As String = CN_CurrCode
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CurrCode = Value
            End If
        End Set
    End Property

    Public Property CurrName() As String
        Get
            Return _CurrName
        End Get
        Set(ByVal Value As String)
            If _CurrName <> Value Then
                Dim PropertyName As String = CN_CurrName
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CurrName = Value
            End If
        End Set
    End Property

    Public Property CurrVal() As Decimal
        Get
            Return _CurrVal
        End Get
        Set(ByVal Value As Decimal)
            If _CurrVal <> Value Then
                Dim PropertyName As String = CN_CurrVal
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CurrVal = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the country and rate classes, this Exist has no Browsable attribute, so property
    ''' displays show it.
    ''' </summary>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    'Private function and procedures
    Private Sub New()
        ' Do nothing, just to make sure it is not initialized with a parameterless constructor
    End Sub

    ''' <summary>
    ''' If the lookup throws, the caller gets an exception instead of an instance. An empty result
    ''' still yields a new Added record carrying this id.
    ''' </summary>
    Public Shared Function Create(ByVal CurrID As Integer) As CurrencyRates
        Dim DT As DataTable = Nothing
        Try
            Dim params(0) As SqlParameter
            params(0) = DAC.Parameter(CN_CurrID, CurrID)

            DT = DAC.ExecuteDataTable(My.Resources.SP_CurrencyRatesRetrieveByID, params)
        Catch ex As Exception
            ' The new Exception carries only the original message text, prefixed with the method
            ' name. No instance is built on this path.
            Throw New Exception("CurrencyRates_Create SQL Error - " + ex.Message.ToString)
        End Try

        Dim inst As New CurrencyRates
        If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
            With DT.Rows(0)
                ' Each setter below marks the instance Modified, and the reset to Unchanged at the
                ' end of the block cancels that.
                inst.CurrID = CInt(.Item(CN_CurrID))
                inst.Active = .Item(CN_Active).ToString()
                ' CDec does not accept DBNull, so both rate columns must hold values for the load
                ' to complete.
                inst.AltCurrVal = CDec(.Item(CN_AltCurrVal))
                inst.CurrCode = .Item(CN_CurrCode).ToString()
                inst.CurrName = .Item(CN_CurrName).ToString()
                inst.CurrVal = CDec(.Item(CN_CurrVal))
                inst.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            End With

            inst.Exist = True
        Else
            'Initialized not existing DB values
            inst.CurrID = CurrID
            inst.Exist = False
            inst.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return inst
    End Function

    ''' <summary>
    ''' This overload logs a failed lookup instead of throwing. DT stays Nothing and the caller
    ''' receives a new Added record, so Exist is the only sign the code was not found.
    ''' </summary>
    Public Shared Function Create(ByVal CurrCode As String) As CurrencyRates
        Dim DT As DataTable = Nothing
        Try
            Dim params(0) As SqlParameter
            params(0) = DAC.Parameter(CN_CurrCode, CurrCode)

            DT = DAC.ExecuteDataTable(My.Resources.SP_CurrencyRatesRetrieveByCode, params)
        Catch ex As Exception
            Dim prjError As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, prjError, "CurrencyRates_Create error: " & _
                                                My.Resources.SP_CurrencyRatesRetrieveByCode.ToString)
        End Try

        Dim inst As New CurrencyRates
        If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
            With DT.Rows(0)
                inst.CurrID = CInt(.Item(CN_CurrID))
                inst.Active = .Item(CN_Active).ToString()
                inst.AltCurrVal = CDec(.Item(CN_AltCurrVal))
                inst.CurrCode = .Item(CN_CurrCode).ToString()
                ' The code is taken from the row rather than the argument, so any form the
                ' database stores replaces what was passed in.
                inst.CurrName = .Item(CN_CurrName).ToString()
                inst.CurrVal = CDec(.Item(CN_CurrVal))
                inst.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            End With

            inst.Exist = True
        Else
            'Initialized not existing DB values
            inst.CurrCode = CurrCode
            inst.Exist = False
            inst.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return inst
    End Function

    'Public methods
    Public Function Save() As Boolean
        Dim DT As DataTable
        Dim SaveSuccessful As Boolean = False
        Try
            Dim params(6) As SqlParameter

            params(0) = DAC.Parameter(CN_CurrID, CurrID)
            params(1) = DAC.Parameter(CN_Active, Active)
            params(2) = DAC.Parameter(CN_AltCurrVal, AltCurrVal)
            params(3) = DAC.Parameter(CN_CurrCode, CurrCode)
            params(4) = DAC.Parameter(CN_CurrName, CurrName)
            params(5) = DAC.Parameter(CN_CurrVal, CurrVal)
            ' The state name ("Added", "Modified" and so on) tells the procedure which action is
            ' pending. Unlike the country save, no generated id is read back from the result.
            params(6) = DAC.Parameter(CN_RowState, EntityState.ToString)

            ' A SqlException skips the reset below and returns False after logging, leaving
            ' the pending state in place for another Save.
            DT = DAC.ExecuteDataTable(My.Resources.SP_CurrencyRatesSave, params)
            ' This is reached only when the procedure did not throw, so a failed save leaves the
            ' pending state in place.
            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True
            SaveSuccessful = True
        Catch sqlex As SqlException
            ' Log the error. If sql-error occured, no Exception will be thrown
            Dim sqlError As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, sqlError, "CurrencyRates_Save error: " & _
                                                My.Resources.SP_CurrencyRatesSave.ToString)
            ' Both handlers log the failure and return False rather than rethrowing, so callers
            ' must check the return value.
            SaveSuccessful = False
        Catch ex As Exception
            Dim prjError As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, prjError, "CurrencyRates_Save error: " & _
                                                My.Resources.SP_CurrencyRatesSave.ToString)
            SaveSuccessful = False
        End Try
        Return SaveSuccessful
    End Function
End Class
