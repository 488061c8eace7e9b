' Wraps a reservation type, a record whose only field is its own key text. Create reads it through
' the retrieve procedure and either loads it or returns an Added object holding the requested key.
' Save sends the key and the entity state to the save procedure and marks the object Unchanged and
' existing. ReservationSubTypes calls Create for its parent, and calls Save when that parent's
' Exist is False.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class ReservationType
    Inherits GMBObase

#Region " member variables "
    Private Const CN_ReservationType As String = "ReservationType"
#End Region

#Region " Properties "
    Public Property ReservationType() As String
        Get
            Return _ReservationType
        End Get
        Set(ByVal Value As String)
            ' Assigning the same text does not mark the object Modified, and in VB Nothing and an
            ' empty string compare equal.
            If _ReservationType <> Value Then
                Dim BOprop As String = CN_ReservationType
                DataStateChanged(EntityStateEnum.Modified)
                _ReservationType = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only Create and Save set this, and a sub-type's Save reads it to decide whether to store
    ''' this type first.
    ''' </summary>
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
    Private _ReservationType As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region " Construction "
    Private Sub New()
    End Sub

    ''' <summary>
    ''' A lookup exception is reported through ProcessException and leaves dt as Nothing, so a new
    ''' Added object is returned instead of an error.
    ''' </summary>
    Public Shared Function Create(ByVal ReservationType As String) As ReservationType
        Dim dt As DataTable = Nothing
        Try
            Dim sp As String = My.Resources.SP_ReservationTypeRetrieveByID
            Dim params(0) As SqlClient.SqlParameter
            params(0) = Parameter(CN_ReservationType, ReservationType)

            dt = ExecuteDataTable(sp, params)

        Catch ex As Exception
            ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "ReservationType_Create error:  " & My.Resources.SP_ReservationTypeRetrieveByID.ToString)
        Finally

        End Try

        Dim BO As New ReservationType
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                BO.ReservationType = .Item(CN_ReservationType).ToString()
                BO.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            BO.Exist = True
        Else
            BO.ReservationType = ReservationType.ToString()
            BO.Exist = False
            ' Added is set after the setter's Modified so that the save procedure gets "Added" for
            ' a key it has not stored.
            BO.DataStateChanged(EntityStateEnum.Added)
        End If

        Return BO
    End Function
#End Region

#Region " Save "
    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Try
            Dim sp As String = My.Resources.SP_ReservationTypeSave
            Dim params(1) As SqlClient.SqlParameter
            params(0) = Parameter(CN_ReservationType, ReservationType)
            ' Passes the state by its enum member name, so after a successful save the next Save
            ' would pass "Unchanged".
            params(1) = Parameter(CN_RowState, EntityState.ToString())

            ' A SqlException is reported and returns False; state and Exist stay as they
            ' were.
            Dim dt As DataTable = ExecuteDataTable(sp, params)
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlClient.SqlException
            ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "ReservationType_Save error:  " & My.Resources.SP_ReservationTypeSave.ToString())
        Catch ex As Exception
            ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "ReservationType_Save error:  " & My.Resources.SP_ReservationTypeSave.ToString())
            ret = False
        Finally

        End Try

        Return ret

    End Function


#End Region

End Class
