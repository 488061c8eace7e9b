Option Strict On
Option Explicit On

Imports GMIIdac.DAC
Imports RalveRel.ValidateFmt
Imports System.Data.SqlClient


Partial Public Class Holidays
    Inherits GMBObase

#Region " Data "

    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_Active As String = "Active"
    Private Const CN_Country As String = "Country"
    Private Const CN_HolDate As String = "HolDate"
    Private Const CN_HolDesc As String = "HolDesc"
    Private Const CN_UpdDate As String = "UpdDate"
    Private Const CN_UserName As String = "UserName"

    Private _UnqId As Integer = 0
    Private _Active As String = String.Empty
    Private _Country As Integer = 0
    Private _HolDate As Date = DefaultDate
    Private _HolDesc As String = String.Empty
    Private _UpdDate As Date = DefaultDate
    Private _UserName As String = String.Empty

    Private _Exist As Boolean = False

#End Region

#Region " Properties "

    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            If _UnqId <> Value Then
                Dim s As String = CN_UnqId
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property

    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal Value As String)
            If _Active <> Value Then
                Dim s As String = CN_Active
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property

    Public Property bActive() As Boolean
        Get
            Dim ret As Boolean = False
            If _Active = "Y" Then ret = True
            Return ret
        End Get
        Set(ByVal Value As Boolean)
            Dim s As String = "N"
            If Value Then s = "Y"
            Me.Active = s
        End Set
    End Property

    Public Property Country() As Integer
        Get
            Return _Country
        End Get
        Set(ByVal Value As Integer)
            If _Country <> Value Then
                Dim s As String = CN_Country
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Country = Value
            End If
        End Set
    End Property

    Public Property HolDate() As Date
        Get
            Return _HolDate
        End Get
        Set(ByVal Value As Date)
            If _HolDate <> Value Then
                Dim s As String = CN_HolDate
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _HolDate = Value
            End If
        End Set
    End Property

    Public Property HolDesc() As String
        Get
            Return _HolDesc
        End Get
        Set(ByVal Value As String)
            If _HolDesc <> Value Then
                Dim s As String = CN_HolDesc
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _HolDesc = Value
            End If
        End Set
    End Property

    Public Property UpdDate() As Date
        Get
            Return _UpdDate
        End Get
        Set(ByVal Value As Date)
            If _UpdDate <> Value Then
                Dim s As String = CN_UpdDate
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UpdDate = Value
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                Dim s As String = CN_UserName
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property

#End Region

    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

End Class

Partial Public Class Housekeeping
    Inherits GMBObase

#Region " Data "

    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_LastCleaned As String = "LastCleaned"
    Private Const CN_LastOccupied As String = "LastOccupied"
    Private Const CN_NonGuestYN As String = "NonGuestYN"
    Private Const CN_RoomNo As String = "RoomNo"
    Private Const CN_Status As String = "Status"
    Private Const CN_UserName As String = "UserName"

    Private _RoomName As String = String.Empty
    Private _LastCleaned As Date = DefaultDate
    Private _LastOccupied As Date = DefaultDate
    Private _NonGuestYN As String = String.Empty
    Private _RoomNo As Integer = 0
    Private _Status As String = String.Empty
    Private _UserName As String = String.Empty

    Private _Exist As Boolean = False

#End Region

#Region " Properties "

    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal Value As String)
            If _RoomName <> Value Then
                Dim s As String = CN_RoomName
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RoomName = Value
            End If
        End Set
    End Property

    Public Property LastCleaned() As Date
        Get
            Return _LastCleaned
        End Get
        Set(ByVal Value As Date)
            If _LastCleaned <> Value Then
                Dim s As String = CN_LastCleaned
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _LastCleaned = Value
            End If
        End Set
    End Property

    Public Property LastOccupied() As Date
        Get
            Return _LastOccupied
        End Get
        Set(ByVal Value As Date)
            If _LastOccupied <> Value Then
                Dim s As String = CN_LastOccupied
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _LastOccupied = Value
            End If
        End Set
    End Property

    Public Property NonGuestYN() As String
        Get
            Return _NonGuestYN
        End Get
        Set(ByVal Value As String)
            If _NonGuestYN <> Value Then
                Dim s As String = CN_NonGuestYN
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _NonGuestYN = Value
            End If
        End Set
    End Property

    Public Property bNonGuestYN() As Boolean
        Get
            Dim ret As Boolean = False
            If _NonGuestYN = "Y" Then ret = True
            Return ret
        End Get
        Set(ByVal Value As Boolean)
            Dim s As String = "N"
            If Value Then s = "Y"
            Me.NonGuestYN = s
        End Set
    End Property

    Public Property RoomNo() As Integer
        Get
            Return _RoomNo
        End Get
        Set(ByVal Value As Integer)
            If _RoomNo <> Value Then
                Dim s As String = CN_RoomNo
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RoomNo = Value
            End If
        End Set
    End Property

    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal Value As String)
            If _Status <> Value Then
                Dim s As String = CN_Status
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Status = Value
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                Dim s As String = CN_UserName
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property

#End Region

    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

End Class
