' Loads availability summary records from the database into change-tracked business objects and
' gathers them into a bindable list. CresAvailSummLst.Create queries the ids that match a DBid,
' then calls CresAvailSumm.Create once per id. That function runs a stored procedure and copies
' the first returned row into a new object. Property setters mark the object Modified on any real
' change, so Create afterwards resets the state to Unchanged, or marks the object Added with Exist
' False when no row is available.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports SelbeDex

'CresAvailSumm BO
Public Class CresAvailSumm
    Inherits GMEBObase

    ''' <summary>
    ''' Private so that instances come only from Create, which sets Exist and the data state
    ''' consistently.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

#Region "Constants"
    Private Const CN_Unqid As String = "Unqid"
    Private Const CN_AvailRooms As String = "AvailRooms"
    Private Const CN_DBid As String = "DBid"
    Private Const CN_EndDate As String = "EndDate"
    Private Const CN_RoomType As String = "RoomType"
    Private Const CN_StartDate As String = "StartDate"
    Private Const CN_UpdType As String = "UpdType"
#End Region

#Region " Business Properties and Methods "

#Region "CresAvailSumm properties"
    Private _Unqid As Integer = 0
    Private _AvailRooms As Integer = 0
    Private _DBid As Integer = 0
    Private _EndDate As Date = DefaultDate
    Private _RoomType As Integer = 0
    Private _StartDate As Date = DefaultDate
    Private _UpdType As Integer = 0
#End Region

    '''<summary> CresAvailSumm Unqid</summary>
    Public Property Unqid() As Integer
        Get
            Unqid = _Unqid
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the value already held leaves the data state alone; any different value
            ' marks the object Modified before the field is stored.
            If _Unqid <> Value Then
                Dim tmp As String = CN_Unqid
                DataStateChanged(EntityStateEnum.Modified)
                _Unqid = Value
            End If
        End Set
    End Property

    '''<summary> CresAvailSumm AvailRooms</summary>
    Public Property AvailRooms() As Integer
        Get
            AvailRooms = _AvailRooms
        End Get
        Set(ByVal Value As Integer)
            If _AvailRooms <> Value Then
                Dim tmp As String = CN_AvailRooms
                DataStateChanged(EntityStateEnum.Modified)
                _AvailRooms = Value
            End If
        End Set
    End Property

    '''<summary> CresAvailSumm DBid</summary>
    Public Property DBid() As Integer
        Get
            DBid = _DBid
        End Get
        Set(ByVal Value As Integer)
            If _DBid <> Value Then
                Dim tmp As String = CN_DBid
                DataStateChanged(EntityStateEnum.Modified)
                _DBid = Value
            End If
        End Set
    End Property

    '''<summary> CresAvailSumm EndDate</summary>
    Public Property EndDate() As Date
        Get
            EndDate = _EndDate
        End Get
        Set(ByVal Value As Date)
            If _EndDate <> Value Then
                Dim tmp As String = CN_EndDate
                DataStateChanged(EntityStateEnum.Modified)
                _EndDate = Value
            End If
        End Set
    End Property

    '''<summary> CresAvailSumm RoomType</summary>
    Public Property RoomType() As Integer
        Get
            RoomType = _RoomType
        End Get
        Set(ByVal Value As Integer)
            If _RoomType <> Value Then
                Dim tmp As String = CN_RoomType
                DataStateChanged(EntityStateEnum.Modified)
                _RoomType = Value
            End If
        End Set
    End Property

    '''<summary> CresAvailSumm StartDate</summary>
    Public Property StartDate() As Date
        Get
            StartDate = _StartDate
        End Get
        Set(ByVal Value As Date)
            If _StartDate <> Value Then
                Dim tmp As String = CN_StartDate
                DataStateChanged(EntityStateEnum.Modified)
                _StartDate = Value
            End If
        End Set
    End Property

    '''<summary> CresAvailSumm UpdType</summary>
    Public Property UpdType() As Integer
        Get
            UpdType = _UpdType
        End Get
        Set(ByVal Value As Integer)
            If _UpdType <> Value Then
                Dim tmp As String = CN_UpdType
                DataStateChanged(EntityStateEnum.Modified)
                _UpdType = Value
            End If
        End Set
    End Property

