' Holds one version-log entry and reads or writes it through stored procedures. The entry has an
' id, a comment, a CopiedFrom value, a directory, a PCid, a program name and an update time.
' Create by id loads the row through CreateGetInRec or returns a blank Added entry with that id,
' and Create(dr) builds one from a reader row the caller already positioned. Every text setter
' runs CleanStr with a 50-character limit, then validates and reports Modified only on a real
' change. Save sends all fields and the entity state and, for a new entry, reads the generated id
' back.
#Region "General Namespace"
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC
#End Region

Public Class GMversionLog
    Inherits GMBObase
#Region "Field Names"
    Private Const CN_Unqid As String = "Unqid"
    Private Const CN_Comment As String = "Comment"
    Private Const CN_CopiedFrom As String = "CopiedFrom"
    Private Const CN_Directory As String = "Directory"
    Private Const CN_PCid As String = "PCid"
    Private Const CN_ProgName As String = "ProgName"
    Private Const CN_UpdateTime As String = "UpdateTime"
#End Region

#Region "Attributes"
    ''' <summary>
    ''' Stays 0 for a blank entry with no id; Save replaces it with the id returned for an Added
    ''' entry.
    ''' </summary>
    Private _Unqid As Integer = 0
    Private _Comment As String = String.Empty
    Private _CopiedFrom As String = String.Empty
    Private _Directory As String = String.Empty
    Private _PCid As String = String.Empty
    Private _ProgName As String = String.Empty
    Private _UpdateTime As Date = DefaultDate

    Private _Exist As Boolean = False
#End Region

