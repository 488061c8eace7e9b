' Holds one row of processed call data keyed by an integer UnqId, and loads and stores it through
' two stored procedures named in the resources. Instances come only from Create. A nonzero id that
' matches a row yields a loaded object marked Unchanged with Exist True; any other id yields an
' object marked Added that holds only that id. Every property setter marks the inherited entity
' state as Modified on a real change. Save sends all fields with the state name as the row state.
' For an Added record it takes the id back from the procedure's result before resetting the state
' to Unchanged.
Option Explicit On
Imports System.Data.SqlClient
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports System.Xml.Serialization
Imports System.ComponentModel
Public Class CallsProcessed
    Inherits GMBObase

    ''' <summary>
    ''' Create reads the result columns and Save names its parameters with these same constants, so
    ''' the two stay in step.
    ''' </summary>
    Const CN_UnqId As String = "UnqId"
    Const CN_Addid As String = "Addid"
    Const CN_AmountBilled As String = "AmountBilled"
    Const CN_AmountVAT As String = "AmountVAT"
    Const CN_CallDate As String = "CallDate"
    Const CN_CalledNumber As String = "CalledNumber"
    Const CN_CallEnd As String = "CallEnd"
    Const CN_CallStart As String = "CallStart"
    Const CN_ChargePerUnit As String = "ChargePerUnit"
    Const CN_CompanyName As String = "CompanyName"
    Const CN_CostPerUnit As String = "CostPerUnit"
    Const CN_DateRecorded As String = "DateRecorded"
    Const CN_DeptName As String = "DeptName"
    Const CN_Exchange As String = "Exchange"
    Const CN_ExtType As String = "ExtType"
    Const CN_GuestNo As String = "GuestNo"
    Const CN_OwnerName As String = "OwnerName"
    Const CN_PinNo As String = "PinNo"
    Const CN_ResNumber As String = "ResNumber"
    Const CN_Status As String = "Status"
    Const CN_TelExt As String = "TelExt"
    Const CN_UnitsCharged As String = "UnitsCharged"
    ''' <summary>
    ''' UnqId starts at 0, the value for which Create skips the lookup. Save replaces UnqId with the
    ''' value the procedure returns whenever the record is Added.
    ''' </summary>
    Private _UnqId As Integer = 0
    Private _Addid As Integer = 0
    Private _AmountBilled As Decimal = 0
    Private _AmountVAT As Decimal = 0
    ''' <summary>
    ''' Call date, start and end are kept as strings, copied from the result with ToString and sent
    ''' back as they are, so no date parsing happens for them here; DateRecorded alone is a
    ''' DateTime.
    ''' </summary>
    Private _CallDate As String = String.Empty
    Private _CalledNumber As String = String.Empty
    Private _CallEnd As String = String.Empty
    Private _CallStart As String = String.Empty
    Private _ChargePerUnit As Decimal = 0
    Private _CompanyName As String = String.Empty
    Private _CostPerUnit As Integer = 0
    Private _DateRecorded As DateTime = DefaultDate
    Private _DeptName As String = String.Empty
    Private _Exchange As String = String.Empty
    Private _ExtType As String = String.Empty
    Private _GuestNo As Integer = 0
    Private _OwnerName As String = String.Empty
    Private _PinNo As String = String.Empty
    Private _ResNumber As String = String.Empty
    Private _Status As String = String.Empty
    Private _TelExt As String = String.Empty
    Private _UnitsCharged As Integer = 0
    Private _Exist As Boolean = False

    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal value As Integer)
            ' Each editable property compares before assigning, so re-setting the same value
            ' leaves the entity state untouched; only a real change marks it Modified.
            If _UnqId <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqId = value
            End If
        End Set
    End Property
    Public Property Addid() As Integer
        Get
            Return _Addid
        End Get
        Set(ByVal value As Integer)
            If _Addid <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Addid = value
            End If
        End Set
    End Property
    Public Property AmountBilled() As Decimal
        Get
            Return _AmountBilled
        End Get
        Set(ByVal value As Decimal)
            If _AmountBilled <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AmountBilled = value
            End If
        End Set
    End Property
    Public Property AmountVAT() As Decimal
        Get
            Return _AmountVAT
        End Get
        Set(ByVal value As Decimal)
            If _AmountVAT <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AmountVAT = value
            End If
        End Set
    End Property
    Public Property CallDate() As String
        Get
            Return _CallDate
        End Get
        Set(ByVal value As String)
            If _CallDate <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CallDate = value
            End If
        End Set
    End Property
    Public Property CalledNumber() As String
        Get
            Return _CalledNumber
        End Get
        Set(ByVal value As String)
            If _CalledNumber <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CalledNumber = value
            End If
        End Set
    End Property
    Public Property CallEnd() As String
        Get
            Return _CallEnd
        End Get
        Set(ByVal value As String)
            If _CallEnd <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CallEnd = value
            End If
        End Set
    End Property
    Public Property CallStart() As String
        Get
            Return _CallStart
        End Get
        Set(ByVal value As String)
            If _CallStart <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CallStart = value
            End If
        End Set
    End Property
    Public Property ChargePerUnit() As Decimal
        Get
            Return _ChargePerUnit
        End Get
        Set(ByVal value As Decimal)
            If _ChargePerUnit <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ChargePerUnit = value
            End If
        End Set
    End Property
    Public Property CompanyName() As String
        Get
            Return _CompanyName
        End Get
        Set(ByVal value As String)
            If _CompanyName <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CompanyName = value
            End If
        End Set
    End Property
    Public Property CostPerUnit() As Integer
        Get
            Return _CostPerUnit
        End Get
        Set(ByVal value As Integer)
            If _CostPerUnit <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CostPerUnit = value
            End If
        End Set
    End Property
    Public Property DateRecorded() As DateTime
        Get
            Return _DateRecorded
        End Get
        Set(ByVal value As DateTime)
            If _DateRecorded <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DateRecorded = value
            End If
        End Set
    End Property
    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal value As String)
            If _DeptName <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptName = value
            End If
        End Set
    End Property
    Public Property Exchange() As String
        Get
            Return _Exchange
        End Get
        Set(ByVal value As String)
            If _Exchange <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Exchange = value
            End If
        End Set
    End Property
    Public Property ExtType() As String
        Get
            Return _ExtType
        End Get
        Set(ByVal value As String)
            If _ExtType <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ExtType = value
            End If
        End Set
    End Property
    Public Property GuestNo() As Integer
        Get
            Return _GuestNo
        End Get
        Set(ByVal value As Integer)
            If _GuestNo <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GuestNo = value
            End If
        End Set
    End Property
    Public Property OwnerName() As String
        Get
            Return _OwnerName
        End Get
        Set(ByVal value As String)
            If _OwnerName <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _OwnerName = value
            End If
        End Set
    End Property
    Public Property PinNo() As String
        Get
            Return _PinNo
        End Get
        Set(ByVal value As String)
            If _PinNo <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PinNo = value
            End If
        End Set
    End Property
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
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            If _Status <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Status = value
            End If
        End Set
    End Property
    Public Property TelExt() As String
        Get
            Return _TelExt
        End Get
        Set(ByVal value As String)
            If _TelExt <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _TelExt = value
            End If
        End Set
    End Property
    Public Property UnitsCharged() As Integer
        Get
            Return _UnitsCharged
        End Get
        Set(ByVal value As Integer)
            If _UnitsCharged <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnitsCharged = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from property grids. It records whether the row was found in the database or has been
    ''' written to it, and only Create and Save set it.
    ''' </summary>
    <Browsable(False)>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

    ''' <summary>
    ''' The constructor is private so every instance goes through Create, which sets the entity
    ''' state to match whether the row exists.
    ''' </summary>
    Private Sub New()
        ' Used to prevent SonarLint warning
    End Sub
    ''' <summary>
    ''' Loads the call with this UnqId, or returns a new unsaved object when the id is 0 or not found.
    ''' A failed lookup is logged and rethrown.
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Integer) As CallsProcessed
        ' dt stays Nothing when UnqId is 0, which sends control straight to the new-object branch
        ' below.
        Dim dt As DataTable = Nothing

        If UnqId <> 0 Then
            Try
                dt = ExecuteDataTable(My.Resources.SP_CallsProcessedRetrieveByID, Parameter(CN_UnqId, UnqId))
            Catch ex As Exception
                Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ' The exception is logged and rethrown, so no blank Added object is returned for
                ' an existing id.
                ProcessException(My.Application, args, "CallsProcessed_Create error: " & My.Resources.SP_CallsProcessedRetrieveByID)
                Throw
            End Try
        End If
        Dim o As New CallsProcessed
        ' A nonzero id that returns no rows also ends up in the Added branch.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' Every assignment here goes through a setter that raises Modified; the Unchanged
                ' call at the end of the block undoes that, so it must stay after the last field.
                o.UnqId = CInt(.Item(CN_UnqId))
                o.Addid = CInt(.Item(CN_Addid))
                o.AmountBilled = CDec(.Item(CN_AmountBilled))
                o.AmountVAT = CDec(.Item(CN_AmountVAT))
                o.CallDate = .Item(CN_CallDate).ToString
                o.CalledNumber = .Item(CN_CalledNumber).ToString
                o.CallEnd = .Item(CN_CallEnd).ToString
                o.CallStart = .Item(CN_CallStart).ToString
                o.ChargePerUnit = CDec(.Item(CN_ChargePerUnit))
                o.CompanyName = .Item(CN_CompanyName).ToString
                ' CInt rounds a fractional column value to the nearest integer, with halves going
                ' to the even number, so 2.5 loads as 2 and 3.5 as 4.
                o.CostPerUnit = CInt(.Item(CN_CostPerUnit))
                ' These conversions run outside the Try, so a null or unconvertible column throws
                ' straight to the caller without passing through ProcessException.
                o.DateRecorded = CDate(.Item(CN_DateRecorded))
                o.DeptName = .Item(CN_DeptName).ToString
                o.Exchange = .Item(CN_Exchange).ToString
                o.ExtType = .Item(CN_ExtType).ToString
                o.GuestNo = CInt(.Item(CN_GuestNo))
                o.OwnerName = .Item(CN_OwnerName).ToString
                o.PinNo = .Item(CN_PinNo).ToString
                o.ResNumber = .Item(CN_ResNumber).ToString
                o.Status = .Item(CN_Status).ToString
                o.TelExt = .Item(CN_TelExt).ToString
                o.UnitsCharged = CInt(.Item(CN_UnitsCharged))
                o.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            o.Exist = True
        Else
            ' Only the requested id is kept. A missing nonzero id therefore gives an Added object
            ' that still carries that id, and Save sends that id, not 0, with the Added row state.
            o.UnqId = UnqId
            o.Exist = False
            o.DataStateChanged(EntityStateEnum.Added)
        End If

        Return o
    End Function
    ''' <summary>
    ''' Saves every field through one procedure and returns True only when the call, and for an
    ''' insert the read-back of the id, completes. On failure it returns False and the entity state
    ''' is left as it was, so a retry sends the same row state.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim ret As Boolean = False
        Try

            ' The row state is the enum member name, such as Added or Modified, and tells the
            ' procedure which action to take. An Unchanged object still makes the call.
            dt = ExecuteDataTable(My.Resources.SP_CallsProcessedSave, Parameter(CN_UnqId, UnqId),
                                                                        Parameter(CN_Addid, Addid),
                                                                        Parameter(CN_AmountBilled, AmountBilled),
                                                                        Parameter(CN_AmountVAT, AmountVAT),
                                                                        Parameter(CN_CallDate, CallDate),
                                                                        Parameter(CN_CalledNumber, CalledNumber),
                                                                        Parameter(CN_CallEnd, CallEnd),
                                                                        Parameter(CN_CallStart, CallStart),
                                                                        Parameter(CN_ChargePerUnit, ChargePerUnit),
                                                                        Parameter(CN_CompanyName, CompanyName),
                                                                        Parameter(CN_CostPerUnit, CostPerUnit),
                                                                        Parameter(CN_DateRecorded, DateRecorded),
                                                                        Parameter(CN_DeptName, DeptName),
                                                                        Parameter(CN_Exchange, Exchange),
                                                                        Parameter(CN_ExtType, ExtType),
                                                                        Parameter(CN_GuestNo, GuestNo),
                                                                        Parameter(CN_OwnerName, OwnerName),
                                                                        Parameter(CN_PinNo, PinNo),
                                                                        Parameter(CN_ResNumber, ResNumber),
                                                                        Parameter(CN_Status, Status),
                                                                        Parameter(CN_TelExt, TelExt),
                                                                        Parameter(CN_UnitsCharged, UnitsCharged),
                                                Parameter(CN_RowState, EntityState.ToString))
            ' For an Added record, UnqId is taken from the first row of the result. This must run
            ' before the state reset, because it tests EntityState. The UnqId setter raises
            ' Modified here, and the next line clears it. If the result has no rows, Rows(0)
            ' throws, the general handler below returns False, and the object stays Added with its
            ' old id.
            If EntityState = EntityStateEnum.Added Then UnqId = CInt(dt.Rows(0).Item(CN_UnqId))

            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch exDB As SqlException
            ' The Error Handler will have already logged the error
        Catch ex As Exception
            ' Failures that are not SqlException go to the shared handler but, unlike in Create,
            ' are not rethrown; the caller sees only False.
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, args, "CallsProcessed_Create error: " & My.Resources.SP_CallsProcessedSave)
            ret = False
        End Try
        Return ret
    End Function

End Class
