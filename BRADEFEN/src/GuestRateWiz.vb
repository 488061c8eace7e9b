' Reads and writes one guest rate change record, identified by a guest number and a reservation
' number, through two SQL commands stored in the project resources. Create is the only way to get
' an instance. It queries by the key pair and returns either a filled object marked Unchanged or a
' new one holding just the key and marked Added. Every property setter reports Modified to the
' base class only on a real change. Save sends all six fields plus the state name, stores the
' returned UnqId for new rows and resets the state to Unchanged.
Imports System
Imports GMIIdac

'-------------------------------------------------------------------------
Public Class GuestRateWiz
    Inherits GMBObase


    ''' <summary>
    ''' These names serve three purposes: lookup parameters, DataRow column names in Create, and
    ''' save parameters. Renaming one changes all three uses.
    ''' </summary>
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_ResNo As String = "ResNo"
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_NewRateType As String = "NewRateType"
    Private Const CN_OrigRateType As String = "OrigRateType"
    Private Const CN_UpdDate As String = "UpdDate"

#Region " Attributes "
    Private _GuestNo As Integer = 0
    Private _ResNo As String = String.Empty
    Private _UnqId As Integer = 0
    Private _NewRateType As String = String.Empty
    Private _OrigRateType As String = String.Empty
    ''' <summary>
    ''' Starts at DefaultDate and changes only when Create reads a row or a caller assigns it; Save
    ''' sends whatever it holds.
    ''' </summary>
    Private _UpdDate As Date = DefaultDate

    ''' <summary>
    ''' Becomes True when Create finds the row or Save succeeds; only this class sets it.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

