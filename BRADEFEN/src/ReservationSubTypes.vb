' Represents a reservation sub-type row, identified either by its numeric RSTid or by the pair of
' reservation type and sub-type text. Of the two Create overloads, only the key-based one also
' loads the parent ReservationType object into ResType. Both fill the object from the first
' returned row, or return an Added object carrying the lookup values. Save first stores an unsaved
' parent and draws a new RSTid from GMCommon when the id is still zero. It then forces Active to
' "Y" and sends the fields and entity state to the save procedure.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class ReservationSubTypes
    Inherits GMBObase

#Region " Member Variables "

    ''' <summary>
    ''' These names are the columns read from the loaded row and the parameter names for both the
    ''' retrieve and save procedures.
    ''' </summary>
    Private Const CN_RSTid As String = "RSTid"
    Private Const CN_Active As String = "Active"
    Private Const CN_ReservationSubType As String = "ReservationSubType"
    Private Const CN_ReservationType As String = "ReservationType"

#End Region

#Region " Properties "

    Public Property RSTid() As Int32
        Get
            Return _RSTid
        End Get
        Set(ByVal Value As Int32)
            If _RSTid <> Value Then
                Dim BOprop As String = CN_RSTid
                DataStateChanged(EntityStateEnum.Modified)
                _RSTid = Value
            End If
        End Set
    End Property
    Private _RSTid As Integer = 0

    ''' <summary>
    ''' Save always sets this to "Y" before sending it, so any other value a caller assigns is not
    ''' what gets stored.
    ''' </summary>
    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal Value As String)
            If _Active <> Value Then
                Dim BOprop As String = CN_Active
                DataStateChanged(EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property
    Private _Active As String = String.Empty

    Public Property ReservationSubType() As String
        Get
            Return _ReservationSubType
        End Get
        Set(ByVal Value As String)
            If _ReservationSubType <> Value Then
                Dim BOprop As String = CN_ReservationSubType
                DataStateChanged(EntityStateEnum.Modified)
                _ReservationSubType = Value
            End If
        End Set
    End Property
    Private _ReservationSubType As String = String.Empty

    Public Property ReservationType() As String
        Get
            Return _ReservationType
        End Get
        Set(ByVal Value As String)
            If _ReservationType <> Value Then
                Dim BOprop As String = CN_ReservationType
                DataStateChanged(EntityStateEnum.Modified)
                _ReservationType = Value
            End If
        End Set
    End Property
    Private _ReservationType As String = String.Empty

    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
    Private _Exist As Boolean = False

    ''' <summary>
    ''' ResType is a parent object separate from the ReservationType string. Its setter leaves the
    ''' entity state alone, Save sends only the string, and only the key-based Create fills it.
    ''' After Create(RSTid) it stays Nothing, and Save skips the parent step.
    ''' </summary>
    Private _ResType As ReservationType = Nothing
    Public Property ResType() As ReservationType
        Get
            Return _ResType
        End Get
        Set(ByVal value As ReservationType)
            _ResType = value
        End Set
    End Property

#End Region

#Region " New "

    Private Sub New()
    End Sub


    ''' <summary>
    ''' Loads by RSTid. If the lookup throws, dt stays Nothing and the method falls through to the
    ''' not-found branch. The conversions below run outside the Try, so a DBNull in RSTid throws to
    ''' the caller.
    ''' </summary>
    Public Shared Function Create(ByVal RSTid As Int32) As ReservationSubTypes
        Dim dt As DataTable = Nothing
        Try
            Dim sp As String = My.Resources.Sp_ReservationSubTypesRetrieveByID
            Dim params(0) As SqlClient.SqlParameter
            params(0) = Parameter(CN_RSTid, RSTid)
            dt = ExecuteDataTable(sp, params)
        Catch ex As Exception
            ProcessException(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                    "ReservationSubTypes_Create error: " & My.Resources.Sp_ReservationSubTypesRetrieveByID.ToString)
        Finally

        End Try

        Dim BO As New ReservationSubTypes
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                BO.RSTid = CType(.Item(CN_RSTid), Int32)
                BO.Active = .Item(CN_Active).ToString()
                BO.ReservationSubType = .Item(CN_ReservationSubType).ToString()
                BO.ReservationType = .Item(CN_ReservationType).ToString()
                BO.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            BO.Exist = True
        Else
            ' Only the id is kept, and the type and sub-type stay empty. Because RSTid is then
            ' nonzero, Save stores under this id instead of drawing a new one, unless the id
            ' passed in was 0.
            BO.RSTid = RSTid
            BO.Exist = False
            BO.DataStateChanged(EntityStateEnum.Added)
        End If

        Return BO

    End Function

    Public Shared Function Create(ByVal ResType As String, ByVal ResSubType As String) As ReservationSubTypes
        Dim BO As New ReservationSubTypes()
        ' The parent is fetched first through its own query. ReservationType.Create returns an
        ' object even when its lookup finds nothing, with Exist False in that case, so Save will
        ' then try to store it.
        BO.ResType = BRADEFEN.ReservationType.Create(ResType)
        Dim dt As DataTable = Nothing
        Try
            Dim sp As String = My.Resources.SP_ReservationSubTypesRetrieveByKey
            Dim params(1) As SqlClient.SqlParameter
            params(0) = Parameter(CN_ReservationType, ResType)
            params(1) = Parameter(CN_ReservationSubType, ResSubType)

            dt = ExecuteDataTable(sp, params)
        Catch ex As Exception
            ProcessException(My.Application, _
                  New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                  "ReservationSubTypes_Create error:  " & My.Resources.SP_ReservationSubTypesRetrieveByKey.ToString)
        End Try

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                BO.RSTid = CType(.Item(CN_RSTid), Int32)
                BO.Active = .Item(CN_Active).ToString()
                BO.ReservationSubType = .Item(CN_ReservationSubType).ToString()
                BO.ReservationType = .Item(CN_ReservationType).ToString()
                BO.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            BO.Exist = True
        Else
            ' RSTid stays 0 here, which is the value Save checks before taking a new sequence
            ' number. For example, Create("GRP", "TOUR") with no row gives type "GRP", sub-type
            ' "TOUR", RSTid 0 and state Added.
            BO.ReservationSubType = ResSubType
            BO.ReservationType = ResType
            BO.Exist = False
            BO.DataStateChanged(EntityStateEnum.Added)
        End If
        Return BO

    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' Returns True only after the save procedure completes. It returns False if the parent's save
    ''' returns False or if any exception occurs, which ProcessException reports.
    ''' </summary>
    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Try
            ' The parent type is stored first when it is not yet saved, so it exists before
            ' the sub-type that names it. If that save returns False, the sub-type save does
            ' not run.
            If ResType IsNot Nothing AndAlso Not ResType.Exist AndAlso Not ResType.Save() Then Return False
            ' A zero id is replaced by GMCommon.Instance.GetNextSeq(), and the object keeps that
            ' id afterwards. This assignment and the Active one go through the setters, which call
            ' DataStateChanged(Modified) when a value changes. Both happen before EntityState is
            ' read for the row-state parameter.
            If RSTid = 0 Then RSTid = GMCommon.Instance.GetNextSeq()
            Active = "Y"
            Dim sp As String = My.Resources.SP_ReservationSubTypesSave
            Dim params(4) As SqlClient.SqlParameter
            params(0) = Parameter(CN_RSTid, RSTid)
            params(1) = Parameter(CN_Active, Active)
            params(2) = Parameter(CN_ReservationSubType, ReservationSubType)
            params(3) = Parameter(CN_ReservationType, ReservationType)
            ' The state is passed by its enum member name, for example "Added" or "Modified".
            params(4) = Parameter(CN_RowState, EntityState.ToString())

            ' A SqlException here is reported and returns False; RSTid and Active keep the
            ' values just set.
            Dim dt As DataTable = ExecuteDataTable(sp, params)
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlClient.SqlException
            ProcessException(My.Application, _
                  New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                  "ReservationSubTypes_Save error:  " & My.Resources.SP_ReservationSubTypesSave.ToString)
        Catch ex As Exception
            ProcessException(My.Application, _
                  New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                  "ReservationSubTypes_Save error:  " & My.Resources.SP_ReservationSubTypesSave.ToString)
            ret = False
        Finally

        End Try

        Return ret

    End Function

#End Region

End Class
