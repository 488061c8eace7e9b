' Represents one link between a rate name and a room type, loaded and saved through stored
' procedures named in the project resources. Create looks the pair up and returns either the
' stored row marked Unchanged or a new object marked Added with the requested names. Save sends
' both names with the current entity state name and, on success, marks the object Unchanged and
' existing.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports System.Data.SqlClient

Public Class LinkRoomRate
    Inherits GMBObase

#Region "Constants"

    Private Const CN_RateName As String = "RateName"
    Private Const CN_RoomType As String = "RoomType"
#End Region

#Region "Member variable"
    Private _RateName As String = String.Empty
    Private _RoomType As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region "Default Constructor"
    ''' <summary>
    ''' Private so that instances come only from Create.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region

#Region "Property Set"

    Public Property RateName() As String
        Get
            Return _RateName
        End Get
        Set(ByVal value As String)
            If _RateName <> value Then
                Dim strRateName As String = CN_RateName
                DataStateChanged(EntityStateEnum.Modified)
                _RateName = value
            End If
        End Set
    End Property

    Public Property RoomType() As String
        Get
            Return _RoomType
        End Get
        Set(ByVal value As String)
            If _RoomType <> value Then
                Dim strRoomType As String = CN_RoomType
                DataStateChanged(EntityStateEnum.Modified)
                _RoomType = value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() _
    As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
#End Region

#Region "Create"
    Public Shared Function Create(ByVal RateName As String, ByVal RoomType As String) As LinkRoomRate
        Dim o As LinkRoomRate
        Dim dt As DataTable = Nothing

        ' There is no empty-key check, so the lookup always runs. If it fails and ProcessException
        ' returns, dt stays Nothing and a new Added object results.
        Try
            dt = ExecuteDataTable(My.Resources.SP_LinkRoomRateRetrieveByID, _
                    New SqlParameter() {Parameter(CN_RateName, RateName), _
                                         Parameter(CN_RoomType, RoomType)})
        Catch ex As Exception
            Dim argsUnhandled As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, argsUnhandled, "LinkRoomRate_Create error: " & My.Resources.SP_LinkRoomRateRetrieveByID)
        End Try

        o = New LinkRoomRate

        If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                o.RateName = .Item(CN_RateName).ToString
                o.RoomType = .Item(CN_RoomType).ToString
                o.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            o.Exist = True
        Else
            ' RateName and RoomType must not be Nothing on this path, because calling ToString on
            ' Nothing raises a NullReferenceException. Added is set after both setters so it
            ' replaces the Modified state they raise.
            o.RateName = RateName.ToString
            o.RoomType = RoomType.ToString
            o.Exist = False
            o.DataStateChanged(EntityStateEnum.Added)
        End If
        Return o
    End Function

#End Region

#Region "Save"
    ''' <summary>
    ''' No key is read back, because the two names make up the whole record. A failure returns False
    ''' and leaves the state unchanged, so a retry sends the same row state.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Save = False
        Try
            dt = ExecuteDataTable(My.Resources.SP_LinkRoomRateSave, _
                New SqlParameter() {Parameter(CN_RateName, RateName), _
                                    Parameter(CN_RoomType, RoomType), _
                                    Parameter(CN_RowState, EntityState.ToString())})
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            Save = True
        Catch ex As SqlClient.SqlException
            Dim argsSql As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, argsSql, "LinkRoomRate_Save error: " & My.Resources.SP_LinkRoomRateSave)
            Save = False
        Catch ex As Exception
            Dim argsUnhandled As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, argsUnhandled, "LinkRoomRate_Save error: " & My.Resources.SP_LinkRoomRateSave)
            Save = False
        End Try
    End Function
#End Region

End Class
