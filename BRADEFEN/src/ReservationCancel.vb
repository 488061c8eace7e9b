' Maps one reservation's cancellation details to an object, keyed by guest number and reservation
' number, and tracks whether it has changed and whether it already exists in the database. Create
' runs the retrieve procedure. It either fills the object from the first returned row or builds an
' empty one that holds only the two key values. Property setters report changes through
' DataStateChanged. Save sends every field plus the current entity state to the save procedure,
' then marks the object Unchanged and existing.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class ReservationCancel
    Inherits GMBObase

#Region " Member Variables "

    ''' <summary>
    ''' Each name is both the column read from the retrieved row in Create and the parameter name
    ''' passed in Create and Save, so renaming one changes both sides.
    ''' </summary>
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_CancelBusDate As String = "CancelBusDate"
    Private Const CN_CancelDate As String = "CancelDate"
    Private Const CN_CancelReasonID As String = "CancelReasonID"
    Private Const CN_UserName As String = "UserName"

#End Region

#Region " Properties "

    Public Property GuestNo() As Short
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Short)
            If _GuestNo <> Value Then
                Dim BOprop As String = CN_GuestNo
                DataStateChanged(EntityStateEnum.Modified)
                _GuestNo = Value
            End If
        End Set
    End Property
    Private _GuestNo As Short = 0

    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal Value As String)
            ' Comparing first means a same-value assignment does not mark the object Modified. VB
            ' treats Nothing and an empty string as equal, so swapping one for the other is not a
            ' change either; the other data setters use the same guard.
            If _ResNumber <> Value Then
                Dim BOprop As String = CN_ResNumber
                DataStateChanged(EntityStateEnum.Modified)
                _ResNumber = Value
            End If
        End Set
    End Property
    Private _ResNumber As String = String.Empty

    Public Property CancelBusDate() As DateTime
        Get
            Return _CancelBusDate
        End Get
        Set(ByVal Value As DateTime)
            If _CancelBusDate <> Value Then
                Dim BOprop As String = CN_CancelBusDate
                DataStateChanged(EntityStateEnum.Modified)
                _CancelBusDate = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Both date fields start at DefaultDate, so a new object saved without setting them sends that
    ''' value to the save procedure.
    ''' </summary>
    Private _CancelBusDate As Date = DefaultDate

    Public Property CancelDate() As DateTime
        Get
            Return _CancelDate
        End Get
        Set(ByVal Value As DateTime)
            If _CancelDate <> Value Then
                Dim BOprop As String = CN_CancelDate
                DataStateChanged(EntityStateEnum.Modified)
                _CancelDate = Value
            End If
        End Set
    End Property
    Private _CancelDate As Date = DefaultDate

    Public Property CancelReasonID() As Integer
        Get
            Return _CancelReasonID
        End Get
        Set(ByVal Value As Integer)
            If _CancelReasonID <> Value Then
                Dim BOprop As String = CN_CancelReasonID
                DataStateChanged(EntityStateEnum.Modified)
                _CancelReasonID = Value
            End If
        End Set
    End Property
    Private _CancelReasonID As Integer = 0

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                Dim BOprop As String = CN_UserName
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property
    Private _UserName As String = String.Empty

    ''' <summary>
    ''' Browsable(False) hides this from designers and property grids, and because the setter is
    ''' private, only Create and Save change it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
    Private _Exist As Boolean = False

#End Region

#Region " New "

    ''' <summary>
    ''' The constructor is private, so instances come only from Create, which also sets the entity
    ''' state.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Any exception from the lookup goes to ProcessException and leaves dt as Nothing, so the
    ''' caller gets a new, not-existing object rather than an error.
    ''' </summary>
    Public Shared Function Create(ByVal GuestNo As Short, ByVal ResNumber As String) As ReservationCancel
        Dim dt As DataTable = Nothing
        Try
            Dim sp As String = My.Resources.SP_ReservationCancelRetrieveByID
            Dim params(1) As SqlClient.SqlParameter
            params(0) = Parameter(CN_GuestNo, GuestNo)
            params(1) = Parameter(CN_ResNumber, ResNumber)
            dt = ExecuteDataTable(sp, params)
        Catch ex As Exception
            ProcessException(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                    "ReservationCancel_Create error: " & My.Resources.SP_ReservationCancelRetrieveByID)
        Finally

        End Try

        Dim BO As New ReservationCancel()
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' These conversions sit outside the Try, so a DBNull or a GuestNo outside the
                ' Short range throws to the caller instead of reaching ProcessException.
                BO.GuestNo = CType(.Item(CN_GuestNo), Int16)
                BO.ResNumber = .Item(CN_ResNumber).ToString()
                BO.CancelBusDate = CDate(.Item(CN_CancelBusDate))
                BO.CancelDate = CDate(.Item(CN_CancelDate))
                BO.CancelReasonID = CType(.Item(CN_CancelReasonID), Int32)
                BO.UserName = .Item(CN_UserName).ToString()
                ' Each setter above raised Modified, so the state is reset to Unchanged only after
                ' all fields are loaded.
                BO.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            BO.Exist = True
        Else
            BO.GuestNo = GuestNo
            BO.ResNumber = ResNumber.ToString()
            BO.Exist = False
            ' Added is set last so it replaces the Modified state that the two key setters just
            ' raised. For example, Create(3, "R100") with no matching row gives GuestNo 3,
            ' ResNumber "R100", Exist False and state Added.
            BO.DataStateChanged(EntityStateEnum.Added)
        End If
        Return BO
    End Function

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns True only when the save procedure runs without an exception. On success the object
    ''' becomes Unchanged with Exist True, so a second Save sends the row state "Unchanged".
    ''' </summary>
    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Try
            Dim sp As String = My.Resources.SP_ReservationCancelSave
            Dim params(6) As SqlClient.SqlParameter
            params(0) = Parameter(CN_GuestNo, GuestNo)
            params(1) = Parameter(CN_ResNumber, ResNumber)
            params(2) = Parameter(CN_CancelBusDate, CancelBusDate)
            params(3) = Parameter(CN_CancelDate, CancelDate)
            params(4) = Parameter(CN_CancelReasonID, CancelReasonID)
            params(5) = Parameter(CN_UserName, UserName)
            ' The entity state is sent as its enum member name, such as "Added" or "Modified", so
            ' the procedure receives whether the row is new or changed.
            params(6) = Parameter(CN_RowState, EntityState.ToString())

            ' A SqlException here is reported through ProcessException and returns False, and
            ' state and Exist keep their old values.
            Dim dt As DataTable = ExecuteDataTable(sp, params)
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlClient.SqlException
            ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "ReservationCancel_Save error: " & My.Resources.SP_ReservationCancelSave)
            ret = False
        Catch ex As Exception
            ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "ReservationCancel_Create error: " & My.Resources.SP_ReservationCancelSave)
            ret = False
        Finally

        End Try

        Return ret

    End Function

#End Region

End Class
