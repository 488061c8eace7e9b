' Holds one page-text row identified by a line number and a text type, and loads and stores it
' through stored procedures named in the project resources. Create runs the retrieve procedure
' with both keys. If a row comes back it copies that row and marks the object Unchanged with Exist
' True; otherwise it keeps the keys and marks the object Added. Each setter marks the object
' Modified only when the value actually differs. Save sends every field plus the current state
' name, then resets the state to Unchanged and sets Exist.
Imports GMIIdac

Public Class PrintText
    Inherits GMBObase

    Private Const CN_LineNo As String = "LineNo"
    Private Const CN_TextType As String = "TextType"
    Private Const CN_PageText As String = "PageText"

#Region " Entity Fields  "

    Private _LineNo As Integer = 0
    Private _TextType As Integer = 0
    Private _PageText As String = String.Empty
    ''' <summary>
    ''' True once the row is known to be in the database, either read by Create or written by Save;
    ''' only those two paths set it.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

    ''' <summary>
    ''' With the constructor private, instances come only from Create, which always sets the
    ''' starting entity state.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Public Properties "

    Public Property LineNo() As Integer
        Get
            Return _LineNo
        End Get
        Set(ByVal Value As Integer)
            ' An equal value leaves the entity state alone, so assigning a loaded value again does
            ' not mark the row for saving.
            If _LineNo <> Value Then
                Dim propertyName As String = CN_LineNo
                DataStateChanged(EntityStateEnum.Modified)
                _LineNo = Value
            End If
        End Set
    End Property

    Public Property TextType() As Integer
        Get
            Return _TextType
        End Get
        Set(ByVal Value As Integer)
            If _TextType <> Value Then
                Dim propertyName As String = CN_TextType
                DataStateChanged(EntityStateEnum.Modified)
                _TextType = Value
            End If
        End Set
    End Property

    Public Property PageText() As String
        Get
            Return _PageText
        End Get
        Set(ByVal Value As String)
            If _PageText <> Value Then
                Dim propertyName As String = CN_PageText
                DataStateChanged(EntityStateEnum.Modified)
                _PageText = Value
            End If
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

#Region " Create "

    Public Shared Function Create(ByVal LineNo As Integer, ByVal TextType As Integer) As PrintText

        Dim dt As DataTable = Nothing
        ' If the query throws, the error is reported and dt stays Nothing, so the caller still
        ' gets a new object in the Added state with Exist False.
        Try
            Dim sp As String = My.Resources.SP_PrintTextRetrieveByID
            Dim params(1) As SqlClient.SqlParameter
            params(0) = DAC.Parameter(CN_LineNo, LineNo)
            params(1) = DAC.Parameter(CN_TextType, TextType)
            dt = DAC.ExecuteDataTable(sp, params)
        Catch ex As Exception
            Dim HandleErr As ApplicationServices.UnhandledExceptionEventArgs = _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, HandleErr, _
            "PrintText_Create error: " & My.Resources.SP_PrintTextRetrieveByID)
        End Try

        Create = New PrintText
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' Each setter marks the object Modified as it runs, so the Unchanged call must
                ' come after all of them, or a freshly loaded row would look edited.
                Create.LineNo = .Item(CN_LineNo)
                Create.TextType = .Item(CN_TextType)
                ' ToString turns a database null into an empty string.
                Create.PageText = .Item(CN_PageText).ToString
                Create.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            Create.Exist = True
        Else
            ' The keys are kept so a later Save writes the row under them; the Added call
            ' overrides the Modified state the setters just set.
            Create.LineNo = LineNo
            Create.TextType = TextType
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If

    End Function

#End Region

#Region " Save "

    Public Function Save() As Boolean

        Dim dt As DataTable
        ' This stays False if a SqlException is caught below. That catch reports it through
        ' the error handler.
        Save = False
        Try
            Dim sp As String = My.Resources.SP_PrintTextSave
            Dim params(3) As SqlClient.SqlParameter
            params(0) = DAC.Parameter(CN_LineNo, Me.LineNo)
            params(1) = DAC.Parameter(CN_TextType, Me.TextType)
            params(2) = DAC.Parameter(CN_PageText, Me.PageText)
            ' The state name, such as "Added" or "Modified", is passed as text and read here,
            ' before the reset below changes it.
            params(3) = DAC.Parameter(CN_RowState, Me.EntityState.ToString)
            dt = DAC.ExecuteDataTable(sp, params)

            ' Reached only when the procedure ran without throwing; the returned table is not
            ' inspected.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Return True
        Catch myEx As SqlClient.SqlException
            Dim HandleSqlErr As ApplicationServices.UnhandledExceptionEventArgs =
            New ApplicationServices.UnhandledExceptionEventArgs(True, myEx)
            ErrorHandler.ProcessException(My.Application, HandleSqlErr,
            "PrintText_Save error: " & My.Resources.SP_PrintTextSave)
        Catch ex As Exception
            Dim HandleErr As ApplicationServices.UnhandledExceptionEventArgs =
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, HandleErr,
            "PrintText_Create error: " & My.Resources.SP_PrintTextSave)
            Return False
        End Try

    End Function

#End Region

End Class
