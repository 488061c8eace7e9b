' Loads one configuration row per DBid into a change-tracked entity, writes it back, and builds a
' list of the rows whose EnableComs is 'Y'. Config.Create fetches one row through a resource-named
' stored procedure and copies each column through the property setters. It then resets the entity
' state inherited from GMEBObase to Unchanged, or marks the object Added when no row came back.
' Save sends every persisted property plus the current row state to a second procedure, then marks
' the object Unchanged and existing. ConfigList.Create selects the matching DBids and calls
' Config.Create once per id, so each list entry costs its own retrieval.
Option Strict On

Imports System.ComponentModel
Imports SelbeDex
Imports SelbeDex.DAC

Public Class Config
  Inherits GMEBObase

  ''' <summary>
  ''' Each name serves both as the DataRow column key read in Create and as the parameter name sent
  ''' in Save, so renaming one changes both the read and the write for that column.
  ''' </summary>
  Private Const CN_DBid As String = "DBid"
  Private Const CN_AvailEngine As String = "AvailEngine"
  Private Const CN_CompanyName As String = "CompanyName"
  Private Const CN_ConnectionString As String = "ConnectionString"
  Private Const CN_DBname As String = "DBname"
  Private Const CN_DBtype As String = "DBtype"
  Private Const CN_EnableComs As String = "EnableComs"
  Private Const CN_EngineType As String = "EngineType"
  Private Const CN_HotelCode As String = "HotelCode"
  Private Const CN_LastAvailCheck As String = "LastAvailCheck"
  Private Const CN_LastFullUpdate As String = "LastFullUpdate"
  Private Const CN_LastResCheck As String = "LastResCheck"
  Private Const CN_LastUpdate As String = "LastUpdate"
  Private Const CN_Licensekey As String = "Licensekey"
  Private Const CN_ListGhost As String = "ListGhost"
  Private Const CN_LockDate As String = "LockDate"
  Private Const CN_Locked As String = "Locked"
  Private Const CN_MakeAvailable As String = "MakeAvailable"
  Private Const CN_PayType As String = "PayType"
  Private Const CN_PMSid As String = "PMSid"
  Private Const CN_Server As String = "Server"
  Private Const CN_ShortName As String = "ShortName"
  Private Const CN_SQLpass As String = "SQLpass"
  Private Const CN_UserID As String = "UserID"
  Private Const CN_UserName As String = "UserName"
  Private Const CN_UserPassword As String = "UserPassword"
  Private Const CN_GMuser As String = "GMuser"
  Private Const CN_ResType As String = "ResType"
  Private Const CN_ResSubType As String = "ResSubType"
  Private Const CN_CancelReason As String = "CancelReason"
  Private Const CN_SendFullUpdates As String = "SendFullUpdates"
  Private Const CN_CheckComms As String = "CheckComms"
  Private Const CN_RoomRateDesc As String = "RoomRateDesc"
  Private Const CN_RoomRateType As String = "RoomRateType"

  'Member Variables
  Private _DBid As Integer = 0
  Private _AvailEngine As String = String.Empty
  Private _CompanyName As String = String.Empty
  Private _ConnectionString As String = String.Empty
  Private _DBname As String = String.Empty
  Private _DBtype As Integer = 0
  Private _EnableComs As String = String.Empty
  Private _EngineType As String = String.Empty
  Private _HotelCode As String = String.Empty
  ''' <summary>
  ''' Date fields start at DefaultLowDate and keep that value when Create finds the column DBNull;
  ''' Save sends them unchanged, so the procedure receives DefaultLowDate rather than a null for
  ''' never-set dates.
  ''' </summary>
  Private _LastAvailCheck As Date = DefaultLowDate
  Private _LastFullUpdate As Date = DefaultLowDate
  Private _LastResCheck As Date = DefaultLowDate
  Private _LastUpdate As Date = DefaultLowDate
  Private _Licensekey As String = String.Empty
  Private _ListGhost As String = String.Empty
  Private _LockDate As Date = DefaultLowDate
  ''' <summary>
  ''' Starts as "N" and is replaced only when the Locked column is not DBNull; the loaded value is
  ''' trimmed, so a padded "Y " arrives as "Y".
  ''' </summary>
  Private _Locked As String = "N"
  Private _MakeAvailable As Integer = 0
  Private _PayType As String = String.Empty
  Private _PMSid As String = String.Empty
  Private _Server As String = String.Empty
  Private _ShortName As String = String.Empty
  Private _SQLpass As String = String.Empty
  Private _UserID As String = String.Empty
  Private _UserName As String = String.Empty
  Private _UserPassword As String = String.Empty
  Private _GMuser As String = String.Empty
  Private _ResType As String = String.Empty
  ''' <summary>
  ''' These non-empty defaults survive only on objects for which Create found no row; for a found
  ''' row each is overwritten by the column value, except CancelReason, whose setter refuses an
  ''' empty string.
  ''' </summary>
  Private _ResSubType As String = "1"
  Private _CancelReason As String = "eRes Cancelled"
  Private _SendFullUpdates As Integer = 60
  Private _CheckComms As Integer = 1
  Private _RoomRateDesc As String = String.Empty
  Private _RoomRateType As String = String.Empty
  ''' <summary>
  ''' Becomes True only after a row was found in Create or Save completed without an exception; it
  ''' is never reset to False after that.
  ''' </summary>
  Private _Exist As Boolean = False
  ''' <summary>
  ''' Not read in Create or sent in Save, and its setter does not touch the entity state, so it
  ''' holds a flag only for the life of this object.
  ''' </summary>
  Private _SendFull As Boolean = False

  ''' <summary>
  ''' Private, so instances can only come from Create, which guarantees every Config has had its
  ''' entity state set to Unchanged or Added.
  ''' </summary>
  Private Sub New()
    MyBase.New()
  End Sub