#Region "Properties"
    Public Property Unqid() As Integer
        Get
            Return _Unqid
        End Get
        Set(ByVal value As Integer)
            If _Unqid = value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _Unqid = value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal value As String)
            ' Cleaning happens before the equality test, so a value that cleans to the current
            ' comment counts as no change. Each text setter below repeats the same CleanStr, clear
            ' and 50-character check.
            value = CleanStr(value, 50)
            If _Comment = value Then Exit Property
            ValidationInstance.ValidationClear(CN_Comment)
            ValidationInstance.ValidationMaxLength(CN_Comment, value, 50)
            DataStateChanged(EntityStateEnum.Modified)
            _Comment = value
        End Set
    End Property

    Public Property CopiedFrom() As String
        Get
            Return _CopiedFrom
        End Get
        Set(ByVal value As String)
            value = CleanStr(value, 50)
            If _CopiedFrom = value Then Exit Property
            ValidationInstance.ValidationClear(CN_CopiedFrom)
            ValidationInstance.ValidationMaxLength(CN_CopiedFrom, value, 50)
            DataStateChanged(EntityStateEnum.Modified)
            _CopiedFrom = value
        End Set
    End Property

    Public Property Directory() As String
        Get
            Return _Directory
        End Get
        Set(ByVal value As String)
            value = CleanStr(value, 50)
            If _Directory = value Then Exit Property
            ValidationInstance.ValidationClear(CN_Directory)
            ValidationInstance.ValidationMaxLength(CN_Directory, value, 50)
            DataStateChanged(EntityStateEnum.Modified)
            _Directory = value
        End Set
    End Property

    Public Property PCid() As String
        Get
            Return _PCid
        End Get
        Set(ByVal value As String)
            value = CleanStr(value, 50)
            If _PCid = value Then Exit Property
            ValidationInstance.ValidationClear(CN_PCid)
            ValidationInstance.ValidationMaxLength(CN_PCid, value, 50)
            DataStateChanged(EntityStateEnum.Modified)
            _PCid = value
        End Set
    End Property

    Public Property ProgName() As String
        Get
            Return _ProgName
        End Get
        Set(ByVal value As String)
            value = CleanStr(value, 50)
            If _ProgName = value Then Exit Property
            ValidationInstance.ValidationClear(CN_ProgName)
            ValidationInstance.ValidationMaxLength(CN_ProgName, value, 50)
            DataStateChanged(EntityStateEnum.Modified)
            _ProgName = value
        End Set
    End Property

    Public Property UpdateTime() As Date
        Get
            Return _UpdateTime
        End Get
        Set(ByVal value As Date)
            ' The date setter has no validation; like the id setter, it only checks for a change
            ' before reporting Modified.
            If _UpdateTime = value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _UpdateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from property grids and bound columns; its private setter means only Create,
    ''' CreateGetInRec and Save change it.
    ''' </summary>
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
    ''' <summary>
    ''' A zero id, or a failed query passed to ErrorHandler, leaves dr Nothing and gives a blank
    ''' entry with Exist False and state Added, so callers test Exist to tell a loaded entry from a
    ''' new one.
    ''' </summary>
    Public Shared Function Create(ByVal Unqid As Integer) As GMversionLog
        Dim dr As SqlDataReader = Nothing
        If Unqid <> 0 Then
            Try
                dr = DAC.ExecuteReader(Dbtype.SQL, My.Resources.SP_GMVersionLogRetrieveByID, _
                                 DAC.Parameter(CN_Unqid, Unqid))
            Catch ex As Exception
                Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, appEx, "GMVersionLog_Create error: " + My.Resources.SP_GMVersionLogRetrieveByID)
            End Try
        End If


        Dim Rec As New GMversionLog
        Try
            If dr IsNot Nothing AndAlso dr.HasRows Then
                dr.Read()
                Rec.CreateGetInRec(Rec, dr)
            Else
                ' The id setter reports Modified, so Added is applied after it. With Unqid 7 and
                ' no such row, the result has Unqid 7 and is saved with the Added row state.
                Rec.Unqid = Unqid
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
    ''' <summary>
    ''' Builds an entry from the row the caller's reader is already on; the caller called Read and
    ''' still owns and closes the reader.
    ''' </summary>
    Public Shared Function Create(ByVal dr As SqlDataReader) As GMversionLog
        Dim Rec As New GMversionLog
        Rec.CreateGetInRec(Rec, dr)
        Return Rec
    End Function
#End Region

#Region "CreateGetInRec"
    ''' <summary>
    ''' Only Comment, CopiedFrom and Directory are tested for DBNull; when one is null, its setter
    ''' is skipped and the field keeps its String.Empty start value. Unqid and UpdateTime are cast
    ''' without that test, so a DBNull there makes CType throw.
    ''' </summary>
    Protected Friend Sub CreateGetInRec(ByRef Rec As GMversionLog, ByRef dr As SqlDataReader)
        Rec.Unqid = CType(dr(CN_Unqid), Integer)
        If dr(CN_Comment) IsNot DBNull.Value Then
            Rec.Comment = dr(CN_Comment).ToString()
        End If
        If dr(CN_CopiedFrom) IsNot DBNull.Value Then
            Rec.CopiedFrom = dr(CN_CopiedFrom).ToString()
        End If
        If dr(CN_Directory) IsNot DBNull.Value Then
            Rec.Directory = dr(CN_Directory).ToString()
        End If
        Rec.PCid = dr(CN_PCid).ToString()
        Rec.ProgName = dr(CN_ProgName).ToString()
        Rec.UpdateTime = CType(dr(CN_UpdateTime), Date)
        ' All setters above report Modified, so Unchanged comes last to leave the loaded entry
        ' clean.
        Rec.DataStateChanged(EntityStateEnum.Unchanged)
        Rec.Exist = True
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Sends every field and the entity state name to the save procedure; text fields go out as
    ''' already cleaned by their setters.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Save = False
        Try
            dt = DAC.ExecuteDataTable(Dbtype.SQL, My.Resources.SP_GMVersionLogSave, _
                                             DAC.Parameter(CN_Unqid, Unqid), _
                                             DAC.Parameter(CN_Comment, Comment), _
                                             DAC.Parameter(CN_CopiedFrom, CopiedFrom), _
                                             DAC.Parameter(CN_Directory, Directory), _
                                             DAC.Parameter(CN_PCid, PCid), _
                                             DAC.Parameter(CN_ProgName, ProgName), _
                                             DAC.Parameter(CN_UpdateTime, UpdateTime), _
                                             DAC.Parameter(CN_RowState, EntityState.ToString()))

            ' The generated id is read from the first returned row only while the state is still
            ' Added, before the Unchanged call below. An empty result makes Rows(0) throw, which
            ' is caught and returns False.
            If EntityState = EntityStateEnum.Added Then
                Unqid = CType(dt.Rows(0)(CN_Unqid), Integer)
            End If
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Save = True
        Catch ex As Exception
            ' Errors go to ErrorHandler and return False; the entry is not marked Unchanged or
            ' existing, so a caller can retry Save.
            Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, appEx, "GMVersionLog_Create error: " + My.Resources.SP_GMVersionLogSave)
            Save = False
        End Try
    End Function
#End Region
End Class
