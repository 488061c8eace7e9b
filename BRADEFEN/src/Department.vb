' Loads and saves one department record through stored procedures named in the project resources.
' Create runs the retrieve procedure for a department name and fills a new object from the first
' row. When no row comes back, it starts an Added record that holds only that name. Every property
' setter compares the new value with its field and calls DataStateChanged(Modified) only on a real
' change. The b-prefixed Boolean properties map onto the Y/N string fields through those same
' setters. Save sends all fields plus the entity state name to the save procedure, and CopyIn
' moves values from another instance through the setters.
Imports System.Data.SqlClient

Imports System.Diagnostics
Imports GMIIdac
Imports RalveRel

''' <summary>
''' Instances come only from Create, because the constructor is private, so every object starts
''' either loaded from a row or marked Added.
''' </summary>
Public Class Department
    Inherits GMBObase

#Region "Field Name Constants"

    Private Const CN_DeptName As String = "DeptName"
    Private Const CN_BudgetYN As String = "BudgetYN"
    Private Const CN_ConfYN As String = "ConfYN"
    Private Const CN_DebitCredit As String = "DebitCredit"
    Private Const CN_DeptFranch As String = "DeptFranch"
    Private Const CN_DeptGroup As String = "DeptGroup"
    Private Const CN_GLcode As String = "GLcode"
    Private Const CN_GList As String = "GList"
    Private Const CN_GuestDeptYN As String = "GuestDeptYN"
    Private Const CN_Inactive As String = "Inactive"
    Private Const CN_InclExcl As String = "InclExcl"
    Private Const CN_NonRevenue As String = "NonRevenue"
    Private Const CN_VAT As String = "VAT"

#End Region

