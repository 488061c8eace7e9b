' Maps one database row of access-level data to an object that tracks its own edit state. Create
' looks the row up through a stored procedure, by unique ID or by access ID. A found row fills the
' fields and leaves the object Unchanged with Exist True. A missing row gives a new object seeded
' with the requested ID and marked Added. Property setters flag the object Modified only when a
' value really changes, and Save sends every field plus the current state to one save procedure,
' then resets the state to Unchanged.
Option Explicit On 
Option Strict On

Imports System.Data.SqlClient
Imports GMIIdac

Public Class GMIIAccessLevels
    Inherits GMBObase


#Region "   Column Names    "

    '   Column Names
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AccessID As String = "AccessID"
    Private Const CN_AccessLevel As String = "AccessLevel"
    Private Const CN_KeyName As String = "KeyName"
    Private Const CN_LinkKey As String = "LinkKey"
    Private Const CN_MenuName As String = "MenuName"
    Private Const CN_ReportName As String = "ReportName"

#End Region

#Region "   Declarations    "

    ' Public Property Declarations
    Private _UnqID As Integer = 0
    Private _AccessID As Integer = 0
    Private _AccessLevel As Integer = 0
    Private _KeyName As String = String.Empty
    Private _LinkKey As String = String.Empty
    Private _MenuName As String = String.Empty
    Private _ReportName As String = String.Empty

    ''' <summary>
    ''' True only after Create found a row or Save succeeded; its setter is private, so callers can
    ''' only read it.
    ''' </summary>
    Private _Exist As Boolean = False

    ''' <summary>
    ''' The private constructor means instances come only from Create, which always leaves the
    ''' entity state set to Unchanged or Added.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region " Property Declarations "

    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get

        Set(ByVal value As Integer)
            ' The state is flagged only when the value differs, so assigning the same value again
            ' leaves an Unchanged object Unchanged.
            If _UnqID <> value Then DataStateChanged(EntityStateEnum.Modified) : _UnqID = value
        End Set
    End Property
    Public Property AccessID() As Integer
        Get
            Return _AccessID
        End Get

        Set(ByVal value As Integer)
            If _AccessID <> value Then DataStateChanged(EntityStateEnum.Modified) : _AccessID = value
        End Set
    End Property
    Public Property AccessLevel() As Integer
        Get
            Return _AccessLevel
        End Get

        Set(ByVal value As Integer)
            If _AccessLevel <> value Then DataStateChanged(EntityStateEnum.Modified) : _AccessLevel = value
        End Set
    End Property
    Public Property KeyName() As String
        Get
            Return _KeyName
        End Get

        Set(ByVal value As String)
            ' VB string comparison treats Nothing and String.Empty as equal, so setting Nothing
            ' over an empty name does not flag Modified.
            If _KeyName <> value Then DataStateChanged(EntityStateEnum.Modified) : _KeyName = value
        End Set
    End Property
    Public Property LinkKey() As String
        Get
            Return _LinkKey
        End Get

        Set(ByVal value As String)
            If _LinkKey <> value Then DataStateChanged(EntityStateEnum.Modified) : _LinkKey = value
        End Set
    End Property
    Public Property MenuName() As String
        Get
            Return _MenuName
        End Get

        Set(ByVal value As String)
            If _MenuName <> value Then DataStateChanged(EntityStateEnum.Modified) : _MenuName = value
        End Set
    End Property
    Public Property ReportName() As String
        Get
            Return _ReportName
        End Get

        Set(ByVal value As String)
            If _ReportName <> value Then DataStateChanged(EntityStateEnum.Modified) : _ReportName = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from property grids so designers do not show this bookkeeping flag.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
        Get
            Return _Exist
        End Get

    End Property

#End Region

#Region "   Shared creator  "

    ''' <summary>
    ''' AccessID is 0, the default; Create sends any value other than UnqID to the AccessID lookup.
    ''' </summary>
    Public Enum IDtype
        AccessID = 0
        UnqID = 1
    End Enum

    Public Shared Function Create(ByVal inID As Integer, ByVal IDType As IDtype) As GMIIAccessLevels
        Dim DT As DataTable = Nothing
        Try
            If IDType = IDtype.UnqID Then
                DT = DAC.ExecuteDataTable(My.Resources.SP_GMIIAccessLevelsRetrieveByID, New SqlParameter() {DAC.Parameter(CN_UnqID, inID)})
            Else
                DT = DAC.ExecuteDataTable(My.Resources.SP_GMIIAccessLevelsRetrieveByAccessID, New SqlParameter() {DAC.Parameter(CN_AccessID, inID)})
            End If

        Catch ex As Exception
            ' On failure the error is reported and passed on to the caller, so no
            ' not-found object is built for a failed lookup.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "GMIIAccessLevels_Create error: " + My.Resources.SP_GMIIAccessLevelsRetrieveByID)
            Throw

        End Try

        Dim AccessLevels As New GMIIAccessLevels
        ' Only the first returned row is read; any further rows are ignored.
        If (DT IsNot Nothing) AndAlso (DT.Rows.Count > 0) Then
            With DT.Rows(0)
                AccessLevels.UnqID = CInt(.Item(CN_UnqID))
                AccessLevels.AccessID = CInt(.Item(CN_AccessID))
                AccessLevels.AccessLevel = CInt(.Item(CN_AccessLevel))
                AccessLevels.KeyName = .Item(CN_KeyName).ToString
                AccessLevels.LinkKey = .Item(CN_LinkKey).ToString
                AccessLevels.MenuName = .Item(CN_MenuName).ToString
                ' ReportName is the only column tested for DBNull; when null it keeps its
                ' String.Empty default.
                If (Not .Item(CN_ReportName) Is DBNull.Value) Then
                    AccessLevels.ReportName = .Item(CN_ReportName).ToString
                End If

                ' Filling the fields through the setters flagged Modified, so this resets the
                ' state and a freshly loaded row does not look edited.
                AccessLevels.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            AccessLevels.Exist = True
        Else
            ' inID goes into the field matching the IDType that was asked for.
            If IDType = IDtype.UnqID Then
                ' Example: Create(42, IDtype.UnqID) with no matching row gives UnqID 42, AccessID
                ' 0, Exist False and state Added.
                AccessLevels.UnqID = inID
            Else
                AccessLevels.AccessID = inID
            End If
            AccessLevels.Exist = False
            ' Set last, because the ID setter above may already have flagged Modified.
            AccessLevels.DataStateChanged(EntityStateEnum.Added)
        End If
        Return AccessLevels
    End Function

