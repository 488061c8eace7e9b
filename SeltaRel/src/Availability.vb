''' <summary>
''' Holds one availability record, keyed either by UnqID or by the combination of DBid, RoomType,
''' AvailDate and Actual, and reads and writes it through stored-procedure text kept in resources
''' and run by SelbeDex.DAC. A caller gets an instance only from one of the two Create overloads.
''' Each overload either loads the first returned row or, when nothing comes back, seeds the key
''' fields, and then sets the entity state last. Each data setter reports Modified only on a real
''' change. Save sends every field plus the current entity state, stores any key the database
''' generates, and resets the state to Unchanged. The Exist flag tells callers whether a stored row
''' lies behind the object.
''' </summary>
Public Class Availability
    Inherits GMEBObase
    Const CN_UnqID As String = "UnqID"
    Const CN_Actual As String = "Actual"
    Const CN_AvailDate As String = "AvailDate"
    Const CN_CalDate As String = "CalDate"
    Const CN_DBid As String = "DBid"
    Const CN_DelDate As String = "DelDate"
    Const CN_QtyCalculated As String = "QtyCalculated"
    Const CN_QtyHeld As String = "QtyHeld"
    Const CN_RoomType As String = "RoomType"
    Const CN_SentDate As String = "SentDate"
    Const CN_AvailableRooms As String = "AvailableRooms"
    Const CN_RoomsSold As String = "RoomsSold"
    Private _UnqID As Integer = 0
    Private _Actual As Integer = 0
    Private _AvailDate As Date = DefaultDate
    ''' <summary>
    ''' DefaultDate and DefaultLowDate come from GMEBObase. Create only overwrites CalDate, DelDate
    ''' and SentDate when their columns are not DBNull, so a null column leaves DefaultLowDate here,
    ''' and Save later sends that value back rather than a null.
    ''' </summary>
    Private _CalDate As Date = DefaultLowDate
    Private _DBid As Integer = 0
    Private _DelDate As Date = DefaultLowDate
    Private _QtyCalculated As Integer = 0
    Private _QtyHeld As Integer = 0
    Private _RoomType As String = String.Empty
    Private _SentDate As Date = DefaultLowDate
    ''' <summary>
    ''' Becomes True only after Create loads a row or Save succeeds. A record that was seeded
    ''' because no row was found stays False until it is saved.
    ''' </summary>
    Private _Exist As Boolean = False
    Private _RoomsSold As Integer = 0
    Private _AvailableRooms As Integer = 0

    '----------------------------------------
    ' Data (mostly read only)
    '----------------------------------------

    '========================================
    '    Name:     UnqID
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _UnqID
    '========================================
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' A value equal to the current one, such as 5 assigned over 5, changes nothing and
            ' reports no state. The other data setters below use the same compare-then-report
            ' pattern; Exist does not report a state.
            If _UnqID <> Value Then
                Const sFld As String = CN_UnqID
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     Actual
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _Actual
    '========================================
    Public Property Actual() As Integer
        Get
            Return _Actual
        End Get
        Set(ByVal Value As Integer)
            If _Actual <> Value Then
                Const sFld As String = CN_Actual
                DataStateChanged(EntityStateEnum.Modified)
                _Actual = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     AvailDate
    ' Returns:     System.DateTime
    '    Type:     Read/Write
    ' Uses Var:    _AvailDate
    '========================================
    Public Property AvailDate() As Date
        Get
            Return _AvailDate
        End Get
        Set(ByVal Value As Date)
            If _AvailDate <> Value Then
                Const sFld As String = CN_AvailDate
                DataStateChanged(EntityStateEnum.Modified)
                _AvailDate = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     CalDate
    ' Returns:     System.DateTime
    '    Type:     Read/Write
    ' Uses Var:    _CalDate
    '========================================
    Public Property CalDate() As Date
        Get
            Return _CalDate
        End Get
        Set(ByVal Value As Date)
            If _CalDate <> Value Then
                Const sFld As String = CN_CalDate
                DataStateChanged(EntityStateEnum.Modified)
                _CalDate = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     DBid
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _DBid
    '========================================
    Public Property DBid() As Integer
        Get
            Return _DBid
        End Get
        Set(ByVal Value As Integer)
            If _DBid <> Value Then
                Const sFld As String = CN_DBid
                DataStateChanged(EntityStateEnum.Modified)
                _DBid = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     DelDate
    ' Returns:     System.DateTime
    '    Type:     Read/Write
    ' Uses Var:    _DelDate
    '========================================
    Public Property DelDate() As Date
        Get
            Return _DelDate
        End Get
        Set(ByVal Value As Date)
            If _DelDate <> Value Then
                Const sFld As String = CN_DelDate
                DataStateChanged(EntityStateEnum.Modified)
                _DelDate = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     QtyCalculated
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _QtyCalculated
    '========================================
    Public Property QtyCalculated() As Integer
        Get
            Return _QtyCalculated
        End Get
        Set(ByVal Value As Integer)
            If _QtyCalculated <> Value Then
                Const sFld As String = CN_QtyCalculated
                DataStateChanged(EntityStateEnum.Modified)
                _QtyCalculated = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     AvailableRooms
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _AvailableRooms
    '========================================
    Public Property AvailableRooms() As Integer
        Get
            Return _AvailableRooms
        End Get
        Set(ByVal Value As Integer)
            If _AvailableRooms <> Value Then
                Const sFld As String = CN_AvailableRooms
                DataStateChanged(EntityStateEnum.Modified)
                _AvailableRooms = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     RoomsSold
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _RoomsSold
    '========================================
    Public Property RoomsSold() As Integer
        Get
            Return _RoomsSold
        End Get
        Set(ByVal Value As Integer)
            If _RoomsSold <> Value Then
                Const sFld As String = CN_RoomsSold
                DataStateChanged(EntityStateEnum.Modified)
                _RoomsSold = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     QtyHeld
    ' Returns:     System.Int32
    '    Type:     Read/Write
    ' Uses Var:    _QtyHeld
    '========================================
    Public Property QtyHeld() As Integer
        Get
            Return _QtyHeld
        End Get
        Set(ByVal Value As Integer)
            If _QtyHeld <> Value Then
                Const sFld As String = CN_QtyHeld
                DataStateChanged(EntityStateEnum.Modified)
                _QtyHeld = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     RoomType
    ' Returns:     System.String
    '    Type:     Read/Write
    ' Uses Var:    _RoomType
    '========================================
    Public Property RoomType() As String
        Get
            Return _RoomType
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them reports no change.
            If _RoomType <> Value Then
                Const sFld As String = CN_RoomType
                DataStateChanged(EntityStateEnum.Modified)
                _RoomType = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     SentDate
    ' Returns:     System.DateTime
    '    Type:     Read/Write
    ' Uses Var:    _SentDate
    '========================================
    Public Property SentDate() As Date
        Get
            Return _SentDate
        End Get
        Set(ByVal Value As Date)
            If _SentDate <> Value Then
                Const sFld As String = CN_SentDate
                DataStateChanged(EntityStateEnum.Modified)
                _SentDate = Value
            End If
        End Set
    End Property
    '========================================
    '    Name:     Exist
    ' Returns:     System.Boolean
    '    Type:     Read/Write
    ' Uses Var:    _Exist
    '========================================
    Public Property Exist As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property


    ''' <summary>
    ''' Being private, this constructor leaves the two Create overloads as the only way to build an
    ''' instance outside the class.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
    End Sub
    Public Shared Function Create(ByVal UnqID As Integer) As Availability
        Dim dt As Data.DataTable = Nothing
        ' If the query throws, the exception goes to ErrorHandler and dt stays Nothing. Control
        ' then falls into the not-found branch, so the caller receives a fresh Added record with
        ' Exist False, just as if no row matched.
        Try
            Dim sqlStr As String = My.Resources.SP_AvailabilityRetrieveByID
            Dim params(0) As SqlClient.SqlParameter
            params(0) = SelbeDex.DAC.Parameter(CN_UnqID, UnqID)
            dt = SelbeDex.DAC.ExecuteDataTable(sqlStr, params)
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            SelbeDex.ErrorHandler.ProcessException(My.Application, args, "Availability_Create error:" & My.Resources.SP_AvailabilityRetrieveByID.ToString)
        End Try
        Dim thisAvailability As New Availability()
        If (dt IsNot Nothing) AndAlso (dt.Rows.Count > 0) Then
            Dim r As Data.DataRow = dt.Rows(0)
            ' These non-date columns must hold values. A DBNull in any of them makes the
            ' conversion throw out of Create, because this code sits outside the Try.
            thisAvailability.UnqID = CType(r(CN_UnqID), Integer)
            thisAvailability.Actual = CType(r(CN_Actual), Integer)
            thisAvailability.AvailDate = CType(r(CN_AvailDate), Date)
            ' Only the three date columns are checked for DBNull. A null keeps the field's
            ' DefaultLowDate default.
            If Not (r(CN_CalDate) Is DBNull.Value) Then _
                    thisAvailability.CalDate = CType(r(CN_CalDate), Date)
            thisAvailability.DBid = CType(r(CN_DBid), Integer)
            If Not (r(CN_DelDate) Is DBNull.Value) Then _
                    thisAvailability.DelDate = CType(r(CN_DelDate), Date)
            thisAvailability.QtyCalculated = CType(r(CN_QtyCalculated), Integer)
            thisAvailability.AvailableRooms = CType(r(CN_AvailableRooms), Integer)
            thisAvailability.RoomsSold = CType(r(CN_RoomsSold), Integer)
            thisAvailability.QtyHeld = CType(r(CN_QtyHeld), Integer)
            ' Converting with ToString turns a DBNull room type into an empty string instead of
            ' throwing.
            thisAvailability.RoomType = CType(r(CN_RoomType).ToString, String)
            If Not (r(CN_SentDate) Is DBNull.Value) Then _
                    thisAvailability.SentDate = CType(r(CN_SentDate), Date)
            ' Each assignment above reported Modified through its setter, so Unchanged has to be
            ' reported after all of them to be the state the loaded record ends with.
            thisAvailability.DataStateChanged(EntityStateEnum.Unchanged)
            r = Nothing
            thisAvailability.Exist = True
        Else
            ' When UnqID is 0, the setter sees no change and reports nothing. Any other value
            ' reports Modified, which the Added call below then follows.
            thisAvailability.UnqID = UnqID
            thisAvailability.Exist = False
            ' Added is reported last so that Save passes it as the row state and afterwards reads
            ' back the generated UnqID.
            thisAvailability.DataStateChanged(EntityStateEnum.Added)
        End If
        Return thisAvailability
    End Function

    Public Shared Function Create(ByVal DBid As Integer, ByVal RoomType As String, ByVal AvailDate As Date, ByVal Actual As ActType) As Availability
        Dim dt As Data.DataTable = Nothing
        Try
            Dim sqlStr As String = My.Resources.SP_AvailabilityRetrieveByKey1
            ' A VB upper bound of 3 gives four slots, one for each lookup key.
            Dim params(3) As SqlClient.SqlParameter
            params(0) = SelbeDex.DAC.Parameter(CN_DBid, DBid)
            params(1) = SelbeDex.DAC.Parameter(CN_RoomType, RoomType)
            params(2) = SelbeDex.DAC.Parameter(CN_AvailDate, AvailDate)
            ' For an enum, GetHashCode returns the underlying integer, so GhostRoom or Ghost is
            ' sent as 8 and NormalRoom, Available or Quantity as 2.
            params(3) = SelbeDex.DAC.Parameter(CN_Actual, Actual.GetHashCode)
            dt = SelbeDex.DAC.ExecuteDataTable(sqlStr, params)
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            SelbeDex.ErrorHandler.ProcessException(My.Application, args, "Availability_Create_key1 error: " & My.Resources.SP_AvailabilityRetrieveByKey1.ToString)
        End Try
        Dim thisAvailability As New Availability()
        If (dt IsNot Nothing) AndAlso (dt.Rows.Count > 0) Then
            Dim r As Data.DataRow = dt.Rows(0)
            thisAvailability.UnqID = CType(r(CN_UnqID), Integer)
            thisAvailability.Actual = CType(r(CN_Actual), Integer)
            thisAvailability.AvailDate = CType(r(CN_AvailDate), Date)
            If Not (r(CN_CalDate) Is DBNull.Value) Then _
                    thisAvailability.CalDate = CType(r(CN_CalDate), Date)
            thisAvailability.DBid = CType(r(CN_DBid), Integer)
            If Not (r(CN_DelDate) Is DBNull.Value) Then _
                    thisAvailability.DelDate = CType(r(CN_DelDate), Date)
            thisAvailability.QtyCalculated = CType(r(CN_QtyCalculated), Integer)
            thisAvailability.AvailableRooms = CType(r(CN_AvailableRooms), Integer)
            thisAvailability.RoomsSold = CType(r(CN_RoomsSold), Integer)
            thisAvailability.QtyHeld = CType(r(CN_QtyHeld), Integer)
            thisAvailability.RoomType = CType(r(CN_RoomType).ToString, String)
            If Not (r(CN_SentDate) Is DBNull.Value) Then _
                    thisAvailability.SentDate = CType(r(CN_SentDate), Date)
            thisAvailability.DataStateChanged(EntityStateEnum.Unchanged)
            r = Nothing
            thisAvailability.Exist = True
        Else
            ' The lookup keys are copied into the new record so that a later Save inserts it under
            ' the same DBid, room type, date and Actual.
            thisAvailability.DBid = DBid
            ' RoomType must not be Nothing on this path, because calling ToString on it would
            ' throw outside the Try.
            thisAvailability.RoomType = RoomType.ToString
            thisAvailability.AvailDate = AvailDate
            ' The enum is stored as its integer, so passing Quantity leaves Actual as 2.
            thisAvailability.Actual = Actual
            thisAvailability.Exist = False
            thisAvailability.DataStateChanged(EntityStateEnum.Added)
        End If
        Return thisAvailability
    End Function

    ''' <summary>
    ''' Returns True only when the save procedure runs and, for an Added record, returns a row
    ''' holding the new key. On any failure it returns False and leaves the entity state and Exist
    ''' as they were.
    ''' </summary>
    Public Function Save() As Boolean
        Dim bRes As Boolean = False
        Try
            Dim sqlStr As String = My.Resources.SP_AvailabilitySave
            Dim params(12) As SqlClient.SqlParameter
            params(0) = SelbeDex.DAC.Parameter(CN_UnqID, Me.UnqID)
            params(1) = SelbeDex.DAC.Parameter(CN_Actual, Me.Actual)
            params(2) = SelbeDex.DAC.Parameter(CN_AvailDate, Me.AvailDate)
            ' An unloaded nullable date is sent as DefaultLowDate, not DBNull.
            params(3) = SelbeDex.DAC.Parameter(CN_CalDate, Me.CalDate)
            params(4) = SelbeDex.DAC.Parameter(CN_DBid, Me.DBid)
            params(5) = SelbeDex.DAC.Parameter(CN_DelDate, Me.DelDate)
            params(6) = SelbeDex.DAC.Parameter(CN_QtyCalculated, Me.QtyCalculated)
            params(7) = SelbeDex.DAC.Parameter(CN_AvailableRooms, Me.AvailableRooms)
            params(8) = SelbeDex.DAC.Parameter(CN_RoomsSold, Me.RoomsSold)
            params(9) = SelbeDex.DAC.Parameter(CN_QtyHeld, Me.QtyHeld)
            params(10) = SelbeDex.DAC.Parameter(CN_RoomType, Me.RoomType)
            params(11) = SelbeDex.DAC.Parameter(CN_SentDate, Me.SentDate)
            ' CN_RowState is inherited. The state travels as the enum name, for example "Added" or
            ' "Modified", so the procedure can decide whether to insert or update.
            params(12) = SelbeDex.DAC.Parameter(CN_RowState, Me.EntityState.ToString)
            Dim dt As Data.DataTable = SelbeDex.DAC.ExecuteDataTable(sqlStr, params)
            ' Only an insert reads back the generated key, taken from the first row. If the
            ' procedure returns no rows, Rows(0) throws, the general handler reports it, and the
            ' record stays Added with its old UnqID.
            If (Me.EntityState = EntityStateEnum.Added) Then
                Me.UnqID = CType(dt.Rows(0)(CN_UnqID), Integer)
            End If

            ' This must follow the UnqID assignment, because that assignment reports Modified,
            ' which this call then replaces.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            bRes = True
        Catch ex As SqlClient.SqlException
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            SelbeDex.ErrorHandler.ProcessException(My.Application, args, "Availability_Save error: " & My.Resources.SP_AvailabilitySave.ToString)
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            SelbeDex.ErrorHandler.ProcessException(My.Application, args, "Availability_Save error: " & My.Resources.SP_AvailabilitySave.ToString)
        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Values 2 and 8 are what Create sends as Actual. The aliases share those values, so
    ''' Available, Quantity and NormalRoom compare equal and cannot be told apart once converted.
    ''' </summary>
    Public Enum ActType
        NormalRoom = 2
        GhostRoom = 8
        ' The names the interfaces use: eRes Available/NoGhostAvail, In1 Quantity/Ghost.
        Available = NormalRoom
        NoGhostAvail = GhostRoom
        Quantity = NormalRoom
        Ghost = GhostRoom
    End Enum
End Class
