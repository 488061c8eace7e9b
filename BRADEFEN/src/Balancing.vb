' Represents one balancing record: an account or room, a business date, a guest number and
' reservation number, a record type, and opening, posting, payment, deposit and closing amounts.
' The shared Create loads a record by id through a stored procedure or, when none is found,
' returns a blank object marked Added. Save writes every field back along with the current entity
' state, then marks the object Unchanged and Exist. Setters report Modified to the base class only
' on a real change, so the expected sequence is Create, change properties, then Save. Unlike
' AgentRateType and Balancing1, a failed lookup here returns Nothing instead of throwing.
Imports GMIIdac

Public Class Balancing
    Inherits GMBObase

#Region " Constants "

    ''' <summary>
    ''' Each name is both a result column read by Create and a parameter name sent by Save, so
    ''' renaming one here changes both.
    ''' </summary>
    Const CN_UnqID As String = "UnqID"
    Const CN_AccountRoom As String = "AccountRoom"
    Const CN_BusDate As String = "BusDate"
    Const CN_CloseBal As String = "CloseBal"
    Const CN_Deposit As String = "Deposit"
    Const CN_GuestNo As String = "GuestNo"
    Const CN_OpenBal As String = "OpenBal"
    Const CN_Payments As String = "Payments"
    Const CN_Postings As String = "Postings"
    Const CN_RecType As String = "RecType"
    Const CN_ResNo As String = "ResNo"

#End Region

