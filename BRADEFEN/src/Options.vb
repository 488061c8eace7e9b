' Holds one settings record for a named process, loaded from and written back to the database
' through stored procedures named in the project resources. Callers get an instance only through
' one of the Create overloads, each querying by process name plus a different mix of auxiliary
' columns. When a row is found, MoveInData copies it in and the record ends Unchanged with Exist
' True; when none is found, the result is a fresh record carrying the search keys, marked Added.
' Every property setter marks the entity Modified only when the value really changes, and Save
' sends all columns with the current state name, then resets the state to Unchanged.
Imports System.Data
Imports System.Data.SqlClient
Imports GMIIdac

''' <summary>
''' DataStateChanged is called on instances here but not declared in this class, so it comes from
''' the GMBObase base; it records whether the row is new, changed or unchanged.
''' </summary>
Public Class Options
    Inherits GMBObase
    'implements DAE: UnqID/AuxDate1/AuxDate2/AuxL1/AuxL2/Auxs1/Auxs2/ProcessName/
    '--------------------------------------------------------------------------------------------------------
    Private Const CN_UnqID As String = "UnqID"
    ''' <summary>
    ''' Each column name is also used as the stored procedure parameter name, so a rename must match
    ''' both the result set columns read in MoveInData and the parameters sent by Create and Save.
    ''' </summary>
    Private Const CN_AuxDate1 As String = "AuxDate1"
    Private Const CN_AuxDate2 As String = "AuxDate2"
    Private Const CN_AuxL1 As String = "AuxL1"
    Private Const CN_AuxL2 As String = "AuxL2"
    Private Const CN_AuxS1 As String = "Auxs1"
    Private Const CN_AuxS2 As String = "Auxs2"
    Private Const CN_ProcessName As String = "ProcessName"

    ''' <summary>
    ''' _UnqID stays 0 for a record not yet stored; Save replaces it with the key returned by the
    ''' procedure when the state is Added.
    ''' </summary>
    Private _UnqID As Integer = 0
    ''' <summary>
    ''' Date fields start at DefaultDate, but a loaded record never keeps that: MoveInData
    ''' substitutes the current time for a null or unparsable date.
    ''' </summary>
    Private _AuxDate1 As Date = DefaultDate
    Private _AuxDate2 As Date = DefaultDate
    Private _AuxL1 As Integer = 0
    Private _AuxL2 As Integer = 0
    Private _AuxS1 As String = String.Empty
    Private _AuxS2 As String = String.Empty
    Private _ProcessName As String = String.Empty
    Private _Exist As Boolean = False

    ''' <summary>
    ''' _bAuxS1 and _bAuxS2 are flags derived from AuxS1 and AuxS2 when those strings change; they
    ''' are not columns and Save never sends them.
    ''' </summary>
    Private _bAuxS1 As Boolean = False
    Private _bAuxS2 As Boolean = False

    ''' <summary>
    ''' Private so instances come only from the Create factories, which always leave the entity with
    ''' a defined state and Exist value.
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
                ' Marks the entity Modified only when the value differs, so assigning the current
                ' value keeps a freshly loaded record Unchanged. Because the factories and
                ' MoveInData also go through these setters, they must reset the state afterwards.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _UnqID = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxDate1() As Date
        Get
            Return _AuxDate1
        End Get
        Set(ByVal value As Date)
            'needs to be tested for modification
            If _AuxDate1 <> value Then
                ' Date comparison includes the time part, so a value differing only by a second
                ' still counts as a change and marks the record Modified.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxDate1 = value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxDate2() As Date
        Get
            Return _AuxDate2
        End Get
        Set(ByVal value As Date)
            'needs to be tested for modification
            If _AuxDate2 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxDate2 = value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxL1() As Integer
        Get
            Return _AuxL1
        End Get
        Set(ByVal Value As Integer)
            'needs to be tested for modification
            If _AuxL1 <> Value Then
                ' AuxL1 is a lookup key for two Create overloads; changing it after a load marks
                ' the record Modified, and Save writes it back with the same UnqID.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxL1 = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxL2() As Integer
        Get
            Return _AuxL2
        End Get
        Set(ByVal Value As Integer)
            'needs to be tested for modification
            If _AuxL2 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxL2 = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxS1() As String
        Get
            Return _AuxS1
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _AuxS1 <> Value Then
                ' Nothing is turned into an empty string only after the comparison. VB string
                ' comparison treats Nothing as equal to an empty string, so setting Nothing on an
                ' empty AuxS1 does nothing, and the field never stores Nothing.
                If Value Is Nothing Then Value = ""
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxS1 = Value

                ' Within this setter the flag is recomputed only when the text changes. For
                ' example, changing AuxS1 from "N" to "Y" sets bAuxS1 True, and a later change to
                ' "No" sets it False; any value other than the three listed gives False.
                Select Case Value
                    Case "Yes", "Y", "On"
                        _bAuxS1 = True
                    Case Else
                        _bAuxS1 = False
                End Select
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property AuxS2() As String
        Get
            Return _AuxS2
        End Get
        Set(ByVal Value As String)
            'needs to be tested for modification
            If _AuxS2 <> Value Then
                If Value Is Nothing Then Value = ""
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _AuxS2 = Value

                ' Same rule for bAuxS2; a value assigned directly to bAuxS2 is overwritten the
                ' next time AuxS2 changes, but not if AuxS2 is set to its current text.
                Select Case Value
                    Case "Yes", "Y", "On"
                        _bAuxS2 = True
                    Case Else
                        _bAuxS2 = False
                End Select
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
                ' ProcessName is the key every Create overload queries by; a not-found record gets
                ' it from the factory, a loaded one from the row.
                DataStateChanged(EntityStateEnum.Modified)
                'set value to new member of dates
                _ProcessName = Value
            End If
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------------
    Public Property Exist() As Boolean
        Get
            ' True after a row was loaded or a Save succeeded, False for a record built only from
            ' search keys; only code in this class can set it.
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting bAuxS1 directly neither touches the entity state nor reaches the database; it only
    ''' mirrors AuxS1 until overwritten.
    ''' </summary>
    Public Property bAuxS1() As Boolean
        Get
            Return _bAuxS1
        End Get
        Set(ByVal Value As Boolean)
            _bAuxS1 = Value
        End Set
    End Property

    Public Property bAuxS2() As Boolean
        Get
            Return _bAuxS2
        End Get
        Set(ByVal Value As Boolean)
            _bAuxS2 = Value
        End Set
    End Property

    '----------SUBS/Functions--------------------------------------------------------------------------------------
    Public Shared Function Create(ByVal ProcessName As String) As Options
        'Factory Create
        Dim dt As DataTable = Nothing 'init of table
        ' A lookup failure goes to ErrorHandler.ProcessException instead of propagating; if that
        ' call returns, dt is still Nothing and the method falls through to building a new Added
        ' record.
        Try
            dt = DAC.ExecuteDataTable(My.Resources.SP_OptionsRetrieveByProcess, _
                                      DAC.Parameter(CN_ProcessName, ProcessName))
        Catch ex As Exception
            ' The exception is wrapped in an unhandled-exception argument with its exit flag set
            ' to True; what happens next depends on ErrorHandler. The message names the stored
            ' procedure resource that failed.
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "Options_Create error:  " + My.Resources.SP_OptionsRetrieveByProcess.ToString)
        End Try

        'create a business entity
        Create = New Options

        ' Only the first row is used, even if the procedure returns several matches.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            'DataTable extension: use the following method to move data into dae
            Create.MoveInData(dt, Create)
        Else
            ' Copying the search key through the property marks the record Modified; the
            ' DataStateChanged call that follows replaces that with Added, so this order must be
            ' kept.
            Create.ProcessName = ProcessName
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Function Create(ByVal ProcessName As String, ByVal AuxS2 As String) As Options
        'Factory Create
        Dim dt As DataTable = Nothing 'init of table
        Try
            ' Looks up by process name and AuxS2 together; a miss produces a new record carrying
            ' both values.
            dt = DAC.ExecuteDataTable(My.Resources.SP_OptionsRetrieveByProcessAuxS2, _
                                  DAC.Parameter(CN_ProcessName, ProcessName), _
                                  DAC.Parameter(CN_AuxS2, AuxS2))
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "Options_Create error:  " + My.Resources.SP_OptionsRetrieveByProcessAuxS2.ToString)
        End Try

        'create a business entity
        Create = New Options

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            'DataTable extension: use the following method to move data into dae
            Create.MoveInData(dt, Create)
        Else
            ' ToString is called on both arguments here, so neither may be Nothing when no row
            ' matches.
            Create.ProcessName = ProcessName.ToString
            ' Going through the AuxS2 setter also derives bAuxS2 for the new record, so a miss
            ' with "On" reports bAuxS2 True before any Save.
            Create.AuxS2 = AuxS2.ToString
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Function Create(ByVal ProcessName As String, _
                              ByVal AuxL1 As Integer _
                              ) As Options
        'Factory Create
        Dim dt As DataTable = Nothing 'init of table
        Try
            ' Same pattern, keyed on the process name and the integer AuxL1.
            dt = DAC.ExecuteDataTable(My.Resources.SP_OptionsRetrieveByProcessAuxL1, _
                                  DAC.Parameter(CN_ProcessName, ProcessName), _
                                  DAC.Parameter(CN_AuxL1, AuxL1))
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "Options_Create error:  " + My.Resources.SP_OptionsRetrieveByProcessAuxL1.ToString)
        End Try

        'create a business entity
        Create = New Options

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            'DataTable extension: use the following method to move data into dae
            Create.MoveInData(dt, Create)
        Else
            Create.ProcessName = ProcessName.ToString
            Create.AuxL1 = AuxL1
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Function Create(ByVal ProcessName As String, _
                              ByVal Dummy As Integer, _
                              ByVal AuxS1 As String _
                              ) As Options

        ' The Integer parameter is never read. It exists only so this overload's signature differs
        ' from the (String, String) one that searches by AuxS2, letting callers search by AuxS1
        ' instead, as in Create(name, 0, "Y").
        Dim dt As DataTable = Nothing 'init of table
        Try
            dt = DAC.ExecuteDataTable(My.Resources.SP_OptionsRetrieveByProcessAuxS1, _
                                  DAC.Parameter(CN_ProcessName, ProcessName), _
                                  DAC.Parameter(CN_AuxS1, AuxS1))
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "Options_Create error:  " + My.Resources.SP_OptionsRetrieveByProcessAuxS1.ToString)
        End Try

        'create a business entity
        Create = New Options

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            'DataTable extension: use the following method to move data into dae
            Create.MoveInData(dt, Create)
        Else
            Create.ProcessName = ProcessName.ToString
            ' Setting AuxS1 here also sets bAuxS1, so a new record created with "Y" reports bAuxS1
            ' True.
            Create.AuxS1 = AuxS1
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Function Create(ByVal ProcessName As String, _
                               ByVal AuxS1 As String, _
                               ByVal AuxL1 As Integer, _
                               ByVal AuxL2 As Integer _
                               ) As Options
        'Factory Create
        Dim dt As DataTable = Nothing 'init of table
        Try
            ' Sends process name, AuxS1, AuxL1 and AuxL2 together; all four are copied into the
            ' new record when nothing matches.
            dt = DAC.ExecuteDataTable(My.Resources.SP_OptionsRetrieveByProcessAuxS2L1L2, _
                                  DAC.Parameter(CN_ProcessName, ProcessName), _
                                  DAC.Parameter(CN_AuxS1, AuxS1), _
                                  DAC.Parameter(CN_AuxL1, AuxL1), _
                                  DAC.Parameter(CN_AuxL2, AuxL2))
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "Options_Create error:  " + My.Resources.SP_OptionsRetrieveByProcessAuxS2L1L2.ToString)
        End Try

        'create a business entity
        Create = New Options

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            'DataTable extension: use the following method to move data into dae
            Create.MoveInData(dt, Create)
        Else
            Create.ProcessName = ProcessName.ToString
            Create.AuxS1 = AuxS1
            Create.AuxL1 = AuxL1
            Create.AuxL2 = AuxL2
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Protected Friend Sub MoveInData(ByRef dt As DataTable, ByRef rec As Options)
        ' Copies the first row of dt into rec, which the factories pass as the same new instance.
        ' Each setter marks rec Modified, so the Unchanged call after all the copies is what
        ' leaves a loaded record clean; moving it earlier would make every load look edited.
        Dim dr As DataRow
        dr = dt.Rows(0)
        ' UnqID is converted with no null check, so the result set must always supply it.
        rec.UnqID = CInt(dr(CN_UnqID))
        ' A missing or unparsable date becomes the current time rather than DefaultDate, so a null
        ' AuxDate1 reads back as Now and Save would later write that time.
        If dr(CN_AuxDate1) Is DBNull.Value OrElse Not IsDate(dr(CN_AuxDate1)) Then
            rec.AuxDate1 = Now()
        Else
            rec.AuxDate1 = CDate(dr(CN_AuxDate1))
        End If
        If dr(CN_AuxDate2) Is DBNull.Value OrElse Not IsDate(dr(CN_AuxDate2)) Then
            rec.AuxDate2 = Now()
        Else
            rec.AuxDate2 = CDate(dr(CN_AuxDate2))
        End If
        ' Integers fall back to 0 for null or non-numeric values; a text value "12" passes
        ' IsNumeric and becomes 12 through CInt.
        If dr(CN_AuxL1) Is DBNull.Value OrElse Not IsNumeric(dr(CN_AuxL1)) Then
            rec.AuxL1 = 0
        Else
            rec.AuxL1 = CInt(dr(CN_AuxL1))
        End If
        If dr(CN_AuxL2) Is DBNull.Value OrElse Not IsNumeric(dr(CN_AuxL2)) Then
            rec.AuxL2 = 0
        Else
            rec.AuxL2 = CInt(dr(CN_AuxL2))
        End If
        ' A null string column becomes empty. Because these go through the AuxS1 and AuxS2
        ' setters, bAuxS1 and bAuxS2 are derived from the loaded text.
        If dr(CN_AuxS1) Is DBNull.Value Then
            rec.AuxS1 = ""
        Else
            rec.AuxS1 = dr(CN_AuxS1).ToString
        End If
        If dr(CN_AuxS2) Is DBNull.Value Then
            rec.AuxS2 = ""
        Else
            rec.AuxS2 = dr(CN_AuxS2).ToString
        End If
        ' No DBNull check is needed for ProcessName, because DBNull.ToString returns an empty
        ' string.
        rec.ProcessName = dr(CN_ProcessName).ToString
        rec.DataStateChanged(EntityStateEnum.Unchanged)
        dr = Nothing
        ' Exist is set after the state reset; its private setter does not touch the state.
        rec.Exist = True
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    'Save Sub
    Public Function Save() As Boolean

        ' Calls the save procedure whatever the state, passing every column plus the state name
        ' under CN_RowState, so the procedure receives whether the row is Added, Modified or
        ' Unchanged.
        Dim result As DataTable
        Save = False
        Try
            result = DAC.ExecuteDataTable(My.Resources.SP_OptionsSave, _
                                DAC.Parameter(CN_UnqID, UnqID()), _
                                DAC.Parameter(CN_AuxDate1, AuxDate1()), _
                                DAC.Parameter(CN_AuxDate2, AuxDate2()), _
                                DAC.Parameter(CN_AuxL1, AuxL1()), _
                                DAC.Parameter(CN_AuxL2, AuxL2()), _
                                DAC.Parameter(CN_AuxS1, AuxS1()), _
                                DAC.Parameter(CN_AuxS2, AuxS2()), _
                                DAC.Parameter(CN_ProcessName, ProcessName()), _
                                DAC.Parameter(CN_RowState, EntityState.ToString()))
            ' For an Added record, the first result row must carry the new UnqID. Setting it marks
            ' the record Modified, which is why the Unchanged reset comes after it and not before.
            If EntityState = EntityStateEnum.Added Then UnqID = CInt(result.Rows(0)(CN_UnqID))
            DataStateChanged(EntityStateEnum.Unchanged)
            ' After a successful call the record counts as stored, so a later Save passes
            ' Unchanged or Modified with the current UnqID.
            Exist = True
            Save = True
        Catch ex As SqlException
            ' Database errors and other errors are both reported through ErrorHandler and give a
            ' False return. The state and Exist are left as before, so the caller can retry.
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "Options_Save error:  " + My.Resources.SP_OptionsSave.ToString)
            Save = False
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "Options_Save error:  " + My.Resources.SP_OptionsSave.ToString)
            Save = False
        End Try
    End Function
End Class
