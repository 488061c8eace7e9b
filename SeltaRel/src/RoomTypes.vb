' Maps one room-type row to an object that tracks its own changes. The two shared Create functions
' look up a row, either by DBid and GMRoomType or by DBid and OTARoomType. They fill the
' properties from the first row returned, or else build a new record from the lookup keys. Each
' property setter reports a changed value to the base class before storing it, which moves the
' entity state to Modified. Create then replaces that state with Unchanged for a loaded row or
' Added for a new one. Save sends every column plus the state name to the save procedure and, on
' success, marks the record Unchanged and existing.
Imports SelbeDex

Public Class RoomTypes
    Inherits GMEBObase

#Region "Constants"

    ''' <summary>
    ''' These column names serve three purposes: they name the DataRow items that are read, the SQL
    ''' parameters built by DAC.Parameter, and the changed column passed to RecordStateChange.
    ''' </summary>
    Private Const CN_DBid As String = "DBid"
    Private Const CN_GMRoomType As String = "GMRoomType"
    Private Const CN_Active As String = "Active"
    Private Const CN_OTARoomType As String = "OTARoomType"
    Private Const CN_AvailPercentage As String = "AvailPercentage"
#End Region 'Constants

#Region "Fields"

    Private _DBid As Integer = 0
    Private _GMRoomType As String = String.Empty
    Private _Active As String = String.Empty
    Private _OTARoomType As String = String.Empty
    ''' <summary>
    ''' A record that Create does not find keeps this 100 and an empty Active, because the not-found
    ''' branch sets only the lookup keys.
    ''' </summary>
    Private _AvailPercentage As Integer = 100
    Private _Exist As Boolean = False

#End Region 'Fields

    ''' <summary>
    ''' Private so that records are made only through the shared Create functions, which set the
    ''' entity state and Exist.
    ''' </summary>
    Private Sub New()

    End Sub

#Region "Properties"

    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Property DBid: 
    ''' </summary>
    Public Property DBid() As Integer
        Get
            Return _DBid
        End Get
        Set(ByVal value As Integer)
            ' Only a real change is recorded. The column name is logged and the state set to
            ' Modified before the value is stored, so assigning the same value again leaves the
            ' entity state untouched.
            If _DBid <> value Then
                RecordStateChange(CN_DBid)
                DataStateChanged(EntityStateEnum.Modified)
                _DBid = value
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Property GMRoomType: 
    ''' </summary>
    Public Property GMRoomType() As String
        Get
            Return _GMRoomType
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal. Assigning Nothing
            ' to an empty value therefore neither marks the entity Modified nor stores Nothing.
            If _GMRoomType <> value Then
                RecordStateChange(CN_GMRoomType)
                DataStateChanged(EntityStateEnum.Modified)
                _GMRoomType = value
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Property Active: 
    ''' </summary>
    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal value As String)
            If _Active <> value Then
                RecordStateChange(CN_Active)
                DataStateChanged(EntityStateEnum.Modified)
                _Active = value
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Property OTARoomType: 
    ''' </summary>
    Public Property OTARoomType() As String
        Get
            Return _OTARoomType
        End Get
        Set(ByVal value As String)
            If _OTARoomType <> value Then
                RecordStateChange(CN_OTARoomType)
                DataStateChanged(EntityStateEnum.Modified)
                _OTARoomType = value
            End If
        End Set
    End Property
    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Property AvailPercentage: 
    ''' </summary>
    Public Property AvailPercentage() As Integer
        Get
            Return _AvailPercentage
        End Get
        Set(ByVal value As Integer)
            If _AvailPercentage <> value Then
                RecordStateChange(CN_AvailPercentage)
                DataStateChanged(EntityStateEnum.Modified)
                _AvailPercentage = value
            End If
        End Set
    End Property
    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Property Exist: 
    ''' </summary>
    Public Property Exist() As Boolean
        Get
            ' True once the record was loaded from the database or saved. Only Create and Save set
            ' it, and setting it does not touch the entity state.
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region 'Properties

