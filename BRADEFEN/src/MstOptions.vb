Imports System.Data.SqlClient
Imports GMIIdac.DAC

''' <summary>
''' Holds one option record found by a process name, with four spare dates, numbers and texts.
''' Changes go through GMBObase state tracking, and Save passes the state name as RowState.
''' </summary>
Public Class MstOptions
    Inherits GMBObase

#Region " Field "
#End Region
#Region " Constructors "
    ''' <summary>
    ''' Private, so records come only from the Create overloads.
    ''' </summary>
    Private Sub New()
        _UnqID = 0
        _AuxD1 = DefaultDate
        _AuxD2 = DefaultDate
        _AuxD3 = DefaultDate
        _AuxD4 = DefaultDate
        _AuxL1 = 0
        _AuxL2 = 0
        _AuxL3 = 0
        _AuxL4 = 0
        _AuxS1 = String.Empty
        _AuxS2 = String.Empty
        _AuxS3 = String.Empty
        _AuxS4 = String.Empty
        _ProcessName = String.Empty
        _Exist = False

        _bAuxS1 = False
        _bAuxS2 = False
        _bAuxS3 = False
        _bAuxS4 = False

    End Sub
#Region " Public Properties "

#End Region
#End Region
#Region " Public Methods "
    ''' <summary>
    ''' Looks up the record for ProcessName. With no row, returns a new record in Added state with
    ''' Exist False, so the first Save sends RowState Added and reads the new UnqID back.
    ''' </summary>
    Public Shared Function Create(ByVal ProcessName As String) As MstOptions

        Dim dt As DataTable = Nothing
        Try
            dt = ExecuteDataTable(Dbtype.SQL, My.Resources.SP_MstOptionsRetrieveByProcess, _
            Parameter(CN_ProcessName, ProcessName))
        Catch ex As Exception
            Call GMIIdac.ErrorHandler.ProcessException(My.Application, _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "MstOptions_Create error: " & My.Resources.SP_MstOptionsRetrieveByProcess)
        End Try
        Dim rec As MstOptions = New MstOptions
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Call rec.MoveInData(dt, rec)
        Else
            rec.ProcessName = ProcessName
            rec.Exist = False
            ' Added replaces the Modified state that the setters above raised; setting it first
            ' would also work, since Modified is ignored once Added.
            rec.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        Return rec
    End Function
    ''' <summary>
    ''' Looks up by ProcessName plus AuxS1, AuxL1 and AuxL2. A miss returns an Added record already
    ''' carrying those four values, so saving it stores the same combination that was searched.
    ''' </summary>
    Public Shared Function Create(ByVal ProcessName As String, ByVal AuxS1 As String, ByVal AuxL1 As Integer, ByVal AuxL2 As Integer) As MstOptions

        Dim dt As DataTable = Nothing
        Try
            dt = ExecuteDataTable(Dbtype.SQL, My.Resources.SP_MstOptionsRetrieveByProcessS1L1L2, _
            Parameter(CN_ProcessName, ProcessName), Parameter(CN_AuxS1, AuxS1), _
            Parameter(CN_AuxL1, AuxL1), Parameter(CN_AuxL2, AuxL2))
        Catch ex As Exception
            Call GMIIdac.ErrorHandler.ProcessException(My.Application, _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "MstOptions_Create error: " & My.Resources.SP_MstOptionsRetrieveByProcessS1L1L2)
        End Try
        Dim rec As MstOptions = New MstOptions
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Call rec.MoveInData(dt, rec)
        Else
            rec.ProcessName = ProcessName.ToString
            rec.AuxS1 = AuxS1
            rec.AuxL1 = AuxL1
            rec.AuxL2 = AuxL2
            rec.Exist = False
            rec.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        Return rec
    End Function
    ''' <summary>
    ''' Same pattern, keyed on ProcessName and AuxL1.
    ''' </summary>
    Public Shared Function Create(ByVal ProcessName As String, ByVal AuxL1 As Integer) As MstOptions

        Dim dt As DataTable = Nothing
        Try
            dt = ExecuteDataTable(Dbtype.SQL, My.Resources.SP_MstOptionsRetrieveByProcessAuxL1, _
            Parameter(CN_ProcessName, ProcessName), Parameter(CN_AuxL1, AuxL1))
        Catch ex As Exception
            Call GMIIdac.ErrorHandler.ProcessException(My.Application, _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "MstOptions_Create error: " & My.Resources.SP_MstOptionsRetrieveByProcessAuxL1)
        End Try
        Dim rec As MstOptions = New MstOptions
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Call rec.MoveInData(dt, rec)
        Else
            rec.ProcessName = ProcessName.ToString
            rec.AuxL1 = AuxL1
            rec.Exist = False
            rec.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        Return rec
    End Function
    ''' <summary>
    ''' Same pattern, keyed on ProcessName, AuxL1 and AuxL2.
    ''' </summary>
    Public Shared Function Create(ByVal ProcessName As String, ByVal AuxL1 As Integer, ByVal AuxL2 As Integer) As MstOptions

        Dim dt As DataTable = Nothing
        Try

            dt = ExecuteDataTable(Dbtype.SQL, My.Resources.SP_MstOptionsRetrieveByProcessL1L2, _
            Parameter(CN_ProcessName, ProcessName), Parameter(CN_AuxL1, AuxL1), Parameter(CN_AuxL2, AuxL2))
        Catch ex As Exception
            Call GMIIdac.ErrorHandler.ProcessException(My.Application, _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "MstOptions_Create error: " & My.Resources.SP_MstOptionsRetrieveByProcessL1L2)
        End Try
        Dim rec As MstOptions = New MstOptions
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Call rec.MoveInData(dt, rec)
        Else
            rec.ProcessName = ProcessName.ToString
            rec.AuxL1 = AuxL1
            rec.AuxL2 = AuxL2
            rec.Exist = False
            rec.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        Return rec
    End Function
    ''' <summary>
    ''' Runs the procedure whatever the state, even with RowState "Unchanged". Returns True only
    ''' when the call completes; on any exception the state and Exist stay as they were.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Save = False
        Try
            dt = ExecuteDataTable(Dbtype.SQL, My.Resources.SP_MstOptionsSave, _
            Parameter(CN_UnqID, UnqID), _
            Parameter(CN_AuxD1, AuxD1), _
            Parameter(CN_AuxD2, AuxD2), _
            Parameter(CN_AuxD3, AuxD3), _
            Parameter(CN_AuxD4, AuxD4), _
            Parameter(CN_AuxL1, AuxL1), _
            Parameter(CN_AuxL2, AuxL2), _
            Parameter(CN_AuxL3, AuxL3), _
            Parameter(CN_AuxL4, AuxL4), _
            Parameter(CN_AuxS1, AuxS1), _
            Parameter(CN_AuxS2, AuxS2), _
            Parameter(CN_AuxS3, AuxS3), _
            Parameter(CN_AuxS4, AuxS4), _
            Parameter(CN_ProcessName, ProcessName), _
            Parameter(CN_RowState, EntityState.ToString))

            ' Only an insert reads the new key back, from the first row of the result. The
            ' setter's Modified request is ignored here because the state is still Added.
            If EntityState = EntityStateEnum.Added Then _
                UnqID = dt.Rows(0)(CN_UnqID)
            ' Reset after UnqID is set, so a saved record reads as clean and Exist turns True.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Save = True

        Catch ex As Data.SqlClient.SqlException
            Call GMIIdac.ErrorHandler.ProcessException(My.Application, _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "MstOptions_Save error: " & My.Resources.SP_MstOptionsSave)
            Save = False
        Catch ex As Exception
            Call GMIIdac.ErrorHandler.ProcessException(My.Application, _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "MstOptions_Create error: " & My.Resources.SP_MstOptionsSave)
            Save = False
        End Try
    End Function
    ''' <summary>
    ''' Deleted overrides any earlier state, so Save sends RowState "Deleted". Returns the result of
    ''' Save.
    ''' </summary>
    Public Function Delete() As Boolean
        Dim rc As Boolean = False
        Try
            Call MyBase.DataStateChanged(EntityStateEnum.Deleted)
            rc = Me.Save()
        Catch ex As Exception
            rc = False
        End Try
        Return rc
    End Function
