' Holds one bed configuration record identified only by its ConfigurationName, loaded and saved
' through stored procedures named in resources. Code outside the class obtains an instance from
' the shared Create. Create returns the stored row or, when none is found or the lookup fails, a
' new Added object with Exist False. Save sends the name with the current row state and resets the
' object to Unchanged on success.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports GMIIdac
Public Class RoomBedConfig
    Inherits GMBObase

#Region "Fields"

    ''' <summary>
    ''' One constant serves as both the result column name and the procedure parameter name.
    ''' </summary>
    Private Const CN_ConfigurationName As String = "ConfigurationName"


    Private _ConfigurationName As String = String.Empty

#End Region

#Region "Properties"

    Public Property ConfigurationName() As String
        Get
            Return _ConfigurationName
        End Get
        Set(ByVal value As String)
            ' A changed name reports Modified before the field is written. Assigning the same
            ' text, or Nothing to an empty field, reports nothing.
            If _ConfigurationName <> value Then
                Dim x As String = CN_ConfigurationName
                DataStateChanged(EntityStateEnum.Modified)
                _ConfigurationName = value
            End If
        End Set
    End Property

#End Region

#Region "Register Fields... Do not change below this line"
    Private _Exist As Boolean = False
    ''' <summary>
    ''' Because the constructor is private, instances come only from Create, which keeps Exist and
    ''' the data state consistent.
    ''' </summary>
    Private Sub New()
    End Sub

    <Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Errors while retrieving are passed to the error handler and not rethrown, so a failed lookup
    ''' looks the same as a missing configuration.
    ''' </summary>
    Public Shared Function Create(ByVal ConfigurationName As String) As RoomBedConfig
        Dim dt As DataTable = Nothing
        Try
            Dim StoredProc As String = My.Resources.SP_RoomBedconfigRetrieveByID
            Dim params() As SqlParameter = {DAC.Parameter(CN_ConfigurationName, ConfigurationName)}
            dt = DAC.ExecuteDataTable(StoredProc, params)
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, "RoomBedconfig_Create error: " & My.Resources.SP_RoomBedconfigRetrieveByID)
        End Try
        Dim bsobj As RoomBedConfig = New RoomBedConfig
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                bsobj.ConfigurationName = .Item(CN_ConfigurationName).ToString
                ' This comes after the assignment, so the loaded object ends Unchanged despite the
                ' Modified the setter reported.
                bsobj.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            bsobj.Exist = True
        Else
            bsobj.ConfigurationName = ConfigurationName.ToString
            bsobj.Exist = False
            ' The Added report follows the setter's Modified report, so Added is the last state
            ' reported.
            bsobj.DataStateChanged(EntityStateEnum.Added)
        End If
        Return bsobj
    End Function

    ''' <summary>
    ''' Returns True only when the procedure call completes. On any exception the state and Exist
    ''' stay as they were, so a retry sends the same row state.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim Result As Boolean = False
        Try
            Dim StoredProc As String = My.Resources.SP_RoomBedconfigSave
            Dim params() As SqlParameter = {DAC.Parameter(CN_ConfigurationName, ConfigurationName), _
DAC.Parameter(CN_RowState, EntityState.ToString())}
            dt = DAC.ExecuteDataTable(StoredProc, params)
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Result = True
        Catch ex As SqlClient.SqlException
            Dim sqlArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, sqlArgs, "RoomBedconfig_Save error: " & My.Resources.SP_RoomBedconfigSave)
            Result = False
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, "RoomBedconfig_Create error: " & My.Resources.SP_RoomBedconfigSave)
            Result = False
        End Try

        Return (Result)
    End Function

#End Region

End Class