#Region "Methods"

    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Method creating a RoomType entity. 
    ''' </summary>
    Public Shared Function Create(ByVal DBid As Integer, ByVal GMRoomType As String) As RoomTypes

        Dim oDT As DataTable = Nothing
        Try
            ' The SQL text comes from a resource, and its two parameters are named after the DBid
            ' and GMRoomType columns.
            Dim sql As String = My.Resources.SP_RoomTypesRetrieveByID
            Dim prm(1) As SqlClient.SqlParameter
            prm(0) = DAC.Parameter(CN_DBid, DBid)
            prm(1) = DAC.Parameter(CN_GMRoomType, GMRoomType)
            oDT = DAC.ExecuteDataTable(sql, prm)
        Catch ex As Exception
            ' A failed query is reported and swallowed, leaving oDT as Nothing. The code below
            ' then treats it exactly like a missing row and returns a new Added record.
            ErrorHandler.ProcessException(My.Application,
                                           New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                                           "RoomTypes_Create error: " & My.Resources.SP_RoomTypesRetrieveByID.ToString)
        End Try

        Dim RoomTypesRec As New RoomTypes
        If Not oDT Is Nothing AndAlso oDT.Rows.Count > 0 Then
            Dim row As DataRow = oDT.Rows(0)
            ' Only the first row is used if several match. DBid and AvailPercentage are converted
            ' implicitly to Integer, which throws outside the Try if the column holds DBNull.
            RoomTypesRec.DBid = row.Item(CN_DBid)
            RoomTypesRec.GMRoomType = row.Item(CN_GMRoomType).ToString
            RoomTypesRec.Active = row.Item(CN_Active).ToString
            RoomTypesRec.OTARoomType = row.Item(CN_OTARoomType).ToString
            RoomTypesRec.AvailPercentage = row.Item(CN_AvailPercentage)
            ' This must come after the property assignments. Each setter that changed a value set
            ' the state to Modified, and this resets it so a freshly loaded record does not look
            ' edited.
            RoomTypesRec.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing
            RoomTypesRec.Exist = True
        Else
            ' Not-found example: Create(3, "DBL") yields DBid 3, GMRoomType "DBL", Active empty,
            ' AvailPercentage 100 and Exist False.
            RoomTypesRec.DBid = DBid
            RoomTypesRec.GMRoomType = GMRoomType.ToString

            RoomTypesRec.Exist = False
            ' This is set last, overriding the Modified state produced by the setters above, so
            ' Save passes "Added" as the row state.
            RoomTypesRec.DataStateChanged(EntityStateEnum.Added)
        End If

        Return RoomTypesRec
    End Function

    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Method creating a RoomType entity. 
    ''' </summary>
    Public Shared Function Create(ByVal DBid As Integer, ByVal OTARoomType As String, ByVal ind As Integer) As RoomTypes

        Dim oDT As DataTable = Nothing
        Try
            ' Same flow as the overload above, except that the second lookup column is
            ' OTARoomType. A not-found record gets that value instead of GMRoomType.
            Dim sql As String = My.Resources.SP_RoomTypesRetrieveByOTA
            Dim prm(1) As SqlClient.SqlParameter
            prm(0) = DAC.Parameter(CN_DBid, DBid)
            prm(1) = DAC.Parameter(CN_OTARoomType, OTARoomType)
            oDT = DAC.ExecuteDataTable(sql, prm)
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application,
                                           New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                                           "RoomTypes_Create error: " & My.Resources.SP_RoomTypesRetrieveByOTA.ToString)
        End Try

        Dim RoomTypesRec As New RoomTypes
        If Not oDT Is Nothing AndAlso oDT.Rows.Count > 0 Then
            Dim row As DataRow = oDT.Rows(0)
            RoomTypesRec.DBid = row.Item(CN_DBid)
            RoomTypesRec.GMRoomType = row.Item(CN_GMRoomType).ToString
            RoomTypesRec.Active = row.Item(CN_Active).ToString
            RoomTypesRec.OTARoomType = row.Item(CN_OTARoomType).ToString
            RoomTypesRec.AvailPercentage = row.Item(CN_AvailPercentage)
            RoomTypesRec.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing
            RoomTypesRec.Exist = True
        Else
            RoomTypesRec.DBid = DBid
            RoomTypesRec.OTARoomType = OTARoomType.ToString

            RoomTypesRec.Exist = False
            RoomTypesRec.DataStateChanged(EntityStateEnum.Added)
        End If

        Return RoomTypesRec
    End Function


    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Method saving this entity to DB. 
    ''' </summary>
    Public Function Save() As Boolean
        Dim oDT As DataTable
        Save = False
        Try
            Dim sql As String = My.Resources.SP_RoomTypesSave
            Dim prm(5) As SqlClient.SqlParameter
            prm(0) = DAC.Parameter(CN_DBid, DBid)
            prm(1) = DAC.Parameter(CN_GMRoomType, GMRoomType)
            prm(2) = DAC.Parameter(CN_Active, Active)
            prm(3) = DAC.Parameter(CN_OTARoomType, OTARoomType)
            prm(4) = DAC.Parameter(CN_AvailPercentage, AvailPercentage)
            ' The entity state's name, such as "Added" or "Modified", is sent as the row-state
            ' parameter alongside the five column values.
            prm(5) = DAC.Parameter(CN_RowState, EntityState.ToString)
            oDT = DAC.ExecuteDataTable(sql, prm)
            ' Reached only when the call did not throw. The state returns to Unchanged and Exist
            ' becomes True, so a later Save without edits sends "Unchanged".
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True

            Save = True

        Catch sql_ex As SqlClient.SqlException
            ' On any exception the error is reported and False is returned. The entity state and
            ' Exist stay as they were, so a repeated Save sends the same row state.
            ErrorHandler.ProcessException(My.Application,
                                           New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sql_ex), _
                                           "RoomTypes_Save error: " & My.Resources.SP_RoomTypesSave.ToString)
            Save = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application,
                                           New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                                           "RoomTypes_Save error: " & My.Resources.SP_RoomTypesSave.ToString)
            Save = False
        End Try
    End Function

#End Region 'Methods
End Class
