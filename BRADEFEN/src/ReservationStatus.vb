' Holds one reservation status record, keyed by its status text, together with an integer
' BackColour and a SeqNo. Create looks the status up. It either loads the first returned row or
' returns a new object that carries only the key and is marked Added. Setters raise the Modified
' state on real changes. Save passes all three values with the entity state to the save procedure,
' then marks the object Unchanged and existing.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class ReservationStatus
    Inherits GMBObase

#Region " member variables "
    ''' <summary>
    ''' These names serve as result column names when a row is loaded and as parameter names when
    ''' querying or saving.
    ''' </summary>
    Private Const CN_ReservationStatus As String = "ReservationStatus"
    Private Const CN_BackColour As String = "BackColour"
    Private Const CN_SeqNo As String = "SeqNo"
#End Region

#Region " Properties "
    Public Property ReservationStatus() As String
        Get
            Return _ReservationStatus
        End Get
        Set(ByVal Value As String)
            ' The guard keeps an unchanged assignment from marking the object Modified, and the
            ' BackColour and SeqNo setters follow the same rule.
            If _ReservationStatus <> Value Then
                Dim BOprop As String = CN_ReservationStatus
                DataStateChanged(EntityStateEnum.Modified)
                _ReservationStatus = Value
            End If
        End Set
    End Property

    Public Property BackColour() As Integer
        Get
            Return _BackColour
        End Get
        Set(ByVal Value As Integer)
            If _BackColour <> Value Then
                Dim BOprop As String = CN_BackColour
                DataStateChanged(EntityStateEnum.Modified)
                _BackColour = Value
            End If
        End Set
    End Property

    Public Property SeqNo() As Integer
        Get
            Return _SeqNo
        End Get
        Set(ByVal Value As Integer)
            If _SeqNo <> Value Then
                Dim BOprop As String = CN_SeqNo
                DataStateChanged(EntityStateEnum.Modified)
                _SeqNo = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region

#Region " member vars "
    ''' <summary>
    ''' When no row is found, BackColour and SeqNo keep these zero defaults, and Save sends them as
    ''' they are unless the caller sets them.
    ''' </summary>
    Private _ReservationStatus As String = String.Empty
    Private _BackColour As Integer = 0
    Private _SeqNo As Integer = 0
    Private _Exist As Boolean = False
#End Region

#Region " Construction "
    Private Sub New()
    End Sub

    ''' <summary>
    ''' If the lookup throws, ProcessException reports it and dt stays Nothing, which sends the code
    ''' into the not-found branch below.
    ''' </summary>
    Public Shared Function Create(ByVal ReservationStatus As String) As ReservationStatus
        Dim dt As DataTable = Nothing
        Try
            Dim sp As String = My.Resources.SP_ReservationStatusRetrieveByID
            Dim params(0) As SqlClient.SqlParameter
            params(0) = Parameter(CN_ReservationStatus, ReservationStatus)

            dt = ExecuteDataTable(sp, params)

        Catch ex As Exception
            ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "ReservationStatus_Create error: " & My.Resources.SP_ReservationStatusRetrieveByID)
        Finally

        End Try

        Dim BO As New ReservationStatus
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                BO.ReservationStatus = .Item(CN_ReservationStatus).ToString()
                ' A DBNull in BackColour or SeqNo makes these conversions throw outside the Try,
                ' so that error goes to the caller.
                BO.BackColour = CType(.Item(CN_BackColour), Int32)
                BO.SeqNo = CType(.Item(CN_SeqNo), Int32)
                ' The state is reset here because each setter flagged Modified while the row was
                ' copied in.
                BO.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            BO.Exist = True
        Else
            BO.ReservationStatus = ReservationStatus.ToString()
            BO.Exist = False
            ' Added is set after the key setter so that the save procedure receives "Added" for
            ' this new row.
            BO.DataStateChanged(EntityStateEnum.Added)
        End If

        Return BO
    End Function

#End Region

#Region " Save "
    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Try
            Dim sp As String = My.Resources.SP_ReservationStatusSave
            Dim params(3) As SqlClient.SqlParameter
            params(0) = Parameter(CN_ReservationStatus, ReservationStatus)
            params(1) = Parameter(CN_BackColour, BackColour)
            params(2) = Parameter(CN_SeqNo, SeqNo)
            ' EntityState.ToString() gives the enum member name, for example "Added" for an object
            ' that Create built when no row was found.
            params(3) = Parameter(CN_RowState, EntityState.ToString())

            ' A SqlException here is reported and returns False, leaving state and Exist
            ' unchanged.
            Dim dt As DataTable = ExecuteDataTable(sp, params)
            ' This line is reached only when the procedure call returned, so any repeated Save
            ' afterwards passes "Unchanged".
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlClient.SqlException
            ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "ReservationStatus_Save error: " & My.Resources.SP_ReservationStatusSave)
            ret = False
        Catch ex As Exception
            ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "ReservationStatus_Create error: " & My.Resources.SP_ReservationStatusSave)
            ret = False
        Finally

        End Try

        Return ret

    End Function

#End Region

End Class