#Region " Private Members "

    ''' <summary>
    ''' A blank Added object from Create carries these defaults into Save: amounts of 0, empty
    ''' strings and DefaultDate.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _AccountRoom As String = String.Empty
    Private _BusDate As Date = DefaultDate
    Private _CloseBal As Decimal = 0
    Private _Deposit As Decimal = 0
    Private _GuestNo As Integer = 0
    Private _OpenBal As Decimal = 0
    Private _Payments As Decimal = 0
    Private _Postings As Decimal = 0
    Private _RecType As String = String.Empty
    Private _ResNo As String = String.Empty

    Private _Exist As Boolean = False

    ''' <summary>
    ''' Private, so callers can only get instances from Create, which always sets the state to
    ''' Unchanged or Added.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region " Properties "


    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal value As Integer)
            If _UnqID <> value Then
                Dim f As String = CN_UnqID
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = value
            End If
        End Set
    End Property

    Public Property AccountRoom() As String
        Get
            Return _AccountRoom
        End Get
        Set(ByVal value As String)
            ' Nothing and an empty string compare as equal in VB, so clearing an empty AccountRoom
            ' to Nothing is not treated as a change.
            If _AccountRoom <> value Then
                Dim f As String = CN_AccountRoom
                DataStateChanged(EntityStateEnum.Modified)
                _AccountRoom = value
            End If
        End Set
    End Property

    Public Property BusDate() As Date
        Get
            Return _BusDate
        End Get
        Set(ByVal value As Date)
            ' Dates compare including their time of day, so the same business date with a
            ' different time still marks Modified.
            If _BusDate <> value Then
                Dim f As String = CN_BusDate
                DataStateChanged(EntityStateEnum.Modified)
                _BusDate = value
            End If
        End Set
    End Property

    Public Property CloseBal() As Decimal
        Get
            Return _CloseBal
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality ignores trailing zeros, so setting 12.50 when 12.5 is stored counts
            ' as no change and leaves EntityState alone.
            If _CloseBal <> value Then
                Dim f As String = CN_CloseBal
                DataStateChanged(EntityStateEnum.Modified)
                _CloseBal = value
            End If
        End Set
    End Property

    Public Property Deposit() As Decimal
        Get
            Return _Deposit
        End Get
        Set(ByVal value As Decimal)
            If _Deposit <> value Then
                Dim f As String = CN_Deposit
                DataStateChanged(EntityStateEnum.Modified)
                _Deposit = value
            End If
        End Set
    End Property

    Public Property GuestNo() As Integer
        Get
            Return _GuestNo
        End Get
        Set(ByVal value As Integer)
            If _GuestNo <> value Then
                Dim f As String = CN_GuestNo
                DataStateChanged(EntityStateEnum.Modified)
                _GuestNo = value
            End If
        End Set
    End Property

    Public Property OpenBal() As Decimal
        Get
            Return _OpenBal
        End Get
        Set(ByVal value As Decimal)
            If _OpenBal <> value Then
                Dim f As String = CN_OpenBal
                DataStateChanged(EntityStateEnum.Modified)
                _OpenBal = value
            End If
        End Set
    End Property

    Public Property Payments() As Decimal
        Get
            Return _Payments
        End Get
        Set(ByVal value As Decimal)
            If _Payments <> value Then
                Dim f As String = CN_Payments
                DataStateChanged(EntityStateEnum.Modified)
                _Payments = value
            End If
        End Set
    End Property

    Public Property Postings() As Decimal
        Get
            Return _Postings
        End Get
        Set(ByVal value As Decimal)
            If _Postings <> value Then
                Dim f As String = CN_Postings
                DataStateChanged(EntityStateEnum.Modified)
                _Postings = value
            End If
        End Set
    End Property

    Public Property RecType() As String
        Get
            Return _RecType
        End Get
        Set(ByVal value As String)
            If _RecType <> value Then
                Dim f As String = CN_RecType
                DataStateChanged(EntityStateEnum.Modified)
                _RecType = value
            End If
        End Set
    End Property

    Public Property ResNo() As String
        Get
            Return _ResNo
        End Get
        Set(ByVal value As String)
            If _ResNo <> value Then
                Dim f As String = CN_ResNo
                DataStateChanged(EntityStateEnum.Modified)
                _ResNo = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides Exist from property grids. Only Create and Save set it, through the
    ''' private setter.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region

#Region " CRUD Methods "

    'returns a new Balancing(unqid) object
    Public Shared Function Create(ByVal UnqID As Integer) As Balancing
        Dim dt As DataTable = Nothing

        ' An id of 0 never reaches the database, so Create(0) yields a blank Added object for
        ' inserting a new record.
        If UnqID <> 0 Then
            Try
                dt = DAC.ExecuteDataTable(My.Resources.SP_BalancingRetrieveByID, _
                                          DAC.Parameter(CN_UnqID, UnqID))
            Catch ex As Exception
                ' After a reported failure the method returns Nothing rather than an Added object
                ' with the requested id.
                ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Balancing_Create error: " & My.Resources.SP_BalancingRetrieveByID)
                Return Nothing
            End Try

        End If

        ' Callers must check for Nothing before using the result, since the lookup-failure path
        ' returns Nothing instead of an object.
        Dim created = New Balancing()

        If (Not dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
            ' record exists
            Dim dr As DataRow = dt.Rows(0)
            created.UnqID = CType(dr.Item(CN_UnqID), Integer)
            ' ToString maps a DBNull text column to an empty string. The CType conversions below
            ' throw on DBNull outside any Try, so a null amount, date or id fails Create with an
            ' exception that ErrorHandler never sees.
            created.AccountRoom = dr.Item(CN_AccountRoom).ToString

            created.BusDate = CType(dr.Item(CN_BusDate), Date)
            created.CloseBal = CType(dr.Item(CN_CloseBal), Decimal)
            created.Deposit = CType(dr.Item(CN_Deposit), Decimal)
            created.GuestNo = CType(dr.Item(CN_GuestNo), Integer)
            created.OpenBal = CType(dr.Item(CN_OpenBal), Decimal)
            created.Payments = CType(dr.Item(CN_Payments), Decimal)
            created.Postings = CType(dr.Item(CN_Postings), Decimal)

            created.RecType = dr.Item(CN_RecType).ToString

            created.ResNo = dr.Item(CN_ResNo).ToString

            ' This is placed after all assignments because each setter above marked the object
            ' Modified; it resets the object to Unchanged, as loaded.
            created.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            created.Exist = True

        Else

            ' A nonzero id with no row, such as Create(7), keeps 7 and becomes Added. Added is set
            ' last so it replaces the Modified mark from this setter.
            created.UnqID = UnqID

            created.Exist = False
            created.DataStateChanged(EntityStateEnum.Added)
        End If

        Return created

    End Function

    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim ret = False
        Try
            ' All eleven fields are sent on every save, together with the state name from
            ' EntityState.ToString, such as Added or Modified.
            dt = DAC.ExecuteDataTable(My.Resources.SP_BalancingSave, _
                                      DAC.Parameter(CN_UnqID, UnqID), _
                                      DAC.Parameter(CN_AccountRoom, AccountRoom), _
                                      DAC.Parameter(CN_BusDate, BusDate), _
                                      DAC.Parameter(CN_CloseBal, CloseBal), _
                                      DAC.Parameter(CN_Deposit, Deposit), _
                                      DAC.Parameter(CN_GuestNo, GuestNo), _
                                      DAC.Parameter(CN_OpenBal, OpenBal), _
                                      DAC.Parameter(CN_Payments, Payments), _
                                      DAC.Parameter(CN_Postings, Postings), _
                                      DAC.Parameter(CN_RecType, RecType), _
                                      DAC.Parameter(CN_ResNo, ResNo), _
                                      DAC.Parameter(CN_RowState, EntityState.ToString))

            ' Only a new record reads back its id, from the first row the procedure returns. If
            ' that result is empty, the row access throws, Save returns False and the object stays
            ' Added.
            If EntityState = EntityStateEnum.Added Then
                UnqID = CType(dt.Rows(0).Item(CN_UnqID), Integer)

            End If

            ' This must come after the id assignment, since the UnqID setter marks Modified again
            ' when the id changes.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True

        Catch ex1 As SqlClient.SqlException
            ' The result is False here even without an assignment, because ret starts False and
            ' only becomes True at the end of the Try.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex1), "Balancing_Create error: " & My.Resources.SP_BalancingSave)
        Catch ex2 As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex2), "Balancing_Create error: " & My.Resources.SP_BalancingSave)
            ret = False
        End Try
        ' Any exception gives False. Every exception is passed to ErrorHandler, and
        ' EntityState and Exist stay as they were.
        Return ret

    End Function

#End Region

End Class