#End Region
#Region " Protected Internal Members "
    ' stored process field names
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AuxD1 As String = "AuxD1"
    Private Const CN_AuxD2 As String = "AuxD2"
    Private Const CN_AuxD3 As String = "AuxD3"
    Private Const CN_AuxD4 As String = "AuxD4"
    Private Const CN_AuxL1 As String = "AuxL1"
    Private Const CN_AuxL2 As String = "AuxL2"
    Private Const CN_AuxL3 As String = "AuxL3"
    Private Const CN_AuxL4 As String = "AuxL4"
    Private Const CN_AuxS1 As String = "AuxS1"
    Private Const CN_AuxS2 As String = "AuxS2"
    Private Const CN_AuxS3 As String = "AuxS3"
    Private Const CN_AuxS4 As String = "AuxS4"
    Private Const CN_ProcessName As String = "ProcessName"

#End Region
#Region " Fields "

    Private _UnqID As Integer
    Private _AuxD1 As Date
    Private _AuxD2 As Date
    Private _AuxD3 As Date
    Private _AuxD4 As Date
    Private _AuxL1 As Integer
    Private _AuxL2 As Integer
    Private _AuxL3 As Integer
    Private _AuxL4 As Integer
    Private _AuxS1 As String
    Private _AuxS2 As String
    Private _AuxS3 As String
    Private _AuxS4 As String
    Private _ProcessName As String
    Private _Exist As Boolean
    Private _bAuxS1 As Boolean
    Private _bAuxS2 As Boolean
    Private _bAuxS3 As Boolean
    Private _bAuxS4 As Boolean

