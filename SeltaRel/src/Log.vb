' Represents one message log row and loads and saves it through stored procedures held in the
' project resources. Property setters mark the inherited row state Modified only when a value
' really changes. Assigning sxml copies a SendXML message's fields in through those same setters.
' Create either reads a row by ID and resets the state to Unchanged, or returns a new object
' marked Added. Save then writes every field plus the state name and returns the object to
' Unchanged. LogCleanUp runs the log clean-up procedure with a month count.
Imports SelbeDex

Public Class Log
  Inherits GMEBObase

#Region " Collection Constants for SQL and Properties"
  Private Const CN_UnqID As String = "UnqID"
  Private Const CN_DBid As String = "DBid"
  Private Const CN_InText As String = "InText"
  Private Const CN_LogDate As String = "LogDate"
  Private Const CN_EchoToken As String = "EchoToken"
  Private Const CN_SeqNo As String = "SeqNo"
  Private Const CN_xmlCode As String = "xmlCode"
  Private Const CN_Payload As String = "Payload"
  Private Const CN_MessType As String = "MessType"
  Private Const CN_ResNumber As String = "ResNumber"
#End Region

#Region " Private BO's fields and property accessors"
  Private _UnqID As Integer = 0
  Public Property UnqID() As Integer
    Get
      Return _UnqID
    End Get
    Set(ByVal value As Integer)
      ' Setters compare before calling DataStateChanged, so assigning the current value leaves the
      ' object clean. Every property below follows this pattern.
      If _UnqID <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _UnqID = value
      End If
    End Set
  End Property

  Private _DBid As Integer = 0
  Public Property DBid() As Integer
    Get
      Return _DBid
    End Get
    Set(ByVal value As Integer)
      If _DBid <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _DBid = value
      End If
    End Set
  End Property

  Private _InText As String = String.Empty
  Public Property InText() As String
    Get
      Return _InText
    End Get
    Set(ByVal value As String)
      ' VB string comparison treats Nothing as equal to an empty string, so setting Nothing over
      ' the empty default does not mark the object changed.
      If _InText <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _InText = value
      End If
    End Set
  End Property
  Private _EchoToken As String = String.Empty
  Public Property EchoToken() As String
    Get
      Return _EchoToken
    End Get
    Set(ByVal value As String)
      If _EchoToken <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _EchoToken = value
      End If
    End Set
  End Property
  Private _SeqNo As Integer = 0
  Public Property SeqNo() As Integer
    Get
      Return _SeqNo
    End Get
    Set(ByVal value As Integer)
      If _SeqNo <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _SeqNo = value
      End If
    End Set
  End Property


  ''' <summary>
  ''' Initialised to the time the object is constructed, so a new log entry carries its creation
  ''' time unless Create overwrites it from the row.
  ''' </summary>
  Private _LogDate As Date = Now
  Public Property LogDate() As Date
    Get
      Return _LogDate
    End Get
    Set(ByVal value As Date)
      If _LogDate <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _LogDate = value
      End If
    End Set
  End Property
  Private _xmlCode As String = String.Empty
  Public Property xmlCode() As String
    Get
      Return _xmlCode
    End Get
    Set(ByVal value As String)
      If _xmlCode <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _xmlCode = value
      End If
    End Set
  End Property
  Private _MessType As String = String.Empty
  Public Property MessType() As String
    Get
      Return _MessType
    End Get
    Set(ByVal value As String)
      If _MessType <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _MessType = value
      End If
    End Set
  End Property
  Private _ResNumber As String = String.Empty
  Public Property ResNumber() As String
    Get
      Return _ResNumber
    End Get
    Set(ByVal value As String)
      If _ResNumber <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _ResNumber = value
      End If
    End Set
  End Property
  Private _Payload As String = String.Empty
  Public Property PayLoad() As String
    Get
      Return _Payload
    End Get
    Set(ByVal value As String)
      If _Payload <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _Payload = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' True once the row is known to be in the database, which happens after a successful load in
  ''' Create or a successful Save.
  ''' </summary>
  Private _Exist As Boolean = False
  Public Property Exist() As Boolean
    Get
      Return _Exist
    End Get
    Private Set(ByVal value As Boolean)
      _Exist = value
    End Set
  End Property
#End Region

  Private _sxml As SendXML = Nothing
  Public Property sxml() As SendXML
    Get
      Return _sxml
    End Get
    Set(ByVal value As SendXML)
      ' The message is accepted only when none is held yet or the new value equals the current
      ' one. After that, a different SendXML is ignored and the fields are not recopied.
      If _sxml Is Nothing OrElse _sxml.Equals(value) Then
        _sxml = value

        ' These copies go through the property setters, so they mark the object Modified unless it
        ' is already Added.
        Me.DBid = sxml.CFrec.DBid
        Me.EchoToken = sxml.EchoToken
        Me.SeqNo = CInt(sxml.SequenceNumber)
        Me.ResNumber = sxml.ResNumber

        Me.xmlCode = sxml.XMLfullCode
        Me.PayLoad = sxml.XMLcode
        Me.MessType = sxml.MessType.ToString
      End If
    End Set

  End Property

