' Holds one guest ledger posting row in memory and moves it to and from the database through two
' stored procedures named in the project resources. Instances come only from the shared Create
' methods. These run the retrieve procedure by key and either copy the returned row into the
' properties or hand back an empty object carrying the requested key. Every property setter
' reports a change through the inherited DataStateChanged before storing the value, so the
' object's EntityState follows edits. Save sends all fields plus that state to the save procedure,
' picks up a generated key for new rows, then marks the object unchanged and existing.
Option Strict Off
Imports System.Data.SqlClient
Imports GMIIdac

Public Class GuestLedgerPosting
    Inherits GMBObase

#Region " Private Class constants "
    ''' <summary>
    ''' Each constant is used both as the column name read from the retrieved row and as the
    ''' parameter name passed to the save procedure, so renaming one changes both sides at once.
    ''' </summary>
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_AddID As String = "AddID"
    Private Const CN_AmountExclVAT As String = "AmountExclVAT"
    Private Const CN_AmountInclVAT As String = "AmountInclVAT"
    Private Const CN_Comment As String = "Comment"
    Private Const CN_CreateDate As String = "CreateDate"
    Private Const CN_DayOrder As String = "DayOrder"
    Private Const CN_DeptName As String = "DeptName"
    Private Const CN_GLDate As String = "GLDate"
    Private Const CN_GrpCurrID As String = "GrpCurrID"
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_IncludedInRateYN As String = "IncludedInRateYN"
    Private Const CN_InvoiceNumber As String = "InvoiceNumber"
    Private Const CN_NewRateType As String = "NewRateType"
    Private Const CN_OrigGuestNo As String = "OrigGuestNo"
    Private Const CN_PostDesc As String = "PostDesc"
    Private Const CN_RAunqid As String = "RAunqid"
    Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_RoomRateDesc As String = "RoomRateDesc"
    Private Const CN_RoomRateType As String = "RoomRateType"
    Private Const CN_SubDeptName As String = "SubDeptName"
    Private Const CN_UnitRate As String = "UnitRate"
    Private Const CN_Units As String = "Units"
    Private Const CN_UserName As String = "UserName"
    Private Const CN_VATAmount As String = "VATAmount"