#Region "Field variables"

    ''' <summary>
    ''' Strings start empty and numbers at zero, so a record built in Create's not-found branch
    ''' sends empty strings and zeros for every field except DeptName.
    ''' </summary>
    Private _DeptName As String = String.Empty
    Private _BudgetYN As String = String.Empty
    Private _ConfYN As String = String.Empty
    Private _DebitCredit As String = String.Empty
    Private _DeptFranch As Integer = 0
    Private _DeptGroup As String = String.Empty
    Private _GLcode As String = String.Empty
    Private _GList As String = String.Empty
    Private _GuestDeptYN As String = String.Empty
    Private _Inactive As String = String.Empty
    Private _InclExcl As String = String.Empty
    Private _NonRevenue As String = String.Empty
    Private _VAT As Decimal = 0
    ''' <summary>
    ''' Set True only by Create when a row is found or by a Save that returns without an exception;
    ''' it has no column and is never sent to the save procedure.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

    Private Sub New()
    End Sub

#Region "Business object Properties"
    ' Note that ALL Properties call DataStateChanged to allow the object to result in 
    ' no DB activity if no data has changed and to set an object state for DAL 
    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing as equal to an empty string, so assigning
            ' Nothing over "" is not a change. Assigning "Y" over "N" calls
            ' DataStateChanged(Modified) before the field is stored.
            If _DeptName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptName = Value
            End If
        End Set
    End Property

    Public Property BudgetYN() As String
        Get
            Return _BudgetYN
        End Get
        Set(ByVal Value As String)
            If _BudgetYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _BudgetYN = Value
            End If
        End Set
    End Property

    Public Property bBudgetYN() As Boolean
        Get
            Dim isTrue As Boolean = False
            ' Only an exact upper-case "Y" reads as True; "y", "N", an empty string or any other
            ' text all read as False.
            If _BudgetYN = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            ' Writes through BudgetYN so change tracking still applies: with the field empty,
            ' setting False stores "N" and marks the object Modified, because "N" differs from "".
            Dim myString As String = "N"
            If Value Then myString = "Y"
            BudgetYN = myString
        End Set
    End Property

    Public Property ConfYN() As String
        Get
            Return _ConfYN
        End Get
        Set(ByVal Value As String)
            If _ConfYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ConfYN = Value
            End If
        End Set
    End Property

    Public Property bConfYN() As Boolean
        Get
            Dim isTrue As Boolean = False
            If _ConfYN = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            Dim myString As String = "N"
            If Value Then myString = "Y"
            ' As with bBudgetYN, this setter always writes "Y" or "N", never an empty string.
            ConfYN = myString
        End Set
    End Property

    Public Property DebitCredit() As String
        Get
            Return _DebitCredit
        End Get
        Set(ByVal Value As String)
            If _DebitCredit <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DebitCredit = Value
            End If
        End Set
    End Property

    Public Property DeptFranch() As Integer
        Get
            Return _DeptFranch
        End Get
        Set(ByVal Value As Integer)
            If _DeptFranch <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptFranch = Value
            End If
        End Set
    End Property

    Public Property DeptGroup() As String
        Get
            Return _DeptGroup
        End Get
        Set(ByVal Value As String)
            If _DeptGroup <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptGroup = Value
            End If
        End Set
    End Property

    Public Property GLcode() As String
        Get
            Return _GLcode
        End Get
        Set(ByVal Value As String)
            If _GLcode <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GLcode = Value
            End If
        End Set
    End Property

    Public Property GList() As String
        Get
            Return _GList
        End Get
        Set(ByVal Value As String)
            If _GList <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GList = Value
            End If
        End Set
    End Property

    Public Property GuestDeptYN() As String
        Get
            Return _GuestDeptYN
        End Get
        Set(ByVal Value As String)
            If _GuestDeptYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GuestDeptYN = Value
            End If
        End Set
    End Property

    Public Property bGuestDeptYN() As Boolean
        Get
            Dim isTrue As Boolean = False
            If _GuestDeptYN = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            Dim myString As String = "N"
            If Value Then myString = "Y"
            GuestDeptYN = myString
        End Set
    End Property

    Public Property Inactive() As String
        Get
            Return _Inactive
        End Get
        Set(ByVal Value As String)
            If _Inactive <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Inactive = Value
            End If
        End Set
    End Property

    Public Property bInactive() As Boolean
        Get
            Dim isTrue As Boolean = False
            If _Inactive = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            Dim myString As String = "N"
            If Value Then myString = "Y"
            Inactive = myString
        End Set
    End Property

    Public Property InclExcl() As String
        Get
            Return _InclExcl
        End Get
        Set(ByVal Value As String)
            If _InclExcl <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _InclExcl = Value
            End If
        End Set
    End Property

    Public Property NonRevenue() As String
        Get
            Return _NonRevenue
        End Get
        Set(ByVal Value As String)
            If _NonRevenue <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _NonRevenue = Value
            End If
        End Set
    End Property

    Public Property bNonRevenue() As Boolean
        Get
            Dim isTrue As Boolean = False
            If _NonRevenue = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            Dim myString As String = "N"
            If Value Then myString = "Y"
            NonRevenue = myString
        End Set
    End Property

    Public Property VAT() As Decimal
        Get
            Return _VAT
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal equality ignores scale, so assigning 5.00 over 5.0 is not a change; the
            ' stored value keeps its old scale and no state change is raised.
            If _VAT <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _VAT = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) keeps this flag out of property grids, and the private setter means only
    ''' Create and Save change it.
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


#Region "Create"

    Public Shared Function Create(ByVal DeptName As String) As Department

        Dim BO As Department = Nothing
        Dim DT As DataTable = Nothing
        Try
            ' If the retrieve throws, ProcessException is called and execution goes on with DT
            ' still Nothing, so the caller receives a new Added record rather than an error.
            DT = ExecuteDataTable(My.Resources.SP_DepartmentRetrieveByID, _
            Parameter(CN_DeptName, DeptName))
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "Department_Create error: " & My.Resources.SP_DepartmentRetrieveByID)
        End Try
        BO = New Department()
        Dim DR As DataRow
        ' Only the first row is read; any further rows returned for the same name are ignored.
        If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
            DR = DT.Rows(0)

            ' ToString turns a DBNull column into an empty string. DeptFranch and VAT are
            ' converted implicitly instead, so a DBNull in either raises InvalidCastException.
            BO.DeptName = DR.Item(CN_DeptName).ToString
            BO.BudgetYN = DR.Item(CN_BudgetYN).ToString
            BO.ConfYN = DR.Item(CN_ConfYN).ToString
            BO.DebitCredit = DR.Item(CN_DebitCredit).ToString
            BO.DeptFranch = DR.Item(CN_DeptFranch)
            BO.DeptGroup = DR.Item(CN_DeptGroup).ToString
            BO.GLcode = DR.Item(CN_GLcode).ToString
            BO.GList = DR.Item(CN_GList).ToString
            BO.GuestDeptYN = DR.Item(CN_GuestDeptYN).ToString
            BO.Inactive = DR.Item(CN_Inactive).ToString
            BO.InclExcl = DR.Item(CN_InclExcl).ToString
            BO.NonRevenue = DR.Item(CN_NonRevenue).ToString
            BO.VAT = DR.Item(CN_VAT)

            ' Comes after every assignment because each setter that sees a change calls
            ' DataStateChanged(Modified); calling Unchanged earlier would be followed by those
            ' Modified calls.
            BO.DataStateChanged(EntityStateEnum.Unchanged)
            DR = Nothing
            BO.Exist = True
        Else
            ' The name is stored through its setter, and DataStateChanged(Added) is called
            ' afterwards so that it is the last state requested for the new record.
            BO.DeptName = DeptName.ToString
            BO.Exist = False
            BO.DataStateChanged(EntityStateEnum.Added)
        End If
        Return BO
    End Function

