' Loads one database row by its integer key through a retrieval stored procedure, holds its eleven
' column values in private fields, and writes them back through a single save procedure. Instances
' come only from the shared Create method because the constructor is private. Create either fills
' the object from the first returned row or returns a blank object carrying the requested key,
' marked Added. Each property setter calls DataStateChanged only when the new value differs. Save
' sends every value plus the current entity state as text, then reads back the key for an Added
' object. Exist records whether the row was found or saved.
Imports System.Data.SqlClient
Imports GMIIdac

''' <summary>
'''   Represents a ''TelCallData'' record
'''   Holds one row of data in memory, and can be used to manipulate this data
''' </summary>

Public Class TelCallData
  Inherits GMBObase

#Region "Class member variables"
  ''' <summary>
  ''' Each string names a result column, a stored procedure parameter and the column argument passed
  ''' to DataStateChanged, so it must match the database name exactly in all three uses.
  ''' </summary>
  Private Const CN_UnqID As String = "UnqID"
  Private Const CN_BadType As String = "BadType"
  Private Const CN_Charge As String = "Charge"
  Private Const CN_Cost As String = "Cost"
  Private Const CN_DateRecorded As String = "DateRecorded"
  Private Const CN_Done As String = "Done"
  Private Const CN_EndofCall As String = "EndofCall"
  Private Const CN_NoCalled As String = "NoCalled"
  Private Const CN_PinNo As String = "PinNo"
  Private Const CN_StartofCall As String = "StartofCall"
  Private Const CN_TelExt As String = "TelExt"

  Private _UnqID As Integer
  Private _BadType As Integer
  Private _Charge As Decimal
  Private _Cost As Decimal
  Private _DateRecorded As DateTime
  Private _Done As String
  Private _EndofCall As DateTime
  Private _NoCalled As String
  Private _PinNo As String
  Private _StartofCall As DateTime
  Private _TelExt As String


  ''' <summary>
  ''' Set only by Create and Save through the private setter of Exist.
  ''' </summary>
  Private _Exist As Boolean
#End Region

#Region "Constructors"

  ''' <summary>
  ''' Assigns the fields directly rather than through the setters, so the constructor makes no
  ''' DataStateChanged call. New Decimal is zero, and strings start empty rather than Nothing.
  ''' </summary>
  Private Sub New()
    'Private constructor so that the object cannot be created without the data
    _UnqID = 0
    _BadType = 0
    _Charge = New Decimal
    _Cost = New Decimal
    _DateRecorded = DefaultDate
    _Done = String.Empty
    _EndofCall = DefaultDate
    _NoCalled = String.Empty
    _PinNo = String.Empty
    _StartofCall = DefaultDate
    _TelExt = String.Empty

    _Exist = False
  End Sub
#End Region

#Region "Properties"

  Public Property UnqID() As Integer
    Get
      Return _UnqID
    End Get
    Set(ByVal Value As Integer)
      ' An equal value, such as assigning 5 when the field already holds 5, makes no
      ' DataStateChanged call. Otherwise the call happens before the field changes.
      If _UnqID <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_UnqID)
        _UnqID = Value
      End If
    End Set
  End Property

  Public Property BadType() As Integer
    Get
      Return _BadType
    End Get
    Set(ByVal Value As Integer)
      If _BadType <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_BadType)
        _BadType = Value
      End If
    End Set
  End Property

  Public Property Charge() As Decimal
    Get
      Return _Charge
    End Get
    Set(ByVal Value As Decimal)
      If (_Charge <> Value) Then
        DataStateChanged(EntityStateEnum.Modified, CN_Charge)
        _Charge = Value
      End If
    End Set
  End Property

  Public Property Cost() As Decimal
    Get
      Return _Cost
    End Get
    Set(ByVal Value As Decimal)
      If (_Cost <> Value) Then
        DataStateChanged(EntityStateEnum.Modified, CN_Cost)
        _Cost = Value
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

  Public Property Done() As String
    Get
      Return _Done
    End Get
    Set(ByVal Value As String)
      ' VB string comparison treats Nothing and an empty string as equal, so assigning Nothing to
      ' an empty field makes no change call and leaves the field empty.
      If _Done <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_Done)
        _Done = Value
      End If
    End Set
  End Property

  Public Property EndofCall() As DateTime
    Get
      Return _EndofCall
    End Get
    Set(ByVal Value As DateTime)
      If _EndofCall <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_EndofCall)
        _EndofCall = Value
      End If
    End Set
  End Property

  Public Property NoCalled() As String
    Get
      Return _NoCalled
    End Get
    Set(ByVal Value As String)
      If _NoCalled <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_NoCalled)
        _NoCalled = Value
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

  Public Property StartofCall() As DateTime
    Get
      Return _StartofCall
    End Get
    Set(ByVal Value As DateTime)
      If _StartofCall <> Value Then
        DataStateChanged(EntityStateEnum.Modified, CN_StartofCall)
        _StartofCall = Value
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


#End Region

#Region "Methods"

  ''' <summary>
  '''   Factory method which encapsulates the creation of a TelCallData BO
  ''' </summary>
  Public Shared Function Create(ByVal UnqID As Integer) As TelCallData
    Dim dt As DataTable = Nothing
    ' A key of zero skips the query and falls through to the not-found branch, yielding a blank
    ' object marked Added.
    If UnqID <> 0 Then
      Try
        dt = DAC.ExecuteDataTable( _
          My.Resources.SP_TelCallDataRetrieveByID, DAC.Parameter(CN_UnqID, UnqID))
      Catch ex As Exception
        ' The failure is reported but not rethrown. dt stays Nothing, so the caller receives an
        ' Added object with the requested key instead of an exception.
        ErrorHandler.ProcessException(My.Application, _
            New Microsoft.VisualBasic.ApplicationServices. _
                UnhandledExceptionEventArgs(True, ex), _
                "TelCallData_Create error: " & _
                My.Resources.SP_TelCallDataRetrieveByID)
      End Try
    End If
    Dim TelCallDataToReturn As New TelCallData
    ' Only the first row is read, and any further rows are ignored.
    If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
      With dt.Rows(0)
        ' CInt, CDec and CDate throw InvalidCastException on a DBNull column, and these lines sit
        ' outside the Try, so that exception reaches the caller. The text columns use ToString,
        ' which turns DBNull into an empty string.
        TelCallDataToReturn.UnqID = CInt(.Item(CN_UnqID))
        TelCallDataToReturn.BadType = CInt(.Item(CN_BadType))
        TelCallDataToReturn.Charge = CDec(.Item(CN_Charge))
        TelCallDataToReturn.Cost = CDec(.Item(CN_Cost))
        TelCallDataToReturn.DateRecorded = CDate(.Item(CN_DateRecorded))
        TelCallDataToReturn.Done = .Item(CN_Done).ToString()
        TelCallDataToReturn.EndofCall = CDate(.Item(CN_EndofCall))
        TelCallDataToReturn.NoCalled = .Item(CN_NoCalled).ToString()
        TelCallDataToReturn.PinNo = .Item(CN_PinNo).ToString()
        TelCallDataToReturn.StartofCall = CDate(.Item(CN_StartofCall))
        TelCallDataToReturn.TelExt = .Item(CN_TelExt).ToString()

        ' Comes after all the setters, each of which may have made a Modified call, so Unchanged
        ' is the last state reported for a loaded object.
        TelCallDataToReturn.DataStateChanged(EntityStateEnum.Unchanged)
      End With
      TelCallDataToReturn.Exist = True
    Else
      'Can't find anyone to retrieve! But, lets pass back
      'cuz the new TelCallData's UnqID is populated
      'no need to tell the whole record to just let Save call Insert
      TelCallDataToReturn.UnqID = UnqID
      TelCallDataToReturn.Exist = False
      ' Reported after the UnqID setter, which makes a Modified call for a nonzero key, so Added
      ' is the state Save later sends.
      TelCallDataToReturn.DataStateChanged(EntityStateEnum.Added)
    End If
    Return TelCallDataToReturn
  End Function

  ''' <summary>
  '''   Takes the data which encapsulates the TelCallData BO and 
  '''   persists it to the database
  ''' </summary>
  ''' <remarks>Handles both adds and updates</remarks>
  Public Function Save() As Boolean
    Dim dt As DataTable
    Dim success As Boolean = False
    ' The entity state goes to the procedure as the enum member name, for example "Added" or
    ' "Modified", next to every property value.
    Try
      'Get the SP which handles saving the TelCallData
      dt = DAC.ExecuteDataTable(My.Resources.SP_TelCallDataSave, _
                        DAC.Parameter(CN_UnqID, UnqID), _
                        DAC.Parameter(CN_BadType, BadType), _
                        DAC.Parameter(CN_Charge, Charge), _
                        DAC.Parameter(CN_Cost, Cost), _
                        DAC.Parameter(CN_DateRecorded, DateRecorded), _
                        DAC.Parameter(CN_Done, Done), _
                        DAC.Parameter(CN_EndofCall, EndofCall), _
                        DAC.Parameter(CN_NoCalled, NoCalled), _
                        DAC.Parameter(CN_PinNo, PinNo), _
                        DAC.Parameter(CN_StartofCall, StartofCall), _
                        DAC.Parameter(CN_TelExt, TelExt), _
                        DAC.Parameter(CN_RowState, EntityState.ToString))

      'TelCallData has been created, now check on status for this object
      'If new, update the proper ID for this object
      If EntityState = EntityStateEnum.Added Then UnqID = CInt(dt.Rows(0).Item(CN_UnqID))
      ' For an Added object the key comes from the first returned row before this call. For
      ' example, a blank object with UnqID 0 takes whatever key the procedure returns, such as 42.
      ' An empty result table makes dt.Rows(0) throw, and the general Catch turns that into False.
      DataStateChanged(EntityStateEnum.Unchanged)

      Exist = True
      success = True
    Catch sex As SqlException
      ErrorHandler.ProcessException(My.Application, _
         New Microsoft.VisualBasic.ApplicationServices. _
             UnhandledExceptionEventArgs(True, sex), _
             "TelCallData_Save error: " & _
             My.Resources.SP_TelCallDataSave)
      ' After a failure the remaining statements in the Try are skipped, so neither Exist nor the
      ' Unchanged state is set.
      success = False
    Catch ex As Exception
      ErrorHandler.ProcessException(My.Application, _
         New Microsoft.VisualBasic.ApplicationServices. _
             UnhandledExceptionEventArgs(True, ex), _
             "TelCallData_Create error: " & _
             My.Resources.SP_TelCallDataSave)
      success = False
    End Try
    Return success
  End Function

  ''' <summary>
  ''' Hidden from designer property browsers. The private setter lets outside code read the flag but
  ''' not change it.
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
