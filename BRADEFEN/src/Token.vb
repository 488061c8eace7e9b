' Maps one row of a token table to an object that tracks its own change state. Objects come only
' from the two shared Create overloads, which query a stored procedure either by the integer key
' or by the TokenID and AddData pair. A found row fills the fields and marks the object Unchanged
' with Exist True; otherwise the object is marked Added with Exist False. The setters report each
' real change through DataStateChanged before storing it. Save sends every field plus the state
' name, takes the generated key back for added rows and resets the state.
Option Strict On
Option Explicit On

Imports GMIIdac

Public Class Token
 Inherits GMBObase

 '*** Constants
 Private Const CN_UnqKey As String = "UnqKey"
 Private Const CN_AddData As String = "AddData"
 Private Const CN_TokenID As String = "TokenID"
 Private Const CN_UserID As String = "UserID"

 '*** Private Variables
 Private _UnqKey As Integer = 0
 Private _AddData As String = String.Empty
 Private _TokenID As String = String.Empty
 Private _UserID As String = String.Empty

 '***** BEGIN: Constructor  *******************************************
 'Defeats the use of the default constructor to force use of Create to instantiate
 Private Sub New()
 End Sub
 '***** END: Constructor   ********************************************

 '***** BEGIN: PROPERTY: UnqKey  **************************************
 Public Property UnqKey() As Integer
  Get
   Return _UnqKey
  End Get
  Set(ByVal Value As Integer)
   ' Assigning the current value does nothing, so no change is reported. On a new object, setting
   ' UnqKey to 0 reports nothing because 0 is already the field value.
   If _UnqKey <> Value Then
    DataStateChanged(EntityState.Modified, CN_UnqKey)
    _UnqKey = Value
   End If
  End Set
 End Property
 '***** END: PROPERTY: UnqKey   **************************************

 '***** BEGIN: PROPERTY: AddData  *************************************
 Public Property AddData() As String
  Get
   Return _AddData
  End Get
  Set(ByVal Value As String)
   If _AddData <> Value Then
    DataStateChanged(EntityState.Modified, CN_AddData)
    _AddData = Value
   End If
  End Set
 End Property
 '***** END: PROPERTY: AddData   *************************************

 '***** BEGIN: PROPERTY: TokenID  *************************************
 Public Property TokenID() As String
  Get
   Return _TokenID
  End Get
  Set(ByVal Value As String)
   If _TokenID <> Value Then
    DataStateChanged(EntityState.Modified, CN_TokenID)
    _TokenID = Value
   End If
  End Set
 End Property
 '***** END: PROPERTY: TokenID   *************************************

 '***** BEGIN: PROPERTY: UserID  **************************************
 Public Property UserID() As String
  Get
   Return _UserID
  End Get
  Set(ByVal Value As String)
   If _UserID <> Value Then
    DataStateChanged(EntityState.Modified, CN_UserID)
    _UserID = Value
   End If
  End Set
 End Property
 '***** END: PROPERTY: UserID   **************************************

 '***** BEGIN: PROPERTY: Exist  ***************************************
 Private _Exist As Boolean = False
 ''' <summary>
 ''' True once the object came from a row or was saved. The setter is private, so Create and Save
 ''' are the only places that change it.
 ''' </summary>
 Public Property Exist() As Boolean
  Get
   Return _Exist
  End Get
  Private Set(ByVal value As Boolean)
   _Exist = value
  End Set
 End Property
 '***** END: PROPERTY: Exist   ***************************************

 '***** BEGIN: Create   ***********************************************
 Public Shared Function Create(ByVal UnqKey As Integer) As Token
  Dim dt As System.Data.DataTable = Nothing
  ' A failed query goes to ProcessException and is not rethrown. dt stays Nothing, so the method
  ' falls through to the else branch and returns a new Added item.
  Try
   dt = DAC.ExecuteDataTable(My.Resources.SP_TokenRetrieveByID, _
    DAC.Parameter(CN_UnqKey, UnqKey))
  Catch ex As Exception
   GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
    "Token_Create error:  " & My.Resources.SP_TokenRetrieveByID.ToString)
  End Try

  Dim item As New Token
  If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
   Dim dr As System.Data.DataRow = dt.Rows(0)
   item.UnqKey = CType(dr(CN_UnqKey), Integer)
   ' ToString turns a DBNull column into an empty string, whereas the CType for UnqKey throws on
   ' DBNull. Errors in this mapping are outside the Try and reach the caller.
   item.AddData = dr(CN_AddData).ToString
   item.TokenID = dr(CN_TokenID).ToString
   item.UserID = dr(CN_UserID).ToString
   ' The setters above reported Modified for each field that changed, so the state is reset to
   ' keep a freshly loaded object from counting as edited.
   item.DataStateChanged(EntityStateEnum.Unchanged)
   dr = Nothing
   item.Exist = True
  Else
   ' Example: Create(42) with no matching row gives UnqKey 42, Exist False and state Added. Save
   ' then replaces 42 with the key read from the procedure's result.
   item.UnqKey = UnqKey
   item.Exist = False
   item.DataStateChanged(EntityStateEnum.Added)
  End If
  Return item
 End Function
 '***** END: Create   *************************************************

 '***** BEGIN: Create   ***********************************************
 Public Shared Function Create(ByVal tokenID As String, ByVal addData As String) As Token
  Dim dt As System.Data.DataTable = Nothing
  Try
   dt = DAC.ExecuteDataTable(My.Resources.SP_TokenRetrieveByVal, _
    DAC.Parameter(CN_TokenID, tokenID), _
    DAC.Parameter(CN_AddData, addData))
  Catch ex As Exception
   GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
    "TokenVal_Create error:  " & My.Resources.SP_TokenRetrieveByVal.ToString)
  End Try

  Dim item As New Token
  If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
   Dim dr As System.Data.DataRow = dt.Rows(0)
   item.UnqKey = CType(dr(CN_UnqKey), Integer)
   item.AddData = dr(CN_AddData).ToString
   item.TokenID = dr(CN_TokenID).ToString
   item.UserID = dr(CN_UserID).ToString
   item.DataStateChanged(EntityStateEnum.Unchanged)
   dr = Nothing
   item.Exist = True
  Else
   ' When no row is found, the object keeps the requested TokenID and AddData with UnqKey 0, which
   ' Save fills from the returned row.
   item.TokenID = tokenID
   item.AddData = addData
   item.Exist = False
   item.DataStateChanged(EntityStateEnum.Added)
  End If
  Return item
 End Function
 '***** END: Create   *************************************************

 '***** BEGIN: Save   *************************************************
 Public Function Save() As Boolean
  Dim isok As Boolean = False
  Dim dt As System.Data.DataTable
  Try
   dt = DAC.ExecuteDataTable(My.Resources.SP_TokenSave, _
     DAC.Parameter(CN_UnqKey, UnqKey), _
     DAC.Parameter(CN_AddData, AddData), _
     DAC.Parameter(CN_TokenID, TokenID), _
     DAC.Parameter(CN_UserID, UserID), _
     DAC.Parameter(CN_RowState, EntityState.ToString))
   ' This must run before the reset below, since it reads EntityState to spot a new row. If the
   ' result has no row, Rows(0) throws and the Catch returns False with the state still Added.
   If EntityState = EntityStateEnum.Added Then UnqKey = CInt(dt.Rows(0)(CN_UnqKey))
   DataStateChanged(EntityState.Unchanged)   'reset to remove state
   Exist = True
   isok = True
  Catch ex1 As System.Data.SqlClient.SqlException
   GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex1), _
    "Token_Save error:  " & My.Resources.SP_TokenSave.ToString)
  Catch ex2 As Exception
   GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex2), _
    "Token_Save error:  " & My.Resources.SP_TokenSave.ToString)
   isok = False
  End Try

  Return isok
 End Function
 '***** END: Save   ***************************************************
End Class
