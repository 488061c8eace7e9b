' Maps one telephone-extension row, keyed by the extension text itself, onto string properties.
' Create queries the retrieve procedure with that text. It either loads the first row and resets
' the state to Unchanged, or keeps the key and marks the object Added with Exist False. Setters
' flag Modified only when a value actually changes. Save passes the five columns and the state
' name to the save procedure and reads nothing back from the result, since the caller supplies the
' key.
Imports GMIIdac.DAC
Imports RalveRel.DataValidation
Public Class Extension : Inherits GMBObase
#Region "database table column names"
    Private Const CN_TelExt As String = "TelExt"
    Private Const CN_DeptName As String = "DeptName"
    Private Const CN_Description As String = "Description"
    Private Const CN_OwnerName As String = "OwnerName"
    Private Const CN_TelType As String = "TelType"
#End Region

#Region "attributes and properties"
    ''' <summary>
    ''' All fields are text, so every column is read with ToString and a DBNull loads as an empty
    ''' string.
    ''' </summary>
    Private _TelExt As String = String.Empty
    Private _DeptName As String = String.Empty
    Private _Description As String = String.Empty
    Private _OwnerName As String = String.Empty
    Private _TelType As String = String.Empty

    Public Property TelExt() As String
        Get
            Return _TelExt
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning
            ' Nothing over an empty value is not counted as a change; any other new value marks
            ' Modified first.
            If _TelExt <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _TelExt = Value
            End If
        End Set
    End Property
    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal Value As String)
            If _DeptName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _DeptName = Value
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            If _Description <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _Description = Value
            End If
        End Set
    End Property
    Public Property OwnerName() As String
        Get
            Return _OwnerName
        End Get
        Set(ByVal Value As String)
            If _OwnerName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _OwnerName = Value
            End If
        End Set
    End Property
    Public Property TelType() As String
        Get
            Return _TelType
        End Get
        Set(ByVal Value As String)
            If _TelType <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _TelType = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only Create and Save can change Exist; Browsable(False) keeps it out of property grids.
    ''' </summary>
    Private _Exist As Boolean = False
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

#Region "constructors and factory methods"
    Private Sub New()
        ' used by static Create() factory method
    End Sub

    ''' <summary>
    ''' TelExt is both the lookup parameter and the key kept when no row is found. The not-found
    ''' path calls ToString on it, so it must not be Nothing there. A failed query that
    ''' ProcessException lets return also ends in that branch.
    ''' </summary>
    Public Shared Function Create(ByVal TelExt As String) As Extension
        Dim dt As DataTable = Nothing
        Try
            Dim params(0) As System.Data.SqlClient.SqlParameter
            params(0) = Parameter(CN_TelExt, TelExt)
            dt = ExecuteDataTable(My.Resources.SP_ExtensionRetrieveByID, params)
        Catch ex As Exception
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Extension_Create error: " & My.Resources.SP_ExtensionRetrieveByID)
        End Try

        Dim obj As New Extension
        With obj
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                .TelExt = dr(CN_TelExt).ToString
                .DeptName = dr(CN_DeptName).ToString
                .Description = dr(CN_Description).ToString
                .OwnerName = dr(CN_OwnerName).ToString
                .TelType = dr(CN_TelType).ToString
                ' This is placed after the loads so the Modified marks from the setters are
                ' replaced by Unchanged.
                .DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
                dr = Nothing
                .Exist = True
            Else
                ' not found - so save key and set Exist to false
                .TelExt = TelExt.ToString
                ' Added is set last, after the key setter may have marked Modified, so Save
                ' receives Added.
                .Exist = False
                .DataStateChanged(GMBObase.EntityStateEnum.Added)
            End If
        End With
        Return obj
    End Function

#End Region

#Region "saving and deleting"
    Public Function Save() As Boolean
        Dim bSaved As Boolean = False
        Try

            ' Bound 5 means six parameters: five columns plus the state name.
            Dim params(5) As System.Data.SqlClient.SqlParameter
            params(0) = Parameter(CN_TelExt, TelExt)
            params(1) = Parameter(CN_DeptName, DeptName)
            params(2) = Parameter(CN_Description, Description)
            params(3) = Parameter(CN_OwnerName, OwnerName)
            params(4) = Parameter(CN_TelType, TelType)
            params(5) = Parameter(CN_RowState, EntityState.ToString)

            ' The returned table is not used; success is judged only by the call not throwing.
            Dim dt As DataTable = ExecuteDataTable(My.Resources.SP_ExtensionSave, params)

            ' This line is reached only when the procedure call returns without an exception. The
            ' state then resets to Unchanged and Exist becomes True, whatever the previous state
            ' was.
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged) : Exist = True : bSaved = True
        Catch exDb As SqlClient.SqlException           ' catch any database errors
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, exDb), "Extension_Save error: " & My.Resources.SP_ExtensionSave)
        Catch ex As Exception                          ' catch any other raised errors
            ' A SqlException is caught and reported above instead of here. In both cases the
            ' state and Exist keep their earlier values.
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Extension_Create error: " & My.Resources.SP_ExtensionSave)
            bSaved = False
        End Try

        Return bSaved
    End Function

#End Region

End Class
