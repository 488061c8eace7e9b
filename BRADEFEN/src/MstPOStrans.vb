' Represents one POS transaction row as an editable entity that loads from and saves to the GMIIA
' database through stored procedures named in the project resources. Instances come only from the
' shared Create factory. Create either fills every property from the first row returned for a key,
' or returns a blank item marked Added. Property setters report a Modified state to the inherited
' state tracking only when a value actually changes, and Create and Save reset the state to
' Unchanged after their own assignments. MoveInPL copies fields from a POStrans into an instance,
' and Save then writes them with whatever row state the setters left.
Imports System.ComponentModel

Public Class MstPOStrans
    Inherits GMBObase

#Region "  Fields  "
    ''' <summary>
    ''' Each name serves twice: as the result column read in Create and as the parameter name passed
    ''' to the stored procedures, so renaming one changes both the read and the write side.
    ''' </summary>
    Const CN_UnqID As String = "UnqID"
    Const CN_AccountNo As String = "AccountNo"
    Const CN_CreateDate As String = "CreateDate"
    Const CN_DBname As String = "DBname"
    Const CN_DeptS1 As String = "DeptS1"
    Const CN_DeptS2 As String = "DeptS2"
    Const CN_DeptS3 As String = "DeptS3"
    Const CN_DeptS4 As String = "DeptS4"
    Const CN_DeptTips As String = "DeptTips"
    Const CN_GuestNo As String = "GuestNo"
    Const CN_Guid As String = "Guid"
    Const CN_POSid As String = "POSid"
    Const CN_RawMess As String = "RawMess"
    Const CN_ResNumber As String = "ResNumber"
    Const CN_Room As String = "Room"
    Const CN_Sales1 As String = "Sales1"
    Const CN_Sales2 As String = "Sales2"
    Const CN_Sales3 As String = "Sales3"
    Const CN_Sales4 As String = "Sales4"
    Const CN_Tips As String = "Tips"
    Const CN_TransID As String = "TransID"

    ''' <summary>
    ''' Zero means no key yet: Create skips the lookup for it, and Save replaces it with the key
    ''' returned when the row state is Added.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _AccountNo As String = String.Empty
    ''' <summary>
    ''' Keeps the inherited default until Create reads a row; Save never sends it, so it only flows
    ''' from the database into the object.
    ''' </summary>
    Private _CreateDate As DateTime = DefaultDate
    Private _DBname As String = String.Empty
    Private _DeptS1 As String = String.Empty
    Private _DeptS2 As String = String.Empty
    Private _DeptS3 As String = String.Empty
    Private _DeptS4 As String = String.Empty
    Private _DeptTips As String = String.Empty
    Private _GuestNo As Integer = 0
    Private _Guid As String = String.Empty
    Private _POSid As String = String.Empty
    Private _RawMess As String = String.Empty
    Private _ResNumber As String = String.Empty
    Private _Room As String = String.Empty
    Private _Sales1 As Decimal = 0
    Private _Sales2 As Decimal = 0
    Private _Sales3 As Decimal = 0
    Private _Sales4 As Decimal = 0
    Private _Tips As Decimal = 0
    Private _TransID As String = String.Empty
    ''' <summary>
    ''' True only after Create found a row or Save succeeded; the private setter keeps other code
    ''' from changing it.
    ''' </summary>
    Private _Exist As Boolean = False
    

#End Region

#Region "  Construct  "
    ''' <summary>
    ''' Private so that callers must go through Create, which is what sets the initial row state and
    ''' Exist.
    ''' </summary>
    Private Sub New()
        ' constructor
    End Sub

#End Region

#Region "  Properties  "

    ''' <summary>
    ''' Like every setter below, this compares before assigning, so reassigning the current value
    ''' leaves the row state alone; the state change is reported before the field changes.
    ''' </summary>
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            If _UnqID <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property
    Public Property AccountNo() As String
        Get
            Return _AccountNo
        End Get
        Set(ByVal Value As String)
            If _AccountNo <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AccountNo = Value
            End If
        End Set
    End Property
    Public Property CreateDate() As DateTime
        Get
            Return _CreateDate
        End Get
        Set(ByVal Value As DateTime)
            If _CreateDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CreateDate = Value
            End If
        End Set
    End Property
    Public Property DBname() As String
        Get
            Return _DBname
        End Get
        Set(ByVal Value As String)
            If _DBname <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DBname = Value
            End If
        End Set
    End Property
    Public Property DeptS1() As String
        Get
            Return _DeptS1
        End Get
        Set(ByVal Value As String)
            If _DeptS1 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptS1 = Value
            End If
        End Set
    End Property
    Public Property DeptS2() As String
        Get
            Return _DeptS2
        End Get
        Set(ByVal Value As String)
            If _DeptS2 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptS2 = Value
            End If
        End Set
    End Property
    Public Property DeptS3() As String
        Get
            Return _DeptS3
        End Get
        Set(ByVal Value As String)
            If _DeptS3 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptS3 = Value
            End If
        End Set
    End Property
    Public Property DeptS4() As String
        Get
            Return _DeptS4
        End Get
        Set(ByVal Value As String)
            If _DeptS4 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptS4 = Value
            End If
        End Set
    End Property
    Public Property DeptTips() As String
        Get
            Return _DeptTips
        End Get
        Set(ByVal Value As String)
            If _DeptTips <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptTips = Value
            End If
        End Set
    End Property
    Public Property GuestNo() As Integer
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Integer)
            If _GuestNo <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GuestNo = Value
            End If
        End Set
    End Property
    Public Property Guid() As String
        Get
            Return _Guid
        End Get
        Set(ByVal Value As String)
            If _Guid <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Guid = Value
            End If
        End Set
    End Property
    Public Property POSid() As String
        Get
            Return _POSid
        End Get
        Set(ByVal Value As String)
            If _POSid <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _POSid = Value
            End If
        End Set
    End Property
    Public Property RawMess() As String
        Get
            Return _RawMess
        End Get
        Set(ByVal Value As String)
            If _RawMess <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RawMess = Value
            End If
        End Set
    End Property
    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal Value As String)
            If _ResNumber <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ResNumber = Value
            End If
        End Set
    End Property
    Public Property Room() As String
        Get
            Return _Room
        End Get
        Set(ByVal Value As String)
            If _Room <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Room = Value
            End If
        End Set
    End Property
    Public Property Sales1() As Decimal
        Get
            Return _Sales1
        End Get
        Set(ByVal Value As Decimal)
            If _Sales1 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Sales1 = Value
            End If
        End Set
    End Property
    Public Property Sales2() As Decimal
        Get
            Return _Sales2
        End Get
        Set(ByVal Value As Decimal)
            If _Sales2 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Sales2 = Value
            End If
        End Set
    End Property
    Public Property Sales3() As Decimal
        Get
            Return _Sales3
        End Get
        Set(ByVal Value As Decimal)
            If _Sales3 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Sales3 = Value
            End If
        End Set
    End Property
    Public Property Sales4() As Decimal
        Get
            Return _Sales4
        End Get
        Set(ByVal Value As Decimal)
            If _Sales4 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Sales4 = Value
            End If
        End Set
    End Property
    Public Property Tips() As Decimal
        Get
            Return _Tips
        End Get
        Set(ByVal Value As Decimal)
            If _Tips <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Tips = Value
            End If
        End Set
    End Property
    Public Property TransID() As String
        Get
            Return _TransID
        End Get
        Set(ByVal Value As String)
            If _TransID <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _TransID = Value
            End If
        End Set
    End Property

   
    ''' <summary>
    ''' Browsable(False) keeps this flag out of property grids and out of columns generated from the
    ''' properties of a bound list.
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

