' Loads, tracks and saves a single intermediate-transaction record through stored procedures whose
' names come from the project resources. Callers get an instance only through the shared Create,
' which either fills the object from the first row returned for a key and marks it Unchanged, or
' returns a blank object marked Added. Each property setter calls the inherited
' DataStateChanged(Modified) when its value actually changes, so the entity state reflects edits
' made after loading. Save then passes every field with that state name to the save procedure and,
' on success, resets the state to Unchanged and sets Exist.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports System.Data.SqlClient

Public Class IntermediateTransactions
    Inherits GMBObase

#Region "Constants"

    ''' <summary>
    ''' Each name serves twice: Create reads the column of that name from the retrieved row, and
    ''' Save sends it as the SqlParameter name, so a rename must match both stored procedures.
    ''' </summary>
    Private Const CN_UnqKey As String = "UnqKey"
    Private Const CN_AccountNumber As String = "AccountNumber"
    Private Const CN_AddID As String = "AddID"
    Private Const CN_AutoPostIndYN As String = "AutoPostIndYN"
    Private Const CN_DeptName As String = "DeptName"
    Private Const CN_DoneYN As String = "DoneYN"
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_IncludedInRateYN As String = "IncludedInRateYN"
    Private Const CN_ITDate As String = "ITDate"
    Private Const CN_ITtype As String = "ITtype"
    Private Const CN_NewRateType As String = "NewRateType"
    Private Const CN_OrigGuestNo As String = "OrigGuestNo"
    Private Const CN_PostDesc As String = "PostDesc"
    Private Const CN_Rate As String = "Rate"
    Private Const CN_RAunqid As String = "RAunqid"
    Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_RoomRateDesc As String = "RoomRateDesc"
    Private Const CN_RoomRateType As String = "RoomRateType"
    Private Const CN_SubDeptName As String = "SubDeptName"
    Private Const CN_TransDate As String = "TransDate"
    Private Const CN_Units As String = "Units"
    Private Const CN_UserId As String = "UserId"
#End Region

#Region "Member variable"
    ''' <summary>
    ''' The defaults describe a new, unsaved record: key 0, Y/N flags of "N", Units of 1, and a
    ''' single space rather than an empty string for the account, post description, reservation and
    ''' room fields.
    ''' </summary>
    Private _UnqKey As Integer = 0
    Private _AccountNumber As String = " "
    Private _AddID As Integer = 0
    Private _AutoPostIndYN As String = "N"
    Private _DeptName As String = String.Empty
    Private _DoneYN As String = "N"
    Private _GuestNo As Short = 0
    Private _IncludedInRateYN As String = "N"
    ''' <summary>
    ''' Both dates take the current time when the object is constructed, so an Added object from
    ''' Create carries its creation moment unless the caller sets them.
    ''' </summary>
    Private _ITDate As Date = Now()
    Private _ITtype As String = String.Empty
    Private _NewRateType As String = String.Empty
    Private _OrigGuestNo As Integer = 0
    Private _PostDesc As String = " "
    Private _Rate As Decimal = 0
    Private _RAunqid As Integer = 0
    Private _ResNumber As String = " "
    Private _RoomName As String = " "
    Private _RoomRateDesc As String = String.Empty
    Private _RoomRateType As String = String.Empty
    Private _SubDeptName As String = String.Empty
    Private _TransDate As Date = Now()
    Private _Units As Short = 1
    Private _UserId As String = String.Empty
    ''' <summary>
    ''' Becomes True only after Create finds a row or Save succeeds; the private setter keeps
    ''' callers from changing it.
    ''' </summary>
    Private _Exist As Boolean = False
#End Region

#Region "Default Constructor"
    ''' <summary>
    ''' Private so that instances come only from Create, which sets the entity state and Exist
    ''' together.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region

