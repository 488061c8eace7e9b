Imports System.Data.SqlClient
Imports SelbeDex

''' <summary>
''' Holds one control row. Property setters mark the record Modified only when the value actually
''' changes.
''' </summary>
Public Class Control
    Inherits GMEBObase

    ''' <summary>
    ''' Each column name serves twice: as the column read from the returned DataRow in Create and as
    ''' the parameter name passed to DAC.Parameter in the lookups and in Save.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_DBid As String = "DBid"
    Private Const CN_SequenceNumber As String = "SequenceNumber"
    Private Const CN_Type As String = "Type"

    ''' <summary>
    ''' The constructor is private, so callers can only get an instance through the two Create
    ''' overloads, which always set Exist and the entity state before returning.
    ''' </summary>
    Private Sub New()
    End Sub

    Private _UnqID As Integer = 0
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal value As Integer)
            ' The state is changed only when the value differs, so assigning the current value
            ' again leaves an Unchanged record Unchanged.
            If _UnqID <> value Then
                Dim tmp As String = CN_UnqID
                MyBase.DataStateChanged(EntityStateEnum.Modified)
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
                Dim tmp As String = CN_DBid
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _DBid = value
            End If
        End Set
    End Property


    Private _Type As String = String.Empty
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            ' Visual Basic string comparison treats Nothing and an empty string as equal, so
            ' setting Type to Nothing while it holds "" neither marks the record Modified nor
            ' stores Nothing.
            If _Type <> value Then
                Dim tmp As String = CN_Type
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _Type = value
            End If
        End Set
    End Property

    Private _SequenceNumber As Integer = 0
    Public Property SequenceNumber() As Integer
        Get
            Return _SequenceNumber
        End Get
        Set(ByVal value As Integer)
            If _SequenceNumber <> value Then
                Dim tmp As String = CN_SequenceNumber
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _SequenceNumber = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Exist can only be set inside the class. Create sets it to True when a row was found and
    ''' False otherwise, and a successful Save sets it to True.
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

    ''' <summary>
    ''' Looks up a record by its unique id. Unlike the key-based overload, a failed query is
    ''' rethrown as a new Exception carrying the original message, so callers must handle it.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As Control
        Dim rtTable As DataTable = Nothing
        Try
            Dim sSQL As String = My.Resources.SP_ControlRetrieveByID
            rtTable = DAC.ExecuteDataTable(sSQL, DAC.Parameter(CN_UnqID, UnqID))
        Catch ex As Exception
            Throw New Exception("Control_Create SQL Error - " & ex.Message.ToString)
        End Try
        Dim rtBO As New Control
        ' When the query returns several rows, only the first is loaded.
        If Not rtTable Is Nothing AndAlso rtTable.Rows.Count > 0 Then
            With rtTable.Rows(0)
                ' CType does not accept DBNull for an Integer, so a NULL in this column or the two
                ' integer columns below raises an exception that is not caught here.
                rtBO.UnqID = CType(.Item(CN_UnqID), Integer)
                rtBO.DBid = CType(.Item(CN_DBid), Integer)
                rtBO.SequenceNumber = CType(.Item(CN_SequenceNumber), Integer)
                ' Calling ToString before the cast turns a DBNull Type into an empty string
                ' instead of failing.
                rtBO.Type = CType(.Item(CN_Type).ToString, String)
                ' Reset the state after all fields are loaded, because each setter above marked
                ' the record Modified.
                rtBO.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            rtBO.Exist = True
        Else
            ' Keeping the requested id lets a later Save send it. The setter has just marked the
            ' record Modified, and the Added state set two lines down replaces that.
            rtBO.UnqID = UnqID
            rtBO.Exist = False
            rtBO.DataStateChanged(EntityStateEnum.Added)
        End If

        Return rtBO
    End Function

    ''' <summary>
    ''' Looks up a record by the DBid and Type pair. When nothing matches, it returns a new Added
    ''' record that carries that pair, ready to be inserted by Save.
    ''' </summary>
    Public Shared Function Create(ByVal DBid As Integer, ByVal Type As String) As Control
        Dim rtTable As DataTable = Nothing
        Try
            Dim sSQL As String = My.Resources.SP_ControlRetrieveByKey
            rtTable = DAC.ExecuteDataTable(sSQL, DAC.Parameter(CN_Type, Type), DAC.Parameter(CN_DBid, DBid))
        Catch ex As Exception
            ' A lookup failure is reported but not rethrown. rtTable then stays Nothing, so a new
            ' Added record is returned.
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Control_Create error: " & My.Resources.SP_ControlRetrieveByKey.ToString)
        End Try
        Dim rtBO As New Control
        If Not rtTable Is Nothing AndAlso rtTable.Rows.Count > 0 Then
            With rtTable.Rows(0)
                rtBO.UnqID = CType(.Item(CN_UnqID), Integer)
                rtBO.DBid = CType(.Item(CN_DBid), Integer)
                rtBO.SequenceNumber = CType(.Item(CN_SequenceNumber), Integer)
                rtBO.Type = CType(.Item(CN_Type).ToString, String)
                rtBO.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            rtBO.Exist = True
        Else
            rtBO.Type = Type
            rtBO.DBid = DBid
            ' 0 marks a record with no stored identifier until Save assigns one.
            rtBO.UnqID = 0
            rtBO.Exist = False
            rtBO.DataStateChanged(EntityStateEnum.Added)
        End If

        Return rtBO
    End Function

    ''' <summary>
    ''' Returns True on success. Any exception is reported through ErrorHandler, and False is
    ''' returned with the state unchanged. For example, Create(5, "X") with no match gives UnqID 0
    ''' and state Added. If Save then reads 42 from the first returned row, UnqID becomes 42, the
    ''' state becomes Unchanged and Exist becomes True. A second Save sends the row state
    ''' "Unchanged".
    ''' </summary>
    Public Function Save() As Boolean
        Dim rtTable As DataTable
        Dim rtBool As Boolean = False
        Try
            ' EntityState is passed as the row state so the procedure can tell an insert from an
            ' update.
            rtTable = DAC.ExecuteDataTable(My.Resources.SP_ControlSave,
                                DAC.Parameter(CN_UnqID, UnqID),
                                DAC.Parameter(CN_DBid, DBid),
                                DAC.Parameter(CN_SequenceNumber, SequenceNumber),
                                DAC.Parameter(CN_Type, Type),
                                DAC.Parameter(CN_RowState, EntityState.ToString))
            ' Only an insert returns the generated identifier, read from the first returned row.
            ' This check must run before the state is reset below.
            If MyBase.EntityState = EntityStateEnum.Added Then
                ' If an insert returns no rows, Rows(0) throws. That exception goes to the general
                ' handler, and the record stays Added with UnqID 0.
                UnqID = CType(rtTable.Rows(0).Item(CN_UnqID), Integer)
            End If
            ' Setting UnqID above marked the record Modified, so the reset has to come after it.
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            rtBool = True
        Catch ex As SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Control_Save error: " & My.Resources.SP_ControlSave.ToString)
            rtBool = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Control_Save error: " & My.Resources.SP_ControlSave.ToString)
            rtBool = False
        End Try

        Return rtBool
    End Function

End Class
