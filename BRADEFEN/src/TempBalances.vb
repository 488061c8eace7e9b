' Holds one balances row keyed by UnqId and moves it to and from the database through two stored
' procedures named in the resources. Create runs the retrieve procedure. If a row comes back, it
' copies the first row into a new object and reports it Unchanged with Exist True. If nothing
' comes back, the object carries only the requested id, is reported Added and has Exist False.
' Each setter reports Modified to the base class only when its value really changes. Save sends
' every field plus the current state name, reads back a new UnqId after an insert, then reports
' Unchanged and sets Exist.
Imports System.Data.SqlClient
Imports GMIIdac

Public Class TempBalances
    Inherits GMBObase

#Region " Constants "

    ''' <summary>
    ''' Each name serves twice: it reads a column from the retrieved row in Create and names the
    ''' matching parameter sent by Save, so renaming one constant changes both sides.
    ''' </summary>
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_Dept As String = "Dept"
    Private Const CN_Dexcl As String = "Dexcl"
    Private Const CN_Dinc As String = "Dinc"
    Private Const CN_Dvat As String = "Dvat"
    Private Const CN_GLdate As String = "GLdate"
    Private Const CN_Texcl As String = "Texcl"
    Private Const CN_Tinc As String = "Tinc"
    Private Const CN_Tvat As String = "Tvat"

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' These zero and empty defaults are what a not-found object keeps, because Create's fallback
    ''' branch assigns only the id.
    ''' </summary>
    Private _UnqId As Integer = 0
    Private _Dept As String = String.Empty
    Private _Dexcl As Decimal = 0
    Private _Dinc As Decimal = 0
    Private _Dvat As Decimal = 0
    Private _GLdate As Date = DefaultDate
    Private _Texcl As Decimal = 0
    Private _Tinc As Decimal = 0
    Private _Tvat As Decimal = 0

    ''' <summary>
    ''' The setters never touch this flag. Only Create, after finding a row, or a successful Save
    ''' sets it True.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

#Region " Constructor "

    'Uses the Create function to get a TempBalances object from the DB.
    Private Sub New()
        ' must use the factory CREATE method to instantiate this object
        ' or set the Exist property for a new entry to allow saving.
    End Sub

#End Region

#Region " Properties "

    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            ' The state is reported before the field is written, and only on a real change.
            ' Setting 5 over an id that is already 5 reports nothing.
            If _UnqId <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return _Dept
        End Get
        Set(ByVal Value As String)
            If _Dept <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Dept = Value
            End If
        End Set
    End Property

    Public Property Dexcl() As Decimal
        Get
            Return _Dexcl
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal equality ignores scale. Assigning 1.00 over 1.0 therefore counts as no
            ' change, and the field keeps its old scale.
            If _Dexcl <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Dexcl = Value
            End If
        End Set
    End Property

    Public Property Dinc() As Decimal
        Get
            Return _Dinc
        End Get
        Set(ByVal Value As Decimal)
            If _Dinc <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Dinc = Value
            End If
        End Set
    End Property

    Public Property Dvat() As Decimal
        Get
            Return _Dvat
        End Get
        Set(ByVal Value As Decimal)
            If _Dvat <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Dvat = Value
            End If
        End Set
    End Property

    Public Property GLdate() As Date
        Get
            Return _GLdate
        End Get
        Set(ByVal Value As Date)
            ' DateTime comparison uses ticks only. Two dates that differ just in Kind compare
            ' equal, so no change is reported.
            If _GLdate <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _GLdate = Value
            End If
        End Set
    End Property

    Public Property Texcl() As Decimal
        Get
            Return _Texcl
        End Get
        Set(ByVal Value As Decimal)
            If _Texcl <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Texcl = Value
            End If
        End Set
    End Property

    Public Property Tinc() As Decimal
        Get
            Return _Tinc
        End Get
        Set(ByVal Value As Decimal)
            If _Tinc <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Tinc = Value
            End If
        End Set
    End Property

    Public Property Tvat() As Decimal
        Get
            Return _Tvat
        End Get
        Set(ByVal Value As Decimal)
            If _Tvat <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Tvat = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this flag from designer property grids. The private setter leaves the
    ''' decision about whether a row exists to Create and Save.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