#Region "  Shared Factory Methods  "

    ''' <summary>
    ''' Looks up one record by key and always returns an instance, never Nothing. A key of 0 skips
    ''' the database, and a lookup that throws is reported and then treated like a missing row, so
    ''' callers tell found from not found only through Exist. Example: Create(57) with no matching
    ''' row gives UnqID 57, Exist False, state Added.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As MstPOStrans
        Dim dt As DataTable = Nothing

        If UnqID <> 0 Then
            Try
                    ' Only the first returned row is used, even if the procedure returns several.
                    dt = GMIIdac.DAC.ExecuteDataTable(GMIIdac.DAC.Dbtype.GMIIA, _
                        My.Resources.SP_MstPOStransRetrieveByID, _
                        GMIIdac.DAC.Parameter(CN_UnqID, UnqID))

            Catch ex As Exception
                GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                    "MstPOStrans_Create error: " & My.Resources.SP_MstPOStransRetrieveByID)
            End Try
        End If

        Dim _item As New MstPOStrans()

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' These conversions run outside the Try, so a column value that CInt, CDate or
                ' CDec cannot convert raises to the caller instead of being reported here.
                _item.UnqID = CInt(.Item(CN_UnqID))
                _item.AccountNo = .Item(CN_AccountNo).ToString
                _item.CreateDate = CDate(.Item(CN_CreateDate))
                _item.DBname = .Item(CN_DBname).ToString
                _item.DeptS1 = .Item(CN_DeptS1).ToString
                _item.DeptS2 = .Item(CN_DeptS2).ToString
                _item.DeptS3 = .Item(CN_DeptS3).ToString
                _item.DeptS4 = .Item(CN_DeptS4).ToString
                _item.DeptTips = .Item(CN_DeptTips).ToString
                _item.GuestNo = CInt(.Item(CN_GuestNo))
                _item.Guid = .Item(CN_Guid).ToString
                _item.POSid = .Item(CN_POSid).ToString
                _item.RawMess = .Item(CN_RawMess).ToString
                _item.ResNumber = .Item(CN_ResNumber).ToString
                _item.Room = .Item(CN_Room).ToString
                _item.Sales1 = CDec(.Item(CN_Sales1))
                _item.Sales2 = CDec(.Item(CN_Sales2))
                _item.Sales3 = CDec(.Item(CN_Sales3))
                _item.Sales4 = CDec(.Item(CN_Sales4))
                _item.Tips = CDec(.Item(CN_Tips))
                _item.TransID = .Item(CN_TransID).ToString

                ' Each assignment above went through a setter and reported Modified, so the state
                ' is reset here, after all of them, to mark the loaded item as matching the
                ' database.
                _item.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            ' Set only on the found path; the branch below leaves it False for a new record.
            _item.Exist = True
        Else
            ' The requested key is kept even though no row exists, so a later Save of this Added
            ' item sends that key along with the row state.
            _item.UnqID = UnqID
            _item.Exist = False
            _item.DataStateChanged(EntityStateEnum.Added)
        End If


        Return _item
    End Function

#End Region

#Region "  Methods  "

    ''' <summary>
    ''' Writes every property except CreateDate in one procedure call, passing the current row state
    ''' as text so the procedure can tell an insert from an update. Returns True on success and
    ''' False after reporting any exception; if the call or the key read-back throws, the row state
    ''' and Exist keep their previous values.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim bSaved As Boolean = False

        Try
                dt = GMIIdac.DAC.ExecuteDataTable( _
                GMIIdac.DAC.Dbtype.GMIIA, _
                My.Resources.SP_MstPOStransSave, _
                GMIIdac.DAC.Parameter(CN_UnqID, UnqID), _
                GMIIdac.DAC.Parameter(CN_AccountNo, AccountNo), _
                GMIIdac.DAC.Parameter(CN_DBname, DBname), _
                GMIIdac.DAC.Parameter(CN_DeptS1, DeptS1), _
                GMIIdac.DAC.Parameter(CN_DeptS2, DeptS2), _
                GMIIdac.DAC.Parameter(CN_DeptS3, DeptS3), _
                GMIIdac.DAC.Parameter(CN_DeptS4, DeptS4), _
                GMIIdac.DAC.Parameter(CN_DeptTips, DeptTips), _
                GMIIdac.DAC.Parameter(CN_GuestNo, GuestNo), _
                GMIIdac.DAC.Parameter(CN_Guid, Guid), _
                GMIIdac.DAC.Parameter(CN_POSid, POSid), _
                GMIIdac.DAC.Parameter(CN_RawMess, RawMess), _
                GMIIdac.DAC.Parameter(CN_ResNumber, ResNumber), _
                 GMIIdac.DAC.Parameter(CN_Room, Room), _
                     GMIIdac.DAC.Parameter(CN_Sales1, Sales1), _
                GMIIdac.DAC.Parameter(CN_Sales2, Sales2), _
                GMIIdac.DAC.Parameter(CN_Sales3, Sales3), _
                GMIIdac.DAC.Parameter(CN_Sales4, Sales4), _
                GMIIdac.DAC.Parameter(CN_Tips, Tips), _
                GMIIdac.DAC.Parameter(CN_TransID, TransID), _
                GMIIdac.DAC.Parameter(CN_RowState, EntityState.ToString()) _
                )
                ' The state is tested here, before the reset below. For an Added item, the first
                ' result row must carry the new key in its UnqID column, and a result with no rows
                ' raises into the general handler, ending in False. Assigning UnqID reports
                ' Modified, which the next line overrides.
                If EntityState = EntityStateEnum.Added Then
                    Me.UnqID = CInt(dt.Rows(0).Item(CN_UnqID))
                End If
                DataStateChanged(EntityStateEnum.Unchanged)

            Me.Exist = True

            bSaved = True

        Catch ex As SqlClient.SqlException
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "MstPOStrans_Save error: " & My.Resources.SP_MstPOStransSave)
            bSaved = False
        Catch ex As Exception
            GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "MstPOStrans_Create error: " & My.Resources.SP_MstPOStransSave)
            bSaved = False
        End Try
        Return bSaved

    End Function

    ''' <summary>
    ''' Copies the transaction fields from a POStrans onto this instance through the setters, so
    ''' only fields whose values differ report Modified. UnqID, CreateDate, DBname and Exist are not
    ''' touched, so the item keeps its key and database name for the next Save.
    ''' </summary>
    Public Sub MoveInPL(ByVal PL As POStrans)
        POSid = PL.POSid
        TransID = PL.TransID
        Guid = PL.Guid
        Tips = PL.Tips
        DeptTips = PL.DeptTips
        Sales1 = PL.Sales1
        DeptS1 = PL.DeptS1
        Sales2 = PL.Sales2
        DeptS2 = PL.DeptS2
        Sales3 = PL.Sales3
        DeptS3 = PL.DeptS3
        Sales4 = PL.Sales4
        DeptS4 = PL.DeptS4
        RawMess = PL.RawMess
        Room = PL.Room
        ResNumber = PL.ResNumber
        GuestNo = PL.GuestNo
        AccountNo = PL.AccountNo
    End Sub

#End Region

End Class