#End Region

#Region "Save"
    ''' <summary>
    ''' Save does not check EntityState first, so an object that was never changed still runs the
    ''' procedure and passes the row state "Unchanged".
    ''' </summary>
    Public Function Save() As Boolean
        'Performs an upsert on the datasource if an existing record	    
        Dim DT As DataTable
        ' On a SqlException this stays False and the error goes to ProcessException. The entity state and Exist
        ' are left as they were, so a later Save resends the same state.
        Dim IsOK As Boolean = False

        Try
            ' Parameter names are the same strings as the column constants, plus the row-state
            ' parameter. EntityState.ToString passes the enum member name, for example "Added" for
            ' a record from Create's not-found branch.
            DT = ExecuteDataTable(My.Resources.SP_DepartmentSave, _
            Parameter(CN_DeptName, DeptName), _
            Parameter(CN_BudgetYN, BudgetYN), _
            Parameter(CN_ConfYN, ConfYN), _
            Parameter(CN_DebitCredit, DebitCredit), _
            Parameter(CN_DeptFranch, DeptFranch), _
            Parameter(CN_DeptGroup, DeptGroup), _
            Parameter(CN_GLcode, GLcode), _
            Parameter(CN_GList, GList), _
            Parameter(CN_GuestDeptYN, GuestDeptYN), _
            Parameter(CN_Inactive, Inactive), _
            Parameter(CN_InclExcl, InclExcl), _
            Parameter(CN_NonRevenue, NonRevenue), _
            Parameter(CN_VAT, VAT), _
            Parameter(CN_RowState, EntityState.ToString))
            ' Reached only when the procedure call returns without throwing. A second Save on a
            ' record that was Added therefore sends "Unchanged" as its row state.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            IsOK = True
        Catch ex As SqlException
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "Department_Create error: " & My.Resources.SP_DepartmentSave)
            IsOK = False
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "Department_Create error: " & My.Resources.SP_DepartmentSave)
            IsOK = False
        End Try

        Return IsOK

    End Function

#End Region

#Region "Copy Functions"
    ''' <summary>
    ''' Copies every data field of CI, including DeptName, but not Exist; each assignment goes
    ''' through a setter, so only differing values mark this object Modified. The Boolean flags are
    ''' copied first and then overwritten by their string forms, so CI's raw strings win. With both
    ''' BudgetYN fields empty, bBudgetYN writes "N" and BudgetYN then writes "" back, which leaves
    ''' the value as it was but the object marked Modified.
    ''' </summary>
    Public Sub CopyIn(ByVal CI As Department)
        bBudgetYN = CI.bBudgetYN
        bConfYN = CI.bConfYN
        bGuestDeptYN = CI.bGuestDeptYN
        bInactive = CI.bInactive
        bNonRevenue = CI.bNonRevenue
        BudgetYN = CI.BudgetYN
        ConfYN = CI.ConfYN
        DebitCredit = CI.DebitCredit
        DeptFranch = CI.DeptFranch
        DeptGroup = CI.DeptGroup
        DeptName = CI.DeptName
        GLcode = CI.GLcode
        GList = CI.GList
        GuestDeptYN = CI.GuestDeptYN
        Inactive = CI.Inactive
        InclExcl = CI.InclExcl
        NonRevenue = CI.NonRevenue
        VAT = CI.VAT
    End Sub
#End Region


End Class
