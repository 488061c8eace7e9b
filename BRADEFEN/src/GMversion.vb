' Holds one file-version row and moves it between the database and the application. The row has a
' directory key, a file name, a size in bytes, a timestamp and a server-existence flag. The Create
' overloads either load a row through a retrieve stored procedure and copy it in with
' CreateGetInRec, or, when no row comes back, return a blank record marked Added with the key or
' name filled in. Property setters report Modified only when a value actually changes. Save sends
' every field plus the current entity state to one save procedure, then marks the record Unchanged
' and existing.
#Region "General Namespace"
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC
#End Region

Public Class GMversion
    Inherits GMBObase
#Region "Field Names"
    ''' <summary>
    ''' Each constant is both the reader column name and the stored-procedure parameter name, so
    ''' changing one changes both the read in CreateGetInRec and the parameter sent by Save.
    ''' </summary>
    Private Const CN_VersionKey As String = "VersionKey"
    Private Const CN_DirectoryKey As String = "DirectoryKey"
    Private Const CN_FileName As String = "FileName"
    Private Const CN_FileSizeBytes As String = "FileSizeBytes"
    Private Const CN_FileTimeStamp As String = "FileTimeStamp"
    Private Const CN_ServerExistInd As String = "ServerExistInd"
#End Region

#Region "Attributes"
    Private _VersionKey As Integer = 0
    Private _DirectoryKey As Integer = 0
    Private _FileName As String = String.Empty
    Private _FileSizeBytes As Integer = 0
    Private _FileTimeStamp As Date = DefaultDate
    Private _ServerExistInd As Boolean = False

    ''' <summary>
    ''' True only after a row was copied in by CreateGetInRec or written by Save; blank records
    ''' returned by Create keep it False.
    ''' </summary>
    Private _Exist As Boolean = False
#End Region

#Region "Properties"
    Public Property VersionKey() As Integer
        Get
            Return _VersionKey
        End Get
        Set(ByVal value As Integer)
            ' Assigning the value already held returns early, so it does not report Modified;
            ' every setter in this class follows the same compare, report, assign order.
            If _VersionKey = value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _VersionKey = value
        End Set
    End Property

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

    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            If _FileName = value Then Exit Property
            ' Clearing first drops any error left by an earlier assignment before the
            ' 100-character limit is checked again; unlike the name setters in the sibling
            ' classes, no CleanStr call runs before the comparison.
            ValidationInstance.ValidationClear(CN_FileName)
            ValidationInstance.ValidationMaxLength(CN_FileName, value, 100)
            DataStateChanged(EntityStateEnum.Modified)
            _FileName = value
        End Set
    End Property

    Public Property FileSizeBytes() As Integer
        Get
            Return _FileSizeBytes
        End Get
        Set(ByVal value As Integer)
            If _FileSizeBytes = value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _FileSizeBytes = value
        End Set
    End Property

    Public Property FileTimeStamp() As Date
        Get
            Return _FileTimeStamp
        End Get
        Set(ByVal value As Date)
            If _FileTimeStamp = value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _FileTimeStamp = value
        End Set
    End Property

    Public Property ServerExistInd() As Boolean
        Get
            Return _ServerExistInd
        End Get
        Set(ByVal value As Boolean)
            If _ServerExistInd = value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _ServerExistInd = value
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
    ''' <summary>
    ''' Private so records are only built through the Create overloads, which set the entity state
    ''' and Exist.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region

#Region "CreateGetByPK"
    ''' <summary>
    ''' A key of 0 skips the query, and a failed query is reported to ErrorHandler and leaves dr
    ''' Nothing. Both cases fall through to the blank-record branch, so callers always get an object
    ''' and must check Exist rather than catch an exception.
    ''' </summary>
    Public Shared Function Create(ByVal VersionKey As Integer) As GMversion
        Dim dr As SqlDataReader = Nothing
        If VersionKey <> 0 Then
            Try
                dr = DAC.ExecuteReader(Dbtype.SQL, My.Resources.SP_GMversionRetrieveByID, _
                                 DAC.Parameter(CN_VersionKey, VersionKey))
            Catch ex As Exception
                Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, appEx, "GMversion_Create error: " + My.Resources.SP_GMversionRetrieveByID)
            End Try
        End If


        Dim Rec As New GMversion
        Try
            ' HasRows guards the single Read; only the first row is copied even if the procedure
            ' returns more.
            If dr IsNot Nothing AndAlso dr.HasRows Then
                dr.Read()
                Rec.CreateGetInRec(Rec, dr)
            Else
                ' The key setter reports Modified, so Added is applied after it. For example, key
                ' 42 with no matching row gives VersionKey 42, Exist False and state Added, and a
                ' later Save sends the Added row state.
                Rec.VersionKey = VersionKey
                Rec.Exist = False
                Rec.DataStateChanged(EntityStateEnum.Added)
            End If
        Finally
            ' Runs even if CreateGetInRec throws on a column value, so the reader is closed on
            ' every path.
            If dr IsNot Nothing Then
                dr.Close()
            End If
        End Try

        Return Rec
    End Function
