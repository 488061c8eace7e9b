' Loads, holds and saves one default rate amount, keyed by a room rate description, a room rate
' type and a sub-department name. Create looks the key up through a stored procedure and returns
' either a loaded instance in the Unchanged state or a new instance in the Added state that
' carries only the key. Property setters mark the object Modified whenever a value actually
' changes. Save sends all fields plus the current state name to one save procedure, and resets the
' state to Unchanged only after that call returns.
Option Strict On
Option Explicit On

Imports GMIIdac
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class ConfSubDeptDefRate
    Inherits GMBObase
    'Constant CN

    Private Const CN_RoomRateDesc As String = "RoomRateDesc"
    Private Const CN_RoomRateType As String = "RoomRateType"
    Private Const CN_SubDeptName As String = "SubDeptName"
    Private Const CN_Amount As String = "Amount"

    'Private members
    Private _RoomRateDesc As String = String.Empty
    Private _RoomRateType As String = String.Empty
    Private _SubDeptName As String = String.Empty
    ''' <summary>
    ''' Assigning Nothing to a Decimal gives 0D, so a record that was not found in the database has
    ''' an Amount of 0 until a value is set.
    ''' </summary>
    Private _Amount As Decimal = Nothing
    ''' <summary>
    ''' Set only inside the class: True after a row is loaded or a Save succeeds, False for a record
    ''' built from the key alone.
    ''' </summary>
    Private _Exist As Boolean = False

    'Public properties
    Public Property RoomRateDesc() As String
        Get
            Return _RoomRateDesc
        End Get
        Set(ByVal Value As String)
            ' Equal values skip the state change, so reassigning the current value leaves an
            ' Unchanged record Unchanged. VB string comparison treats Nothing and an empty string
            ' as equal.
            If _RoomRateDesc <> Value Then
                Dim PropertyName As String = CN_RoomRateDesc
                ' The state is marked before the field is stored. Every real change, including
                ' those made while loading, sets the state to Modified.
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RoomRateDesc = Value
            End If
        End Set
    End Property

    Public Property RoomRateType() As String
        Get
            Return _RoomRateType
        End Get
        Set(ByVal Value As String)
            If _RoomRateType <> Value Then
                Dim PropertyName As String = CN_RoomRateType
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RoomRateType = Value
            End If
        End Set
    End Property

    Public Property SubDeptName() As String
        Get
            Return _SubDeptName
        End Get
        Set(ByVal Value As String)
            If _SubDeptName <> Value Then
                Dim PropertyName As String = CN_SubDeptName
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _SubDeptName = Value
            End If
        End Set
    End Property

    Public Property Amount() As Decimal
        Get
            Return _Amount
        End Get
        Set(ByVal Value As Decimal)
            If _Amount <> Value Then
                Dim PropertyName As String = CN_Amount
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Amount = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides Exist from property grids and designers, which read the
    ''' ComponentModel attribute.
    ''' </summary>
    <Browsable(False)> _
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
    ''' The three arguments form the lookup key. There is no way to load by a single id.
    ''' </summary>
    Public Shared Function Create(ByVal RoomRateDesc As String, ByVal RoomRateType As String, ByVal SubDeptName As String) As ConfSubDeptDefRate
        Dim DT As DataTable = Nothing
        Try
            Dim params(2) As SqlParameter
            params(0) = DAC.Parameter(CN_RoomRateDesc, RoomRateDesc)
            params(1) = DAC.Parameter(CN_RoomRateType, RoomRateType)
            params(2) = DAC.Parameter(CN_SubDeptName, SubDeptName)

            ' If the call throws, the exception is logged and DT stays Nothing, so the lookup
            ' falls through to the not-found branch below.
            DT = DAC.ExecuteDataTable(My.Resources.SP_ConfSubDeptDefRateRetrieveByID, params)
        Catch ex As Exception
            ' Ignore error
            Dim errorArgs As New _
                Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, errorArgs, "ConfSubDeptDefRate_Create error: " & _
                My.Resources.SP_ConfSubDeptDefRateRetrieveByID)
        End Try

        ' Only Create can construct instances, because the parameterless constructor is private.
        Dim inst As New ConfSubDeptDefRate
        If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
            ' Only the first row is used, even if the procedure returns several.
            With DT.Rows(0)
                inst.RoomRateDesc = .Item(CN_RoomRateDesc).ToString()
                inst.RoomRateType = .Item(CN_RoomRateType).ToString()
                inst.SubDeptName = .Item(CN_SubDeptName).ToString()
                ' CDec cannot convert DBNull, so the Amount column must hold a value for the load
                ' to succeed.
                inst.Amount = CDec(.Item(CN_Amount))
                ' This runs after all the setters, which each marked the object Modified. Moving
                ' it earlier would leave a freshly loaded record looking modified.
                inst.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            End With

            inst.Exist = True
        Else
            'Initialized not existing DB values
            inst.RoomRateDesc = RoomRateDesc.ToString()
            inst.RoomRateType = RoomRateType.ToString()
            inst.SubDeptName = SubDeptName.ToString()
            inst.Exist = False
            ' Added is set last, overriding the Modified state from the setters above, so Save
            ' passes "Added" as the row state.
            inst.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return inst
    End Function

    'Public methods
    Public Function Save() As Boolean
        Dim DT As DataTable
        Dim SaveSuccessful As Boolean = False
        Try
            Dim params(4) As SqlParameter

            params(0) = DAC.Parameter(CN_RoomRateDesc, RoomRateDesc)
            params(1) = DAC.Parameter(CN_RoomRateType, RoomRateType)
            params(2) = DAC.Parameter(CN_SubDeptName, SubDeptName)
            params(3) = DAC.Parameter(CN_Amount, Amount)
            ' The enum member name (for example "Added" or "Modified") is sent as text, so the
            ' save procedure receives the pending action with the data.
            params(4) = DAC.Parameter(CN_RowState, EntityState.ToString)

            ' A SqlException skips the state reset below and is logged, then returns False, so
            ' the record keeps its pending state. Other exceptions are logged and also return
            ' False.
            DT = DAC.ExecuteDataTable(My.Resources.SP_ConfSubDeptDefRateSave, params)
            ' This is reached only if the procedure call did not throw. A record that fails to
            ' save keeps Added or Modified and can be saved again.
            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True
            SaveSuccessful = True
        Catch sqlex As SqlException
            ' Log the error. If sql-error occured, no Exception will be thrown
            Dim sqlErrorArgs As New _
Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, sqlErrorArgs, "ConfSubDeptDefRate_Save error: " & _
                My.Resources.SP_ConfSubDeptDefRateSave)
        Catch ex As Exception
            Dim errorArgs As New _
Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, errorArgs, "ConfSubDeptDefRate_Create error: " & _
                My.Resources.SP_ConfSubDeptDefRateSave)
            SaveSuccessful = False
        End Try
        Return SaveSuccessful
    End Function

End Class