#End Region

#Region "   Methods         "

    Public Function Save() As Boolean
        Dim Result As Boolean = False
        Try
            ' The entity state is passed as its enum name text, for example "Added" or "Modified",
            ' alongside all seven field values.
            Dim DT As DataTable = DAC.ExecuteDataTable _
                                  (My.Resources.SP_GMIIAccessLevelsSave, _
                                   New SqlParameter() _
                                          {DAC.Parameter(CN_UnqID, UnqID), _
                                           DAC.Parameter(CN_AccessID, AccessID), _
                                           DAC.Parameter(CN_AccessLevel, AccessLevel), _
                                           DAC.Parameter(CN_KeyName, KeyName), _
                                           DAC.Parameter(CN_LinkKey, LinkKey), _
                                           DAC.Parameter(CN_MenuName, MenuName), _
                                           DAC.Parameter(CN_ReportName, ReportName), _
                                           DAC.Parameter(CN_RowState, EntityState.ToString)})

            ' For a new row the first row of the returned table supplies the generated UnqID; that
            ' setter flags Modified, and the next line clears it.
            If (Me.EntityState = EntityStateEnum.Added) Then
                UnqID = CInt(DT.Rows(0).Item(CN_UnqID))
            End If

            ' After a successful save the object counts as stored, so a later Save sends
            ' "Unchanged" unless a property is changed first.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Result = True
        Catch SQLex As SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, SQLex), _
             "GMIIAccessLevels_Save error: " + My.Resources.SP_GMIIAccessLevelsSave)
            ' Unlike Create, Save reports the error and returns False instead of rethrowing, so
            ' callers must check the result. The state and Exist stay as they were.
            Result = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
             "GMIIAccessLevels_Create error: " + My.Resources.SP_GMIIAccessLevelsSave)
            Result = False
        End Try
        Return Result
    End Function

#End Region

End Class
