' Carries one export-details row between stored procedures and typed properties: a column name,
' export type, save name, user, and the Blank and Selected text values. Create runs the
' retrieve-by-ID procedure. It either loads the first row and resets the state to Unchanged, or
' keeps the requested key and marks the object Added with Exist False. Setters call
' DataStateChanged(Modified) only when a value really changes, and bBlank offers a Boolean view of
' the Blank text. Save passes every column and the state name to the save procedure, takes a
' generated key for an added row, then marks the object Unchanged and existing.
Imports GMIIdac.DAC
Imports RalveRel.DataValidation
Public Class ExportDetails : Inherits GMBObase
#Region "database table column names"
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_Blank As String = "Blank"
    Private Const CN_ColName As String = "ColName"
    Private Const CN_ExportType As String = "ExportType"
    Private Const CN_SaveName As String = "SaveName"
    Private Const CN_Selected As String = "Selected"
    Private Const CN_UserName As String = "UserName"
#End Region

#Region "attributes and properties"
    Private _UnqId As Int32 = 0
    Private _Blank As String = String.Empty
    Private _ColName As String = String.Empty
    Private _ExportType As String = String.Empty
    Private _SaveName As String = String.Empty
    Private _Selected As String = String.Empty
    Private _UserName As String = String.Empty

    Public Property UnqId() As Int32
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Int32)
            If _UnqId <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _UnqId = Value
            End If
        End Set
    End Property
    Public Property Blank() As String
        Get
            Return _Blank
        End Get
        Set(ByVal Value As String)
            If _Blank <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _Blank = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is a Boolean view over Blank. Only the exact text "Y" reads as True, so "y", "N", an
    ''' empty string or any other value read as False.
    ''' </summary>
    Public Property bBlank() As Boolean
        Get
            Dim bIsBlank As Boolean = False
            If _Blank = "Y" Then bIsBlank = True
            Return bIsBlank
        End Get
        Set(ByVal Value As Boolean)
            ' Writing stores "Y" or "N" through the Blank setter, so the state changes only if the
            ' text differs. Example: with Blank empty, setting False writes "N", which differs
            ' from the empty string and marks the object Modified.
            Dim yn As String = "N"
            If Value = True Then yn = "Y"
            Blank = yn
        End Set
    End Property

    Public Property ColName() As String
        Get
            Return _ColName
        End Get
        Set(ByVal Value As String)
            If _ColName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _ColName = Value
            End If
        End Set
    End Property
    Public Property ExportType() As String
        Get
            Return _ExportType
        End Get
        Set(ByVal Value As String)
            If _ExportType <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _ExportType = Value
            End If
        End Set
    End Property
    Public Property SaveName() As String
        Get
            Return _SaveName
        End Get
        Set(ByVal Value As String)
            If _SaveName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _SaveName = Value
            End If
        End Set
    End Property
    Public Property Selected() As String
        Get
            Return _Selected
        End Get
        Set(ByVal Value As String)
            If _Selected <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _Selected = Value
            End If
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified) : _UserName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter is private, so only Create and Save change Exist. Browsable(False) hides it from
    ''' property grids.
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
    ''' A query exception that ProcessException returns from leaves dt Nothing, so a failed lookup
    ''' and a missing row both yield Exist False with the requested key.
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Int32) As ExportDetails
        Dim dt As DataTable = Nothing
        Try
            Dim params(0) As System.Data.SqlClient.SqlParameter
            params(0) = Parameter(CN_UnqId, UnqId)
            dt = ExecuteDataTable(My.Resources.SP_ExportDetailsRetrieveByID, params)
        Catch ex As Exception
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "ExportDetails_Create error: " & My.Resources.SP_ExportDetailsRetrieveByID)
        End Try

        Dim obj As New ExportDetails
        With obj
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                .UnqId = CType(dr(CN_UnqId), Int32)
                ' Text columns use ToString, turning DBNull into an empty string; only UnqId is
                ' cast with CType and needs a numeric value.
                .Blank = dr(CN_Blank).ToString
                .ColName = dr(CN_ColName).ToString
                .ExportType = dr(CN_ExportType).ToString
                .SaveName = dr(CN_SaveName).ToString
                .Selected = dr(CN_Selected).ToString
                .UserName = dr(CN_UserName).ToString
                ' This call is kept after every assignment above, because each setter that sees a
                ' new value marks the object Modified.
                .DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
                dr = Nothing
                .Exist = True
            Else
                ' not found - so save key and set Exist to false
                .UnqId = UnqId
                .Exist = False
                ' Setting Added after the key assignment makes it the final state, whatever the
                ' setter marked.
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

            ' Bound 7 means eight parameters: seven columns and the entity state name.
            Dim params(7) As System.Data.SqlClient.SqlParameter
            params(0) = Parameter(CN_UnqId, UnqId)
            params(1) = Parameter(CN_Blank, Blank)
            params(2) = Parameter(CN_ColName, ColName)
            params(3) = Parameter(CN_ExportType, ExportType)
            params(4) = Parameter(CN_SaveName, SaveName)
            params(5) = Parameter(CN_Selected, Selected)
            params(6) = Parameter(CN_UserName, UserName)
            params(7) = Parameter(CN_RowState, EntityState.ToString)

            Dim dt As DataTable = ExecuteDataTable(My.Resources.SP_ExportDetailsSave, params)
            ' An update keeps the key it was loaded with; only an added row takes its key from the
            ' first result row.
            If EntityState = GMBObase.EntityStateEnum.Added Then
                UnqId = CType(dt.Rows(0)(CN_UnqId), Int32)
            End If

            ' This comes after the key assignment so the Modified mark that assignment makes does
            ' not outlast a successful save.
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged) : Exist = True : bSaved = True
        Catch exDb As SqlClient.SqlException           ' catch any database errors
            ' bSaved is still False from its declaration here; it only turns True on the Try's
            ' last line.
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, exDb), "ExportDetails_Create error: " & My.Resources.SP_ExportDetailsSave)
        Catch ex As Exception                          ' catch any other raised errors
            ' A SqlException is caught and reported above instead of here. Either way the state
            ' and Exist stay as they were.
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "ExportDetails_Create error: " & My.Resources.SP_ExportDetailsSave)
            bSaved = False
        End Try

        Return bSaved
    End Function

#End Region

End Class
