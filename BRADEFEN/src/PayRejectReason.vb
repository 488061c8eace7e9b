' Loads and saves one payment reject reason, keyed by the reason text itself, through two stored
' procedures whose SQL text comes from the project resources. Create looks the text up. It returns
' an object marked Unchanged when a row is found, or marked Added and holding the requested text
' when none is. Save then sends the text with the current state name.
Imports System.Data
Imports System.Data.SqlClient
Imports GMIIdac.DAC
Imports RalveRel.Session

Public Class PayRejectReason
    Inherits GMBObase
#Region "Class Property"
    ''' <summary>
    ''' Column name and parameter name for the reason text, shared by the lookup in Create and by
    ''' Save.
    ''' </summary>
    Private Const CN_PayRejectReason As String = "PayRejectReason"
    Private _PayRejectReason As String = String.Empty
#End Region
#Region "Property Overloading"
#Region "Primary Key"
    Private _Exist As Boolean = False

    'Primary field should be set to Private if the field should be
    'invisible in the property window.
    Private Sub New()
    End Sub
    Public Property RejectReason() As String
        Get
            Return _PayRejectReason
        End Get
        Set(ByVal Value As String)
            ' Only a real change flags the object Modified, so assigning the same text again
            ' leaves its state alone.
            If _PayRejectReason <> Value Then
                Dim fldName As String = CN_PayRejectReason
                DataStateChanged(EntityStateEnum.Modified)
                _PayRejectReason = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only Create and Save set this: true after a row was found or a save succeeded.
    ''' Browsable(False) hides it from property grids.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region
#End Region

#Region "Constructor, destructor"
    Public Shared Function Create(ByVal PayRejectReason As String) As PayRejectReason
        Dim dt As DataTable = Nothing

        ' If the lookup throws, the error handler runs and dt stays Nothing, so the code below
        ' takes the not-found branch and returns an Added object.
        Try
            Dim sSQL As String = My.Resources.Resources.SP_PayRejectReasonRetrieveByID
            Dim params(0) As SqlParameter
            params(0) = Parameter(CN_PayRejectReason, PayRejectReason)
            dt = ExecuteDataTable(sSQL, params)
        Catch ex As Exception
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PayRejectReason_Create error: " & My.Resources.Resources.SP_PayRejectReasonRetrieveByID)
        End Try

        Dim obj As New PayRejectReason
        If Not (dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
            Dim dr As DataRow = dt.Rows(0)
            obj.RejectReason = dr(CN_PayRejectReason).ToString
            ' This reset has to come after the setter call above, which flagged the new object
            ' Modified while loading the row.
            obj.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            obj.Exist = True
        Else
            obj.RejectReason = PayRejectReason.ToString
            obj.Exist = False
            obj.DataStateChanged(EntityStateEnum.Added)
        End If
        Return obj
    End Function
#End Region

    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Try
            Dim sSQL As String = My.Resources.Resources.SP_PayRejectReasonSave
            Dim params(1) As SqlParameter
            params(0) = Parameter(CN_PayRejectReason, RejectReason)
            ' The state is sent by its enum name and must be read before the reset below.
            params(1) = Parameter(CN_RowState, EntityState.ToString)

            Dim dt As DataTable = ExecuteDataTable(sSQL, params)
            ' Reached only when the call did not throw; on an exception the state and Exist stay
            ' as they were and False is returned.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As System.Data.SqlClient.SqlException
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PayRejectReason_Save error: " & My.Resources.Resources.SP_PayRejectReasonSave)
            ret = False
        Catch ex As Exception
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PayRejectReason_Create error: " & My.Resources.Resources.SP_PayRejectReasonSave)
            ret = False
        End Try
        Return ret
    End Function
End Class
