' Loads and saves one room rate type record through stored procedures kept as resource strings,
' keyed by its RoomRateType name. Callers get an instance only through Create. Create runs the
' retrieve procedure and either fills every field from the first returned row, marking the object
' Unchanged and existing, or returns a new object holding just the key, marked Added. Each setter
' reports Modified to the base class only when the value really changes, and the b-prefixed
' Boolean properties map the Y/N text flags onto those same setters. Save sends all fourteen
' columns plus the entity state, and for an added record it takes UnqID back from the result.
Imports System.Data.SqlClient
Imports GMIIdac

Public Class RoomRateType
    Inherits GMBObase

#Region " Column Names "
    ''' <summary>
    ''' Each constant is used twice: as the column name read from the DataRow in Create and as the
    ''' parameter name in Save. Renaming one changes both the read and the write.
    ''' </summary>
    Private Const CN_RoomRateType As String = "RoomRateType"
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AllowRateException As String = "AllowRateException"
    Private Const CN_ExceptionOnlyRate As String = "ExceptionOnlyRate"
    Private Const CN_Guest2Only As String = "Guest2Only"
    Private Const CN_RateGroup1 As String = "RateGroup1"
    Private Const CN_RateGroup2 As String = "RateGroup2"
    Private Const CN_RateGroup3 As String = "RateGroup3"
    Private Const CN_RateGroup4 As String = "RateGroup4"
    Private Const CN_RateGroup5 As String = "RateGroup5"
    Private Const CN_RateWizUse As String = "RateWizUse"
    Private Const CN_RoomRateGroup As String = "RoomRateGroup"
    Private Const CN_SingleRate As String = "SingleRate"
    Private Const CN_SuppressPrint As String = "SuppressPrint"
#End Region