#End Region

    ' Class state
    Private _UnqId As Integer = 0
    Private _AddID As Integer = 0
    Private _AmountExclVAT As Decimal = 0D
    Private _AmountInclVAT As Decimal = 0D
    Private _Comment As String = String.Empty
    Private _CreateDate As DateTime = DefaultDate
    Private _DayOrder As Integer = 0
    Private _DeptName As String = String.Empty
    Private _GLDate As DateTime = DefaultDate
    Private _GrpCurrID As Integer = 0
    Private _GuestNo As Short = 0
    Private _IncludedInRateYN As String = String.Empty
    Private _InvoiceNumber As Integer = 0
    Private _NewRateType As String = String.Empty
    Private _OrigGuestNo As Integer = 0
    Private _PostDesc As String = String.Empty
    Private _RAunqid As Integer = 0
    Private _ResNumber As String = String.Empty
    Private _RoomName As String = String.Empty
    Private _RoomRateDesc As String = String.Empty
    Private _RoomRateType As String = String.Empty
    Private _SubDeptName As String = String.Empty
    Private _UnitRate As Decimal = 0D
    Private _Units As Short = 0
    Private _UserName As String = String.Empty
    Private _VATAmount As Decimal = 0D

    ''' <summary>
    ''' Becomes true only when Create finds a row or a Save succeeds, and nothing sets it back to
    ''' false on an instance once it is true.
    ''' </summary>
    Private _Exist As Boolean = False

    ''' <summary>
    ''' The private constructor forces callers through Create, so every instance starts either
    ''' loaded and Unchanged or new and Added.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Properties "
    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            ' Not binds looser than =, so this reads Not (_UnqId = Value); assigning the current
            ' value leaves the state alone, and only a real change reports Modified before the
            ' field is stored.
            If Not _UnqId = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property

    Public Property AddID() As Integer
        Get
            Return _AddID
        End Get
        Set(ByVal Value As Integer)
            If Not _AddID = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AddID = Value
            End If
        End Set
    End Property

    Public Property AmountExclVAT() As Decimal
        Get
            Return _AmountExclVAT
        End Get
        Set(ByVal Value As Decimal)
            If Not _AmountExclVAT = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AmountExclVAT = Value
            End If
        End Set
    End Property

    Public Property AmountInclVAT() As Decimal
        Get
            Return _AmountInclVAT
        End Get
        Set(ByVal Value As Decimal)
            If Not _AmountInclVAT = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AmountInclVAT = Value
            End If
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal Value As String)
            ' VB string comparison with = treats Nothing and an empty string as equal, so setting
            ' Comment to Nothing while it is empty reports no change and the field keeps the empty
            ' string.
            If Not _Comment = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Comment = Value
            End If
        End Set
    End Property

    Public Property CreateDate() As DateTime
        Get
            Return _CreateDate
        End Get
        Set(ByVal Value As DateTime)
            If Not _CreateDate = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CreateDate = Value
            End If
        End Set
    End Property

    Public Property DayOrder() As Integer
        Get
            Return _DayOrder
        End Get
        Set(ByVal Value As Integer)
            If Not _DayOrder = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DayOrder = Value
            End If
        End Set
    End Property

    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal Value As String)
            If Not _DeptName = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptName = Value
            End If
        End Set
    End Property

    Public Property GLDate() As DateTime
        Get
            Return _GLDate
        End Get
        Set(ByVal Value As DateTime)
            If Not _GLDate = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GLDate = Value
            End If
        End Set
    End Property

    Public Property GrpCurrID() As Integer
        Get
            Return _GrpCurrID
        End Get
        Set(ByVal Value As Integer)
            If Not _GrpCurrID = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GrpCurrID = Value
            End If
        End Set
    End Property

    Public Property GuestNo() As Short
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Short)
            If Not _GuestNo = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GuestNo = Value
            End If
        End Set
    End Property

    Public Property IncludedInRateYN() As String
        Get
            Return _IncludedInRateYN
        End Get
        Set(ByVal Value As String)
            If Not _IncludedInRateYN = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _IncludedInRateYN = Value
            End If
        End Set
    End Property

    Public Property InvoiceNumber() As Integer
        Get
            Return _InvoiceNumber
        End Get
        Set(ByVal Value As Integer)
            If Not _InvoiceNumber = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _InvoiceNumber = Value
            End If
        End Set
    End Property

    Public Property NewRateType() As String
        Get
            Return _NewRateType
        End Get
        Set(ByVal Value As String)
            If Not _NewRateType = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _NewRateType = Value
            End If
        End Set
    End Property

    Public Property OrigGuestNo() As Integer
        Get
            Return _OrigGuestNo
        End Get
        Set(ByVal Value As Integer)
            If Not _OrigGuestNo = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _OrigGuestNo = Value
            End If
        End Set
    End Property

    Public Property PostDesc() As String
        Get
            Return _PostDesc
        End Get
        Set(ByVal Value As String)
            If Not _PostDesc = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PostDesc = Value
            End If
        End Set
    End Property

    Public Property RAunqid() As Integer
        Get
            Return _RAunqid
        End Get
        Set(ByVal Value As Integer)
            If Not _RAunqid = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RAunqid = Value
            End If
        End Set
    End Property

    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal Value As String)
            If Not _ResNumber = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ResNumber = Value
            End If
        End Set
    End Property

    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal Value As String)
            If Not _RoomName = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomName = Value
            End If
        End Set
    End Property

    Public Property RoomRateDesc() As String
        Get
            Return _RoomRateDesc
        End Get
        Set(ByVal Value As String)
            If Not _RoomRateDesc = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateDesc = Value
            End If
        End Set
    End Property

    Public Property RoomRateType() As String
        Get
            Return _RoomRateType
        End Get
        Set(ByVal Value As String)
            If Not _RoomRateType = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateType = Value
            End If
        End Set
    End Property

    Public Property SubDeptName() As String
        Get
            Return _SubDeptName
        End Get
        Set(ByVal Value As String)
            If Not _SubDeptName = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _SubDeptName = Value
            End If
        End Set
    End Property

    Public Property UnitRate() As Decimal
        Get
            Return _UnitRate
        End Get
        Set(ByVal Value As Decimal)
            If Not _UnitRate = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnitRate = Value
            End If
        End Set
    End Property

    Public Property Units() As Short
        Get
            Return _Units
        End Get
        Set(ByVal Value As Short)
            If Not _Units = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Units = Value
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If Not _UserName = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property

    Public Property VATAmount() As Decimal
        Get
            Return _VATAmount
        End Get
        Set(ByVal Value As Decimal)
            If Not _VATAmount = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _VATAmount = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides Exist from property grids and designers, and the private setter means
    ''' only Create and Save can change it.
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
#End Region

    ''' <summary>
    ''' Loads the row a list reader sits on, through the key-based Create. The reader is not moved.
    ''' </summary>
    Public Shared Function Create(ByVal dr As SqlClient.SqlDataReader) As GuestLedgerPosting
        ' The reader must already sit on a row whose UnqId column is not DBNull, since CInt throws
        ' on DBNull and that exception is not caught here; the row is then fetched again by key.
        Return Create(CInt(dr(CN_UnqId)))
    End Function
    ''' <summary>
    ''' Passes the key as the single parameter of the retrieve procedure and builds the object from
    ''' the first returned row only; any further rows are ignored.
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Integer) As GuestLedgerPosting
        Dim dt As DataTable = Nothing
        Try
            Dim cmdText As String = My.Resources.SP_GuestLedgerPostingRetrieveByID
            Dim prm(0) As SqlParameter
            prm(0) = DAC.Parameter(CN_UnqId, UnqId)
            dt = DAC.ExecuteDataTable(cmdText, prm)
        Catch ex As Exception
            ' A failed retrieve is reported and swallowed, leaving dt as Nothing, so the method
            ' still returns an object through the not-found branch below.
            ErrorHandler.ProcessException(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                    "GuestLedgerPosting_Create error: " & My.Resources.SP_GuestLedgerPostingRetrieveByID)
        End Try

        Dim GuestLedgerPostingRet As New GuestLedgerPosting

        ' A null table and an empty one are both treated as not found; for example, Create(0) with
        ' no matching row returns UnqId 0, Exist False and state Added, which a later Save sends
        ' as a new row.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' Numeric and date columns go through CInt, CDec and CDate, which throw on DBNull,
            ' while text columns use ToString, which turns DBNull into an empty string; these
            ' casts sit outside the Try, so a failure reaches the caller.
            With dt.Rows(0)
                GuestLedgerPostingRet.UnqId = CInt(.Item(CN_UnqId))
                GuestLedgerPostingRet.AddID = CInt(.Item(CN_AddID))
                GuestLedgerPostingRet.AmountExclVAT = CDec(.Item(CN_AmountExclVAT))
                GuestLedgerPostingRet.AmountInclVAT = CDec(.Item(CN_AmountInclVAT))
                GuestLedgerPostingRet.Comment = .Item(CN_Comment).ToString
                GuestLedgerPostingRet.CreateDate = CDate(.Item(CN_CreateDate))
                GuestLedgerPostingRet.DayOrder = CInt(.Item(CN_DayOrder))
                GuestLedgerPostingRet.DeptName = .Item(CN_DeptName).ToString
                GuestLedgerPostingRet.GLDate = CDate(.Item(CN_GLDate))
                GuestLedgerPostingRet.GrpCurrID = CInt(.Item(CN_GrpCurrID))
                ' GuestNo is a Short, so the column value must lie between -32768 and 32767; a
                ' stored value such as 40000 makes CShort throw OverflowException.
                GuestLedgerPostingRet.GuestNo = CShort(.Item(CN_GuestNo))
                GuestLedgerPostingRet.IncludedInRateYN = .Item(CN_IncludedInRateYN).ToString
                GuestLedgerPostingRet.InvoiceNumber = CInt(.Item(CN_InvoiceNumber))
                GuestLedgerPostingRet.NewRateType = .Item(CN_NewRateType).ToString
                GuestLedgerPostingRet.OrigGuestNo = CInt(.Item(CN_OrigGuestNo))
                GuestLedgerPostingRet.PostDesc = .Item(CN_PostDesc).ToString
                GuestLedgerPostingRet.RAunqid = CInt(.Item(CN_RAunqid))
                GuestLedgerPostingRet.ResNumber = .Item(CN_ResNumber).ToString
                GuestLedgerPostingRet.RoomName = .Item(CN_RoomName).ToString
                GuestLedgerPostingRet.RoomRateDesc = .Item(CN_RoomRateDesc).ToString
                GuestLedgerPostingRet.RoomRateType = .Item(CN_RoomRateType).ToString
                GuestLedgerPostingRet.SubDeptName = .Item(CN_SubDeptName).ToString
                GuestLedgerPostingRet.UnitRate = CDec(.Item(CN_UnitRate))
                GuestLedgerPostingRet.Units = CShort(.Item(CN_Units))
                GuestLedgerPostingRet.UserName = .Item(CN_UserName).ToString
                GuestLedgerPostingRet.VATAmount = CDec(.Item(CN_VATAmount))

                ' Each assignment above passes through a setter that reports Modified, so this
                ' call must come after the last one for a freshly loaded object to read as
                ' unedited.
                GuestLedgerPostingRet.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            GuestLedgerPostingRet.Exist = True
        Else
            ' Keeps the requested key on the new object; this setter reports Modified, so the
            ' Added call is made afterwards to be the last state reported.
            GuestLedgerPostingRet.UnqId = UnqId
            GuestLedgerPostingRet.Exist = False
            GuestLedgerPostingRet.DataStateChanged(EntityStateEnum.Added)
        End If
        ' Create does not return Nothing from either branch, so callers tell a loaded posting from
        ' a new one by Exist.
        Return GuestLedgerPostingRet
    End Function

    ''' <summary>
    ''' Returns True only when the save procedure ran and, for a new row, returned its key; every
    ''' exception is reported through ErrorHandler and turned into False.
    ''' </summary>
    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Dim dt As DataTable

        Try
            Dim cmdText As String
            cmdText = My.Resources.SP_GuestLedgerPostingSave

            ' prm(26) declares 27 slots: indices 0 to 25 carry the field values in the order of
            ' the constants, and index 26 carries the row state.
            Dim prm(26) As SqlParameter
            prm(0) = DAC.Parameter(CN_UnqId, UnqId)
            prm(1) = DAC.Parameter(CN_AddID, AddID)
            prm(2) = DAC.Parameter(CN_AmountExclVAT, AmountExclVAT)
            prm(3) = DAC.Parameter(CN_AmountInclVAT, AmountInclVAT)
            prm(4) = DAC.Parameter(CN_Comment, Comment)
            prm(5) = DAC.Parameter(CN_CreateDate, CreateDate)
            prm(6) = DAC.Parameter(CN_DayOrder, DayOrder)
            prm(7) = DAC.Parameter(CN_DeptName, DeptName)
            prm(8) = DAC.Parameter(CN_GLDate, GLDate)
            prm(9) = DAC.Parameter(CN_GrpCurrID, GrpCurrID)
            prm(10) = DAC.Parameter(CN_GuestNo, GuestNo)
            prm(11) = DAC.Parameter(CN_IncludedInRateYN, IncludedInRateYN)
            prm(12) = DAC.Parameter(CN_InvoiceNumber, InvoiceNumber)
            prm(13) = DAC.Parameter(CN_NewRateType, NewRateType)
            prm(14) = DAC.Parameter(CN_OrigGuestNo, OrigGuestNo)
            prm(15) = DAC.Parameter(CN_PostDesc, PostDesc)
            prm(16) = DAC.Parameter(CN_RAunqid, RAunqid)
            prm(17) = DAC.Parameter(CN_ResNumber, ResNumber)
            prm(18) = DAC.Parameter(CN_RoomName, RoomName)
            prm(19) = DAC.Parameter(CN_RoomRateDesc, RoomRateDesc)
            prm(20) = DAC.Parameter(CN_RoomRateType, RoomRateType)
            prm(21) = DAC.Parameter(CN_SubDeptName, SubDeptName)
            prm(22) = DAC.Parameter(CN_UnitRate, UnitRate)
            prm(23) = DAC.Parameter(CN_Units, Units)
            prm(24) = DAC.Parameter(CN_UserName, UserName)
            prm(25) = DAC.Parameter(CN_VATAmount, VATAmount)
            ' Additional parameters
            prm(26) = DAC.Parameter(CN_RowState, EntityState.ToString)

            ' The row state travels as the enum member name, such as "Added" or "Modified", and
            ' every field is sent with it whether or not it changed.
            dt = DAC.ExecuteDataTable(cmdText, prm)

            ' Must run before DataStateChanged(Unchanged), because after that EntityState is no
            ' longer Added. The new key comes from the UnqId column of the first returned row; if
            ' no row comes back, the indexing throws and Save returns False. Assigning UnqId here
            ' reports Modified, which the next line replaces with Unchanged.
            If EntityState = EntityStateEnum.Added Then UnqId = CInt(dt.Rows(0).Item(CN_UnqId))

            ' Reached only when nothing above threw, so a failed save leaves EntityState and Exist
            ' as they were and the same object can be saved again.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlClient.SqlException
            ' Database exceptions and all others are handled alike: reported through ErrorHandler
            ' and turned into a False result without rethrowing.
            ErrorHandler.ProcessException(My.Application, _
                            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                            "GuestLedgerPosting_Save error: " & My.Resources.SP_GuestLedgerPostingSave)
            ret = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                            "GuestLedgerPosting_Create error: " & My.Resources.SP_GuestLedgerPostingSave)
            ret = False
        End Try
        Return ret
    End Function

End Class