#End Region

#Region "CreateGetByPK"
    ''' <summary>
    ''' Same flow as the key overload but looks up by file name. Visual Basic's &lt;&gt; treats
    ''' Nothing as equal to an empty string, so Nothing also skips the query; the setter then sees
    ''' no change and FileName stays empty.
    ''' </summary>
    Public Shared Function Create(ByVal FileName As String) As GMversion
        Dim dr As SqlDataReader = Nothing
        If FileName <> "" Then
            Try
                dr = DAC.ExecuteReader(Dbtype.SQL, My.Resources.SP_GMversionRetrieveByFN, _
                                 DAC.Parameter(CN_FileName, FileName))
            Catch ex As Exception
                Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, appEx, "GMversion_Create error: " + My.Resources.SP_GMversionRetrieveByFN)
            End Try
        End If


        Dim Rec As New GMversion
        Try
            If dr IsNot Nothing AndAlso dr.HasRows Then
                dr.Read()
                Rec.CreateGetInRec(Rec, dr)
            Else
                Rec.FileName = FileName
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
    ''' Wraps the row the caller's reader is already on: the caller must have called Read and keeps
    ''' ownership of the reader, which is neither advanced nor closed here. GMversionLst uses this
    ''' inside its read loop.
    ''' </summary>
    Public Shared Function Create(ByVal dr As SqlDataReader) As GMversion
        Dim Rec As New GMversion
        Rec.CreateGetInRec(Rec, dr)
        Return Rec
    End Function
#End Region

#Region "CreateGetInRec"
    ''' <summary>
    ''' Copies the current reader row into Rec through the public setters, so the 100-character
    ''' check on FileName also runs for loaded data. The casts expect values in the integer, date
    ''' and boolean columns; a DBNull there makes CType throw to the caller.
    ''' </summary>
    Protected Friend Sub CreateGetInRec(ByRef Rec As GMversion, ByRef dr As SqlDataReader)
        Rec.VersionKey = CType(dr(CN_VersionKey), Integer)
        Rec.DirectoryKey = CType(dr(CN_DirectoryKey), Integer)
        Rec.FileName = dr(CN_FileName).ToString()
        Rec.FileSizeBytes = CType(dr(CN_FileSizeBytes), Integer)
        Rec.FileTimeStamp = CType(dr(CN_FileTimeStamp), Date)
        Rec.ServerExistInd = CType(dr(CN_ServerExistInd), Boolean)
        ' Every setter above reports Modified, so Unchanged is applied last to leave the loaded
        ' record clean.
        Rec.DataStateChanged(EntityStateEnum.Unchanged)
        Rec.Exist = True
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Sends all fields plus the entity state name, such as Added or Modified, so the save
    ''' procedure receives the state alongside the data. Returns True on success; any exception,
    ''' including one from the key read-back below, goes to ErrorHandler and returns False without
    ''' marking the record Unchanged.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Save = False
        Try
            dt = DAC.ExecuteDataTable(Dbtype.SQL, My.Resources.SP_GMversionSave, _
                                             DAC.Parameter(CN_VersionKey, VersionKey), _
                                             DAC.Parameter(CN_DirectoryKey, DirectoryKey), _
                                             DAC.Parameter(CN_FileName, FileName), _
                                             DAC.Parameter(CN_FileSizeBytes, FileSizeBytes), _
                                             DAC.Parameter(CN_FileTimeStamp, FileTimeStamp), _
                                             DAC.Parameter(CN_ServerExistInd, ServerExistInd), _
                                             DAC.Parameter(CN_RowState, EntityState.ToString()))

            ' A new record's generated key is read from the first returned row. EntityState is
            ' tested before the Unchanged call below; if the table has no rows, Rows(0) throws and
            ' Save returns False.
            If EntityState = EntityStateEnum.Added Then
                VersionKey = CType(dt.Rows(0)(CN_VersionKey), Integer)
            End If
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Save = True
        Catch ex As Exception
            Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, appEx, "GMversion_Create error: " + My.Resources.SP_GMversionSave)
            Save = False
        End Try
    End Function
#End Region
End Class