#Region " Factory Methods "
  Private Sub New()

  End Sub

  Public Shared Function Create(ByVal UnqID As Integer) As Log
    'get the data form repository
    Dim dt As DataTable = Nothing
    ' An ID of 0 skips the database read and produces a new Added object.
    If UnqID <> 0 Then
      Try
        Dim sSql As String = My.Resources.SP_LogRetrieveByID
        Dim args(0) As SqlClient.SqlParameter
        args(0) = DAC.Parameter(CN_UnqID, UnqID)
        dt = DAC.ExecuteDataTable(sSql, args)
      Catch ex As Exception
        ' A failed read is reported and then treated like a missing row, giving an Added object
        ' with the requested ID.
        Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
        ErrorHandler.ProcessException(My.Application, eh, "Log_Create error: " & My.Resources.SP_LogRetrieveByID.ToString)
      End Try
    End If

    'create the new object
    Dim obj As New Log
    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
      Dim row As DataRow = dt.Rows(0)

      ' Each assignment here runs a setter and turns the fresh Unchanged object into Modified,
      ' which is why the state is reset to Unchanged after loading.
      obj.UnqID = CInt(row.Item(CN_UnqID))
      obj.DBid = CInt(row.Item(CN_DBid))
      obj.InText = row.Item(CN_InText).ToString
      obj.LogDate = CDate(row.Item(CN_LogDate))
      obj.EchoToken = row.Item(CN_EchoToken).ToString
      obj.SeqNo = CInt(row.Item(CN_SeqNo))
      obj.xmlCode = row.Item(CN_xmlCode).ToString
      obj.PayLoad = row.Item(CN_Payload).ToString
      obj.MessType = row.Item(CN_MessType).ToString
      obj.ResNumber = row.Item(CN_ResNumber).ToString

      'set the state
      obj.DataStateChanged(EntityStateEnum.Unchanged)
      row = Nothing
      obj.Exist = True
    Else
      'set the ID and save the state
      obj.UnqID = UnqID
      ' The UnqID assignment above may mark the object Modified. The Added call below overwrites
      ' that, so Save sends RowState Added.
      obj.Exist = False
      obj.DataStateChanged(EntityStateEnum.Added)
    End If

    Return obj
  End Function

#End Region

  ''' <summary>
  ''' Values of 4 or less fall back to 12 months, so 3 sends 12 while 6 sends 6. Unlike the other
  ''' methods, errors here are not caught and reach the caller.
  ''' </summary>
  Public Shared Sub LogCleanUp(ByVal monthsToKeep As Integer)
    Dim iMonth As Integer = 12
    If monthsToKeep > 4 Then
      iMonth = monthsToKeep
    End If

    Dim dt As DataTable = Nothing
    Dim sSql As String = My.Resources.SP_CleanLog
    Dim args(0) As SqlClient.SqlParameter
    args(0) = DAC.Parameter("Months", iMonth)
    dt = DAC.ExecuteDataTable(sSql, args)

  End Sub
  ''' <summary>
  ''' Sends all fields regardless of IsDirty, with RowState as the enum name such as Added or
  ''' Modified. Returns True only if the procedure ran and, for an Added row, a generated UnqID
  ''' could be read. Any failure leaves the state and Exist as they were.
  ''' </summary>
  Public Function Save() As Boolean
    Dim dt As DataTable
    Dim res As Boolean = False
    Try
      Dim sSql As String = My.Resources.SP_LogSave
      Dim args(10) As SqlClient.SqlParameter

      args(0) = DAC.Parameter(CN_UnqID, UnqID)
      args(1) = DAC.Parameter(CN_DBid, DBid)
      args(2) = DAC.Parameter(CN_InText, InText)
      args(3) = DAC.Parameter(CN_EchoToken, EchoToken)
      args(4) = DAC.Parameter(CN_SeqNo, SeqNo)

      args(5) = DAC.Parameter(CN_LogDate, LogDate)

      args(6) = DAC.Parameter(CN_xmlCode, xmlCode)
      args(7) = DAC.Parameter(CN_Payload, PayLoad)
      args(8) = DAC.Parameter(CN_MessType, MessType)
      args(9) = DAC.Parameter(CN_ResNumber, ResNumber)
      args(10) = DAC.Parameter(CN_RowState, Me.EntityState.ToString())

      dt = DAC.ExecuteDataTable(sSql, args)
      'A new record returns its generated ID
      If EntityState = EntityStateEnum.Added Then
        ' Assigning UnqID through its setter while the state is Added leaves it Added, so the
        ' reset below is what clears it.
        UnqID = CInt(dt.Rows(0).Item(CN_UnqID))
      End If
      'Set the state to indicate the data in this object matches what is in the database
      DataStateChanged(EntityStateEnum.Unchanged)
      Me.Exist = True
      'Set the return value to show success
      res = True
    Catch ex As SqlClient.SqlException
      Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, eh, "Log_Save error: " & My.Resources.SP_LogSave.ToString)
      res = False
    Catch ex As Exception
      Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, eh, "Log_Save error: " & My.Resources.SP_LogSave.ToString)
      res = False
    End Try
    ' A SqlException returns False after being passed to ErrorHandler.
    Return res
  End Function
End Class
