Option Strict On
Option Explicit On

Imports GMIIdac

''' <summary>
''' Parameter row keyed by the pair TypeCode and TypeID. Instances come only from Create, because
''' the constructor is private.
''' </summary>
Public Class TransParam
 Inherits GMBObase

 '*** Public Contants
 Private Const CN_TypeCode As String = "TypeCode"
 Private Const CN_TypeID As String = "TypeID"
 Private Const CN_Descrp As String = "Descrp"

 '*** Private Variables
 Private _TypeCode As Integer = 0
 Private _TypeID As Integer = 0
 Private _Descrp As String = String.Empty

 '***** BEGIN: Constructor
 'Defeats the use of the default constructor to force use of Create to instantiate
 Private Sub New()
 End Sub
 '***** END: Constructor

 '***** BEGIN: Property for the TransParam Type Code
 Public Property TypeCode() As Integer
  Get
   Return _TypeCode
  End Get
  Set(ByVal Value As Integer)
   ' A change is flagged only when the value differs, so assigning the current value leaves the
   ' state alone.
   If _TypeCode <> Value Then
    DataStateChanged(EntityState.Modified, CN_TypeCode)
    _TypeCode = Value
   End If
  End Set
 End Property
 '***** END: Property for the TransParam Type Code

 '***** BEGIN: Property for the TransParam Type ID
 Public Property TypeID() As Integer
  Get
   Return _TypeID
  End Get
  Set(ByVal Value As Integer)
   If _TypeID <> Value Then
    DataStateChanged(EntityState.Modified, CN_TypeID)
    _TypeID = Value
   End If
  End Set
 End Property
 '***** END: Property for the TransParam Type ID

 '***** BEGIN: Property for the TransParam's Descrp
 Public Property Descrp() As String
  Get
   Return _Descrp
  End Get
  Set(ByVal Value As String)
   If _Descrp <> Value Then
    DataStateChanged(EntityState.Modified, CN_Descrp)
    _Descrp = Value
   End If
  End Set
 End Property
 '***** END: Property for the TransParam's Descrp

 '***** BEGIN: Exist Property
 Private _Exist As Boolean = False
 ''' <summary>
 ''' Hidden from designer property grids. It is set only by Create and Save.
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
 '***** EBD: Exist Property

 '***** BEGIN: Create Function
 Public Shared Function Create(ByVal TypeCode As Integer, ByVal TypeID As Integer) As TransParam
  Dim dt As System.Data.DataTable = Nothing
  Try
   dt = DAC.ExecuteDataTable(My.Resources.SP_TransParamRetrieveByID, _
    DAC.Parameter(CN_TypeCode, TypeCode), _
    DAC.Parameter(CN_TypeID, TypeID))
  Catch ex As Exception
   ' On failure dt stays Nothing, so the code below returns a new Added object instead of
   ' throwing.
   GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
    "TransParam_Create error: " & My.Resources.SP_TransParamRetrieveByID)
  End Try

  Dim isok As New TransParam
  If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
   Dim dr As System.Data.DataRow = dt.Rows(0)
   ' A DBNull in an Integer column throws here, outside the Try, so the error reaches the caller.
   ' DBNull in Descrp becomes an empty string through ToString.
   isok.TypeCode = CType(dr(CN_TypeCode), Integer)
   isok.TypeID = CType(dr(CN_TypeID), Integer)
   isok.Descrp = dr(CN_Descrp).ToString
   ' Each setter above signals Modified, so Unchanged must come after all fields are loaded.
   isok.DataStateChanged(EntityStateEnum.Unchanged)
   dr = Nothing  'clean up check col step 1
   isok.Exist = True
  Else
   isok.TypeCode = TypeCode
   isok.TypeID = TypeID
   isok.Exist = False
   ' Added is set last so it replaces the Modified state raised by the key setters.
   isok.DataStateChanged(EntityStateEnum.Added)
  End If
  Return isok
 End Function
 '***** END: Create Function

 '***** BEGIN: Save Function
 Public Function Save() As Boolean
  ' Stays False unless both the save call and the state reset complete.
  Dim isok As Boolean = False

  Dim dt As System.Data.DataTable
  Try
   dt = DAC.ExecuteDataTable(My.Resources.SP_TransParamSave, _
    DAC.Parameter(CN_TypeCode, TypeCode), _
    DAC.Parameter(CN_TypeID, TypeID), _
    DAC.Parameter(CN_Descrp, Descrp), _
    DAC.Parameter(CN_RowState, EntityState.ToString))

   ' The row state was sent before this reset, so the procedure receives Added or Modified, not
   ' Unchanged.
   DataStateChanged(EntityState.Unchanged)
   Exist = True
   isok = True
  Catch ex1 As System.Data.SqlClient.SqlException
   GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex1), _
    "TransParam_Save error: " & My.Resources.SP_TransParamSave)
  Catch ex2 As Exception
   GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex2), _
    "TransParam_Create error: " & My.Resources.SP_TransParamSave)
   isok = False
  End Try

  Return isok
 End Function
 '***** END: Save Function
End Class