#Region "Public Properties"
  ''' <summary>
  ''' Every persisted property follows this pattern: the setter calls DataStateChanged(Modified)
  ''' only when the new value differs, so assigning the current value leaves the state alone.
  ''' Because Create loads through these setters, a freshly read object would look Modified without
  ''' the reset at the end of Create.
  ''' </summary>
  Public Property DBid() As Integer
    Get
      Return _DBid
    End Get
    Set(ByVal value As Integer)
      ' VB's <> on strings treats Nothing and an empty string as equal; for Integer and Date it is
      ' a plain value comparison.
      If _DBid <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _DBid = value
      End If
    End Set
  End Property

  Public Property AvailEngine() As String
    Get
      Return _AvailEngine
    End Get
    Set(ByVal value As String)
      If _AvailEngine <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _AvailEngine = value
      End If
    End Set
  End Property

  Public Property CompanyName() As String
    Get
      Return _CompanyName
    End Get
    Set(ByVal value As String)
      If _CompanyName <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _CompanyName = value
      End If
    End Set
  End Property

  Public Property ConnectionString() As String
    Get
      Return _ConnectionString
    End Get
    Set(ByVal value As String)
      If _ConnectionString <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _ConnectionString = value
      End If
    End Set
  End Property

  Public Property DBname() As String
    Get
      Return _DBname
    End Get
    Set(ByVal value As String)
      If _DBname <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _DBname = value
      End If
    End Set
  End Property

  Public Property DBtype() As Integer
    Get
      Return _DBtype
    End Get
    Set(ByVal value As Integer)
      If _DBtype <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _DBtype = value
      End If
    End Set
  End Property

  Public Property EnableComs() As String
    Get
      Return _EnableComs
    End Get
    Set(ByVal value As String)
      If _EnableComs <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _EnableComs = value
      End If
    End Set
  End Property

  Public Property EngineType() As String
    Get
      Return _EngineType
    End Get
    Set(ByVal value As String)
      If _EngineType <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _EngineType = value
      End If
    End Set
  End Property

  Public Property HotelCode() As String
    Get
      Return _HotelCode
    End Get
    Set(ByVal value As String)
      If _HotelCode <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _HotelCode = value
      End If
    End Set
  End Property

  Public Property LastAvailCheck() As Date
    Get
      Return _LastAvailCheck
    End Get
    Set(ByVal value As Date)
      If _LastAvailCheck <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _LastAvailCheck = value
      End If
    End Set
  End Property

  Public Property LastFullUpdate() As Date
    Get
      Return _LastFullUpdate
    End Get
    Set(ByVal value As Date)
      If _LastFullUpdate <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _LastFullUpdate = value
      End If
    End Set
  End Property

  Public Property LastResCheck() As Date
    Get
      Return _LastResCheck
    End Get
    Set(ByVal value As Date)
      If _LastResCheck <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _LastResCheck = value
      End If
    End Set
  End Property

  Public Property LastUpdate() As Date
    Get
      Return _LastUpdate
    End Get
    Set(ByVal value As Date)
      If _LastUpdate <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _LastUpdate = value
      End If
    End Set
  End Property

  Public Property Licensekey() As String
    Get
      Return _Licensekey
    End Get
    Set(ByVal value As String)
      If _Licensekey <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _Licensekey = value
      End If
    End Set
  End Property

  Public Property ListGhost() As String
    Get
      Return _ListGhost
    End Get
    Set(ByVal value As String)
      If _ListGhost <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _ListGhost = value
      End If
    End Set
  End Property

  Public Property LockDate() As Date
    Get
      Return _LockDate
    End Get
    Set(ByVal value As Date)
      If _LockDate <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _LockDate = value
      End If
    End Set
  End Property

  Public Property Locked() As String
    Get
      Return _Locked
    End Get
    Set(ByVal value As String)
      If _Locked <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _Locked = value
      End If
    End Set
  End Property

  Public Property MakeAvailable() As Integer
    Get
      Return _MakeAvailable
    End Get
    Set(ByVal value As Integer)
      If _MakeAvailable <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _MakeAvailable = value
      End If
    End Set
  End Property

  Public Property PayType() As String
    Get
      Return _PayType
    End Get
    Set(ByVal value As String)
      If _PayType <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _PayType = value
      End If
    End Set
  End Property

  Public Property PMSid() As String
    Get
      Return _PMSid
    End Get
    Set(ByVal value As String)
      If _PMSid <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _PMSid = value
      End If
    End Set
  End Property

  Public Property Server() As String
    Get
      Return _Server
    End Get
    Set(ByVal value As String)
      If _Server <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _Server = value
      End If
    End Set
  End Property

  Public Property ShortName() As String
    Get
      Return _ShortName
    End Get
    Set(ByVal value As String)
      If _ShortName <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _ShortName = value
      End If
    End Set
  End Property

  Public Property SQLpass() As String
    Get
      Return _SQLpass
    End Get
    Set(ByVal value As String)
      If _SQLpass <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _SQLpass = value
      End If
    End Set
  End Property

  Public Property UserID() As String
    Get
      Return _UserID
    End Get
    Set(ByVal value As String)
      If _UserID <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _UserID = value
      End If
    End Set
  End Property

  Public Property UserName() As String
    Get
      Return _UserName
    End Get
    Set(ByVal value As String)
      If _UserName <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _UserName = value
      End If
    End Set
  End Property

  Public Property UserPassword() As String
    Get
      Return _UserPassword
    End Get
    Set(ByVal value As String)
      If _UserPassword <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _UserPassword = value
      End If
    End Set
  End Property

  Public Property GMuser() As String
    Get
      Return _GMuser
    End Get
    Set(ByVal value As String)
      If _GMuser <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _GMuser = value
      End If
    End Set
  End Property

  Public Property ResType() As String
    Get
      Return _ResType
    End Get
    Set(ByVal value As String)
      If _ResType <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _ResType = value
      End If
    End Set
  End Property

  Public Property ResSubType() As String
    Get
      Return _ResSubType
    End Get
    Set(ByVal value As String)
      If _ResSubType <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _ResSubType = value
      End If
    End Set
  End Property

  Public Property CancelReason() As String
    Get
      Return _CancelReason
    End Get
    Set(ByVal value As String)
      ' Unlike the other setters this one also ignores empty strings, so a DBNull or blank
      ' CancelReason column (ToString gives "") leaves the default "eRes Cancelled" in place and
      ' does not mark the object Modified.
      If Not _CancelReason = value And Not value.Length = 0 Then
        DataStateChanged(EntityStateEnum.Modified)
        _CancelReason = value
      End If
    End Set
  End Property

  Public Property SendFullUpdates() As Integer
    Get
      Return _SendFullUpdates
    End Get
    Set(ByVal value As Integer)
      If _SendFullUpdates <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _SendFullUpdates = value
      End If
    End Set
  End Property

  Public Property CheckComms() As Integer
    Get
      Return _CheckComms
    End Get
    Set(ByVal value As Integer)
      If _CheckComms <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _CheckComms = value
      End If
    End Set
  End Property

  Public Property RoomRateDesc() As String
    Get
      Return _RoomRateDesc
    End Get
    Set(ByVal value As String)
      If _RoomRateDesc <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _RoomRateDesc = value
      End If
    End Set
  End Property

  Public Property RoomRateType() As String
    Get
      Return _RoomRateType
    End Get
    Set(ByVal value As String)
      If _RoomRateType <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _RoomRateType = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The setter is private; only Create and Save change it, so callers read it to tell a loaded or
  ''' saved row from a new one.
  ''' </summary>
  Public Property Exist() As Boolean
    Get
      Return _Exist
    End Get
    Private Set(ByVal value As Boolean)
      _Exist = value
    End Set
  End Property

  ''' <summary>
  ''' Plain auto-style property with no state tracking, unlike the persisted properties above.
  ''' </summary>
  Public Property SendFull() As Boolean
    Get
      Return _SendFull
    End Get
    Set(ByVal value As Boolean)
      _SendFull = value
    End Set
  End Property


#End Region

  ''' <summary>
  ''' Always returns an object: a loaded one (Unchanged, Exist True) when the procedure returns at
  ''' least one row, otherwise a new one carrying only the requested DBid (Added, Exist False). Only
  ''' the first row is used if several come back.
  ''' </summary>
  Public Shared Function Create(ByVal DBid As Integer) As Config
    Dim _dt As DataTable = Nothing
    Try
      ' If this call throws, the handler runs and _dt stays Nothing, so execution continues into
      ' the Else branch and the caller receives an Added object exactly as if the row did not
      ' exist.
      _dt = ExecuteDataTable(My.Resources.SP_ConfigRetrieveByID _
                             , Parameter(CN_DBid, DBid) _
                             )
    Catch Ex As Exception
      Dim AEe = New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, Ex)
      ErrorHandler.ProcessException(My.Application, AEe, "Config_Create error: " & My.Resources.SP_ConfigRetrieveByID.ToString)
    End Try

    Dim oT As New Config


    If Not _dt Is Nothing AndAlso _dt.Rows.Count > 0 Then
      With _dt.Rows(0)
        ' DBid, DBtype, MakeAvailable, SendFullUpdates and CheckComms are converted with CType and
        ' no DBNull check, so those columns must hold values for the load to succeed.
        oT.DBid = CType(.Item(CN_DBid), Integer)
        ' Text columns use ToString, which turns DBNull into an empty string, so a null column
        ' ends up as "" rather than Nothing.
        oT.AvailEngine = .Item(CN_AvailEngine).ToString
        oT.CompanyName = .Item(CN_CompanyName).ToString
        oT.ConnectionString = .Item(CN_ConnectionString).ToString
        oT.DBname = .Item(CN_DBname).ToString
        oT.DBtype = CType(.Item(CN_DBtype), Integer)
        oT.EnableComs = .Item(CN_EnableComs).ToString
        oT.EngineType = .Item(CN_EngineType).ToString
        oT.HotelCode = .Item(CN_HotelCode).ToString
        ' Date columns are assigned only when present; a DBNull leaves the field at
        ' DefaultLowDate, and because the setter sees no change it does not mark the object
        ' Modified.
        If .Item(CN_LastAvailCheck) IsNot DBNull.Value Then oT.LastAvailCheck = CType(.Item(CN_LastAvailCheck), Date)
        If .Item(CN_LastFullUpdate) IsNot DBNull.Value Then oT.LastFullUpdate = CType(.Item(CN_LastFullUpdate), Date)
        If .Item(CN_LastResCheck) IsNot DBNull.Value Then oT.LastResCheck = CType(.Item(CN_LastResCheck), Date)
        If .Item(CN_LastUpdate) IsNot DBNull.Value Then oT.LastUpdate = CType(.Item(CN_LastUpdate), Date)
        oT.Licensekey = .Item(CN_Licensekey).ToString
        oT.ListGhost = .Item(CN_ListGhost).ToString
        If .Item(CN_LockDate) IsNot DBNull.Value Then oT.LockDate = CType(.Item(CN_LockDate), Date)
        ' Trim is applied here only; the other text columns keep any padding the database returns.
        If .Item(CN_Locked) IsNot DBNull.Value Then oT.Locked = Trim(.Item(CN_Locked).ToString)
        oT.MakeAvailable = CType(.Item(CN_MakeAvailable), Integer)
        If .Item(CN_PayType) IsNot DBNull.Value Then oT.PayType = .Item(CN_PayType).ToString
        oT.PMSid = .Item(CN_PMSid).ToString
        oT.Server = .Item(CN_Server).ToString
        oT.ShortName = .Item(CN_ShortName).ToString
        oT.SQLpass = .Item(CN_SQLpass).ToString
        oT.UserID = .Item(CN_UserID).ToString
        oT.UserName = .Item(CN_UserName).ToString
        oT.UserPassword = .Item(CN_UserPassword).ToString
        oT.GMuser = .Item(CN_GMuser).ToString
        oT.ResType = .Item(CN_ResType).ToString
        oT.ResSubType = .Item(CN_ResSubType).ToString
        oT.CancelReason = .Item(CN_CancelReason).ToString
        oT.SendFullUpdates = CType(.Item(CN_SendFullUpdates), Integer)
        oT.CheckComms = CType(.Item(CN_CheckComms), Integer)
        oT.RoomRateDesc = .Item(CN_RoomRateDesc).ToString
        oT.RoomRateType = .Item(CN_RoomRateType).ToString

        ' Undoes the Modified state raised by the setters above, so a freshly loaded object
        ' reports Unchanged until a caller changes a property.
        oT.DataStateChanged(EntityStateEnum.Unchanged)

      End With
      oT.Exist = True
    Else
      ' The DBid setter marks the object Modified here, and the next calls override that with
      ' Added, so Save will send "Added" as the row state for this id.
      oT.DBid = DBid
      oT.Exist = False
      oT.DataStateChanged(EntityStateEnum.Added)
    End If
    Return oT
  End Function

  ''' <summary>
  ''' Returns True when the procedure call completes and False when any exception is caught. It
  ''' calls the procedure whatever the current state, so an Unchanged object is still sent with row
  ''' state "Unchanged".
  ''' </summary>
  Public Function Save() As Boolean
    Dim _Return As Boolean = False
    Dim _dt As DataTable
    Try
      ' The returned table is assigned but not read; success is judged only by the absence of an
      ' exception. The row state goes as the enum name string, for example "Added" for a new
      ' object from Create or "Modified" after a setter changed a value.
      _dt = ExecuteDataTable(My.Resources.SP_ConfigSave _
                              , Parameter(CN_DBid, DBid) _
                              , Parameter(CN_AvailEngine, AvailEngine) _
                              , Parameter(CN_CompanyName, CompanyName) _
                              , Parameter(CN_ConnectionString, ConnectionString) _
                              , Parameter(CN_DBname, DBname) _
                              , Parameter(CN_DBtype, DBtype) _
                              , Parameter(CN_EnableComs, EnableComs) _
                              , Parameter(CN_EngineType, EngineType) _
                              , Parameter(CN_HotelCode, HotelCode) _
                              , Parameter(CN_LastAvailCheck, LastAvailCheck) _
                              , Parameter(CN_LastFullUpdate, LastFullUpdate) _
                              , Parameter(CN_LastResCheck, LastResCheck) _
                              , Parameter(CN_LastUpdate, LastUpdate) _
                              , Parameter(CN_Licensekey, Licensekey) _
                              , Parameter(CN_ListGhost, ListGhost) _
                              , Parameter(CN_LockDate, LockDate) _
                              , Parameter(CN_Locked, Locked) _
                              , Parameter(CN_MakeAvailable, MakeAvailable) _
                              , Parameter(CN_PayType, PayType) _
                              , Parameter(CN_PMSid, PMSid) _
                              , Parameter(CN_Server, Server) _
                              , Parameter(CN_ShortName, ShortName) _
                              , Parameter(CN_SQLpass, SQLpass) _
                              , Parameter(CN_UserID, UserID) _
                              , Parameter(CN_UserName, UserName) _
                              , Parameter(CN_UserPassword, UserPassword) _
                              , Parameter(CN_GMuser, GMuser) _
                              , Parameter(CN_ResType, ResType) _
                              , Parameter(CN_ResSubType, ResSubType) _
                              , Parameter(CN_CancelReason, CancelReason) _
                              , Parameter(CN_SendFullUpdates, SendFullUpdates) _
                              , Parameter(CN_CheckComms, CheckComms) _
                              , Parameter(CN_RoomRateDesc, RoomRateDesc) _
                              , Parameter(CN_RoomRateType, RoomRateType) _
                              , Parameter(CN_RowState, EntityState.ToString) _
                              )
      ' Reset only after the call succeeds, so a second Save of the same object sends "Unchanged"
      ' while the first sent "Added" or "Modified".
      Me.DataStateChanged(EntityStateEnum.Unchanged)
      Me.Exist = True
      _Return = True
    Catch ex As SqlClient.SqlException
      Dim AEs = New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, AEs, "Config_Save error: " & My.Resources.SP_ConfigSave.ToString)
      _Return = False
    Catch Ex As Exception
      Dim AEe = New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, Ex)
      ErrorHandler.ProcessException(My.Application, AEe, "Config_Save error: " & My.Resources.SP_ConfigSave.ToString)
      _Return = False
    End Try

    Return _Return
  End Function

End Class

''' <summary>
''' Bindable list of Config entities; the private constructor below means lists come only from
''' Create.
''' </summary>
Public Class ConfigList
  Inherits BindingList(Of Config)

  Private Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Returns a list even on failure. If an exception is thrown partway, the entries added before it
  ''' remain and the partial list is returned.
  ''' </summary>
  Public Shared Function Create() As ConfigList
    Dim _List As ConfigList = New ConfigList

    Dim _SQL As String = String.Empty
    Dim _dTable As DataTable = Nothing

    ' Matches only rows whose EnableComs is exactly 'Y'; ordering by DBid gives the list ascending
    ' id order, for example ids 3, 7, 12 load in that order.
    _SQL = "Select DBid from Config where EnableComs='Y' " & _
                    " order by DBid"

    Try
      ' This query only supplies ids; every column is reloaded per id by Config.Create through the
      ' stored procedure, one round trip per row.
      _dTable = ExecuteQuery(_SQL)
      If Not _dTable Is Nothing And _dTable.Rows.Count > 0 Then
        Dim _drow As DataRow
        For Each _drow In _dTable.Rows
          ' Config.Create never returns Nothing, so each selected id adds one entry. If a row
          ' disappears between this query and the per-id load, the entry is a new Added object
          ' with Exist False rather than being skipped.
          _List.Add(Config.Create(CType(_drow("DBid"), Integer)))
        Next
      End If
    Catch ex As Exception
      ' The message passed to the handler carries the SQL text of the id query even when the
      ' exception came from a per-id Config.Create call.
      Dim AEe = New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, AEe, "ConfigList_Create error: " & _SQL)
    End Try
    Return _List
  End Function

End Class