#Region " Properties "
    ''' <summary>
    ''' Assigning the value already held does not change the entity state; only a different value
    ''' marks the object Modified.
    ''' </summary>
    Public Property GuestNo() As Integer
        Get
            Return Me._GuestNo
        End Get
        Set(ByVal Value As Integer)
            If Me._GuestNo <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._GuestNo = Value
            End If
        End Set
    End Property

    Public Property ResNo() As String
        Get
            Return Me._ResNo
        End Get
        Set(ByVal Value As String)
            If Me._ResNo <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._ResNo = Value
            End If
        End Set
    End Property

    Public Property UnqId() As Integer
        Get
            Return Me._UnqId
        End Get
        Set(ByVal Value As Integer)
            If Me._UnqId <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._UnqId = Value
            End If
        End Set
    End Property

    Public Property NewRateType() As String
        Get
            Return Me._NewRateType
        End Get
        Set(ByVal Value As String)
            If Me._NewRateType <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._NewRateType = Value
            End If
        End Set
    End Property

    Public Property OrigRateType() As String
        Get
            Return Me._OrigRateType
        End Get
        Set(ByVal Value As String)
            If Me._OrigRateType <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._OrigRateType = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Compared with &lt;&gt;, so setting the same date and time again changes nothing. Any
    ''' difference, even in the time part alone, marks the object Modified.
    ''' </summary>
    Public Property UpdDate() As Date
        Get
            Return Me._UpdDate
        End Get
        Set(ByVal Value As Date)
            If Me._UpdDate <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._UpdDate = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this from designer property grids. Callers can read it, but only
    ''' Create and Save set it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
        Get
            Return Me._Exist
        End Get
        Private Set(ByVal Value As Boolean)
            Me._Exist = Value
        End Set
    End Property

#End Region

#Region " Methods "
    ''' <summary>
    ''' Private so instances come only from Create, which always sets an entity state.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function Create(ByVal GuestNo As Integer, ByVal ResNo As String) As GuestRateWiz

        Dim lDt As DataTable = Nothing

        ' If the lookup throws, the error is reported and lDt stays Nothing. The check below then
        ' returns a new Added object instead of raising the error to the caller.
        Try
            Dim lSql As String = My.Resources.SP_GuestRateWizRetrieveByID
            Dim lParams(1) As SqlClient.SqlParameter
            lParams(0) = DAC.Parameter(GuestRateWiz.CN_GuestNo, GuestNo)
            lParams(1) = DAC.Parameter(GuestRateWiz.CN_ResNo, ResNo)
            lDt = DAC.ExecuteDataTable(lSql, lParams)
        Catch ex As Exception
            Dim args As New ApplicationServices. _
                UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, _
                "GuestRateWiz_Create error: " & My.Resources.SP_GuestRateWizRetrieveByID)
        End Try

        Dim lResult As New GuestRateWiz

        ' If several rows match, only the first is loaded.
        If Not lDt Is Nothing AndAlso lDt.Rows.Count > 0 Then
            Dim lDr As DataRow = lDt.Rows(0)
            lResult.GuestNo = CInt(lDr.Item(GuestRateWiz.CN_GuestNo))
            lResult.ResNo = lDr.Item(GuestRateWiz.CN_ResNo).ToString
            lResult.UnqId = CInt(lDr.Item(GuestRateWiz.CN_UnqId))
            lResult.NewRateType = lDr.Item(GuestRateWiz.CN_NewRateType).ToString
            lResult.OrigRateType = lDr.Item(GuestRateWiz.CN_OrigRateType).ToString
            ' CDate converts the stored column value. Like every assignment in this branch, it
            ' must run before the Unchanged reset below.
            lResult.UpdDate = CDate(lDr.Item(GuestRateWiz.CN_UpdDate))

            ' Cancels the Modified state raised by the setters above, so a freshly loaded record
            ' does not look edited.
            lResult.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            lDr = Nothing
            lResult.Exist = True
        Else
            lResult.GuestNo = GuestNo
            lResult.ResNo = ResNo.ToString
            lResult.Exist = False
            ' Set after the key setters so Added overrides their Modified state. Save relies on
            ' Added to read back UnqId.
            lResult.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return lResult
    End Function

    Public Function Save() As Boolean
        Dim lDt As DataTable
        Dim lbResult As Boolean = False
        Try
            Dim lSql = My.Resources.SP_GuestRateWizSave
            ' All six fields are sent whatever the state, with the entity state name, such as
            ' "Added", as the seventh parameter.
            Dim lParams(6) As SqlClient.SqlParameter
            lParams(0) = DAC.Parameter(GuestRateWiz.CN_GuestNo, GuestNo)
            lParams(1) = DAC.Parameter(GuestRateWiz.CN_ResNo, ResNo)
            lParams(2) = DAC.Parameter(GuestRateWiz.CN_UnqId, UnqId)
            lParams(3) = DAC.Parameter(GuestRateWiz.CN_NewRateType, NewRateType)
            lParams(4) = DAC.Parameter(GuestRateWiz.CN_OrigRateType, OrigRateType)
            lParams(5) = DAC.Parameter(GuestRateWiz.CN_UpdDate, UpdDate)
            lParams(6) = DAC.Parameter(GuestRateWiz.CN_RowState, MyBase.EntityState.ToString)
            lDt = DAC.ExecuteDataTable(lSql, lParams)
            ' Only an Added row reads UnqId back, from the first returned row. An empty result
            ' throws here, is caught below, and leaves the object Added.
            If MyBase.EntityState = EntityStateEnum.Added Then
                Me.UnqId = CInt(lDt.Rows(0).Item(GuestRateWiz.CN_UnqId))
            End If
            ' This comes after the UnqId assignment, which would otherwise leave the object marked
            ' Modified.
            MyBase.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            lbResult = True
        Catch SqlEx As SqlClient.SqlException
            Dim sqlArgs As New ApplicationServices. _
                UnhandledExceptionEventArgs(True, SqlEx)
            ErrorHandler.ProcessException(My.Application, sqlArgs, _
                "GuestRateWiz_Save error: " & My.Resources.SP_GuestRateWizSave)
            lbResult = False
        Catch ex As Exception
            Dim args As New ApplicationServices. _
                UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, _
                "GuestRateWiz_Create error: " & My.Resources.SP_GuestRateWizSave)
            lbResult = False
        End Try

        Return lbResult
    End Function
#End Region

End Class
