' Holds one budget income row, keyed by budget group, month, year and department, and moves it to
' and from the database through two stored procedures named in the resources. Instances come only
' from Create. Create either loads the matching row, marking it Unchanged with Exist True, or
' returns an object with only its key filled in, marked Added with Exist False. Each property
' setter marks the inherited entity state as Modified when a value actually changes, so the state
' follows every edit. Save sends all fields plus that state as the row state, then resets the
' state to Unchanged and Exist to True when the call succeeds.
Option Explicit On
Imports System.Data.SqlClient
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports System.Xml.Serialization
Imports System.ComponentModel
Public Class BudgetIncome
    Inherits GMBObase

#Region " Class Member Declarations "
    ''' <summary>
    ''' Create reads result columns and Save names its procedure parameters with these same
    ''' constants, so renaming one changes both sides at once.
    ''' </summary>
    Const CN_BudGroup As String = "BudGroup"
    Const CN_BudMonth As String = "BudMonth"
    Const CN_BudYear As String = "BudYear"
    Const CN_Dept As String = "Dept"
    Const CN_AveRate As String = "AveRate"
    Const CN_BudAmt As String = "BudAmt"
    Const CN_BudOrigAmts As String = "BudOrigAmts"
    Const CN_fixed As String = "fixed"
    Const CN_Occupancy As String = "Occupancy"
    Const CN_RoomNights As String = "RoomNights"
    Const CN_TotRooms As String = "TotRooms"
    ''' <summary>
    ''' Fields start as empty strings and zeros, and a not-found Create leaves every non-key field
    ''' at these defaults.
    ''' </summary>
    Private _BudGroup As String = String.Empty
    Private _BudMonth As Integer = 0
    Private _BudYear As Integer = 0
    Private _Dept As String = String.Empty
    Private _AveRate As Decimal = 0
    Private _BudAmt As Decimal = 0
    Private _BudOrigAmts As Decimal = 0
    Private _fixed As String = String.Empty
    Private _Occupancy As Decimal = 0
    Private _RoomNights As Integer = 0
    Private _TotRooms As Integer = 0
    Private _Exist As Boolean = False
#End Region