#Region " Exist, Validate, ... "

    ''' <summary>
    ''' True only when Create found a database row for the requested id; the private setter leaves
    ''' Create as the only writer.
    ''' </summary>
    Private _Exist As Boolean = False
    ''' <summary>
    ''' Browsable(False) keeps this flag out of property grids and designer column lists.
    ''' </summary>
    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Exist = _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

    Public Shared Function Create(ByVal Unqid As Int32) As CresAvailSumm
        Dim dt As DataTable = Nothing
        ' Any exception is passed to ErrorHandler and not rethrown, so dt stays Nothing and the
        ' code below builds a new Added object exactly as if the id had not been found.
        Try
            Dim sp As String = My.Resources.SP_CresAvailSummRetrieveByID
            Dim args(0) As SqlParameter
            args(0) = DAC.Parameter(CN_Unqid, Unqid)
            dt = DAC.ExecuteDataTable(sp, args)
        Catch ex As Exception
            'the error is handled by the ErrorHandler class
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "CresAvailSumm_Create error: " & My.Resources.SP_CresAvailSummRetrieveByID)
        End Try
        Dim bc As New CresAvailSumm
        ' Only the first row is read. Every property assignment in this block flags the object
        ' Modified, which is why the state is reset to Unchanged once all fields are copied.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' CInt and CDate throw on a DBNull column value, so every column must be populated
                ' for the load to succeed.
                bc.Unqid = CInt(.Item(CN_Unqid))
                bc.AvailRooms = CInt(.Item(CN_AvailRooms))
                bc.DBid = CInt(.Item(CN_DBid))
                bc.EndDate = CDate(.Item(CN_EndDate))
                bc.RoomType = CInt(.Item(CN_RoomType))
                bc.StartDate = CDate(.Item(CN_StartDate))
                bc.UpdType = CInt(.Item(CN_UpdType))
                bc.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            bc.Exist = True
        Else
            ' For example, Create(42) with no matching row returns an object with Unqid 42, zero
            ' counts, DefaultDate dates, Exist False and state Added.
            bc.Unqid = Unqid
            bc.Exist = False
            bc.DataStateChanged(EntityStateEnum.Added)
        End If
        Return bc
    End Function

#End Region

End Class

'CresAvailSumm list
Public Class CresAvailSummLst
    Inherits BindingList(Of CresAvailSumm)

    ''' <summary>
    ''' Empty and private, so a list is obtained only through Create.
    ''' </summary>
    Private Sub New()
        ' require use of factory 
    End Sub

    Public Shared Function Create(ByVal DBid As Integer) As CresAvailSummLst
        Dim lst As CresAvailSummLst
        Dim bcss As String = String.Empty
        ' Only rows for this DBid with UpdType above zero are selected, ordered by RoomType then
        ' StartDate, and that order becomes the list order. DBid is an Integer, so only its digits
        ' enter the SQL text.
        bcss = "SELECT UnqID FROM CresAvailSumm" & _
        " WHERE DBid = " & DBid.ToString() & " AND UpdType > 0  " & _
        " ORDER BY RoomType,StartDate"

        Dim dt As DataTable = DAC.ExecuteQuery(bcss)
        lst = New CresAvailSummLst
        ' Each id costs a further stored procedure call. A row deleted between the two queries
        ' still adds an object with Exist False instead of being skipped.
        For Each dr As DataRow In dt.Rows
            lst.Add(CresAvailSumm.Create(CInt(dr("UnqID"))))
        Next
        Return lst
    End Function

End Class
