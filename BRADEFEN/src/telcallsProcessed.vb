' Loads one database row by its integer key through a retrieval stored procedure, keeps its
' twenty-two column values in private fields, and persists them through one save procedure. The
' private constructor forces callers through the shared Create method. Create fills the object
' from the first returned row and reports it Unchanged, or returns a blank object with the
' requested key reported Added when the key is zero, nothing comes back or the query fails. Every
' setter calls DataStateChanged before storing a differing value. Save passes all values with the
' entity state and, for an Added object, adopts the key from the returned row. Exist tells whether
' the row has been found or saved.
Imports System.Data.SqlClient
Imports GMIIdac

''' <summary>
'''   Represents a ''TelCallsProcessed'' record
'''   Holds one row of data in memory, and can be used to manipulate this data
''' </summary>

Public Class TelCallsProcessed
  Inherits GMBObase

#Region "Class member variables"
  ''' <summary>
  ''' The same string serves as the result column looked up in Create, the parameter name in Save
  ''' and the column argument to DataStateChanged. ChargeOerUnit is spelled this way in all three
  ''' uses, so the database name must match it exactly.
  ''' </summary>
  Private Const CN_Unqid As String = "Unqid"
  Private Const CN_Addid As String = "Addid"
  Private Const CN_AmountBilled As String = "AmountBilled"
  Private Const CN_AmountVAT As String = "AmountVAT"
  Private Const CN_CallDate As String = "CallDate"
  Private Const CN_CalledNumber As String = "CalledNumber"
  Private Const CN_CallEnd As String = "CallEnd"
  Private Const CN_CallStart As String = "CallStart"
  Private Const CN_ChargeOerUnit As String = "ChargeOerUnit"
  Private Const CN_CompanyName As String = "CompanyName"
  Private Const CN_CostPerUnit As String = "CostPerUnit"
  Private Const CN_DateRecorded As String = "DateRecorded"
  Private Const CN_DeptName As String = "DeptName"
  Private Const CN_Exchange As String = "Exchange"
  Private Const CN_ExtType As String = "ExtType"
  Private Const CN_GuestNo As String = "GuestNo"
  Private Const CN_OwnerName As String = "OwnerName"
  Private Const CN_PinNo As String = "PinNo"
  Private Const CN_ResNumber As String = "ResNumber"
  Private Const CN_Status As String = "Status"
  Private Const CN_TelExt As String = "TelExt"
  Private Const CN_UnitsCharged As String = "UnitsCharged"

  ''' <summary>
  ''' Field types match the conversions in Create. Unqid, Addid and GuestNo are Integer. The
  ''' amounts, per-unit values and UnitsCharged are Decimal. CallDate, CallEnd, CallStart and
  ''' DateRecorded are DateTime, and the rest are String.
  ''' </summary>
  Private _Unqid As Integer
  Private _Addid As Integer
  Private _AmountBilled As Decimal
  Private _AmountVAT As Decimal
  Private _CallDate As DateTime
  Private _CalledNumber As String
  Private _CallEnd As DateTime
  Private _CallStart As DateTime
  Private _ChargeOerUnit As Decimal
  Private _CompanyName As String
  Private _CostPerUnit As Decimal
  Private _DateRecorded As DateTime
  Private _DeptName As String
  Private _Exchange As String
  Private _ExtType As String
  Private _GuestNo As Integer
  Private _OwnerName As String
  Private _PinNo As String
  Private _ResNumber As String
  Private _Status As String
  Private _TelExt As String
  Private _UnitsCharged As Decimal


  ''' <summary>
  ''' Changed only inside Create and Save, through the private setter of Exist.
  ''' </summary>
  Private _Exist As Boolean
#End Region

#Region "Constructors"

  ''' <summary>
  ''' Writes the fields directly, so no DataStateChanged call happens during construction. Decimals
  ''' start at zero, dates at DefaultDate and every string at String.Empty, never Nothing.
  ''' </summary>
  Private Sub New()
    'Private constructor so that the object cannot be created without the data
    _Unqid = 0
    _Addid = 0
    _AmountBilled = New Decimal
    _AmountVAT = New Decimal
    _CallDate = DefaultDate
    _CalledNumber = String.Empty
    _CallEnd = DefaultDate
    _CallStart = DefaultDate
    _ChargeOerUnit = New Decimal
    _CompanyName = String.Empty
    _CostPerUnit = New Decimal
    _DateRecorded = DefaultDate
    _DeptName = String.Empty
    _Exchange = String.Empty
    _ExtType = String.Empty
    _GuestNo = 0
    _OwnerName = String.Empty
    _PinNo = String.Empty
    _ResNumber = String.Empty
    _Status = String.Empty
    _TelExt = String.Empty
    _UnitsCharged = New Decimal

    _Exist = False
  End Sub
#End Region

#Region "Properties"

  Public Property Unqid() As Integer
    Get
      Return _Unqid
    End Get
    Set(ByVal Value As Integer)
      ' Assigning the value already held makes no DataStateChanged call. A differing value is
      ' reported before it is stored.
      If _Unqid <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_Unqid)
        _Unqid = Value
      End If
    End Set
  End Property

  Public Property Addid() As Integer
    Get
      Return _Addid
    End Get
    Set(ByVal Value As Integer)
      If _Addid <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_Addid)
        _Addid = Value
      End If
    End Set
  End Property

  Public Property AmountBilled() As Decimal
    Get
      Return _AmountBilled
    End Get
    Set(ByVal Value As Decimal)
      ' Decimal equality ignores scale, so assigning 1.50 when the field holds 1.5 counts as no
      ' change and makes no call.
      If (_AmountBilled <> Value) Then
        DataStateChanged(EntityStateEnum.Modified, CN_AmountBilled)
        _AmountBilled = Value
      End If
    End Set
  End Property

  Public Property AmountVAT() As Decimal
    Get
      Return _AmountVAT
    End Get
    Set(ByVal Value As Decimal)
      If (_AmountVAT <> Value) Then
        DataStateChanged(EntityStateEnum.Modified, CN_AmountVAT)
        _AmountVAT = Value
      End If
    End Set
  End Property

  Public Property CallDate() As DateTime
    Get
      Return _CallDate
    End Get
    Set(ByVal Value As DateTime)
      If _CallDate <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_CallDate)
        _CallDate = Value
      End If
    End Set
  End Property

  Public Property CalledNumber() As String
    Get
      Return _CalledNumber
    End Get
    Set(ByVal Value As String)
      ' Nothing and an empty string compare equal under VB string comparison, so assigning Nothing
      ' to an empty field is not a change.
      If _CalledNumber <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_CalledNumber)
        _CalledNumber = Value
      End If
    End Set
  End Property

  Public Property CallEnd() As DateTime
    Get
      Return _CallEnd
    End Get
    Set(ByVal Value As DateTime)
      If _CallEnd <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_CallEnd)
        _CallEnd = Value
      End If
    End Set
  End Property

  Public Property CallStart() As DateTime
    Get
      Return _CallStart
    End Get
    Set(ByVal Value As DateTime)
      If _CallStart <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_CallStart)
        _CallStart = Value
      End If
    End Set
  End Property

  Public Property ChargeOerUnit() As Decimal
    Get
      Return _ChargeOerUnit
    End Get
    Set(ByVal Value As Decimal)
      If (_ChargeOerUnit <> Value) Then
        DataStateChanged(EntityStateEnum.Modified, CN_ChargeOerUnit)
        _ChargeOerUnit = Value
      End If
    End Set
  End Property

  Public Property CompanyName() As String
    Get
      Return _CompanyName
    End Get
    Set(ByVal Value As String)
      If _CompanyName <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_CompanyName)
        _CompanyName = Value
      End If
    End Set
  End Property

  Public Property CostPerUnit() As Decimal
    Get
      Return _CostPerUnit
    End Get
    Set(ByVal Value As Decimal)
      If (_CostPerUnit <> Value) Then
        DataStateChanged(EntityStateEnum.Modified, CN_CostPerUnit)
        _CostPerUnit = Value
      End If
    End Set
  End Property

  Public Property DateRecorded() As DateTime
    Get
      Return _DateRecorded
    End Get
    Set(ByVal Value As DateTime)
      If _DateRecorded <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_DateRecorded)
        _DateRecorded = Value
      End If
    End Set
  End Property

  Public Property DeptName() As String
    Get
      Return _DeptName
    End Get
    Set(ByVal Value As String)
      If _DeptName <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_DeptName)
        _DeptName = Value
      End If
    End Set
  End Property

  Public Property Exchange() As String
    Get
      Return _Exchange
    End Get
    Set(ByVal Value As String)
      If _Exchange <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_Exchange)
        _Exchange = Value
      End If
    End Set
  End Property

  Public Property ExtType() As String
    Get
      Return _ExtType
    End Get
    Set(ByVal Value As String)
      If _ExtType <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_ExtType)
        _ExtType = Value
      End If
    End Set
  End Property

  Public Property GuestNo() As Integer
    Get
      Return _GuestNo
    End Get
    Set(ByVal Value As Integer)
      ' Compared as an Integer, so Create must convert this column with CInt like the key columns.
      If _GuestNo <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_GuestNo)
        _GuestNo = Value
      End If
    End Set
  End Property

  Public Property OwnerName() As String
    Get
      Return _OwnerName
    End Get
    Set(ByVal Value As String)
      If _OwnerName <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_OwnerName)
        _OwnerName = Value
      End If
    End Set
  End Property

  Public Property PinNo() As String
    Get
      Return _PinNo
    End Get
    Set(ByVal Value As String)
      If _PinNo <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_PinNo)
        _PinNo = Value
      End If
    End Set
  End Property

  Public Property ResNumber() As String
    Get
      Return _ResNumber
    End Get
    Set(ByVal Value As String)
      If _ResNumber <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_ResNumber)
        _ResNumber = Value
      End If
    End Set
  End Property

  Public Property Status() As String
    Get
      Return _Status
    End Get
    Set(ByVal Value As String)
      If _Status <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_Status)
        _Status = Value
      End If
    End Set
  End Property

  Public Property TelExt() As String
    Get
      Return _TelExt
    End Get
    Set(ByVal Value As String)
      If _TelExt <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_TelExt)
        _TelExt = Value
      End If
    End Set
  End Property

  Public Property UnitsCharged() As Decimal
    Get
      Return _UnitsCharged
    End Get
    Set(ByVal Value As Decimal)
      If (_UnitsCharged <> Value) Then
        DataStateChanged(EntityStateEnum.Modified, CN_UnitsCharged)
        _UnitsCharged = Value
      End If
    End Set
  End Property


#End Region

#Region "Methods"

  ''' <summary>
  '''   Factory method which encapsulates the creation of a TelCallsProcessed BO
  ''' </summary>
  Public Shared Function Create(ByVal Unqid As Integer) As TelCallsProcessed
    Dim dt As DataTable = Nothing
    ' A zero key never reaches the database and falls through to the blank, Added branch below.
    If Unqid <> 0 Then
      Try
        dt = DAC.ExecuteDataTable( _
          My.Resources.SP_TelCallsProcessedRetrieveByID, DAC.Parameter(CN_Unqid, Unqid))
      Catch ex As Exception
        ' Exceptions are reported and swallowed here. dt remains Nothing, so a failed query yields
        ' the same Added object as a missing row.
        ErrorHandler.ProcessException(My.Application, _
            New Microsoft.VisualBasic.ApplicationServices. _
                UnhandledExceptionEventArgs(True, ex), _
                "TelCallsProcessed_Create error: " & _
                My.Resources.SP_TelCallsProcessedRetrieveByID)
      End Try
    End If
    Dim TelCallsProcessedToReturn As New TelCallsProcessed
    ' Reads only the first row. A key that matches several rows silently uses whichever the
    ' procedure returns first.
    If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
      With dt.Rows(0)
        ' Going through the setters means each value differing from the constructor default makes
        ' a Modified call. For example, a row with Unqid 7 and Addid 0 makes a call for Unqid but
        ' none for Addid.
        TelCallsProcessedToReturn.Unqid = CInt(.Item(CN_Unqid))
        TelCallsProcessedToReturn.Addid = CInt(.Item(CN_Addid))
        ' Twelve columns pass through CInt, CDec or CDate, which throw InvalidCastException on
        ' DBNull outside any Try, so the caller sees that exception. The ten text columns use
        ' ToString, which gives an empty string for DBNull.
        TelCallsProcessedToReturn.AmountBilled = CDec(.Item(CN_AmountBilled))
        TelCallsProcessedToReturn.AmountVAT = CDec(.Item(CN_AmountVAT))
        TelCallsProcessedToReturn.CallDate = CDate(.Item(CN_CallDate))
        TelCallsProcessedToReturn.CalledNumber = .Item(CN_CalledNumber).ToString()
        TelCallsProcessedToReturn.CallEnd = CDate(.Item(CN_CallEnd))
        TelCallsProcessedToReturn.CallStart = CDate(.Item(CN_CallStart))
        TelCallsProcessedToReturn.ChargeOerUnit = CDec(.Item(CN_ChargeOerUnit))
        TelCallsProcessedToReturn.CompanyName = .Item(CN_CompanyName).ToString()
        TelCallsProcessedToReturn.CostPerUnit = CDec(.Item(CN_CostPerUnit))
        TelCallsProcessedToReturn.DateRecorded = CDate(.Item(CN_DateRecorded))
        TelCallsProcessedToReturn.DeptName = .Item(CN_DeptName).ToString()
        TelCallsProcessedToReturn.Exchange = .Item(CN_Exchange).ToString()
        TelCallsProcessedToReturn.ExtType = .Item(CN_ExtType).ToString()
        TelCallsProcessedToReturn.GuestNo = CInt(.Item(CN_GuestNo))
        TelCallsProcessedToReturn.OwnerName = .Item(CN_OwnerName).ToString()
        TelCallsProcessedToReturn.PinNo = .Item(CN_PinNo).ToString()
        TelCallsProcessedToReturn.ResNumber = .Item(CN_ResNumber).ToString()
        TelCallsProcessedToReturn.Status = .Item(CN_Status).ToString()
        TelCallsProcessedToReturn.TelExt = .Item(CN_TelExt).ToString()
        TelCallsProcessedToReturn.UnitsCharged = CDec(.Item(CN_UnitsCharged))

        ' Placed after the twenty-two assignments so that Unchanged follows every Modified call
        ' they made.
        TelCallsProcessedToReturn.DataStateChanged(EntityStateEnum.Unchanged)
      End With
      ' Set only on the found branch. The else branch sets it False explicitly even though the
      ' constructor already did.
      TelCallsProcessedToReturn.Exist = True
    Else
      'Can't find anyone to retrieve! But, lets pass back
      'cuz the new TelCallsProcessed's Unqid is populated
      'no need to tell the whole record to just let Save call Insert
      TelCallsProcessedToReturn.Unqid = Unqid
      ' For a nonzero key the Unqid setter has already made a Modified call. The Added call below
      ' comes last, so Save sends "Added" as the row state.
      TelCallsProcessedToReturn.Exist = False
      TelCallsProcessedToReturn.DataStateChanged(EntityStateEnum.Added)
    End If
    Return TelCallsProcessedToReturn
  End Function

  ''' <summary>
  '''   Takes the data which encapsulates the TelCallsProcessed BO and 
  '''   persists it to the database
  ''' </summary>
  ''' <remarks>Handles both adds and updates</remarks>
  Public Function Save() As Boolean
    Dim dt As DataTable
    Dim success As Boolean = False
    ' All twenty-two values are sent in one call together with the entity state as text, for
    ' example "Added" or "Modified". The same procedure is therefore called for new and existing
    ' rows alike.
    Try
      'Get the SP which handles saving the TelCallsProcessed
      dt = DAC.ExecuteDataTable(My.Resources.SP_TelCallsProcessedSave, _
                        DAC.Parameter(CN_Unqid, Unqid), _
                        DAC.Parameter(CN_Addid, Addid), _
                        DAC.Parameter(CN_AmountBilled, AmountBilled), _
                        DAC.Parameter(CN_AmountVAT, AmountVAT), _
                        DAC.Parameter(CN_CallDate, CallDate), _
                        DAC.Parameter(CN_CalledNumber, CalledNumber), _
                        DAC.Parameter(CN_CallEnd, CallEnd), _
                        DAC.Parameter(CN_CallStart, CallStart), _
                        DAC.Parameter(CN_ChargeOerUnit, ChargeOerUnit), _
                        DAC.Parameter(CN_CompanyName, CompanyName), _
                        DAC.Parameter(CN_CostPerUnit, CostPerUnit), _
                        DAC.Parameter(CN_DateRecorded, DateRecorded), _
                        DAC.Parameter(CN_DeptName, DeptName), _
                        DAC.Parameter(CN_Exchange, Exchange), _
                        DAC.Parameter(CN_ExtType, ExtType), _
                        DAC.Parameter(CN_GuestNo, GuestNo), _
                        DAC.Parameter(CN_OwnerName, OwnerName), _
                        DAC.Parameter(CN_PinNo, PinNo), _
                        DAC.Parameter(CN_ResNumber, ResNumber), _
                        DAC.Parameter(CN_Status, Status), _
                        DAC.Parameter(CN_TelExt, TelExt), _
                        DAC.Parameter(CN_UnitsCharged, UnitsCharged), _
                        DAC.Parameter(CN_RowState, EntityState.ToString))

      'TelCallsProcessed has been created, now check on status for this object
      'If new, update the proper ID for this object
      If EntityState = EntityStateEnum.Added Then Unqid = CInt(dt.Rows(0).Item(CN_Unqid))
      ' For an Added object the returned key is adopted first. An object created for missing key 0
      ' becomes, say, Unqid 15. The setter's Modified call is then followed by Unchanged, so a
      ' second Save sends "Unchanged".
      DataStateChanged(EntityStateEnum.Unchanged)

      ' A successful Save turns an object created for a missing key from Exist False to True.
      Exist = True
      success = True
    Catch sex As SqlException
      ErrorHandler.ProcessException(My.Application, _
         New Microsoft.VisualBasic.ApplicationServices. _
             UnhandledExceptionEventArgs(True, sex), _
             "TelCallsProcessed_Create error: " & _
             My.Resources.SP_TelCallsProcessedSave)
      ' SqlException is caught before the general handler. Both report the error and return False
      ' rather than rethrowing, so callers must check the result.
      success = False

    Catch ex As Exception
      ErrorHandler.ProcessException(My.Application, _
         New Microsoft.VisualBasic.ApplicationServices. _
             UnhandledExceptionEventArgs(True, ex), _
             "TelCallsProcessed_Create error: " & _
             My.Resources.SP_TelCallsProcessedSave)
      ' Covers non-SQL failures, such as dt.Rows(0) on an empty result for an Added object. Exist
      ' and the entity state keep their earlier values because the statements after the failure
      ' never ran.
      success = False
    End Try
    Return success
  End Function

  ''' <summary>
  ''' Hidden from designer property browsers. Outside code can read the flag but only Create and
  ''' Save can set it.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  Public Property Exist() As Boolean
    Get
      Return _Exist
    End Get
    Private Set(ByVal Value As Boolean)
      _Exist = Value
    End Set
  End Property
#End Region

End Class
