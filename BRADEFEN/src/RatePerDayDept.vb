' Loads and saves one row of a table whose columns are Department, GuestNo, PostDate, ResNo,
' Amount and PostDesc, through a retrieve procedure and a save procedure whose names come from the
' project resources. Create is how outside code gets an instance. It runs the retrieve procedure
' with the four key values, then either copies the first returned row into a new entity marked
' Unchanged with Exist True, or fills in only the keys and marks it Added with Exist False.
' Callers then change properties, which report Modified to the base class on a real change, and
' call Save. Save sends every column plus the entity state name and resets the state to Unchanged
' when it succeeds.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports RalveRel.GMsecurity
Imports GMIIdac
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class RatePerDayDept
    Inherits GMBObase

    ''' <summary>
    ''' Each constant is used both as the parameter name handed to Parameter and as the result
    ''' column name read from the row, so Create and Save depend on these spellings matching the
    ''' database.
    ''' </summary>
    Private Const CN_Department As String = "Department"
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_PostDate As String = "PostDate"
    Private Const CN_ResNo As String = "ResNo"
    Private Const CN_Amount As String = "Amount"
    Private Const CN_PostDesc As String = "PostDesc"

    ''' <summary>
    ''' Fields start at empty or zero. Create always overwrites the four key fields, and it
    ''' overwrites all six when a row is found.
    ''' </summary>
    Private _Department As String = String.Empty
    Private _GuestNo As Integer = 0
    Private _PostDate As Integer = 0
    Private _ResNo As String = String.Empty
    Private _Amount As Decimal = 0.0
    Private _PostDesc As String = String.Empty
    Private _Exist As Boolean = False

    ''' <summary>
    ''' Being private, it leaves Create as the only way for code outside the class to get an
    ''' instance.
    ''' </summary>
    Private Sub New()
    End Sub

    ' entity property implentations
    Public Property Department As String
        Get
            Return _Department
        End Get
        Set(ByVal Value As String)
            ' The comparison guards the state change: assigning the value already held leaves the
            ' entity state alone. On a real change, Modified is reported before the field is
            ' written.
            If _Department <> Value Then
                Dim key As String = CN_Department
                Me.DataStateChanged(EntityStateEnum.Modified)
                _Department = Value
            End If
        End Set
    End Property
    Public Property GuestNo As Integer
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Integer)
            If _GuestNo <> Value Then
                Dim key As String = CN_GuestNo
                Me.DataStateChanged(EntityStateEnum.Modified)
                _GuestNo = Value
            End If
        End Set
    End Property
    Public Property PostDate As Integer
        Get
            Return _PostDate
        End Get
        Set(ByVal Value As Integer)
            If _PostDate <> Value Then
                Dim key As String = CN_PostDate
                Me.DataStateChanged(EntityStateEnum.Modified)
                _PostDate = Value
            End If
        End Set
    End Property
    Public Property ResNo As String
        Get
            Return _ResNo
        End Get
        Set(ByVal Value As String)
            If _ResNo <> Value Then
                Dim key As String = CN_ResNo
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ResNo = Value
            End If
        End Set
    End Property
    Public Property Amount As Decimal
        Get
            Return _Amount
        End Get
        Set(ByVal Value As Decimal)
            If _Amount <> Value Then
                Dim key As String = CN_Amount
                Me.DataStateChanged(EntityStateEnum.Modified)
                _Amount = Value
            End If
        End Set
    End Property
    Public Property PostDesc As String
        Get
            Return _PostDesc
        End Get
        Set(ByVal Value As String)
            If _PostDesc <> Value Then
                Dim key As String = CN_PostDesc
                Me.DataStateChanged(EntityStateEnum.Modified)
                _PostDesc = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Browsable(False) hides this from designer property grids. Its setter is private, so only
    ''' Create and Save change it, and it becomes True once a row was read or a save succeeded.
    ''' </summary>
    <Browsable(False)> _
     Public Property Exist As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    ' SHARED (low-level) METHOD to retrieve RatePerDayDept
    Public Shared Function Create(ByVal Department As String, ByVal GuestNo As Integer, ByVal PostDate As Integer, ByVal ResNo As String) As RatePerDayDept
        ' If the retrieval throws, the error is reported and thrown on, so a failed read is not
        ' taken for a missing row.
        Dim dt As DataTable = Nothing
        Try
            ' setup parameters for stored procedure
            Dim sp As String = My.Resources.SP_RatePerDayDeptRetrieveByID
            ' A VB array bound is the last index, so args(3) holds four parameters, the four key
            ' columns the retrieve procedure is given.
            Dim args(3) As SqlParameter
            args(0) = Parameter(CN_Department, Department)
            args(1) = Parameter(CN_GuestNo, GuestNo)
            args(2) = Parameter(CN_PostDate, PostDate)
            args(3) = Parameter(CN_ResNo, ResNo)
            ' execute SP
            dt = DAC.ExecuteDataTable(sp, args)
        Catch ex As Exception
            Dim handler As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, handler, "RatePerDayDept_Create error: " & My.Resources.SP_RatePerDayDeptRetrieveByID)
            Throw
        End Try

        ' allocate New instance of our business entity.
        Dim ret As New RatePerDayDept

        ' A missing table and an empty one both take the not-found branch.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' should contain just one row since GuestNo was the primary key
            Dim row As DataRow = dt.Rows(0)

            ' retrieve the field values
            ret.Department = row.Item(CN_Department).ToString()
            ' String columns go through ToString, so a database NULL becomes an empty string. The
            ' CType casts on numeric columns throw on NULL, and since these reads sit outside the
            ' Try, such an error reaches the caller without passing through ErrorHandler.
            ret.GuestNo = CType(row.Item(CN_GuestNo), Integer)
            ret.PostDate = CType(row.Item(CN_PostDate), Integer)
            ret.ResNo = row.Item(CN_ResNo).ToString()
            ret.Amount = CType(row.Item(CN_Amount), Decimal)
            ret.PostDesc = row.Item(CN_PostDesc).ToString()

            ' This must follow the property assignments, because each of those setters reported
            ' Modified while copying the row in.
            ret.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing
            ret.Exist = True
        Else
            ' record not found.  instantiate a Default instance
            ' create new entity                 
            ret.Department = Department.ToString()
            ret.GuestNo = GuestNo
            ret.PostDate = PostDate
            ret.ResNo = ResNo.ToString()
            ret.Exist = False
            ' This is set after the key setters have reported Modified, so the new entity ends up
            ' Added and Save sends that state name.
            ret.DataStateChanged(EntityStateEnum.Added)
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Returns True only when the save procedure ran without an exception. Every exception goes to
    ''' ErrorHandler.ProcessException and becomes False instead of being thrown, unlike Create.
    ''' </summary>
    Public Function Save() As Boolean

        Dim dt As DataTable
        Dim ret As Boolean = False
        Try
            ' setup parameters for stored procedure
            Dim sp As String = My.Resources.SP_RatePerDayDeptSave
            ' Seven parameters at indices 0 to 6: the six columns and then the state name, which
            ' is read here before the reset below.
            Dim args(6) As SqlParameter
            args(0) = Parameter(CN_Department, Department)
            args(1) = Parameter(CN_GuestNo, GuestNo)
            args(2) = Parameter(CN_PostDate, PostDate)
            args(3) = Parameter(CN_ResNo, ResNo)
            args(4) = Parameter(CN_Amount, Amount)
            args(5) = Parameter(CN_PostDesc, PostDesc)
            args(6) = Parameter(CN_RowState, Me.EntityState.ToString())
            ' execute SP
            dt = DAC.ExecuteDataTable(sp, args)

            ' Update State Flags
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            ' Reached only when the stored procedure returned without an exception. A SqlException
            ' skips this and is reported, leaving ret False and the state unchanged.
            Me.Exist = True
            ret = True
        Catch ex As SqlException
            ' Application DataBase Errors
            Dim sqlHandler As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, sqlHandler, "RatePerDayDept_Save error: " & My.Resources.SP_RatePerDayDeptSave)
            ret = False
        Catch ex As Exception
            ' other errors
            Dim handler As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, handler, "RatePerDayDept_Create error: " & My.Resources.SP_RatePerDayDeptSave)
            ret = False
        End Try

        Return ret
    End Function


End Class
