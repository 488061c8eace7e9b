' Loads and saves one rate-exclusion record, keyed by a rate date string and a room rate name,
' through stored procedures named in the application's resources. Create runs the retrieve
' procedure and copies the first row into a new instance through its setters, then resets the
' tracked state to Unchanged. When no row comes back, it keeps only the key and marks the instance
' Added. Each setter reports a change to the base class only when the value differs, so the state
' name that Save sends reflects real edits. After a successful Save the object reads Unchanged and
' existing.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports System.ComponentModel

Public Class RateExclude
    Inherits GMBObase

    Private Const CN_RateDate As String = "RateDate"              ' char(8)
    Private Const CN_RoomRateName As String = "RoomRateName"  ' char(20)
    Private Const CN_ExcludedYN As String = "ExcludedYN"          ' char(1) 
    Private Const CN_RateDateD As String = "RateDateD"  ' datetime (8)

    Private _RateDate As String = String.Empty
    Private _RoomRateName As String = String.Empty
    Private _ExcludedYN As String = String.Empty
    Private _RateDateD As Date = DefaultDate

    ''' <summary>
    ''' Private so that instances come only from Create, which sets Exist and the tracked state.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Property RateDate() As String
        Get
            Return _RateDate
        End Get
        Set(ByVal Value As String)
            ' An equal value is ignored, so assigning the same text twice records no modification
            ' for this column.
            If _RateDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RateDate))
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
                DataStateChanged(EntityStateEnum.Modified, (CN_RoomRateName))
                _RoomRateName = Value
            End If
        End Set
    End Property

    Public Property ExcludedYN() As String
        Get
            Return _ExcludedYN
        End Get
        Set(ByVal Value As String)
            If _ExcludedYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_ExcludedYN))
                _ExcludedYN = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean view over ExcludedYN. Only the exact text "Y" reads True, so "y", "N" and an empty
    ''' value all read False. The setter writes "Y" or "N" through ExcludedYN, so change tracking
    ''' still applies: with ExcludedYN = "N", setting True records a change, and setting True again
    ''' records none.
    ''' </summary>
    Public Property bExcludedYN() As Boolean
        Get
            Dim RValue As Boolean = False
            If _ExcludedYN = "Y" Then RValue = True
            Return RValue
        End Get
        Set(ByVal Value As Boolean)
            Dim vS As String = "N"
            If Value = True Then vS = "Y"
            Me.ExcludedYN = vS
        End Set
    End Property

    Public Property RateDateD() As Date
        Get
            Return _RateDateD
        End Get
        Set(ByVal Value As Date)
            If _RateDateD <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RateDateD))
                _RateDateD = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from property grids and designers. It becomes True once Create has found a row or
    ''' Save has succeeded.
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

    Private _Exist As Boolean = False

    Public Shared Function Create(ByVal RateDate As String, ByVal RoomRateName As String) As RateExclude
        ' Create an instance of the entity class
        ' And populate it with data from DB
        Dim rc As DataTable = Nothing
        Try
            rc = DAC.ExecuteDataTable(My.Resources.SP_RateExcludeRetrieveByID, _
                                    Parameter(CN_RateDate, RateDate), Parameter(CN_RoomRateName, RoomRateName))
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RateExclude_Create error: " & My.Resources.SP_RateExcludeRetrieveByID)
        End Try
        Dim obj As New RateExclude()

        ' rc is still Nothing when the retrieve failed and ProcessException returned, so a failed
        ' query takes the same path as a missing row. Only the first returned row is read.
        If Not rc Is Nothing AndAlso rc.Rows.Count > 0 Then
            With rc.Rows(0)
                obj.RateDate = (.Item(CN_RateDate)).ToString()
                obj.RoomRateName = (.Item(CN_RoomRateName)).ToString()
                obj.ExcludedYN = (.Item(CN_ExcludedYN)).ToString()
                ' CDate runs outside the Try, so a null or non-date RateDateD value throws to the
                ' caller.
                obj.RateDateD = CDate(.Item(CN_RateDateD))
                ' Runs after the setters, which each reported Modified, so the loaded object ends
                ' up Unchanged.
                obj.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            rc = Nothing
            obj.Exist = True
        Else
            obj.RateDate = RateDate.ToString()
            obj.RoomRateName = RoomRateName.ToString()
            obj.Exist = False
            ' A new instance carries only the two key values; ExcludedYN stays empty until it is
            ' set.
            obj.DataStateChanged(EntityStateEnum.Added)
        End If
        Return obj
    End Function


    Public Function Save() As Boolean
        Dim rc As DataTable

        Dim result As Boolean = False

        Try
            ' Every column goes to the save procedure together with the enum name of the current
            ' state. Afterwards the state becomes Unchanged, so a second Save with no edits sends
            ' "Unchanged".
            rc = DAC.ExecuteDataTable(My.Resources.SP_RateExcludeSave, _
            Parameter(CN_RateDate, RateDate), Parameter(CN_RoomRateName, RoomRateName), _
            Parameter(CN_ExcludedYN, ExcludedYN), Parameter(CN_RateDateD, RateDateD), _
            Parameter(CN_RowState, EntityState.ToString()))
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            result = True
        Catch ex As SqlException
            ' Handle all SQL exceptions
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RateExclude_Save error: " & My.Resources.SP_RateExcludeSave)
            ' The pending state is left as it was, so the caller can retry Save with the same
            ' data.
            result = False

        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RateExclude_Create error: " & My.Resources.SP_RateExcludeSave)
            result = False
        End Try
        Return result

    End Function

End Class