#End Region
    ''' <summary>
    ''' Each setter below marks the record Modified only when the value really changes, so assigning
    ''' the same value keeps IsDirty False.
    ''' </summary>
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            If _UnqID <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property
    Public Property AuxD1() As Date
        Get
            Return _AuxD1
        End Get
        Set(ByVal Value As Date)
            If _AuxD1 <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxD1 = Value
            End If
        End Set
    End Property
    Public Property AuxD2() As Date
        Get
            Return _AuxD2
        End Get
        Set(ByVal Value As Date)
            If _AuxD2 <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxD2 = Value
            End If
        End Set
    End Property
    Public Property AuxD3() As Date
        Get
            Return _AuxD3
        End Get
        Set(ByVal Value As Date)
            If _AuxD3 <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxD3 = Value
            End If
        End Set
    End Property
    Public Property AuxD4() As Date
        Get
            Return _AuxD4
        End Get
        Set(ByVal Value As Date)
            If _AuxD4 <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxD4 = Value
            End If
        End Set
    End Property
    Public Property AuxL1() As Integer
        Get
            Return _AuxL1
        End Get
        Set(ByVal Value As Integer)
            If _AuxL1 <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxL1 = Value
            End If
        End Set
    End Property
    Public Property AuxL2() As Integer
        Get
            Return _AuxL2
        End Get
        Set(ByVal Value As Integer)
            If _AuxL2 <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxL2 = Value
            End If
        End Set
    End Property
    Public Property AuxL3() As Integer
        Get
            Return _AuxL3
        End Get
        Set(ByVal Value As Integer)
            If _AuxL3 <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxL3 = Value
            End If
        End Set
    End Property
    Public Property AuxL4() As Integer
        Get
            Return _AuxL4
        End Get
        Set(ByVal Value As Integer)
            If _AuxL4 <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxL4 = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nothing compares equal to "", so assigning Nothing over "" changes nothing, while assigning
    ''' it over other text stores "". bAuxS1 is recomputed on each change and is True only for
    ''' "Yes", "Y" or "On".
    ''' </summary>
    Public Property AuxS1() As String
        Get
            Return _AuxS1
        End Get
        Set(ByVal Value As String)
            If _AuxS1 <> Value Then
                If Value Is Nothing Then Value = ""
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxS1 = Value
                Select Case Value
                    Case "Yes", "Y", "On"
                        _bAuxS1 = True
                    Case Else
                        _bAuxS1 = False
                End Select
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rules as AuxS1, feeding bAuxS2.
    ''' </summary>
    Public Property AuxS2() As String
        Get
            Return _AuxS2
        End Get
        Set(ByVal Value As String)
            If _AuxS2 <> Value Then
                If Value Is Nothing Then Value = ""
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxS2 = Value
                Select Case Value
                    Case "Yes", "Y", "On"
                        _bAuxS2 = True
                    Case Else
                        _bAuxS2 = False
                End Select
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rules as AuxS1, feeding bAuxS3.
    ''' </summary>
    Public Property AuxS3() As String
        Get
            Return _AuxS3
        End Get
        Set(ByVal Value As String)
            If _AuxS3 <> Value Then
                If Value Is Nothing Then Value = ""
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxS3 = Value
                Select Case Value
                    Case "Yes", "Y", "On"
                        _bAuxS3 = True
                    Case Else
                        _bAuxS3 = False
                End Select
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rules as AuxS1, feeding bAuxS4.
    ''' </summary>
    Public Property AuxS4() As String
        Get
            Return _AuxS4
        End Get
        Set(ByVal Value As String)
            If _AuxS4 <> Value Then
                If Value Is Nothing Then Value = ""
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _AuxS4 = Value
                Select Case Value
                    Case "Yes", "Y", "On"
                        _bAuxS4 = True
                    Case Else
                        _bAuxS4 = False
                End Select
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the Aux text fields, Nothing is stored as given.
    ''' </summary>
    Public Property ProcessName() As String
        Get
            Return _ProcessName
        End Get
        Set(ByVal Value As String)
            If _ProcessName <> Value Then
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _ProcessName = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting a flag directly does not change AuxS1 or mark the record dirty, and Save does not
    ''' send the flags, so a value set here is lost on reload.
    ''' </summary>
    Property bAuxS1() As Boolean
        Get
            Return _bAuxS1
        End Get
        Set(ByVal Value As Boolean)
            _bAuxS1 = Value
        End Set
    End Property
    Property bAuxS2() As Boolean
        Get
            Return _bAuxS2
        End Get
        Set(ByVal Value As Boolean)
            _bAuxS2 = Value
        End Set
    End Property
    Property bAuxS3() As Boolean
        Get
            Return _bAuxS3
        End Get
        Set(ByVal Value As Boolean)
            _bAuxS3 = Value
        End Set
    End Property
    Property bAuxS4() As Boolean
        Get
            Return _bAuxS4
        End Get
        Set(ByVal Value As Boolean)
            _bAuxS4 = Value
        End Set
    End Property
    ''' <summary>
    ''' True once the record was loaded from the store or saved to it; only this class can set it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
    ''' <summary>
    ''' Copies the first row into rec through the property setters, so change checks and bAuxS flags
    ''' apply as on any assignment. rec is normally Me.
    ''' </summary>
    Protected Friend Sub MoveInData(ByRef dt As DataTable, ByRef rec As MstOptions)
        With dt.Rows(0)
            rec.UnqID = .Item(CN_UnqID)
            ' A null or non-date value loads as the current time, unlike a new record, which
            ' starts at DefaultDate; a later Save writes that time back.
            If .Item(CN_AuxD1) Is DBNull.Value OrElse Not IsDate(.Item(CN_AuxD1)) Then
                rec.AuxD1 = Now
            Else
                rec.AuxD1 = .Item(CN_AuxD1)
            End If
            If .Item(CN_AuxD2) Is DBNull.Value OrElse Not IsDate(.Item(CN_AuxD2)) Then
                rec.AuxD2 = Now
            Else
                rec.AuxD2 = .Item(CN_AuxD2)
            End If
            If .Item(CN_AuxD3) Is DBNull.Value OrElse Not IsDate(.Item(CN_AuxD3)) Then
                rec.AuxD3 = Now
            Else
                rec.AuxD3 = .Item(CN_AuxD3)
            End If
            If .Item(CN_AuxD4) Is DBNull.Value OrElse Not IsDate(.Item(CN_AuxD4)) Then
                rec.AuxD4 = Now
            Else
                rec.AuxD4 = .Item(CN_AuxD4)
            End If
            ' A null or non-numeric value loads as 0.
            If .Item(CN_AuxL1) Is DBNull.Value OrElse Not IsNumeric(.Item(CN_AuxL1)) Then
                rec.AuxL1 = 0
            Else
                rec.AuxL1 = .Item(CN_AuxL1)
            End If
            If .Item(CN_AuxL2) Is DBNull.Value OrElse Not IsNumeric(.Item(CN_AuxL2)) Then
                rec.AuxL2 = 0
            Else
                rec.AuxL2 = .Item(CN_AuxL2)
            End If
            If .Item(CN_AuxL3) Is DBNull.Value OrElse Not IsNumeric(.Item(CN_AuxL3)) Then
                rec.AuxL3 = 0
            Else
                rec.AuxL3 = .Item(CN_AuxL3)
            End If
            If .Item(CN_AuxL4) Is DBNull.Value OrElse Not IsNumeric(.Item(CN_AuxL4)) Then
                rec.AuxL4 = 0
            Else
                rec.AuxL4 = .Item(CN_AuxL4)
            End If
            ' Null text loads as an empty string; going through the setter also sets the matching
            ' bAuxS flag.
            If .Item(CN_AuxS1) Is DBNull.Value Then
                rec.AuxS1 = ""
            Else
                rec.AuxS1 = .Item(CN_AuxS1).ToString
            End If
            If .Item(CN_AuxS2) Is DBNull.Value Then
                rec.AuxS2 = ""
            Else
                rec.AuxS2 = .Item(CN_AuxS2).ToString
            End If
            If .Item(CN_AuxS3) Is DBNull.Value Then
                rec.AuxS3 = ""
            Else
                rec.AuxS3 = .Item(CN_AuxS3).ToString
            End If
            If .Item(CN_AuxS4) Is DBNull.Value Then
                rec.AuxS4 = ""
            Else
                rec.AuxS4 = .Item(CN_AuxS4).ToString
            End If
            ' A null ProcessName loads as an empty string, since DBNull converts to empty text.
            rec.ProcessName = .Item(CN_ProcessName).ToString


            ' Must stay after every copy above, because each property setter raises Modified when
            ' its value differs; resetting earlier would leave a freshly loaded record marked
            ' dirty.
            rec.DataStateChanged(EntityStateEnum.Unchanged)
        End With
        rec.Exist = True
    End Sub
End Class
