' Holds one print line keyed by UniqId and moves it to and from the database through two stored
' procedures named in the resources. The line has seven decimal amounts, nine free text fields,
' department, sub-department, roll-up and user texts, and a short line order. Create copies the
' first retrieved row into a new object reported Unchanged with Exist True. Failing that, it
' returns an object holding only the requested id, reported Added with Exist False. Save sends
' every field with the state name and, after an insert, reads the new UniqId back. MarkAdded lets
' a caller force that insert path before a Save.
Imports System.Data.SqlClient
Imports GMIIdac

Public Class TempPrint
    Inherits GMBObase

#Region " Constants "

    ''' <summary>
    ''' There are twenty-two names here. Each reads a column in Create and names a parameter in
    ''' Save, where CN_RowState adds the twenty-third parameter. Renaming a constant changes both
    ''' the column read and the parameter sent.
    ''' </summary>
    Private Const CN_UniqId As String = "UniqId"
    Private Const CN_Amount1 As String = "Amount1"
    Private Const CN_Amount2 As String = "Amount2"
    Private Const CN_Amount3 As String = "Amount3"
    Private Const CN_Amount4 As String = "Amount4"
    Private Const CN_Amount5 As String = "Amount5"
    Private Const CN_Amount6 As String = "Amount6"
    Private Const CN_Amount7 As String = "Amount7"
    Private Const CN_Dept As String = "Dept"
    Private Const CN_Field1 As String = "Field1"
    Private Const CN_Field2 As String = "Field2"
    Private Const CN_Field3 As String = "Field3"
    Private Const CN_Field4 As String = "Field4"
    Private Const CN_Field5 As String = "Field5"
    Private Const CN_Field6 As String = "Field6"
    Private Const CN_Field7 As String = "Field7"
    Private Const CN_Field8 As String = "Field8"
    Private Const CN_Field9 As String = "Field9"
    Private Const CN_LineOrder As String = "LineOrder"
    Private Const CN_Rollup As String = "Rollup"
    Private Const CN_SubDept As String = "SubDept"
    Private Const CN_UserId As String = "UserId"

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' These defaults stay in place on a not-found object, because Create's fallback branch assigns
    ''' only UniqId.
    ''' </summary>
    Private _UniqId As Integer = 0
    Private _Amount1 As Decimal = 0
    Private _Amount2 As Decimal = 0
    Private _Amount3 As Decimal = 0
    Private _Amount4 As Decimal = 0
    Private _Amount5 As Decimal = 0
    Private _Amount6 As Decimal = 0
    Private _Amount7 As Decimal = 0
    Private _Dept As String = String.Empty
    Private _Field1 As String = String.Empty
    Private _Field2 As String = String.Empty
    Private _Field3 As String = String.Empty
    Private _Field4 As String = String.Empty
    Private _Field5 As String = String.Empty
    Private _Field6 As String = String.Empty
    Private _Field7 As String = String.Empty
    Private _Field8 As String = String.Empty
    Private _Field9 As String = String.Empty
    ''' <summary>
    ''' Int16 matches the CShort conversion in Create. A stored value outside -32768 to 32767 makes
    ''' that conversion throw OverflowException.
    ''' </summary>
    Private _LineOrder As Int16 = 0
    Private _Rollup As String = String.Empty
    Private _SubDept As String = String.Empty
    Private _UserId As String = String.Empty

    ''' <summary>
    ''' The setters never change this flag. It becomes True only when Create finds a row or Save
    ''' succeeds, and MarkAdded leaves it as it is.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

#Region " Constructor "

    'Uses the Create function to get a TempPrint object from the DB.
    Private Sub New()
        ' must use the factory CREATE method to instantiate this object
        ' or set the Exist property for a new entry to allow saving.
    End Sub

#End Region

