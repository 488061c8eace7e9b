' Represents a room rate table entry keyed by its description, with a Y/N hide flag, a start date,
' an end date and a status text. Create reads the entry through a stored procedure held in the
' resource file and returns it marked Unchanged. When nothing is found or the read fails, Create
' instead returns a new Added entry that holds only the description. Save writes all five fields
' with the row state, and the Boolean bHide reads and writes through Hide, so both share the same
' change check.
Imports System.ComponentModel
Imports GMIIdac

Public Class RoomRateTable
    Inherits GMBObase

#Region " Members "
    Private Const CN_RoomRateDesc As String = "RoomRateDesc"
    Private Const CN_Hide As String = "Hide"
    Private Const CN_RoomRateEnd As String = "RoomRateEnd"
    Private Const CN_RoomRateStart As String = "RoomRateStart"
    Private Const CN_RoomRateStatus As String = "RoomRateStatus"

    Private _RoomRateDesc As String = String.Empty
    ''' <summary>
    ''' Unlike the flags in the other records, Hide starts empty rather than "N". A new entry reads
    ''' False through bHide and only gets "N" or "Y" once bHide or Hide is set.
    ''' </summary>
    Private _Hide As String = String.Empty
    ''' <summary>
    ''' Both dates start at DefaultDate and stay there, for an entry Create did not find, until the
    ''' caller sets them.
    ''' </summary>
    Private _RoomRateEnd As DateTime = DefaultDate
    Private _RoomRateStart As DateTime = DefaultDate
    Private _RoomRateStatus As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region " Properties "
    Public Property RoomRateDesc() As String
        Get
            Return _RoomRateDesc
        End Get
        Set(ByVal Value As String)
            If _RoomRateDesc <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateDesc = Value
            End If
        End Set
    End Property

    Public Property Hide() As String
        Get
            Return _Hide
        End Get
        Set(ByVal Value As String)
            If _Hide <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Hide = Value
            End If
        End Set
    End Property

    Public Property bHide() As Boolean
        Get
            Dim bolResult As Boolean = False

            If _Hide = "Y" Then bolResult = True

            Return bolResult
        End Get
        Set(ByVal Value As Boolean)

            Dim strValue As String = "N"
            If Value = True Then strValue = "Y"

            Hide = strValue
        End Set
    End Property

    Public Property RoomRateEnd() As DateTime
        Get
            Return _RoomRateEnd
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime equality compares the full value including the time, so assigning the same
            ' date with a different time of day marks the entry Modified.
            If _RoomRateEnd <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateEnd = Value
            End If
        End Set
    End Property

    Public Property RoomRateStart() As DateTime
        Get
            Return _RoomRateStart
        End Get
        Set(ByVal Value As DateTime)
            If _RoomRateStart <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateStart = Value
            End If
        End Set
    End Property

    Public Property RoomRateStatus() As String
        Get
            Return _RoomRateStatus
        End Get
        Set(ByVal Value As String)
            If _RoomRateStatus <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateStatus = Value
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
    Public Shared Function Create(ByVal RoomRateDesc As String) As RoomRateTable
        Dim dt As DataTable = Nothing
        Try
            Dim strSQL As String = My.Resources.SP_RoomRateTableRetrieveByID
            Dim args(0) As SqlClient.SqlParameter
            args(0) = DAC.Parameter(CN_RoomRateDesc, RoomRateDesc)
            dt = DAC.ExecuteDataTable(strSQL, args)

        Catch ex As Exception
            Dim myArg As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ' The failure is reported rather than raised. dt stays Nothing, so the entry comes
            ' back Added with Exist False, just as for an unknown description.
            ErrorHandler.ProcessException(My.Application, myArg, "RoomRateTable_Create error: " & My.Resources.SP_RoomRateTableRetrieveByID)
        End Try

        Dim RoomRateTable As New RoomRateTable
        With RoomRateTable
            If (Not (dt Is Nothing)) AndAlso dt.Rows.Count > 0 Then
                'fill the object
                With dt.Rows(0)
                    RoomRateTable.RoomRateDesc = .Item(CN_RoomRateDesc).ToString
                    RoomRateTable.Hide = .Item(CN_Hide).ToString
                    ' CDate runs outside the Try, so a DBNull date column raises
                    ' InvalidCastException to the caller instead of being reported.
                    RoomRateTable.RoomRateEnd = CDate(.Item(CN_RoomRateEnd))
                    RoomRateTable.RoomRateStart = CDate(.Item(CN_RoomRateStart))
                    RoomRateTable.RoomRateStatus = .Item(CN_RoomRateStatus).ToString
                    ' Resets the Modified reported by the five setters above, leaving a freshly
                    ' loaded entry Unchanged.
                    RoomRateTable.DataStateChanged(EntityStateEnum.Unchanged)
                End With
                .Exist = True
            Else
                .RoomRateDesc = RoomRateDesc.ToString
                .Exist = False
                .DataStateChanged(EntityStateEnum.Added)
            End If
        End With

        Return RoomRateTable
    End Function
#End Region

#Region " Public Methods "
    Public Function Save() As Boolean

        Dim dt As DataTable
        Dim blnResult As Boolean = False

        Try
            Dim strSQL As String = My.Resources.SP_RoomRateTableSave
            ' An upper bound of 5 gives six slots: the five fields in order, then the row state
            ' last.
            Dim args(5) As SqlClient.SqlParameter

            args(0) = DAC.Parameter(CN_RoomRateDesc, RoomRateDesc)
            args(1) = DAC.Parameter(CN_Hide, Hide)
            args(2) = DAC.Parameter(CN_RoomRateEnd, RoomRateEnd)
            args(3) = DAC.Parameter(CN_RoomRateStart, RoomRateStart)
            args(4) = DAC.Parameter(CN_RoomRateStatus, RoomRateStatus)
            ' The state text is taken before the reset below, so the procedure receives the state
            ' the entry had before saving.
            args(5) = DAC.Parameter(CN_RowState, EntityState.ToString)
            dt = DAC.ExecuteDataTable(strSQL, args)

            ' Runs only after a call that did not throw; a further Save then sends Unchanged, and
            ' Exist turns True.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            blnResult = True

        Catch ex As SqlClient.SqlException
            ' An exception is thrown if the stored procedure
            ' fails based on referential integrity.  In this case, report it
            ' and declare the save as not complete.
            Dim sqlArg As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, sqlArg, "RoomRateTable_Save error: " & My.Resources.SP_RoomRateTableSave)
            ' Database errors are reported here before False is returned, so Save raises no
            ' exception to its caller.
            blnResult = False
        Catch ex As Exception
            Dim myArg As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, myArg, "RoomRateTable_Create error: " & My.Resources.SP_RoomRateTableSave)
            blnResult = False
        End Try

        Return blnResult

    End Function
#End Region

End Class
