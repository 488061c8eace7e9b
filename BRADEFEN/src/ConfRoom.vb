' Holds one conference room record, keyed by its name: door, room and screen sizes, four lighting
' flags, a socket count, four seating counts and an inactive flag. Instances come only from
' Create. Create runs the retrieve procedure and does one of two things: it loads the first row as
' an Unchanged, existing room, or it returns a new Added room that carries just the name. Each
' setter that sees a different value marks the room Modified before storing it. Save passes all
' nineteen values plus the state text to the save procedure, and on success resets the state to
' Unchanged and sets Exist.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class ConfRoom
    Inherits GMBObase

    ''' <summary>
    ''' These column names serve twice: Create reads the retrieved row by them, and Save passes them
    ''' to Parameter. A rename must therefore match both the procedure's result columns and its
    ''' parameter names.
    ''' </summary>
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_DimDoorHeight As String = "DimDoorHeight"
    Private Const CN_DimDoorWidth As String = "DimDoorWidth"
    Private Const CN_DimRoomArea As String = "DimRoomArea"
    Private Const CN_DimRoomHeight As String = "DimRoomHeight"
    Private Const CN_DimRoomLen As String = "DimRoomLen"
    Private Const CN_DimRoomWidth As String = "DimRoomWidth"
    Private Const CN_DimScreenHeight As String = "DimScreenHeight"
    Private Const CN_DimScreenWidth As String = "DimScreenWidth"
    Private Const CN_Inactive As String = "Inactive"
    Private Const CN_LightBO As String = "LightBO"
    Private Const CN_LightContr As String = "LightContr"
    Private Const CN_LightDimmer As String = "LightDimmer"
    Private Const CN_LightWindow As String = "LightWindow"
    Private Const CN_PowerSocket As String = "PowerSocket"
    Private Const CN_SeatBanquet As String = "SeatBanquet"
    Private Const CN_SeatClass As String = "SeatClass"
    Private Const CN_SeatTheatre As String = "SeatTheatre"
    Private Const CN_SeatUshape As String = "SeatUshape"

    ''' <summary>
    ''' These are backing fields. The constructor writes them directly rather than through the
    ''' properties, so building an empty object raises no state change.
    ''' </summary>
    Private _RoomName As String
    Private _DimDoorHeight As Decimal
    Private _DimDoorWidth As Decimal
    Private _DimRoomArea As Decimal
    Private _DimRoomHeight As Decimal
    Private _DimRoomLen As Decimal
    Private _DimRoomWidth As Decimal
    Private _DimScreenHeight As Decimal
    Private _DimScreenWidth As Decimal
    ''' <summary>
    ''' The flag fields hold free text. Only the b-prefixed properties reduce them to a Boolean, by
    ''' testing for an exact "Y".
    ''' </summary>
    Private _Inactive As String
    Private _LightBO As String
    Private _LightContr As String
    Private _LightDimmer As String
    Private _LightWindow As String
    Private _PowerSocket As Integer
    Private _SeatBanquet As Integer
    Private _SeatClass As Integer
    Private _SeatTheatre As Integer
    Private _SeatUshape As Integer

    ''' <summary>
    ''' Only Create and Save set this, through the private setter. True means the room was found by
    ''' Create or has since been saved without an exception.
    ''' </summary>
    Private _Exist As Boolean

    ''' <summary>
    ''' The constructor is private, so a caller must go through Create. Strings start empty and
    ''' numbers start at zero. Create then overwrites these defaults from the row, or leaves them in
    ''' place for a new room.
    ''' </summary>
    Private Sub New()
        _RoomName = String.Empty
        _DimDoorHeight = 0
        _DimDoorWidth = 0
        _DimRoomArea = 0
        _DimRoomHeight = 0
        _DimRoomLen = 0
        _DimRoomWidth = 0
        _DimScreenHeight = 0
        _DimScreenWidth = 0
        _Inactive = String.Empty
        _LightBO = String.Empty
        _LightContr = String.Empty
        _LightDimmer = String.Empty
        _LightWindow = String.Empty
        _PowerSocket = 0
        _SeatBanquet = 0
        _SeatClass = 0
        _SeatTheatre = 0
        _SeatUshape = 0
        _Exist = False
    End Sub

    ''' <summary>
    ''' Every scalar property below follows this pattern. An equal value does nothing. A different
    ''' value marks the room Modified first and is then stored. VB string comparison treats Nothing
    ''' and "" as equal, so assigning Nothing to an empty name neither marks Modified nor replaces
    ''' the empty string with Nothing.
    ''' </summary>
    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal value As String)
            If _RoomName <> value Then
                Dim SendingObject As String = CN_RoomName
                DataStateChanged(EntityStateEnum.Modified)
                _RoomName = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Decimal equality ignores scale. If the height is 2.0, assigning 2.00 compares equal, so the
    ''' value is not stored and no Modified state is raised.
    ''' </summary>
    Public Property DimDoorHeight() As Decimal
        Get
            Return _DimDoorHeight
        End Get
        Set(ByVal value As Decimal)
            If _DimDoorHeight <> value Then
                Dim SendingObject As String = CN_DimDoorHeight
                DataStateChanged(EntityStateEnum.Modified)
                _DimDoorHeight = value
            End If
        End Set
    End Property
    Public Property DimDoorWidth() As Decimal
        Get
            Return _DimDoorWidth
        End Get
        Set(ByVal value As Decimal)
            If _DimDoorWidth <> value Then
                Dim SendingObject As String = CN_DimDoorWidth
                DataStateChanged(EntityStateEnum.Modified)
                _DimDoorWidth = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The area is stored as its own value. Nothing here derives it from DimRoomLen and
    ''' DimRoomWidth, so changing those leaves the area as it was until it is set too.
    ''' </summary>
    Public Property DimRoomArea() As Decimal
        Get
            Return _DimRoomArea
        End Get
        Set(ByVal value As Decimal)
            If _DimRoomArea <> value Then
                Dim SendingObject As String = CN_DimRoomArea
                DataStateChanged(EntityStateEnum.Modified)
                _DimRoomArea = value
            End If
        End Set
    End Property
    Public Property DimRoomHeight() As Decimal
        Get
            Return _DimRoomHeight
        End Get
        Set(ByVal value As Decimal)
            If _DimRoomHeight <> value Then
                Dim SendingObject As String = CN_DimRoomHeight
                DataStateChanged(EntityStateEnum.Modified)
                _DimRoomHeight = value
            End If
        End Set
    End Property
    Public Property DimRoomLen() As Decimal
        Get
            Return _DimRoomLen
        End Get
        Set(ByVal value As Decimal)
            If _DimRoomLen <> value Then
                Dim SendingObject As String = CN_DimRoomLen
                DataStateChanged(EntityStateEnum.Modified)
                _DimRoomLen = value
            End If
        End Set
    End Property
    Public Property DimRoomWidth() As Decimal
        Get
            Return _DimRoomWidth
        End Get
        Set(ByVal value As Decimal)
            If _DimRoomWidth <> value Then
                Dim SendingObject As String = CN_DimRoomWidth
                DataStateChanged(EntityStateEnum.Modified)
                _DimRoomWidth = value
            End If
        End Set
    End Property
    Public Property DimScreenHeight() As Decimal
        Get
            Return _DimScreenHeight
        End Get
        Set(ByVal value As Decimal)
            If _DimScreenHeight <> value Then
                Dim SendingObject As String = CN_DimScreenHeight
                DataStateChanged(EntityStateEnum.Modified)
                _DimScreenHeight = value
            End If
        End Set
    End Property
    Public Property DimScreenWidth() As Decimal
        Get
            Return _DimScreenWidth
        End Get
        Set(ByVal value As Decimal)
            If _DimScreenWidth <> value Then
                Dim SendingObject As String = CN_DimScreenWidth
                DataStateChanged(EntityStateEnum.Modified)
                _DimScreenWidth = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This accepts any text. For example, "y", "X" or "" are all stored and sent as given.
    ''' </summary>
    Public Property Inactive() As String
        Get
            Return _Inactive
        End Get
        Set(ByVal value As String)
            If _Inactive <> value Then
                Dim SendingObject As String = CN_Inactive
                DataStateChanged(EntityStateEnum.Modified)
                _Inactive = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is a Boolean view of Inactive, and only an exact "Y" reads True; "", "N", "y" and
    ''' Nothing all read False. The setter writes "Y" or "N" through Inactive, so change tracking
    ''' still applies. For example, setting False on a new room, whose Inactive is "", stores "N"
    ''' and marks it Modified, even though the getter already returned False.
    ''' </summary>
    Public Property bInactive() As Boolean
        Get
            Dim bol As Boolean = False
            If _Inactive = "Y" Then bol = True
            Return bol
        End Get
        Set(ByVal value As Boolean)
            Dim ch As String = "N"
            If value = True Then ch = "Y"
            Inactive = ch
        End Set
    End Property
    Public Property LightBO() As String
        Get
            Return _LightBO
        End Get
        Set(ByVal value As String)
            If _LightBO <> value Then
                Dim SendingObject As String = CN_LightBO
                DataStateChanged(EntityStateEnum.Modified)
                _LightBO = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This uses the same "Y"/"N" mapping as bInactive, over LightBO. A loaded value other than "Y"
    ''' or "N" reads False, and it is replaced by "N" only if the setter is called.
    ''' </summary>
    Public Property bLightBO() As Boolean
        Get
            Dim bol As Boolean = False
            If _LightBO = "Y" Then bol = True
            Return bol
        End Get
        Set(ByVal value As Boolean)
            Dim ch As String = "N"
            If value = True Then ch = "Y"
            LightBO = ch
        End Set
    End Property
    Public Property LightContr() As String
        Get
            Return _LightContr
        End Get
        Set(ByVal value As String)
            If _LightContr <> value Then
                Dim SendingObject As String = CN_LightContr
                DataStateChanged(EntityStateEnum.Modified)
                _LightContr = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This has the same mapping over LightContr. Because the write goes through LightContr,
    ''' re-setting True on a room already holding "Y" changes nothing and raises no state change.
    ''' </summary>
    Public Property bLightContr() As Boolean
        Get
            Dim bol As Boolean = False
            If _LightContr = "Y" Then bol = True
            Return bol
        End Get
        Set(ByVal value As Boolean)
            Dim ch As String = "N"
            If value = True Then ch = "Y"
            LightContr = ch
        End Set
    End Property
    Public Property LightDimmer() As String
        Get
            Return _LightDimmer
        End Get
        Set(ByVal value As String)
            If _LightDimmer <> value Then
                Dim SendingObject As String = CN_LightDimmer
                DataStateChanged(EntityStateEnum.Modified)
                _LightDimmer = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This has the same mapping over LightDimmer.
    ''' </summary>
    Public Property bLightDimmer() As Boolean
        Get
            Dim bol As Boolean = False
            If _LightDimmer = "Y" Then bol = True
            Return bol
        End Get
        Set(ByVal value As Boolean)
            Dim ch As String = "N"
            If value = True Then ch = "Y"
            LightDimmer = ch
        End Set
    End Property
    Public Property LightWindow() As String
        Get
            Return _LightWindow
        End Get
        Set(ByVal value As String)
            If _LightWindow <> value Then
                Dim SendingObject As String = CN_LightWindow
                DataStateChanged(EntityStateEnum.Modified)
                _LightWindow = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This has the same mapping over LightWindow.
    ''' </summary>
    Public Property bLightWindow() As Boolean
        Get
            Dim bol As Boolean = False
            If _LightWindow = "Y" Then bol = True
            Return bol
        End Get
        Set(ByVal value As Boolean)
            Dim ch As String = "N"
            If value = True Then ch = "Y"
            LightWindow = ch
        End Set
    End Property
    ''' <summary>
    ''' The integer properties here and below have no range check. Zero and negative counts are
    ''' stored and sent to the save procedure as given.
    ''' </summary>
    Public Property PowerSocket() As Integer
        Get
            Return _PowerSocket
        End Get
        Set(ByVal value As Integer)
            If _PowerSocket <> value Then
                Dim SendingObject As String = CN_PowerSocket
                DataStateChanged(EntityStateEnum.Modified)
                _PowerSocket = value
            End If
        End Set
    End Property
    Public Property SeatBanquet() As Integer
        Get
            Return _SeatBanquet
        End Get
        Set(ByVal value As Integer)
            If _SeatBanquet <> value Then
                Dim SendingObject As String = CN_SeatBanquet
                DataStateChanged(EntityStateEnum.Modified)
                _SeatBanquet = value
            End If
        End Set
    End Property
    Public Property SeatClass() As Integer
        Get
            Return _SeatClass
        End Get
        Set(ByVal value As Integer)
            If _SeatClass <> value Then
                Dim SendingObject As String = CN_SeatClass
                DataStateChanged(EntityStateEnum.Modified)
                _SeatClass = value
            End If
        End Set
    End Property
    Public Property SeatTheatre() As Integer
        Get
            Return _SeatTheatre
        End Get
        Set(ByVal value As Integer)
            If _SeatTheatre <> value Then
                Dim SendingObject As String = CN_SeatTheatre
                DataStateChanged(EntityStateEnum.Modified)
                _SeatTheatre = value
            End If
        End Set
    End Property
    Public Property SeatUshape() As Integer
        Get
            Return _SeatUshape
        End Get
        Set(ByVal value As Integer)
            If _SeatUshape <> value Then
                Dim SendingObject As String = CN_SeatUshape
                DataStateChanged(EntityStateEnum.Modified)
                _SeatUshape = value
            End If
        End Set
    End Property

#Region " Additional non-scalar properties "
#End Region

    ''' <summary>
    ''' Browsable(False) hides this flag from property grids and designers. Because the setter is
    ''' private, outside code can read whether the room exists but not change it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

    ''' <summary>
    ''' Create builds a room for a name. If the lookup returns a table with at least one row, only
    ''' row 0 is loaded and any further rows are ignored. If it returns Nothing or an empty table,
    ''' the result is a new room with the requested name, state Added and Exist False.
    ''' </summary>
    Public Shared Function Create(ByVal RoomName As String) As ConfRoom
        'Returns ConfRoom object with requested RoomName identification in database.
        Dim dt As DataTable = Nothing
        Try
            ' If the lookup throws, the error goes to the shared handler and is then rethrown, so
            ' a failed lookup never gives the Added, non-existing room of an unknown name.
            dt = ExecuteDataTable(My.Resources.SP_ConfRoomRetrieveByID, _
                                        Parameter(ConfRoom.CN_RoomName, RoomName))
        Catch ex As Exception
            ProcessException(My.Application, _
                             New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                             "ConfRoom_Create error: " & My.Resources.SP_ConfRoomRetrieveByID)
            Throw
        End Try

        Dim newConfRoom As New ConfRoom()
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' Each assignment goes through its property setter. Any value that differs from
                ' the constructor default therefore marks the room Modified while loading. A NULL
                ' text column becomes "" through DBNull.ToString. A NULL in a decimal or integer
                ' column makes CType throw InvalidCastException, which is outside the Try and
                ' leaves Create.
                newConfRoom.RoomName = .Item(ConfRoom.CN_RoomName).ToString
                newConfRoom.DimDoorHeight = CType(.Item(ConfRoom.CN_DimDoorHeight), Decimal)
                newConfRoom.DimDoorWidth = CType(.Item(ConfRoom.CN_DimDoorWidth), Decimal)
                newConfRoom.DimRoomArea = CType(.Item(ConfRoom.CN_DimRoomArea), Decimal)
                newConfRoom.DimRoomHeight = CType(.Item(ConfRoom.CN_DimRoomHeight), Decimal)
                newConfRoom.DimRoomLen = CType(.Item(ConfRoom.CN_DimRoomLen), Decimal)
                newConfRoom.DimRoomWidth = CType(.Item(ConfRoom.CN_DimRoomWidth), Decimal)
                newConfRoom.DimScreenHeight = CType(.Item(ConfRoom.CN_DimScreenHeight), Decimal)
                newConfRoom.DimScreenWidth = CType(.Item(ConfRoom.CN_DimScreenWidth), Decimal)
                newConfRoom.Inactive = .Item(ConfRoom.CN_Inactive).ToString
                newConfRoom.LightBO = .Item(ConfRoom.CN_LightBO).ToString
                newConfRoom.LightContr = .Item(ConfRoom.CN_LightContr).ToString
                newConfRoom.LightDimmer = .Item(ConfRoom.CN_LightDimmer).ToString
                newConfRoom.LightWindow = .Item(ConfRoom.CN_LightWindow).ToString
                newConfRoom.PowerSocket = CType(.Item(ConfRoom.CN_PowerSocket), Integer)
                newConfRoom.SeatBanquet = CType(.Item(ConfRoom.CN_SeatBanquet), Integer)
                newConfRoom.SeatClass = CType(.Item(ConfRoom.CN_SeatClass), Integer)
                newConfRoom.SeatTheatre = CType(.Item(ConfRoom.CN_SeatTheatre), Integer)
                newConfRoom.SeatUshape = CType(.Item(ConfRoom.CN_SeatUshape), Integer)

                ' This must come after every assignment above, because it clears the Modified
                ' state those setters raised, so a freshly loaded room reports Unchanged. If it
                ' were moved above the loads, the room would come back marked Modified.
                newConfRoom.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            ' The Exist setter does not touch the entity state, so its place relative to
            ' DataStateChanged does not matter.
            newConfRoom.Exist = True
        Else
            ' For Create("Board") with no row, the setter compares "" with "Board" and marks
            ' Modified, and the Added call below then replaces that state. An empty name leaves
            ' the setter silent, and the room is still marked Added.
            newConfRoom.RoomName = RoomName.ToString
            newConfRoom.Exist = False
            newConfRoom.DataStateChanged(EntityStateEnum.Added)
        End If
        Return newConfRoom
    End Function

    ''' <summary>
    ''' Save sends the current values together with EntityState.ToString. The state is not checked
    ''' first, so a room that Create loaded and nobody changed is still passed to the procedure. The
    ''' result is True only when the call returns without throwing.
    ''' </summary>
    Public Function Save() As Boolean
        Dim rv As DataTable = Nothing
        Dim success As Boolean = False
        Try
            rv = ExecuteDataTable(My.Resources.SP_ConfRoomSave, _
                Parameter(CN_RoomName, RoomName), _
                Parameter(CN_DimDoorHeight, DimDoorHeight), _
                Parameter(CN_DimDoorWidth, DimDoorWidth), _
                Parameter(CN_DimRoomArea, DimRoomArea), _
                Parameter(CN_DimRoomHeight, DimRoomHeight), _
                Parameter(CN_DimRoomLen, DimRoomLen), _
                Parameter(CN_DimRoomWidth, DimRoomWidth), _
                Parameter(CN_DimScreenHeight, DimScreenHeight), _
                Parameter(CN_DimScreenWidth, DimScreenWidth), _
                Parameter(CN_Inactive, Inactive), _
                Parameter(CN_LightBO, LightBO), _
                Parameter(CN_LightContr, LightContr), _
                Parameter(CN_LightDimmer, LightDimmer), _
                Parameter(CN_LightWindow, LightWindow), _
                Parameter(CN_PowerSocket, PowerSocket), _
                Parameter(CN_SeatBanquet, SeatBanquet), _
                Parameter(CN_SeatClass, SeatClass), _
                Parameter(CN_SeatTheatre, SeatTheatre), _
                Parameter(CN_SeatUshape, SeatUshape), _
                 Parameter(CN_RowState, EntityState.ToString))

            ' These steps run only after the procedure returns. On any exception the state and
            ' Exist keep their earlier values, so a retry sends the same state text again.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            success = True
        Catch sex As SqlClient.SqlException
            ProcessException(My.Application, _
                             New ApplicationServices.UnhandledExceptionEventArgs(True, sex), _
                             "ConfRoom_Create error: " & My.Resources.SP_ConfRoomSave)
            success = False
        Catch ex As Exception
            ' Non-SQL exceptions are reported here. A SqlException is caught and reported above,
            ' and also returns False.
            ProcessException(My.Application, _
                             New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                             "ConfRoom_Create error: " & My.Resources.SP_ConfRoomSave)
            success = False
        End Try
        ' The result is False after either catch and True only after the steps above have run.
        Return success
    End Function

End Class
