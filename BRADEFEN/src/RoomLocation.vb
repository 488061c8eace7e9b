' Wraps one room location record, keyed by its name and read and written through stored procedures
' whose SQL text is held in the resource file. Create looks the name up and returns either a
' filled object marked Unchanged with Exist True, or a new object marked Added with Exist False.
' Save sends the name with the current row state, and on success resets the state to Unchanged and
' sets Exist.
Imports System.ComponentModel
Imports GMIIdac

Public Class RoomLocation
    Inherits GMBObase

#Region " Members "
    ''' <summary>
    ''' Used both as the column read from the result row in Create and as the parameter name passed
    ''' to DAC.Parameter.
    ''' </summary>
    Private Const CN_LocationName As String = "LocationName"

    Private _LocationName As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region " Properties "
    Public Property LocationName() As String
        Get
            Return _LocationName
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning
            ' either to an empty name does not report Modified.
            If _LocationName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _LocationName = Value
            End If
        End Set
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
#End Region

#Region " Constructors "
    Private Sub New()

    End Sub
#End Region

#Region " Shared Methods "
    Public Shared Function Create(ByVal LocationName As String) As RoomLocation
        Dim dt As DataTable = Nothing
        Try
            Dim strSQL As String = My.Resources.SP_RoomLocationRetrieveByID
            Dim args(0) As SqlClient.SqlParameter
            args(0) = DAC.Parameter(CN_LocationName, LocationName)
            dt = DAC.ExecuteDataTable(strSQL, args)

        Catch ex As Exception
            Dim myArg As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ' The failure is reported, not raised, so dt stays Nothing and the caller gets a new
            ' Added object as if the name were not found.
            ErrorHandler.ProcessException(My.Application, myArg, "RoomLocation_Create error: " & My.Resources.SP_RoomLocationRetrieveByID)
        End Try

        Dim RoomLocation As New RoomLocation
        With RoomLocation
            If (Not (dt Is Nothing)) AndAlso dt.Rows.Count > 0 Then
                'fill the object
                With dt.Rows(0)
                    RoomLocation.LocationName = .Item(CN_LocationName).ToString
                    ' The setter call above has just reported Modified, so the state is reset to
                    ' Unchanged for a freshly loaded row.
                    RoomLocation.DataStateChanged(EntityStateEnum.Unchanged)
                End With
                .Exist = True
            Else
                .LocationName = LocationName.ToString
                .Exist = False
                ' Set after the name so that Added replaces the Modified reported by the setter.
                .DataStateChanged(EntityStateEnum.Added)
            End If
        End With

        Return RoomLocation
    End Function
#End Region

#Region " Public Methods "
    Public Function Save() As Boolean

        Dim dt As DataTable
        Dim blnResult As Boolean = False

        Try
            Dim strSQL As String = My.Resources.SP_RoomLocationSave
            Dim args(1) As SqlClient.SqlParameter

            args(0) = DAC.Parameter(CN_LocationName, LocationName)
            ' The state text is built here, before the reset below, so the procedure receives the
            ' state as it stood before saving, such as the Added set by Create for an unknown
            ' name.
            args(1) = DAC.Parameter(CN_RowState, EntityState.ToString)
            dt = DAC.ExecuteDataTable(strSQL, args)

            ' Reached only when the call did not throw, so a repeated Save then sends Unchanged.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            blnResult = True

        Catch ex As SqlClient.SqlException
            ' An exception is thrown if the stored procedure
            ' fails based on referential integrity.  In this case, report it
            ' and declare the save as not complete.
            Dim sqlArg As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, sqlArg, "RoomLocation_Save error: " & My.Resources.SP_RoomLocationSave)
            blnResult = False
        Catch ex As Exception
            Dim myArg As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, myArg, "RoomLocation_Create error: " & My.Resources.SP_RoomLocationSave)
            blnResult = False
        End Try

        Return blnResult

    End Function
#End Region

End Class
