' Holds one version-directory row, a directory key and a subdirectory name, and loads or saves it
' through stored procedures. Create by key either copies a found row in via CreateGetInRec or
' returns a blank Added record carrying the key. Create(dr) is called by GMversionDirLst for each
' row it reads. Setters report Modified only on a real change, and Save sends both fields with the
' entity state, then marks the record Unchanged and existing.
#Region "General Namespace"
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC
#End Region

Public Class GMversionDir
    Inherits GMBObase
#Region "Field Names"
    Private Const CN_DirectoryKey As String = "DirectoryKey"
    Private Const CN_SubDirectoryName As String = "SubDirectoryName"
#End Region

#Region "Attributes"
    Private _DirectoryKey As Integer = 0
    Private _SubDirectoryName As String = String.Empty

    Private _Exist As Boolean = False
#End Region

#Region "Properties"
    Public Property DirectoryKey() As Integer
        Get
            Return _DirectoryKey
        End Get
        Set(ByVal value As Integer)
            If _DirectoryKey = value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _DirectoryKey = value
        End Set
    End Property

    Public Property SubDirectoryName() As String
        Get
            Return _SubDirectoryName
        End Get
        Set(ByVal value As String)
            ' The value goes through CleanStr with the 100-character limit before the equality
            ' test, so an assignment that cleans to the current name counts as no change.
            value = CleanStr(value, 100)
            If _SubDirectoryName = value Then Exit Property
            ValidationInstance.ValidationClear(CN_SubDirectoryName)
            ValidationInstance.ValidationMaxLength(CN_SubDirectoryName, value, 100)
            DataStateChanged(EntityStateEnum.Modified)
            _SubDirectoryName = value
        End Set
    End Property


    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
#End Region

#Region "CreateNewRec"
    Private Sub New()

    End Sub
#End Region

#Region "CreateGetByPK"
    Public Shared Function Create(ByVal DirectoryKey As Integer) As GMversionDir
        Dim dr As SqlDataReader = Nothing
        ' A key of 0, or a failed query that is reported to ErrorHandler, leaves dr Nothing and
        ' produces a blank record with Exist False and state Added.
        If DirectoryKey <> 0 Then
            Try
                dr = DAC.ExecuteReader(Dbtype.SQL, My.Resources.SP_GMversionDirRetrieveByID, _
                                 DAC.Parameter(CN_DirectoryKey, DirectoryKey))
            Catch ex As Exception
                Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, appEx, "GMversionDir_Create error: " + My.Resources.SP_GMversionDirRetrieveByID)
            End Try
        End If


        Dim Rec As New GMversionDir
        Try
            If dr IsNot Nothing AndAlso dr.HasRows Then
                dr.Read()
                Rec.CreateGetInRec(Rec, dr)
            Else
                ' Setting the key reports Modified, so Added is applied after it.
                Rec.DirectoryKey = DirectoryKey
                Rec.Exist = False
                Rec.DataStateChanged(EntityStateEnum.Added)
            End If
        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If
        End Try

        Return Rec
    End Function
#End Region

#Region "CreateGetByPK"
    Public Shared Function Create(ByVal dr As SqlDataReader) As GMversionDir
        Dim Rec As New GMversionDir
        Rec.CreateGetInRec(Rec, dr)
        Return Rec
    End Function
#End Region

#Region "CreateGetInRec"
    ''' <summary>
    ''' Copies the current reader row through the setters, so the stored name is cleaned and
    ''' length-checked like user input. Unchanged is set after them to replace the Modified they
    ''' report.
    ''' </summary>
    Protected Friend Sub CreateGetInRec(ByRef Rec As GMversionDir, ByRef dr As SqlDataReader)
        Rec.DirectoryKey = CType(dr(CN_DirectoryKey), Integer)
        Rec.SubDirectoryName = dr(CN_SubDirectoryName).ToString()
        Rec.DataStateChanged(EntityStateEnum.Unchanged)
        Rec.Exist = True
    End Sub
#End Region

#Region "Save"
    Public Function Save() As Boolean
        Dim dt As DataTable
        Save = False
        Try
            ' Only the key, name and state name are sent. Nothing is read back from the returned
            ' table, so DirectoryKey keeps whatever value the record held before saving. Failures
            ' go to ErrorHandler and return False without marking the record Unchanged.
            dt = DAC.ExecuteDataTable(Dbtype.SQL, My.Resources.SP_GMversionDirSave, _
                                             DAC.Parameter(CN_DirectoryKey, DirectoryKey), _
                                             DAC.Parameter(CN_SubDirectoryName, SubDirectoryName), _
                                             DAC.Parameter(CN_RowState, EntityState.ToString()))
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Save = True
        Catch ex As Exception
            Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, appEx, "GMversionDir_Create error: " + My.Resources.SP_GMversionDirSave)
            Save = False
        End Try
    End Function
#End Region
End Class
