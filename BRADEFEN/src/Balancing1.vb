' Holds a record made of an account number, an InclVAT amount and a pay date, keyed by UnqID, and
' reads and writes it through two stored procedures. Create either loads the row for an id or
' returns a blank Added object, and reports then rethrows when the lookup fails. Save sends all
' fields with the current entity state and resets the object to Unchanged. Setters mark Modified
' through the base class only when a value changes, and that state is what Save passes to the
' procedure.
Imports GMIIdac

Public Class Balancing1
    Inherits GMBObase

#Region " Constants "

    Const CN_UnqID As String = "UnqID"
    Const CN_AccountNumber As String = "AccountNumber"
    Const CN_InclVAT As String = "InclVAT"
    Const CN_PayDate As String = "PayDate"

#End Region

#Region " Private Members "

    Private _UnqID As Integer = 0
    Private _AccountNumber As String = String.Empty
    Private _InclVAT As Decimal = 0
    Private _PayDate As Date = DefaultDate

    Private _Exist As Boolean = False

    ''' <summary>
    ''' Private, so every instance comes from Create with a defined Unchanged or Added state.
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

    Public Property AccountNumber() As String
        Get
            Return _AccountNumber
        End Get
        Set(ByVal value As String)
            ' Because VB treats Nothing and an empty string as equal here, assigning Nothing to a
            ' blank AccountNumber is not counted as a change.
            If _AccountNumber <> value Then
                Dim f As String = CN_AccountNumber
                DataStateChanged(EntityStateEnum.Modified)
                _AccountNumber = value
            End If
        End Set
    End Property

    Public Property InclVAT() As Decimal
        Get
            Return _InclVAT
        End Get
        Set(ByVal value As Decimal)
            ' Decimal comparison is by value, so 100.0 and 100.00 are equal and do not mark
            ' Modified.
            If _InclVAT <> value Then
                Dim f As String = CN_InclVAT
                DataStateChanged(EntityStateEnum.Modified)
                _InclVAT = value
            End If
        End Set
    End Property

    Public Property PayDate() As Date
        Get
            Return _PayDate
        End Get
        Set(ByVal value As Date)
            If _PayDate <> value Then
                Dim f As String = CN_PayDate
                DataStateChanged(EntityStateEnum.Modified)
                _PayDate = value
            End If
        End Set
    End Property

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

    'returns a new Balancing1(unqid) object
    Public Shared Function Create(ByVal UnqID As Integer) As Balancing1
        Dim dt As DataTable = Nothing

        ' Only a nonzero id triggers a lookup; Create(0) returns a blank Added object for a new
        ' record.
        If UnqID <> 0 Then
            Try
                dt = DAC.ExecuteDataTable(My.Resources.SP_Balancing1RetrieveByID, _
                                          DAC.Parameter(CN_UnqID, UnqID))
            Catch ex As Exception
                ' When the lookup fails the error is reported and passed on to the caller.
                ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Balancing1_Create error: " & My.Resources.SP_Balancing1RetrieveByID)
                Throw
            End Try

        End If

        Dim created = New Balancing1()

        If (Not dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
            ' record exists
            Dim dr As DataRow = dt.Rows(0)
            ' These conversions run outside the Try, so a DBNull id, amount or date throws to the
            ' caller without being reported.
            created.UnqID = CType(dr.Item(CN_UnqID), Integer)
            created.AccountNumber = dr.Item(CN_AccountNumber).ToString

            created.InclVAT = CType(dr.Item(CN_InclVAT), Decimal)
            created.PayDate = CType(dr.Item(CN_PayDate), Date)

            ' This must follow the assignments, which each marked Modified, so a freshly loaded
            ' object reads as Unchanged.
            created.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            created.Exist = True

        Else

            ' For example, Create(15) with no matching row keeps 15, and the later Added mark
            ' overrides the Modified mark from this setter.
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
            ' The state name from EntityState.ToString, such as Added or Modified, travels with
            ' the four field values.
            dt = DAC.ExecuteDataTable(My.Resources.SP_Balancing1Save, _
                                      DAC.Parameter(CN_UnqID, UnqID), _
                                      DAC.Parameter(CN_AccountNumber, AccountNumber), _
                                      DAC.Parameter(CN_InclVAT, InclVAT), _
                                      DAC.Parameter(CN_PayDate, PayDate), _
                                      DAC.Parameter(CN_RowState, EntityState.ToString))

            ' A new row takes its id from the first returned row. An empty result throws, and the
            ' catch below turns that into False.
            If EntityState = EntityStateEnum.Added Then
                UnqID = CType(dt.Rows(0).Item(CN_UnqID), Integer)

            End If

            ' This comes after the id read-back because the UnqID setter marks Modified again when
            ' the id changes.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True

        Catch ex1 As SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex1), "Balancing1_Save error: " & My.Resources.SP_Balancing1Save)
            ret = False
        Catch ex2 As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex2), "Balancing1_Create error: " & My.Resources.SP_Balancing1Save)
            ret = False
        End Try
        ' False on any exception, after ErrorHandler reports it, and the object keeps its
        ' earlier state.
        Return ret

    End Function

#End Region

End Class