#Region " Fields "
    ''' <summary>
    ''' Fields start as empty text or zero. A record that is not found keeps these values in every
    ''' column except the key.
    ''' </summary>
    Private _RoomRateType As String = String.Empty
    ''' <summary>
    ''' Stays 0 on a new record until Save reads the value returned for an Added row.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _AllowRateException As String = String.Empty
    Private _ExceptionOnlyRate As String = String.Empty
    Private _Guest2Only As String = String.Empty
    Private _RateGroup1 As String = String.Empty
    Private _RateGroup2 As String = String.Empty
    Private _RateGroup3 As String = String.Empty
    Private _RateGroup4 As String = String.Empty
    Private _RateGroup5 As String = String.Empty
    Private _RateWizUse As String = String.Empty
    Private _RoomRateGroup As String = String.Empty
    Private _SingleRate As String = String.Empty
    Private _SuppressPrint As String = String.Empty
    ''' <summary>
    ''' False until Create finds a row or Save completes without an exception.
    ''' </summary>
    Private _Exist As Boolean = False
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Private, so instances come only from Create, which sets the starting entity state.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region

#Region " Properties "
    Public Property RoomRateType() As String
        Get
            Return Me._RoomRateType
        End Get
        Set(ByVal Value As String)
            ' Only a real change is reported, so assigning the current value leaves the entity
            ' state alone. VB string comparison treats Nothing and an empty string as equal, so
            ' neither counts as a change from the initial empty value.
            If Me._RoomRateType <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RoomRateType = Value
            End If
        End Set
    End Property
    Public Property UnqID() As Integer
        Get
            Return Me._UnqID
        End Get
        Set(ByVal Value As Integer)
            If Me._UnqID <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._UnqID = Value
            End If
        End Set
    End Property
    Public Property AllowRateException() As String
        Get
            Return Me._AllowRateException
        End Get
        Set(ByVal Value As String)
            If Me._AllowRateException <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._AllowRateException = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads True only when the stored text is exactly Y. N, an empty value or any other text reads
    ''' False.
    ''' </summary>
    Public Property bAllowRateException() As Boolean
        Get
            Dim flag As Boolean = False
            If Me._AllowRateException = "Y" Then
                flag = True
            End If
            Return flag
        End Get
        Set(ByVal value As Boolean)
            ' Writes through AllowRateException rather than the field, so the change check and
            ' Modified report still apply. For example, setting False on a record holding empty
            ' text stores N and reports Modified, while setting False again changes nothing.
            Dim NewValue As String = "N"
            If value = True Then NewValue = "Y"
            Me.AllowRateException = NewValue
        End Set
    End Property

    Public Property ExceptionOnlyRate() As String
        Get
            Return Me._ExceptionOnlyRate
        End Get
        Set(ByVal Value As String)
            If Me._ExceptionOnlyRate <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._ExceptionOnlyRate = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping as bAllowRateException, applied to ExceptionOnlyRate.
    ''' </summary>
    Public Property bExceptionOnlyRate() As Boolean
        Get
            Dim flag As Boolean = False
            If Me._ExceptionOnlyRate = "Y" Then
                flag = True
            End If
            Return flag
        End Get
        Set(ByVal value As Boolean)
            Dim NewValue As String = "N"
            If value = True Then NewValue = "Y"
            Me.ExceptionOnlyRate = NewValue
        End Set
    End Property

    Public Property Guest2Only() As String
        Get
            Return Me._Guest2Only
        End Get
        Set(ByVal Value As String)
            If Me._Guest2Only <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._Guest2Only = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping, applied to Guest2Only. The setter goes through the string property so
    ''' changes are tracked.
    ''' </summary>
    Public Property bGuest2Only() As Boolean
        Get
            Dim flag As Boolean = False
            If Me._Guest2Only = "Y" Then
                flag = True
            End If
            Return flag
        End Get
        Set(ByVal value As Boolean)
            Dim NewValue As String = "N"
            If value = True Then NewValue = "Y"
            Me.Guest2Only = NewValue
        End Set
    End Property

    Public Property RateGroup1() As String
        Get
            Return Me._RateGroup1
        End Get
        Set(ByVal Value As String)
            If Me._RateGroup1 <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RateGroup1 = Value
            End If
        End Set
    End Property
    Public Property RateGroup2() As String
        Get
            Return Me._RateGroup2
        End Get
        Set(ByVal Value As String)
            If Me._RateGroup2 <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RateGroup2 = Value
            End If
        End Set
    End Property
    Public Property RateGroup3() As String
        Get
            Return Me._RateGroup3
        End Get
        Set(ByVal Value As String)
            If Me._RateGroup3 <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RateGroup3 = Value
            End If
        End Set
    End Property
    Public Property RateGroup4() As String
        Get
            Return Me._RateGroup4
        End Get
        Set(ByVal Value As String)
            If Me._RateGroup4 <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RateGroup4 = Value
            End If
        End Set
    End Property
    Public Property RateGroup5() As String
        Get
            Return Me._RateGroup5
        End Get
        Set(ByVal Value As String)
            If Me._RateGroup5 <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RateGroup5 = Value
            End If
        End Set
    End Property
    Public Property RateWizUse() As String
        Get
            Return Me._RateWizUse
        End Get
        Set(ByVal Value As String)
            If Me._RateWizUse <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RateWizUse = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping, applied to RateWizUse.
    ''' </summary>
    Public Property bRateWizUse() As Boolean
        Get
            Dim flag As Boolean = False
            If Me._RateWizUse = "Y" Then
                flag = True
            End If
            Return flag
        End Get
        Set(ByVal value As Boolean)
            Dim NewValue As String = "N"
            If value = True Then NewValue = "Y"
            Me.RateWizUse = NewValue
        End Set
    End Property
    Public Property RoomRateGroup() As String
        Get
            Return Me._RoomRateGroup
        End Get
        Set(ByVal Value As String)
            If Me._RoomRateGroup <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RoomRateGroup = Value
            End If
        End Set
    End Property
    Public Property SingleRate() As String
        Get
            Return Me._SingleRate
        End Get
        Set(ByVal Value As String)
            If Me._SingleRate <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._SingleRate = Value
            End If
        End Set
    End Property
    Public Property SuppressPrint() As String
        Get
            Return Me._SuppressPrint
        End Get
        Set(ByVal Value As String)
            If Me._SuppressPrint <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._SuppressPrint = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping, applied to SuppressPrint.
    ''' </summary>
    Public Property bSuppressPrint() As Boolean
        Get
            Dim flag As Boolean = False
            If Me._SuppressPrint = "Y" Then
                flag = True
            End If
            Return flag
        End Get
        Set(ByVal value As Boolean)
            Dim NewValue As String = "N"
            If value = True Then NewValue = "Y"
            Me.SuppressPrint = NewValue
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this flag from property grids. The private setter means only Create
    ''' and Save change it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return Me._Exist
        End Get
        Private Set(ByVal Value As Boolean)
            Me._Exist = Value
        End Set
    End Property

#End Region

#Region " Methods "
    Public Shared Function Create(ByVal RoomRateType As String) As RoomRateType
        Dim dt As DataTable = Nothing
        ' The Catch block passes a failed query to ErrorHandler and does not rethrow. If that call
        ' returns, dt is still Nothing, so the code below takes the not-found branch and hands
        ' back an Added object.
        Try
            Dim sSQL As String = My.Resources.SP_RoomRateTypeRetrieveByID
            Dim ptrs(0) As SqlParameter
            ptrs(0) = DAC.Parameter(CN_RoomRateType, RoomRateType)
            dt = DAC.ExecuteDataTable(sSQL, ptrs)
        Catch ex As Exception
            Dim rtex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, rtex, "RoomRateType_Create error: " & My.Resources.SP_RoomRateTypeRetrieveByID)
        End Try
        Dim objRoomRateType As New RoomRateType()
        ' Only the first row is used; any further rows are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            objRoomRateType.RoomRateType = dr(CN_RoomRateType).ToString
            ' This conversion runs outside the Try. A value CInt cannot convert, such as DBNull,
            ' raises an exception to the caller instead of going to ErrorHandler.
            objRoomRateType.UnqID = CInt(dr(CN_UnqID))
            objRoomRateType.AllowRateException = dr(CN_AllowRateException).ToString
            objRoomRateType.ExceptionOnlyRate = dr(CN_ExceptionOnlyRate).ToString
            objRoomRateType.Guest2Only = dr(CN_Guest2Only).ToString
            objRoomRateType.RateGroup1 = dr(CN_RateGroup1).ToString
            objRoomRateType.RateGroup2 = dr(CN_RateGroup2).ToString
            objRoomRateType.RateGroup3 = dr(CN_RateGroup3).ToString
            objRoomRateType.RateGroup4 = dr(CN_RateGroup4).ToString
            objRoomRateType.RateGroup5 = dr(CN_RateGroup5).ToString
            objRoomRateType.RateWizUse = dr(CN_RateWizUse).ToString
            objRoomRateType.RoomRateGroup = dr(CN_RoomRateGroup).ToString
            objRoomRateType.SingleRate = dr(CN_SingleRate).ToString
            objRoomRateType.SuppressPrint = dr(CN_SuppressPrint).ToString
            ' This comes after all the assignments because each setter above reports Modified
            ' whenever the loaded value differs from the empty default. This final call leaves a
            ' freshly loaded object Unchanged.
            objRoomRateType.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            objRoomRateType.Exist = True
        Else
            ' The argument must not be Nothing here, since calling ToString on it would throw.
            ' Every other column keeps its default.
            objRoomRateType.RoomRateType = RoomRateType.ToString
            objRoomRateType.Exist = False
            ' Reported last, so it replaces any Modified raised by setting the key, and Save later
            ' sends Added.
            objRoomRateType.DataStateChanged(EntityStateEnum.Added)
        End If
        Return objRoomRateType
    End Function
    Public Function Save() As Boolean
        Dim rt As Boolean = False
        Try
            Dim sSQL As String = My.Resources.SP_RoomRateTypeSave
            ' An upper bound of 14 gives fifteen slots. Indices 0 to 13 hold the columns and index
            ' 14 holds the entity state.
            Dim ptrs(14) As SqlParameter

            ptrs(0) = DAC.Parameter(CN_RoomRateType, Me.RoomRateType)
            ptrs(1) = DAC.Parameter(CN_UnqID, Me.UnqID)
            ptrs(2) = DAC.Parameter(CN_AllowRateException, Me.AllowRateException)
            ptrs(3) = DAC.Parameter(CN_ExceptionOnlyRate, Me.ExceptionOnlyRate)
            ptrs(4) = DAC.Parameter(CN_Guest2Only, Me.Guest2Only)
            ptrs(5) = DAC.Parameter(CN_RateGroup1, Me.RateGroup1)
            ptrs(6) = DAC.Parameter(CN_RateGroup2, Me.RateGroup2)
            ptrs(7) = DAC.Parameter(CN_RateGroup3, Me.RateGroup3)
            ptrs(8) = DAC.Parameter(CN_RateGroup4, Me.RateGroup4)
            ptrs(9) = DAC.Parameter(CN_RateGroup5, Me.RateGroup5)
            ptrs(10) = DAC.Parameter(CN_RateWizUse, Me.RateWizUse)
            ptrs(11) = DAC.Parameter(CN_RoomRateGroup, Me.RoomRateGroup)
            ptrs(12) = DAC.Parameter(CN_SingleRate, Me.SingleRate)
            ptrs(13) = DAC.Parameter(CN_SuppressPrint, Me.SuppressPrint)
            ' The entity state is sent as its enum member name, such as Added, Modified or
            ' Unchanged.
            ptrs(14) = DAC.Parameter(CN_RowState, Me.EntityState.ToString)

            Dim dt As DataTable = DAC.ExecuteDataTable(sSQL, ptrs)
            ' This must be checked before the state is reset below. For an added record, the first
            ' result row must carry UnqID. An empty result makes Rows(0) throw, which the general
            ' Catch handles, and Save returns False.
            If Me.EntityState = EntityStateEnum.Added Then
                Me.UnqID = CInt(dt.Rows(0)(CN_UnqID))
            End If
            ' This also replaces the Modified reported when UnqID was assigned just above.
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            rt = True
        Catch sqlEx As SqlException
            Dim rtsqlex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlEx)
            ErrorHandler.ProcessException(My.Application, rtsqlex, "RoomRateType_Create error: " & My.Resources.SP_RoomRateTypeSave)
            rt = False
        Catch ex As Exception
            Dim rtex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, rtex, "RoomRateType_Create error: " & My.Resources.SP_RoomRateTypeSave)
            rt = False
        End Try
        Return rt
    End Function

#End Region
End Class