#Region "Property Set"

    Public Property UnqKey() As Integer
        Get
            Return _UnqKey
        End Get
        Set(ByVal value As Integer)
            ' Assigning the value already held does not call DataStateChanged, so re-setting a
            ' field leaves the state as it was.
            If _UnqKey <> value Then
                Dim strUnqKey As String = CN_UnqKey
                DataStateChanged(EntityStateEnum.Modified)
                _UnqKey = value
            End If
        End Set
    End Property

    Public Property AccountNumber() As String
        Get
            Return _AccountNumber
        End Get
        Set(ByVal value As String)
            ' Blank input is stored as a single space, and the replacement happens before the
            ' comparison. VB compares Nothing equal to "", so assigning "" or Nothing while the
            ' field holds " " leaves the state untouched.
            If value = "" Then value = " "
            If _AccountNumber <> value Then
                Dim strAccountNumber As String = CN_AccountNumber
                DataStateChanged(EntityStateEnum.Modified)
                _AccountNumber = value
            End If
        End Set
    End Property

    Public Property AddID() As Integer
        Get
            Return _AddID
        End Get
        Set(ByVal value As Integer)
            If _AddID <> value Then
                Dim strAddID As String = CN_AddID
                DataStateChanged(EntityStateEnum.Modified)
                _AddID = value
            End If
        End Set
    End Property

    Public Property AutoPostIndYN() As String
        Get
            Return _AutoPostIndYN
        End Get
        Set(ByVal value As String)
            If _AutoPostIndYN <> value Then
                Dim strAutoPostIndYN As String = CN_AutoPostIndYN
                DataStateChanged(EntityStateEnum.Modified)
                _AutoPostIndYN = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean view of AutoPostIndYN that reads True only when the stored string is "Y", so "N", ""
    ''' or any other text reads False. The setter writes "Y" or "N" through the string property, so
    ''' change tracking still applies.
    ''' </summary>
    Public Property bAutoPostIndYN() As Boolean
        Get
            bAutoPostIndYN = False
            If _AutoPostIndYN = "Y" Then bAutoPostIndYN = True
        End Get
        Set(ByVal value As Boolean)
            Dim strYN As String = "N"
            If value Then strYN = "Y"
            AutoPostIndYN = strYN
        End Set
    End Property

    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal value As String)
            If _DeptName <> value Then
                Dim strDeptName As String = CN_DeptName
                DataStateChanged(EntityStateEnum.Modified)
                _DeptName = value
            End If
        End Set
    End Property

    Public Property DoneYN() As String
        Get
            Return _DoneYN
        End Get
        Set(ByVal value As String)
            If _DoneYN <> value Then
                Dim strDoneYN As String = CN_DoneYN
                DataStateChanged(EntityStateEnum.Modified)
                _DoneYN = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same Y/N mapping as bAutoPostIndYN, applied to DoneYN.
    ''' </summary>
    Public Property bDoneYN() As Boolean
        Get
            bDoneYN = False
            If _DoneYN = "Y" Then bDoneYN = True
        End Get
        Set(ByVal value As Boolean)
            Dim strYN As String = "N"
            If value Then strYN = "Y"
            DoneYN = strYN
        End Set
    End Property

    ''' <summary>
    ''' GuestNo is a Short while OrigGuestNo is an Integer. Create converts the column with CType,
    ''' so a stored value outside -32768 to 32767 raises an OverflowException.
    ''' </summary>
    Public Property GuestNo() As Short
        Get
            Return _GuestNo
        End Get
        Set(ByVal value As Short)
            If _GuestNo <> value Then
                Dim strGuestNo As String = CN_GuestNo
                DataStateChanged(EntityStateEnum.Modified)
                _GuestNo = value
            End If
        End Set
    End Property

    Public Property IncludedInRateYN() As String
        Get
            Return _IncludedInRateYN
        End Get
        Set(ByVal value As String)
            If _IncludedInRateYN <> value Then
                Dim strIncludedInRateYN As String = CN_IncludedInRateYN
                DataStateChanged(EntityStateEnum.Modified)
                _IncludedInRateYN = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same Y/N mapping as bAutoPostIndYN, applied to IncludedInRateYN.
    ''' </summary>
    Public Property bIncludedInRateYN() As Boolean
        Get
            bIncludedInRateYN = False
            If _IncludedInRateYN = "Y" Then bIncludedInRateYN = True
        End Get
        Set(ByVal value As Boolean)
            Dim strYN As String = "N"
            If value Then strYN = "Y"
            IncludedInRateYN = strYN
        End Set
    End Property

    Public Property ITDate() As Date
        Get
            Return _ITDate
        End Get
        Set(ByVal value As Date)
            If _ITDate <> value Then
                Dim strITDate As String = CN_ITDate
                DataStateChanged(EntityStateEnum.Modified)
                _ITDate = value
            End If
        End Set
    End Property

    Public Property ITtype() As String
        Get
            Return _ITtype
        End Get
        Set(ByVal value As String)
            If _ITtype <> value Then
                Dim strITtype As String = CN_ITtype
                DataStateChanged(EntityStateEnum.Modified)
                _ITtype = value
            End If
        End Set
    End Property

    Public Property NewRateType() As String
        Get
            Return _NewRateType
        End Get
        Set(ByVal value As String)
            If _NewRateType <> value Then
                Dim strNewRateType As String = CN_NewRateType
                DataStateChanged(EntityStateEnum.Modified)
                _NewRateType = value
            End If
        End Set
    End Property

    Public Property OrigGuestNo() As Integer
        Get
            Return _OrigGuestNo
        End Get
        Set(ByVal value As Integer)
            If _OrigGuestNo <> value Then
                Dim strOrigGuestNo As String = CN_OrigGuestNo
                DataStateChanged(EntityStateEnum.Modified)
                _OrigGuestNo = value
            End If
        End Set
    End Property

    Public Property PostDesc() As String
        Get
            Return _PostDesc
        End Get
        Set(ByVal value As String)
            If _PostDesc <> value Then
                Dim strPostDesc As String = CN_PostDesc
                DataStateChanged(EntityStateEnum.Modified)
                _PostDesc = value
            End If
        End Set
    End Property

    Public Property Rate() As Decimal
        Get
            Return _Rate
        End Get
        Set(ByVal value As Decimal)
            If _Rate <> value Then
                Dim strRate As String = CN_Rate
                DataStateChanged(EntityStateEnum.Modified)
                _Rate = value
            End If
        End Set
    End Property

    Public Property RAunqid() As Integer
        Get
            Return _RAunqid
        End Get
        Set(ByVal value As Integer)
            If _RAunqid <> value Then
                Dim strRAunqid As String = CN_RAunqid
                DataStateChanged(EntityStateEnum.Modified)
                _RAunqid = value
            End If
        End Set
    End Property

    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal value As String)
            ' Applies the same blank-to-space rule as AccountNumber, before the comparison.
            If value = "" Then value = " "
            If _ResNumber <> value Then
                Dim strResNumber As String = CN_ResNumber
                DataStateChanged(EntityStateEnum.Modified)
                _ResNumber = value
            End If
        End Set
    End Property

    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal value As String)
            ' Here the blank check sits inside the comparison. Assigning "" while the field holds
            ' " " still counts as a change: "" differs from " ", DataStateChanged(Modified) is
            ' called, and " " is stored again.
            If _RoomName <> value Then
                If value = "" Then value = " "
                Dim strRoomName As String = CN_RoomName
                DataStateChanged(EntityStateEnum.Modified)
                _RoomName = value
            End If
        End Set
    End Property

    Public Property RoomRateDesc() As String
        Get
            Return _RoomRateDesc
        End Get
        Set(ByVal value As String)
            If _RoomRateDesc <> value Then
                Dim strRoomRateDesc As String = CN_RoomRateDesc
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateDesc = value
            End If
        End Set
    End Property

    Public Property RoomRateType() As String
        Get
            Return _RoomRateType
        End Get
        Set(ByVal value As String)
            If _RoomRateType <> value Then
                Dim strRoomRateType As String = CN_RoomRateType
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateType = value
            End If
        End Set
    End Property

    Public Property SubDeptName() As String
        Get
            Return _SubDeptName
        End Get
        Set(ByVal value As String)
            If _SubDeptName <> value Then
                Dim strSubDeptName As String = CN_SubDeptName
                DataStateChanged(EntityStateEnum.Modified)
                _SubDeptName = value
            End If
        End Set
    End Property

    Public Property TransDate() As Date
        Get
            Return _TransDate
        End Get
        Set(ByVal value As Date)
            If _TransDate <> value Then
                Dim strTransDate As String = CN_TransDate
                DataStateChanged(EntityStateEnum.Modified)
                _TransDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Units is a Short, so the CType in Create overflows for stored values above 32767, as it does
    ''' for GuestNo.
    ''' </summary>
    Public Property Units() As Short
        Get
            Return _Units
        End Get
        Set(ByVal value As Short)
            If _Units <> value Then
                Dim strUnits As String = CN_Units
                DataStateChanged(EntityStateEnum.Modified)
                _Units = value
            End If
        End Set
    End Property

    Public Property UserId() As String
        Get
            Return _UserId
        End Get
        Set(ByVal value As String)
            If _UserId <> value Then
                Dim strUserId As String = CN_UserId
                DataStateChanged(EntityStateEnum.Modified)
                _UserId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) keeps Exist out of property grids.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() _
    As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
#End Region

#Region "Create"
    ''' <summary>
    ''' Returns a loaded object when the retrieve procedure yields at least one row for UnqKey.
    ''' Otherwise it returns a new object marked Added that carries the requested key and the
    ''' current hotel user name. If several rows come back, only the first is read.
    ''' </summary>
    Public Shared Function Create(ByVal UnqKey As Integer) As IntermediateTransactions
        Dim o As IntermediateTransactions
        Dim dt As DataTable = Nothing

        ' For an Integer, Nothing is 0, so a key of 0 skips the query entirely. Create(0) returns
        ' a new Added object with UnqKey 0.
        If UnqKey <> Nothing Then
            Try
                dt = ExecuteDataTable(My.Resources.SP_IntermediateTransactionsRetrieveByID, _
                        New SqlParameter() {Parameter(CN_UnqKey, UnqKey)})
            Catch ex As Exception
                Dim argsUnhandled As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ProcessException(My.Application, argsUnhandled, "IntermediateTransactions_Create error: " & My.Resources.SP_IntermediateTransactionsRetrieveByID)
            End Try
        End If
        o = New IntermediateTransactions

        If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' Each assignment goes through a property setter, so any value that differs from
                ' the defaults calls DataStateChanged(Modified). The Unchanged call must stay
                ' after the last assignment. Columns read with CType need non-null values, and
                ' this block is outside the Try, so a cast failure reaches the caller. ToString
                ' turns DBNull into "", which the account, reservation and room setters store as "
                ' ".
                o.UnqKey = CType(.Item(CN_UnqKey), Integer)
                o.AccountNumber = .Item(CN_AccountNumber).ToString
                o.AddID = CType(.Item(CN_AddID), Integer)
                o.AutoPostIndYN = .Item(CN_AutoPostIndYN).ToString
                o.DeptName = .Item(CN_DeptName).ToString
                o.DoneYN = .Item(CN_DoneYN).ToString
                o.GuestNo = CType(.Item(CN_GuestNo), Short)
                o.IncludedInRateYN = .Item(CN_IncludedInRateYN).ToString
                o.ITDate = CType(.Item(CN_ITDate), Date)
                o.ITtype = .Item(CN_ITtype).ToString
                o.NewRateType = .Item(CN_NewRateType).ToString
                o.OrigGuestNo = CType(.Item(CN_OrigGuestNo), Integer)
                o.PostDesc = .Item(CN_PostDesc).ToString
                o.Rate = CType(.Item(CN_Rate), Decimal)
                o.RAunqid = CType(.Item(CN_RAunqid), Integer)
                o.ResNumber = .Item(CN_ResNumber).ToString
                o.RoomName = .Item(CN_RoomName).ToString
                o.RoomRateDesc = .Item(CN_RoomRateDesc).ToString
                o.RoomRateType = .Item(CN_RoomRateType).ToString
                o.SubDeptName = .Item(CN_SubDeptName).ToString
                o.TransDate = CType(.Item(CN_TransDate), Date)
                o.Units = CType(.Item(CN_Units), Short)
                o.UserId = .Item(CN_UserId).ToString
                o.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            ' Exist is set after the state reset; its setter only stores the flag and does not
            ' change the entity state.
            o.Exist = True
        Else
            ' UnqKey and UserId pass through their setters first, and DataStateChanged(Added)
            ' comes last so it replaces the Modified state they raise. For example, Create(57)
            ' with no row changes UnqKey from 0 to 57, which calls Modified, and Added then
            ' overrides it.
            o.UnqKey = UnqKey
            o.Exist = False
            o.UserId = GMGlobal.Instance.Users.HotelUserName
            o.DataStateChanged(EntityStateEnum.Added)
        End If
        Return o
    End Function