#Region " Functions - Get And Save "

    ''' <summary>
    ''' Factory pattern use to populate class attributes
    ''' </summary>
    ''' <param name="UnqId"></param>
    ''' <returns>A populated TempBalances object</returns>
    ''' <remarks>Uses SP_TempBalancesRetrieveByID to retrieval from the DB</remarks>
    Public Shared Function Create(ByVal UnqId As Integer) As TempBalances
        ' The table starts as Nothing so that a query that throws falls through to the not-found
        ' branch below.
        Dim dt As DataTable = Nothing

        ' Any failure of the query is passed to ErrorHandler instead of leaving Create. If
        ' ProcessException returns, dt is still Nothing and the caller gets an Added object
        ' holding just UnqId.
        Try
            dt = DAC.ExecuteDataTable( _
                My.Resources.SP_TempBalancesRetrieveByID, _
                DAC.Parameter(CN_UnqId, UnqId))
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, _
                "TempBalances_Create error: " & My.Resources.SP_TempBalancesRetrieveByID)
        End Try

        Dim s As New TempBalances

        ' Only the first row is read; any further rows the procedure returns are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' These conversions run outside the Try, so a DBNull in any numeric or date column
                ' makes CInt, CDec or CDate throw out of Create. Dept uses ToString, which turns
                ' DBNull into an empty string.
                s.UnqId = CInt(.Item(CN_UnqId))
                s.Dept = .Item(CN_Dept).ToString()
                s.Dexcl = CDec(.Item(CN_Dexcl))
                s.Dinc = CDec(.Item(CN_Dinc))
                s.Dvat = CDec(.Item(CN_Dvat))
                s.GLdate = CDate(.Item(CN_GLdate))
                s.Texcl = CDec(.Item(CN_Texcl))
                s.Tinc = CDec(.Item(CN_Tinc))
                s.Tvat = CDec(.Item(CN_Tvat))
            End With

            ' The assignments above each went through a setter that reports Modified when the
            ' value differs from the default. A loaded Dexcl of 12.50, for example, reports
            ' Modified. Unchanged must therefore be reported last.
            s.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            s.Exist = True

        Else
            ' For a nonzero id, the setter reports Modified first and the Added call below follows
            ' it. For id 0, the field already holds 0 and nothing is reported here.
            s.UnqId = CInt(UnqId)
            s.Exist = False
            s.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return s
    End Function


    ''' <summary>
    ''' Returns True only when the procedure ran and, for an Added object, a row with the new UnqId
    ''' came back.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim SaveOK As Boolean = False

        ' A SqlException is reported and returns False. The state and Exist are left as they
        ' were, so the object can be saved again.
        Try
            '  params - 10
            dt = DAC.ExecuteDataTable( _
                My.Resources.SP_TempBalancesSave, _
                DAC.Parameter(CN_UnqId, UnqId), _
                DAC.Parameter(CN_Dept, Dept), _
                DAC.Parameter(CN_Dexcl, Dexcl), _
                DAC.Parameter(CN_Dinc, Dinc), _
                DAC.Parameter(CN_Dvat, Dvat), _
                DAC.Parameter(CN_GLdate, GLdate), _
                DAC.Parameter(CN_Texcl, Texcl), _
                DAC.Parameter(CN_Tinc, Tinc), _
                DAC.Parameter(CN_Tvat, Tvat), _
                DAC.Parameter(CN_RowState, EntityState.ToString()))

            ' The state is tested before it is reset below, so this order must be kept. After an
            ' insert, the generated id is read from the first result row. If no row comes back,
            ' Rows(0) throws, the general handler reports it, and Save returns False with state
            ' and Exist unchanged.
            If EntityState = EntityStateEnum.Added Then
                UnqId = CInt(dt.Rows(0).Item(CN_UnqId))
            End If

            ' This comes after the id assignment, which itself reports Modified, so Unchanged is
            ' the last state reported.
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True
            SaveOK = True

        Catch sex As SqlException
            'don't throw anything, report it and let  SaveOK = False
            Dim se As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sex)
            ErrorHandler.ProcessException(My.Application, se, _
                "TempBalances_Save error: " & My.Resources.SP_TempBalancesSave)
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, _
                "TempBalances_Create error: " & My.Resources.SP_TempBalancesSave)
            SaveOK = False
        End Try
        ' SaveOK is set True only after every step in the Try succeeded. Both failure paths leave
        ' it False.
        Return SaveOK
    End Function

#End Region

End Class
