' Maps one department sales row, keyed by UnqID, between stored-procedure results and an object
' whose change state is tracked through the GMBObase methods. Create is the only way to get an
' instance. It runs the retrieve procedure and copies the first returned row into the properties,
' marking the object Unchanged. When no row comes back, it returns an Added object that holds the
' requested key. Each setter reports Modified only when the value really changes. Save sends every
' field and the current state name to one save procedure, then leaves the object Unchanged with
' Exist set to True.
Imports System.Data.SqlClient

Public Class DeptDaily
    Inherits GMBObase

#Region " Constants "

    ''' <summary>
    ''' These strings serve as the result column names that Create reads and as the parameter names
    ''' that Save sends. Renaming one therefore affects both the load and the save.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AmountExclVat As String = "AmountExclVat"
    Private Const CN_AmountVAT As String = "AmountVAT"
    Private Const CN_Department As String = "Department"
    Private Const CN_GLDate As String = "GLDate"
    Private Const CN_RYear As String = "RYear"
    Private Const CN_Total As String = "Total"
    Private Const CN_Units As String = "Units"

#End Region

#Region " Data Elements "

    Private _UnqID As Integer = 0
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' Only a differing value calls DataStateChanged with Modified. Assigning 7 over 7
            ' makes no call, so reassigning loaded values never marks the object changed.
            If _UnqID <> Value Then
                Dim s As String = CN_UnqID
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property

    Private _AmountExclVat As Decimal = 0.0@
    Public Property AmountExclVat() As Decimal
        Get
            Return _AmountExclVat
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal equality compares values, not scale, so assigning 10.00 over 10.0 counts as
            ' no change and makes no state call.
            If _AmountExclVat <> Value Then
                Dim s As String = CN_AmountExclVat
                DataStateChanged(EntityStateEnum.Modified)
                _AmountExclVat = Value
            End If
        End Set
    End Property

    Private _AmountVAT As Decimal = 0.0@
    Public Property AmountVAT() As Decimal
        Get
            Return _AmountVAT
        End Get
        Set(ByVal Value As Decimal)
            If _AmountVAT <> Value Then
                Dim s As String = CN_AmountVAT
                DataStateChanged(EntityStateEnum.Modified)
                _AmountVAT = Value
            End If
        End Set
    End Property

    Private _Department As String = String.Empty
    Public Property Department() As String
        Get
            Return _Department
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and String.Empty as equal. Assigning Nothing
            ' over the initial empty string therefore makes no state call, and the field keeps
            ' String.Empty.
            If _Department <> Value Then
                Dim s As String = CN_Department
                DataStateChanged(EntityStateEnum.Modified)
                _Department = Value
            End If
        End Set
    End Property

    Private _GLDate As DateTime = DefaultDate
    Public Property GLDate() As DateTime
        Get
            Return _GLDate
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime equality compares ticks and ignores Kind. A value that differs only in its
            ' time of day still counts as a change.
            If _GLDate <> Value Then
                Dim s As String = CN_GLDate
                DataStateChanged(EntityStateEnum.Modified)
                _GLDate = Value
            End If
        End Set
    End Property

    Private _RYear As Integer = 0
    Public Property RYear() As Integer
        Get
            Return _RYear
        End Get
        Set(ByVal Value As Integer)
            If _RYear <> Value Then
                Dim s As String = CN_RYear
                DataStateChanged(EntityStateEnum.Modified)
                _RYear = Value
            End If
        End Set
    End Property

    Private _Total As Decimal = 0.0@
    Public Property Total() As Decimal
        Get
            Return _Total
        End Get
        Set(ByVal Value As Decimal)
            If _Total <> Value Then
                Dim s As String = CN_Total
                DataStateChanged(EntityStateEnum.Modified)
                _Total = Value
            End If
        End Set
    End Property

    Private _Units As Integer = 0
    Public Property Units() As Integer
        Get
            Return _Units
        End Get
        Set(ByVal Value As Integer)
            If _Units <> Value Then
                Dim s As String = CN_Units
                DataStateChanged(EntityStateEnum.Modified)
                _Units = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exist is set only inside this class. It becomes True when Create loads a row or Save
    ''' succeeds, and False on the not-found path of Create. Browsable(False) keeps it out of
    ''' designer property grids.
    ''' </summary>
    Private _Exist As Boolean = False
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