#End Region

#Region "Save"
    ''' <summary>
    ''' Returns True when the save procedure call succeeds. On any exception it reports through
    ''' ProcessException and returns False, leaving the entity state and Exist as they were, so a
    ''' later Save sends the same row state again.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Save = False

        Try
            ' The row state is sent as the enum's name, for example "Added" for an object Create
            ' built without a row. The procedure is called even when the state is Unchanged.
            dt = ExecuteDataTable(My.Resources.SP_IntermediateTransactionsSave, _
                New SqlParameter() {Parameter(CN_UnqKey, UnqKey), _
                                    Parameter(CN_AccountNumber, AccountNumber), _
                                    Parameter(CN_AddID, AddID), _
                                    Parameter(CN_AutoPostIndYN, AutoPostIndYN), _
                                    Parameter(CN_DeptName, DeptName), _
                                    Parameter(CN_DoneYN, DoneYN), _
                                    Parameter(CN_GuestNo, GuestNo), _
                                    Parameter(CN_IncludedInRateYN, IncludedInRateYN), _
                                    Parameter(CN_ITDate, ITDate), _
                                    Parameter(CN_ITtype, ITtype), _
                                    Parameter(CN_NewRateType, NewRateType), _
                                    Parameter(CN_OrigGuestNo, OrigGuestNo), _
                                    Parameter(CN_PostDesc, PostDesc), _
                                    Parameter(CN_Rate, Rate), _
                                    Parameter(CN_RAunqid, RAunqid), _
                                    Parameter(CN_ResNumber, ResNumber), _
                                    Parameter(CN_RoomName, RoomName), _
                                    Parameter(CN_RoomRateDesc, RoomRateDesc), _
                                    Parameter(CN_RoomRateType, RoomRateType), _
                                    Parameter(CN_SubDeptName, SubDeptName), _
                                    Parameter(CN_TransDate, TransDate), _
                                    Parameter(CN_Units, Units), _
                                    Parameter(CN_UserId, UserId), _
                                    Parameter(CN_RowState, EntityState.ToString())})

            ' The state is checked before the reset below. Only an insert reads the new key back,
            ' from the UnqKey column of the first returned row. If an Added save returns no rows,
            ' this line throws and Save ends in the catch with False.
            If EntityState = EntityStateEnum.Added Then
                Me.UnqKey = CType(dt.Rows(0).Item(CN_UnqKey), Integer)
            End If
            ' Setting UnqKey above marked the object Modified, and this line replaces that state.
            ' Afterwards the object counts as persisted, so a further Save without edits sends
            ' "Unchanged".
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            Save = True
        Catch ex As SqlClient.SqlException
            Dim argsSql As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, argsSql, "IntermediateTransactions_Save error: " & My.Resources.SP_IntermediateTransactionsSave)
            Save = False
        Catch ex As Exception
            Dim argsUnhandled As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, argsUnhandled, "IntermediateTransactions_Save error: " & My.Resources.SP_IntermediateTransactionsSave)
            Save = False
        End Try
    End Function
#End Region

End Class