#Region " Properties "

    Public Property UniqId() As Integer
        Get
            Return _UniqId
        End Get
        Set(ByVal Value As Integer)
            ' Modified is reported before the field is written, and only when the value differs.
            ' Assigning 7 over 7 leaves the state alone.
            If _UniqId <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UniqId = Value
            End If
        End Set
    End Property

    Public Property Amount1() As Decimal
        Get
            Return _Amount1
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal equality ignores trailing zeros. Assigning 3.50 over 3.5 reports no change,
            ' and the field keeps 3.5.
            If _Amount1 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Amount1 = Value
            End If
        End Set
    End Property

    Public Property Amount2() As Decimal
        Get
            Return _Amount2
        End Get
        Set(ByVal Value As Decimal)
            If _Amount2 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Amount2 = Value
            End If
        End Set
    End Property

    Public Property Amount3() As Decimal
        Get
            Return _Amount3
        End Get
        Set(ByVal Value As Decimal)
            If _Amount3 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Amount3 = Value
            End If
        End Set
    End Property

    Public Property Amount4() As Decimal
        Get
            Return _Amount4
        End Get
        Set(ByVal Value As Decimal)
            If _Amount4 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Amount4 = Value
            End If
        End Set
    End Property

    Public Property Amount5() As Decimal
        Get
            Return _Amount5
        End Get
        Set(ByVal Value As Decimal)
            If _Amount5 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Amount5 = Value
            End If
        End Set
    End Property

    Public Property Amount6() As Decimal
        Get
            Return _Amount6
        End Get
        Set(ByVal Value As Decimal)
            If _Amount6 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Amount6 = Value
            End If
        End Set
    End Property

    Public Property Amount7() As Decimal
        Get
            Return _Amount7
        End Get
        Set(ByVal Value As Decimal)
            If _Amount7 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Amount7 = Value
            End If
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return _Dept
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing as equal to an empty string. Assigning Nothing
            ' to a Dept that holds an empty string reports no change, and the field keeps the
            ' empty string.
            If _Dept <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Dept = Value
            End If
        End Set
    End Property

    Public Property Field1() As String
        Get
            Return _Field1
        End Get
        Set(ByVal Value As String)
            ' Field1 to Field9 carry no rule of their own. There is one state for the whole object
            ' rather than one per field, so a change to any of them reports Modified for the whole
            ' line.
            If _Field1 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field1 = Value
            End If
        End Set
    End Property

    Public Property Field2() As String
        Get
            Return _Field2
        End Get
        Set(ByVal Value As String)
            If _Field2 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field2 = Value
            End If
        End Set
    End Property

    Public Property Field3() As String
        Get
            Return _Field3
        End Get
        Set(ByVal Value As String)
            If _Field3 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field3 = Value
            End If
        End Set
    End Property

    Public Property Field4() As String
        Get
            Return _Field4
        End Get
        Set(ByVal Value As String)
            If _Field4 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field4 = Value
            End If
        End Set
    End Property

    Public Property Field5() As String
        Get
            Return _Field5
        End Get
        Set(ByVal Value As String)
            If _Field5 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field5 = Value
            End If
        End Set
    End Property

    Public Property Field6() As String
        Get
            Return _Field6
        End Get
        Set(ByVal Value As String)
            If _Field6 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field6 = Value
            End If
        End Set
    End Property

    Public Property Field7() As String
        Get
            Return _Field7
        End Get
        Set(ByVal Value As String)
            If _Field7 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field7 = Value
            End If
        End Set
    End Property

    Public Property Field8() As String
        Get
            Return _Field8
        End Get
        Set(ByVal Value As String)
            If _Field8 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field8 = Value
            End If
        End Set
    End Property

    Public Property Field9() As String
        Get
            Return _Field9
        End Get
        Set(ByVal Value As String)
            If _Field9 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Field9 = Value
            End If
        End Set
    End Property

    Public Property LineOrder() As Int16
        Get
            Return _LineOrder
        End Get
        Set(ByVal Value As Int16)
            ' This is a plain Int16 comparison, so moving a line from order 3 to 4 reports
            ' Modified, while reassigning 3 does not.
            If _LineOrder <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _LineOrder = Value
            End If
        End Set
    End Property

    Public Property Rollup() As String
        Get
            Return _Rollup
        End Get
        Set(ByVal Value As String)
            If _Rollup <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Rollup = Value
            End If
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return _SubDept
        End Get
        Set(ByVal Value As String)
            If _SubDept <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _SubDept = Value
            End If
        End Set
    End Property

    Public Property UserId() As String
        Get
            Return _UserId
        End Get
        Set(ByVal Value As String)
            If _UserId <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UserId = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) keeps the flag out of designer property grids. The private setter lets only
    ''' Create and Save decide it.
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
    ''' <param name="UniqId"></param>
    ''' <returns>A populated TempPrint object</returns>
    ''' <remarks>Uses SP_TempPrintRetrieveByID to retrieval from the DB</remarks>
    Public Shared Function Create(ByVal UniqId As Integer) As TempPrint
        ' Starting as Nothing lets a failed query fall through to the not-found branch below.
        Dim dt As DataTable = Nothing

        ' A failing query is handed to ErrorHandler instead of leaving Create. If ProcessException
        ' returns, the caller receives an Added line holding only UniqId.
        Try
            dt = DAC.ExecuteDataTable( _
                My.Resources.SP_TempPrintRetrieveByID, _
                DAC.Parameter(CN_UniqId, UniqId))
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, _
                "TempPrint_Create error: " & My.Resources.SP_TempPrintRetrieveByID)
        End Try

        Dim s As New TempPrint

        ' Only the first returned row is used; any further rows are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' These numeric conversions are outside the Try. A DBNull in UniqId or any amount
                ' column therefore makes CInt or CDec throw out of Create.
                s.UniqId = CInt(.Item(CN_UniqId))
                s.Amount1 = CDec(.Item(CN_Amount1))
                s.Amount2 = CDec(.Item(CN_Amount2))
                s.Amount3 = CDec(.Item(CN_Amount3))
                s.Amount4 = CDec(.Item(CN_Amount4))
                s.Amount5 = CDec(.Item(CN_Amount5))
                s.Amount6 = CDec(.Item(CN_Amount6))
                s.Amount7 = CDec(.Item(CN_Amount7))
                ' ToString turns a DBNull text column into an empty string, so the text fields
                ' never throw here.
                s.Dept = .Item(CN_Dept).ToString()
                s.Field1 = .Item(CN_Field1).ToString()
                s.Field2 = .Item(CN_Field2).ToString()
                s.Field3 = .Item(CN_Field3).ToString()
                s.Field4 = .Item(CN_Field4).ToString()
                s.Field5 = .Item(CN_Field5).ToString()
                s.Field6 = .Item(CN_Field6).ToString()
                s.Field7 = .Item(CN_Field7).ToString()
                s.Field8 = .Item(CN_Field8).ToString()
                s.Field9 = .Item(CN_Field9).ToString()
                ' CShort rounds a fractional value to the nearest even whole number, so 2.5
                ' becomes 2 and 3.5 becomes 4.
                s.LineOrder = CShort(.Item(CN_LineOrder))
                s.Rollup = .Item(CN_Rollup).ToString()
                s.SubDept = .Item(CN_SubDept).ToString()
                s.UserId = .Item(CN_UserId).ToString()
            End With

            ' Loading went through setters that report Modified for every non-default value, such
            ' as an Amount1 of 40.00. Unchanged is therefore reported after all of them.
            s.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            s.Exist = True

        Else
            ' A nonzero id makes the setter report Modified before Added is reported below. With
            ' id 0 nothing is reported here, since the field already holds 0.
            s.UniqId = CInt(UniqId)
            s.Exist = False
            s.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return s
    End Function


    ''' <summary>
    ''' Marks the line Added, so that Save inserts it again once its stored row is deleted.
    ''' </summary>
    Friend Sub MarkAdded()
        ' Only the state changes; Exist and UniqId stay as they were. The next Save therefore
        ' sends the Added state name and then overwrites UniqId with the id from the first result
        ' row.
        DataStateChanged(GMBObase.EntityStateEnum.Added)
    End Sub

    ''' <summary>
    ''' Returns True only when the procedure ran and, for an Added line, a row carrying the new
    ''' UniqId came back.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim SaveOK As Boolean = False

        ' A SqlException is reported and returns False. The state and Exist are left as they
        ' were, so the line can be saved again.
        Try
            '  params - 23
            dt = DAC.ExecuteDataTable( _
                My.Resources.SP_TempPrintSave, _
                DAC.Parameter(CN_UniqId, UniqId), _
                DAC.Parameter(CN_Amount1, Amount1), _
                DAC.Parameter(CN_Amount2, Amount2), _
                DAC.Parameter(CN_Amount3, Amount3), _
                DAC.Parameter(CN_Amount4, Amount4), _
                DAC.Parameter(CN_Amount5, Amount5), _
                DAC.Parameter(CN_Amount6, Amount6), _
                DAC.Parameter(CN_Amount7, Amount7), _
                DAC.Parameter(CN_Dept, Dept), _
                DAC.Parameter(CN_Field1, Field1), _
                DAC.Parameter(CN_Field2, Field2), _
                DAC.Parameter(CN_Field3, Field3), _
                DAC.Parameter(CN_Field4, Field4), _
                DAC.Parameter(CN_Field5, Field5), _
                DAC.Parameter(CN_Field6, Field6), _
                DAC.Parameter(CN_Field7, Field7), _
                DAC.Parameter(CN_Field8, Field8), _
                DAC.Parameter(CN_Field9, Field9), _
                DAC.Parameter(CN_LineOrder, LineOrder), _
                DAC.Parameter(CN_Rollup, Rollup), _
                DAC.Parameter(CN_SubDept, SubDept), _
                DAC.Parameter(CN_UserId, UserId), _
                DAC.Parameter(CN_RowState, EntityState.ToString()))

            ' The Added test must run before the state is reset below, or the new id would never
            ' be read. If the result has no row, Rows(0) throws, the general handler reports it,
            ' and Save returns False with state and Exist kept.
            If EntityState = EntityStateEnum.Added Then
                UniqId = CInt(dt.Rows(0).Item(CN_UniqId))
            End If

            ' The UniqId assignment above reports Modified, so Unchanged has to follow it to be
            ' the last state reported.
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True
            SaveOK = True

        Catch sex As SqlException
            'don't throw anything, report it and let  SaveOK = False
            Dim se As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sex)
            ErrorHandler.ProcessException(My.Application, se, _
                "TempPrint_Save error: " & My.Resources.SP_TempPrintSave)
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, _
                "TempPrint_Create error: " & My.Resources.SP_TempPrintSave)
            SaveOK = False
        End Try
        ' SaveOK becomes True only after every step of the Try succeeded. Both catch paths return
        ' False.
        Return SaveOK
    End Function

#End Region

End Class
