' Holds one log record with old and new values for two integer and two string auxiliary fields,
' together with a process name, user name, PC identifier and timestamp. Create loads a row by its
' key; when none is found, it returns an Added record carrying that key. Save sends every field
' with the current state to a stored procedure and, for an Added row, takes the generated key from
' the result. Setters mark the entity Modified only on a real change, and the loader resets the
' state after filling the fields.
Imports System.Data
Imports System.Data.SqlClient
Imports GMIIdac

Public Class OptionsLog
    Inherits GMBObase
    'implements DAE: UnqID/AuxL1new/AuxL1old/AuxL2new/AuxL2old/AuxS1new/AuxS1old/AuxS2new/AuxS2old/PCid/ProcessName/UserName/WhenDate/
    '--------------------------------------------------------------------------------------------------------
    Private Const CN_UnqID As String = "UnqID"
    ''' <summary>
    ''' Column names double as stored procedure parameter names for both the load and the save.
    ''' </summary>
    Private Const CN_AuxL1new As String = "AuxL1new"
    Private Const CN_AuxL1old As String = "AuxL1old"
    Private Const CN_AuxL2new As String = "AuxL2new"
    Private Const CN_AuxL2old As String = "AuxL2old"
    Private Const CN_AuxS1new As String = "AuxS1new"
    Private Const CN_AuxS1old As String = "AuxS1old"
    Private Const CN_AuxS2new As String = "AuxS2new"
    Private Const CN_AuxS2old As String = "AuxS2old"
    Private Const CN_PCid As String = "PCid"
    Private Const CN_ProcessName As String = "ProcessName"
    Private Const CN_UserName As String = "UserName"
    Private Const CN_WhenDate As String = "WhenDate"

    ''' <summary>
    ''' Holds 0, or the key a caller asked for, until Save stores an Added row; the row then takes
    ''' the key the procedure returns.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _AuxL1new As Integer = 0
    Private _AuxL1old As Integer = 0
    Private _AuxL2new As Integer = 0
    Private _AuxL2old As Integer = 0
    Private _AuxS1new As String = String.Empty
    Private _AuxS1old As String = String.Empty
    Private _AuxS2new As String = String.Empty
    Private _AuxS2old As String = String.Empty
    Private _PCid As String = String.Empty
    Private _ProcessName As String = String.Empty
    Private _UserName As String = String.Empty
    ''' <summary>
    ''' A new record keeps DefaultDate here unless the caller sets WhenDate; Save sends whatever is
    ''' set.
    ''' </summary>
    Private _WhenDate As Date = DefaultDate
    Private _Exist As Boolean = False

    ''' <summary>
    ''' Private so records come only from Create, which always sets Exist and the entity state.
    ''' </summary>
    Private Sub New()
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            'needs to be tested for modification
            If _UnqID <> Value Then
                ' Like every setter here, this marks the entity Modified only when the value
                ' actually changes.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _UnqID = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxL1new() As Integer
        Get
            Return _AuxL1new
        End Get
        Set(ByVal Value As Integer)
            'needs to be tested for modification
            If _AuxL1new <> Value Then
                ' The old and new pairs are independent fields; no code here compares them or
                ' keeps them consistent.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxL1new = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxL1old() As Integer
        Get
            Return _AuxL1old
        End Get
        Set(ByVal Value As Integer)
            'needs to be tested for modification
            If _AuxL1old <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxL1old = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxL2new() As Integer
        Get
            Return _AuxL2new
        End Get
        Set(ByVal Value As Integer)
            'needs to be tested for modification
            If _AuxL2new <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxL2new = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxL2old() As Integer
        Get
            Return _AuxL2old
        End Get
        Set(ByVal Value As Integer)
            'needs to be tested for modification
            If _AuxL2old <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxL2old = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxS1new() As String
        Get
            Return _AuxS1new
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _AuxS1new <> Value Then
                ' Unlike Options.AuxS1, the string setters store Nothing as given. VB string
                ' comparison treats Nothing as equal to an empty string, so assigning Nothing over
                ' an empty value does not mark the record Modified.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxS1new = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxS1old() As String
        Get
            Return _AuxS1old
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _AuxS1old <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxS1old = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxS2new() As String
        Get
            Return _AuxS2new
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _AuxS2new <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxS2new = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxS2old() As String
        Get
            Return _AuxS2old
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _AuxS2old <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxS2old = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property PCid() As String
        Get
            Return _PCid
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _PCid <> Value Then
                ' PCid is stored and saved as given; only its change test affects the entity
                ' state.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _PCid = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property ProcessName() As String
        Get
            Return _ProcessName
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _ProcessName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _ProcessName = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _UserName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _UserName = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property WhenDate() As Date
        Get
            Return _WhenDate
        End Get
        Set(ByVal Value As Date)
            'needs to be tested for modification
            If _WhenDate <> Value Then
                ' Date comparison includes the time, so re-reading the same timestamp keeps the
                ' state, while a value a second later marks it Modified.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _WhenDate = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
        Get
            ' Browsable(False) keeps Exist out of property grids. It is True after a load or a
            ' successful Save and can be set only inside this class.
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    '----------SUBS/Functions--------------------------------------------------------------------------------------
    Public Shared Function Create(ByVal UnqID As Integer) As OptionsLog
        'Factory Create
        Dim dt As DataTable = Nothing 'init of table
        ' A lookup failure is reported through ErrorHandler rather than thrown; if that returns,
        ' dt is Nothing and a new Added record with the requested key results.
        Try
            dt = DAC.ExecuteDataTable(My.Resources.SP_OptionsLogRetrieveByID, _
                                      DAC.Parameter(CN_UnqID, UnqID))
        Catch ex As System.Exception

            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, _
                     "OptionsLog_Create error: " + My.Resources.SP_OptionsLogRetrieveByID)
        End Try

        'create a business entity
        Create = New OptionsLog
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' Only the first row is read. These conversions sit outside the Try, so a null integer
            ' or date column makes CInt or CDate throw to the caller, while null string columns
            ' become empty through DBNull.ToString.
            With dt.Rows(0)
                Create.UnqID = CInt(.Item(CN_UnqID))
                Create.AuxL1new = CInt(.Item(CN_AuxL1new))
                Create.AuxL1old = CInt(.Item(CN_AuxL1old))
                Create.AuxL2new = CInt(.Item(CN_AuxL2new))
                Create.AuxL2old = CInt(.Item(CN_AuxL2old))
                Create.AuxS1new = .Item(CN_AuxS1new).ToString
                Create.AuxS1old = .Item(CN_AuxS1old).ToString
                Create.AuxS2new = .Item(CN_AuxS2new).ToString
                Create.AuxS2old = .Item(CN_AuxS2old).ToString
                Create.PCid = .Item(CN_PCid).ToString
                Create.ProcessName = .Item(CN_ProcessName).ToString
                Create.UserName = .Item(CN_UserName).ToString
                Create.WhenDate = CDate(.Item(CN_WhenDate))
                ' Reset to Unchanged after all the assignments, since each changed value marked
                ' the record Modified.
                Create.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            Create.Exist = True
        Else
            ' The requested key is kept on the not-found record; for example, Create(42) with no
            ' match returns UnqID 42, Exist False, state Added, after the Added call replaces the
            ' Modified mark from this assignment.
            Create.UnqID = UnqID
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    'Save Sub
    Public Function Save() As Boolean
        Dim result As DataTable
        Save = False
        Try
            ' Every field goes to the procedure in one call along with the state name, whatever
            ' that state is.
            result = DAC.ExecuteDataTable(My.Resources.SP_OptionsLogSave, _
                                DAC.Parameter(CN_UnqID, UnqID()), _
                                DAC.Parameter(CN_AuxL1new, AuxL1new()), _
                                DAC.Parameter(CN_AuxL1old, AuxL1old()), _
                                DAC.Parameter(CN_AuxL2new, AuxL2new()), _
                                DAC.Parameter(CN_AuxL2old, AuxL2old()), _
                                DAC.Parameter(CN_AuxS1new, AuxS1new()), _
                                DAC.Parameter(CN_AuxS1old, AuxS1old()), _
                                DAC.Parameter(CN_AuxS2new, AuxS2new()), _
                                DAC.Parameter(CN_AuxS2old, AuxS2old()), _
                                DAC.Parameter(CN_PCid, PCid()), _
                                DAC.Parameter(CN_ProcessName, ProcessName()), _
                                DAC.Parameter(CN_UserName, UserName()), _
                                DAC.Parameter(CN_WhenDate, WhenDate()), _
                                DAC.Parameter(CN_RowState, EntityState.ToString()))
            ' For an Added row, the first result row must hold the new UnqID, so a Create(42) miss
            ' saved this way ends up with whatever key the procedure returns. This assignment
            ' marks Modified, so the Unchanged reset must follow it.
            If EntityState = EntityStateEnum.Added Then UnqID = CInt(result.Rows(0)(CN_UnqID))
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Save = True
        Catch ex As SqlException
            ' No catch here changes the return value before reporting: it stays False from the
            ' initial assignment, and the state and Exist stay as they were.
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, _
                     "OptionsLog_Save error: " + My.Resources.SP_OptionsLogSave)

        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, _
                     "OptionsLog_Create error: " + My.Resources.SP_OptionsLogSave)
            Save = False
        End Try
    End Function
End Class