#Region " Class Property Declarations "

    Public Property BudGroup() As String
        Get
            Return _BudGroup
        End Get
        Set(ByVal value As String)
            ' Each editable property compares before assigning, so writing the value already held
            ' leaves the entity state alone; only a real change marks it Modified.
            If _BudGroup <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _BudGroup = value
            End If
        End Set
    End Property
    Public Property BudMonth() As Integer
        Get
            Return _BudMonth
        End Get
        Set(ByVal value As Integer)
            If _BudMonth <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _BudMonth = value
            End If
        End Set
    End Property
    Public Property BudYear() As Integer
        Get
            Return _BudYear
        End Get
        Set(ByVal value As Integer)
            If _BudYear <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _BudYear = value
            End If
        End Set
    End Property
    Public Property Dept() As String
        Get
            Return _Dept
        End Get
        Set(ByVal value As String)
            If _Dept <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Dept = value
            End If
        End Set
    End Property
    Public Property AveRate() As Decimal
        Get
            Return _AveRate
        End Get
        Set(ByVal value As Decimal)
            If _AveRate <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AveRate = value
            End If
        End Set
    End Property
    Public Property BudAmt() As Decimal
        Get
            Return _BudAmt
        End Get
        Set(ByVal value As Decimal)
            If _BudAmt <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _BudAmt = value
            End If
        End Set
    End Property
    Public Property BudOrigAmts() As Decimal
        Get
            Return _BudOrigAmts
        End Get
        Set(ByVal value As Decimal)
            If _BudOrigAmts <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _BudOrigAmts = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds the flag as text. bfixed is a Boolean view of this same field.
    ''' </summary>
    Public Property fixed() As String
        Get
            Return _fixed
        End Get
        Set(ByVal value As String)
            If _fixed <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _fixed = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reading gives True only when the text is exactly "Y", so both the empty default and "N" read
    ''' as False. Writing goes through the fixed setter as "Y" or "N", so the change is tracked. For
    ''' example, setting False on an empty field stores "N" and marks the entity Modified, because
    ''' the text differs even though the Boolean reading stays False.
    ''' </summary>
    Public Property bfixed() As Boolean
        Get
            Dim bValue As Boolean = False
            If _fixed = "Y" Then
                bValue = True
            End If
            Return bValue
        End Get
        Set(ByVal bValue As Boolean)
            Dim sValue As String = "N"
            If bValue = True Then sValue = "Y"
            fixed = sValue
        End Set
    End Property
    Public Property Occupancy() As Decimal
        Get
            Return _Occupancy
        End Get
        Set(ByVal value As Decimal)
            If _Occupancy <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Occupancy = value
            End If
        End Set
    End Property
    Public Property RoomNights() As Integer
        Get
            Return _RoomNights
        End Get
        Set(ByVal value As Integer)
            If _RoomNights <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomNights = value
            End If
        End Set
    End Property
    Public Property TotRooms() As Integer
        Get
            Return _TotRooms
        End Get
        Set(ByVal value As Integer)
            If _TotRooms <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _TotRooms = value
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
#End Region

#Region " Constructor "
    ''' <summary>
    ''' The constructor is private, so every instance comes from Create, which sets the entity state
    ''' to match whether the row exists.
    ''' </summary>
    Private Sub New()
        ' Used to prevent SonarLint warning
    End Sub

#End Region

#Region " Class Methods "

    ''' <summary>
    ''' Looks up one row by its four-part key. The field conversions below run outside the Try, so a
    ''' null or unconvertible column throws a cast exception to the caller without passing through
    ''' ProcessException.
    ''' </summary>
    Public Shared Function Create(ByVal BudGroup As String, ByVal BudMonth As Integer, ByVal BudYear As Integer, ByVal Dept As String) As BudgetIncome
        Dim dt As DataTable = Nothing
        Try

            dt = ExecuteDataTable(My.Resources.SP_BudgetIncomeRetrieveByID, Parameter(CN_BudGroup, BudGroup),
                                                                             Parameter(CN_BudMonth, BudMonth),
                                                                            Parameter(CN_BudYear, BudYear),
                                                                             Parameter(CN_Dept, Dept))
        Catch ex As Exception
            ' The exception goes to the shared handler and is then rethrown, so a failed lookup
            ' is never treated as if no row were found.
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, args, "BudgetIncome_Create error: " & My.Resources.SP_BudgetIncomeRetrieveByID)
            Throw
        End Try
        Dim o As New BudgetIncome
        ' Only the first row is used if the procedure returns several.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                o.BudGroup = .Item(CN_BudGroup).ToString
                o.BudMonth = CInt(.Item(CN_BudMonth))
                o.BudYear = CInt(.Item(CN_BudYear))
                o.Dept = .Item(CN_Dept).ToString
                o.AveRate = CDec(.Item(CN_AveRate))
                o.BudAmt = CDec(.Item(CN_BudAmt))
                o.BudOrigAmts = CDec(.Item(CN_BudOrigAmts))
                o.fixed = .Item(CN_fixed).ToString
                o.Occupancy = CDec(.Item(CN_Occupancy))
                o.RoomNights = CInt(.Item(CN_RoomNights))
                o.TotRooms = CInt(.Item(CN_TotRooms))
                ' This must follow every assignment above, because each setter has just raised
                ' Modified; resetting here leaves a freshly loaded row Unchanged.
                o.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            o.Exist = True
        Else
            ' When no row is found, only the key is copied in. Added is set after the key setters
            ' so it overrides the Modified they raise, and a later Save then sends Added as the
            ' row state.
            o.BudGroup = BudGroup.ToString
            o.BudMonth = BudMonth
            o.BudYear = BudYear
            o.Dept = Dept.ToString
            o.Exist = False
            o.DataStateChanged(EntityStateEnum.Added)
        End If
        Return o
    End Function

    ''' <summary>
    ''' Writes every field through one procedure and passes the name of the current entity state as
    ''' the row state. Calling this on an Unchanged object still runs the procedure, with Unchanged
    ''' as the row state. It returns True and resets the state only when the call completes. On any
    ''' exception it returns False and the state is left as it was, so a retry sends the same row
    ''' state.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim ret As Boolean = False
        Try

        dt = ExecuteDataTable(My.Resources.SP_BudgetIncomeSave, Parameter(CN_BudGroup, BudGroup),
                                                                        Parameter(CN_BudMonth, BudMonth),
                                                                        Parameter(CN_BudYear, BudYear),
                                                                        Parameter(CN_Dept, Dept),
                                                                        Parameter(CN_AveRate, AveRate),
                                                                        Parameter(CN_BudAmt, BudAmt),
                                                                        Parameter(CN_BudOrigAmts, BudOrigAmts),
                                                                        Parameter(CN_fixed, fixed),
                                                                        Parameter(CN_Occupancy, Occupancy),
                                                                        Parameter(CN_RoomNights, RoomNights),
                                                                        Parameter(CN_TotRooms, TotRooms),
                                             Parameter(CN_RowState, EntityState.ToString))
        DataStateChanged(EntityStateEnum.Unchanged)
        Exist = True
        ret = True
        Catch exDB As SqlException
            ' The Error Handler will have already logged the error
        Catch ex As Exception
            ' Other failures go to the shared handler but, unlike in Create, are not rethrown; the
            ' caller sees only False.
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, args, "BudgetIncome_Create error: " & My.Resources.SP_BudgetIncomeSave)
            ret = False
        End Try
        Return ret
    End Function
#End Region

End Class
