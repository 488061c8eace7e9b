' Serves as a serializable base for business objects, keeping one row state that subclasses move
' through DataStateChanged from their setters and factories, and that their Save methods send to
' the database. IsDirty reads that state. Validation errors for data binding come from a protected
' Validation instance exposed through IDataErrorInfo. CleanStr and CleanerStr normalise text
' before it is stored.
Imports System.ComponentModel

<Serializable()>
Public Class GMEBObase
  Implements IDataErrorInfo

#Region " Common CNs and Localizations"
  ' DefaultDate: an unset date (31 Dec 2099 00:00:01, as BRADEFEN and the interfaces read it).
  ' DefaultLowDate: "no date yet", the year 1899 the procedures and callers test for.
  Protected DefaultDate As Date = New Date(2099, 12, 31, 0, 0, 1)
  Protected DefaultLowDate As Date = New Date(1899, 12, 31, 0, 0, 1)

  Protected Const CN_LastUpdateUser As String = "LastUpdateUser"
  Protected Const CN_RowState As String = "RowState"
#End Region

#Region " Basic Flags and Member Variables"
  ''' <summary>
  ''' These are the row states passed to DataStateChanged. Unchanged is 0, so a new object starts
  ''' clean until a setter or factory changes it.
  ''' </summary>
  Public Enum EntityStateEnum
    [Unchanged] = 0
    [Added] = 1
    [Deleted] = 2
    [Modified] = 3
  End Enum

  Private _EntityState As EntityStateEnum
  Protected Property EntityState() As EntityStateEnum
    Get
      Return _EntityState
    End Get
    Private Set(ByVal value As EntityStateEnum)
      _EntityState = value
    End Set
  End Property
  Public ReadOnly Property IsDirty() As Boolean
    Get
      Return (Me.EntityState <> EntityStateEnum.Unchanged)
    End Get
  End Property

#End Region

#Region " IDataErrorInfo Members "

  Private _ValidationInstance As Validation
  Protected Property ValidationInstance() As Validation
    Get
      Return _ValidationInstance
    End Get
    Private Set(ByVal value As Validation)
      _ValidationInstance = value
    End Set
  End Property
  Public ReadOnly Property IsValid() As Boolean
    Get
      Return Me.ValidationInstance.Count = 0
    End Get
  End Property

  Public ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.Error
    Get
      Return ValidationInstance.ToString
    End Get
  End Property
  Public ReadOnly Property Item(ByVal propertyName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
    Get
      Return ValidationInstance.Item(propertyName)
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Added and Deleted always overwrite the state. While the state is Added or Deleted, a Modified
  ''' request is ignored, so a new record stays Added through later edits and only Unchanged clears
  ''' it. Otherwise the state changes only from Unchanged or to Unchanged: Unchanged plus Modified
  ''' gives Modified, and Modified plus Unchanged gives Unchanged after a save.
  ''' </summary>
  Protected Sub DataStateChanged(ByVal dataState As EntityStateEnum)
    If dataState = EntityStateEnum.Deleted Or dataState = EntityStateEnum.Added Then
      Me.EntityState = dataState
      Exit Sub
    ElseIf (Me.EntityState = EntityStateEnum.Deleted Or Me.EntityState = EntityStateEnum.Added) AndAlso (dataState <> EntityStateEnum.Unchanged) Then
      Exit Sub
    End If

    If Me.EntityState = EntityStateEnum.Unchanged OrElse dataState = EntityStateEnum.Unchanged Then
      Me.EntityState = dataState
    End If
  End Sub

  ''' <summary>
  ''' Names the column a setter changes. The row state itself is kept by DataStateChanged; no
  ''' per-column list is kept here.
  ''' </summary>
  Protected Sub RecordStateChange(ByVal columnName As String)
  End Sub

#Region " Utility functions"

  ''' <summary>
  ''' Flattens text to one line. Tabs become spaces, apostrophes become backticks, CR and LF are
  ''' dropped, and runs of spaces are collapsed. The result is then cut to inLen characters, counted
  ''' after cleaning, and an inLen of 0 or less means no limit.
  ''' </summary>
  Protected Function CleanStr(ByVal inStr As String, Optional ByVal inLen As Integer = 0) As String

    Dim temp As String = inStr

    temp = Replace(temp, ControlChars.Tab, " ")
    temp = Replace(temp, "'", "`")
    temp = Replace(temp, ControlChars.Lf, "")
    temp = Replace(temp, ControlChars.Cr, "")

    ' Each pass halves a run of spaces, rounding up, so 5 spaces become 3, then 2, then 1. Ten
    ' passes collapse runs of up to 1024 spaces.
    For i As Integer = 1 To 10
      temp = Replace(temp, "  ", " ")
    Next

    ' Callers never receive Nothing, because a Nothing result becomes an empty string.
    If temp IsNot Nothing Then
      If inLen > 0 Then
        If temp.Length > inLen Then temp = temp.Substring(0, inLen)
      End If
    Else
      temp = ""
    End If
    Return temp
  End Function

  ''' <summary>
  ''' Does the same cleaning as CleanStr but keeps CR and LF, so multi-line text survives.
  ''' </summary>
  Protected Function CleanerStr(ByVal inStr As String, Optional ByVal inLen As Integer = 0) As String

    Dim temp As String = inStr

    temp = Replace(temp, ControlChars.Tab, " ")
    temp = Replace(temp, "'", "`")
    For i As Integer = 1 To 10
      temp = Replace(temp, "  ", " ")
    Next

    If temp IsNot Nothing Then
      If inLen > 0 Then
        If temp.Length > inLen Then temp = temp.Substring(0, inLen)
      End If
    Else
      temp = ""
    End If
    Return temp
  End Function

#End Region

End Class
