Imports System.Data.SqlClient
Imports GMIIdac

''' <summary>
''' Looked up and saved by name alone. The name is both the key and the only data, so Save reads
''' nothing back from the procedure.
''' </summary>
Public Class Status
    Inherits GMBObase

#Region " Constants "

    ''' <summary>
    ''' This name serves as both the procedure parameter name and the result column name, so both
    ''' must match it.
    ''' </summary>
    Private Const CN_StatusName As String = "StatusName"

#End Region

#Region " Member Variables "

    Private _StatusName As String = String.Empty

    Private _Exist As Boolean = False

#End Region

#Region " Constructor "

    'Uses the Create function to get a Status object from the DB.
    Private Sub New()
        ' must use the factory CREATE method to instantiate this object
        ' or set the Exist property for a new entry to allow saving.
    End Sub

#End Region

#Region " Properties "

    Public Property StatusName() As String
        Get
            Return _StatusName
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so assigning Nothing over ""
            ' marks nothing and keeps "".
            If _StatusName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _StatusName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from property grids. Only Create and Save set it, through the private setter.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

#Region " Functions - Get And Save "

    ''' <summary>
    ''' Factory pattern use to populate class attributes
    ''' </summary>
    ''' <param name="StatusName"></param>
    ''' <returns>A populated Status object</returns>
    ''' <remarks>Uses SP_StatusRetrieveByID to retrieval from the DB</remarks>
    Public Shared Function Create(ByVal StatusName As String) As Status
        Dim dt As DataTable = Nothing

        ' A failed lookup is reported, then falls through with dt still Nothing. The caller gets a
        ' new Added object, the same as for a missing row.
        Try
            dt = DAC.ExecuteDataTable( _
                My.Resources.SP_StatusRetrieveByID, _
                DAC.Parameter(CN_StatusName, StatusName))
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, _
                "Status_Create error: " & My.Resources.SP_StatusRetrieveByID)
        End Try

        Dim s As New Status

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                s.StatusName = .Item(CN_StatusName).ToString()
            End With

            ' This must follow the assignment above, whose setter has just marked the object
            ' Modified.
            s.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            s.Exist = True

        Else
            s.StatusName = StatusName.ToString()
            s.Exist = False
            ' This comes after the name is set, so the final state is Added rather than Modified.
            s.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return s
    End Function


    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim SaveOK As Boolean = False

        ' A SqlException is reported and returns False. The state and Exist stay as they were,
        ' so the same object can be saved again.
        Try
            '  params - 2
            dt = DAC.ExecuteDataTable( _
                My.Resources.SP_StatusSave, _
                DAC.Parameter(CN_StatusName, StatusName), _
                DAC.Parameter(CN_RowState, EntityState.ToString()))

            DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True
            SaveOK = True

        Catch sex As SqlException
            'don't throw anything, report it and let  SaveOK = False
            Dim se As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sex)
            ErrorHandler.ProcessException(My.Application, se, _
                "Status_Save error: " & My.Resources.SP_StatusSave)
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, _
                "Status_Create error: " & My.Resources.SP_StatusSave)
            SaveOK = False
        End Try
        Return SaveOK
    End Function

#End Region

End Class