#Region " Constructors "

    ''' <summary>
    ''' The private constructor forces callers through Create, so every instance starts either from
    ''' a loaded row or in the Added state.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region " Create "

    ' Returns one instance of the class.
    Public Shared Function Create(ByVal UnqID As Integer) As DeptDaily
        ' Runs the query and get the resultset.
        Dim dt As DataTable = Nothing
        ' If the lookup throws, the handler is told and the exception is rethrown, so the caller
        ' never gets the Added object of a missing row.
        Try
            dt = GMIIdac.DAC.ExecuteDataTable(My.Resources.SP_DeptDailyRetrieveByID, _
                            GMIIdac.DAC.Parameter(CN_UnqID, UnqID))
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, _
                    "DeptDaily_Create error: " + My.Resources.SP_DeptDailyRetrieveByID)
            Throw
        End Try

        ' Creates a new instance to load and return.
        Dim ret As New DeptDaily

        ' A Nothing or empty table takes the not-found path. When the procedure returns several
        ' rows, only the first is loaded.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' Row was found, loads data into object.
            Dim dr As DataRow = dt.Rows(0)
            ' This block sits outside the Try. A DBNull value in any column read with CInt, CDec
            ' or CDate raises InvalidCastException straight out of Create. Department alone
            ' tolerates DBNull, because DBNull.ToString gives an empty string.
            ret.UnqID = CInt(dr(CN_UnqID))
            ret.AmountExclVat = CDec(dr(CN_AmountExclVat))
            ret.AmountVAT = CDec(dr(CN_AmountVAT))
            ret.Department = dr(CN_Department).ToString
            ret.GLDate = CDate(dr(CN_GLDate))
            ret.RYear = CInt(dr(CN_RYear))
            ret.Total = CDec(dr(CN_Total))
            ret.Units = CInt(dr(CN_Units))

            ' All data loaded, changing state back to unchanged.
            ret.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            ' Each setter above reported Modified for every value that differed from its default,
            ' and the Unchanged call before this line overrides that, so a freshly loaded object
            ' counts as unmodified.
            ret.Exist = True
        Else
            ' Row was not found, updates the properties and 
            ' sets the object state to Added.
            ret.UnqID = UnqID
            ' Create(0) leaves the key setter with no change and no state call. Create(5) first
            ' reports Modified as the key goes from 0 to 5. In both cases the next line sets
            ' Added, so a later Save sends "Added".
            ret.Exist = False
            ret.DataStateChanged(EntityStateEnum.Added)
        End If

        Return ret
    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' Returns True only after the procedure, the key read and the state reset all succeed. If the
    ''' procedure call or the key read fails, state, key and Exist stay as they were, and the same
    ''' state name is sent on the next call.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim ret As Boolean = False
        ' The state travels as the enum member name. For example, an object from the not-found
        ' path of Create sends "Added" together with UnqID, the amounts, Department, GLDate,
        ' RYear, Total and Units.
        Try
            ' Everytime the object is saved, an SP is called in the server
            ' to update the data, this is decided by the entity state.
            dt = GMIIdac.DAC.ExecuteDataTable(My.Resources.SP_DeptDailySave, _
                            GMIIdac.DAC.Parameter(CN_UnqID, UnqID), _
                            GMIIdac.DAC.Parameter(CN_AmountExclVat, AmountExclVat), _
                            GMIIdac.DAC.Parameter(CN_AmountVAT, AmountVAT), _
                            GMIIdac.DAC.Parameter(CN_Department, Department), _
                            GMIIdac.DAC.Parameter(CN_GLDate, GLDate), _
                            GMIIdac.DAC.Parameter(CN_RYear, RYear), _
                            GMIIdac.DAC.Parameter(CN_Total, Total), _
                            GMIIdac.DAC.Parameter(CN_Units, Units), _
                            GMIIdac.DAC.Parameter(CN_RowState, EntityState.ToString))

            ' If the row is a new row in the table, then take the created
            ' key in the database and set the primary key of this instance
            ' of the class according the key generated by the database.
            If EntityState = EntityStateEnum.Added Then
                ' This runs before the reset to Unchanged because the Added test above would fail
                ' afterwards and the database key would never be copied. An empty result throws
                ' IndexOutOfRangeException here. That lands in the general handler, so Save
                ' returns False and the object stays Added.
                UnqID = CInt(dt.Rows(0)(CN_UnqID))
            End If
            ' The reset comes after the key assignment, so it also overrides the Modified that the
            ' UnqID setter reports when the returned key differs from the old one.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlException
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, _
                    "DeptDaily_Create error: " + My.Resources.SP_DeptDailySave)
            ret = False
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, _
                    "DeptDaily_Create error: " + My.Resources.SP_DeptDailySave)
            ret = False
        End Try

        ' An SqlException and any other exception are both reported to the error handler before
        ' False is returned.
        Return ret
    End Function

#End Region

End Class
