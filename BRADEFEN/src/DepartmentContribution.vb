' Loads and saves one department contribution row, identified by department name, room rate
' description and room rate type. It uses the retrieve and save procedures named in the project
' resources. Create fills a new object from the first matching row, or starts an Added record
' holding only the three key values. Setters call DataStateChanged(Modified) only when a value
' really changes, and the b-prefixed Booleans map to Y/N strings through those setters. Save sends
' every field together with the current entity state name.
Imports System.Data.SqlClient

Imports System.Diagnostics
Imports GMIIdac
Imports RalveRel

''' <summary>
''' The private constructor leaves Create as the only way to obtain an instance.
''' </summary>
Public Class DepartmentContribution
    Inherits GMBObase

#Region "Field Name Constants"

    Private Const CN_DeptName As String = "DeptName"
    Private Const CN_RoomRateDesc As String = "RoomRateDesc"
    Private Const CN_RoomRateType As String = "RoomRateType"
    Private Const CN_AccomLink As String = "AccomLink"
    Private Const CN_AutoPostDepartmentYN As String = "AutoPostDepartmentYN"
    Private Const CN_DeptIncl As String = "DeptIncl"
    Private Const CN_DeptPerc As String = "DeptPerc"
    Private Const CN_DeptRate As String = "DeptRate"
    Private Const CN_Fixed As String = "Fixed"
    Private Const CN_IncludedInRateYN As String = "IncludedInRateYN"
    Private Const CN_Rank As String = "Rank"
    Private Const CN_Units As String = "Units"

#End Region

#Region "Field variables"

    Private _DeptName As String = String.Empty
    Private _RoomRateDesc As String = String.Empty
    Private _RoomRateType As String = String.Empty
    Private _AccomLink As String = String.Empty
    Private _AutoPostDepartmentYN As String = String.Empty
    Private _DeptIncl As String = String.Empty
    Private _DeptPerc As Decimal = 0
    Private _DeptRate As Decimal = 0
    Private _Fixed As String = String.Empty
    Private _IncludedInRateYN As String = String.Empty
    Private _Rank As Integer = 0
    Private _Units As Short = 0
    ''' <summary>
    ''' True after Create finds a row or after a Save that returns without an exception; it is never
    ''' passed to the save procedure.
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
            ' Key fields use the same change tracking as the others, so renaming a loaded record
            ' marks it Modified. Save then sends only the current key values, never the ones it
            ' was loaded with.
            If _DeptName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptName = Value
            End If
        End Set
    End Property

    Public Property RoomRateDesc() As String
        Get
            Return _RoomRateDesc
        End Get
        Set(ByVal Value As String)
            If _RoomRateDesc <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateDesc = Value
            End If
        End Set
    End Property

    Public Property RoomRateType() As String
        Get
            Return _RoomRateType
        End Get
        Set(ByVal Value As String)
            If _RoomRateType <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateType = Value
            End If
        End Set
    End Property

    Public Property AccomLink() As String
        Get
            Return _AccomLink
        End Get
        Set(ByVal Value As String)
            If _AccomLink <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AccomLink = Value
            End If
        End Set
    End Property

    Public Property bAccomLink() As Boolean
        Get
            Dim isTrue As Boolean = False
            ' Only an exact upper-case "Y" counts as True; an empty field or lower-case "y" reads
            ' as False.
            If _AccomLink = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            Dim myString As String = "N"
            If Value Then myString = "Y"
            AccomLink = myString
        End Set
    End Property

    Public Property AutoPostDepartmentYN() As String
        Get
            Return _AutoPostDepartmentYN
        End Get
        Set(ByVal Value As String)
            If _AutoPostDepartmentYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AutoPostDepartmentYN = Value
            End If
        End Set
    End Property

    Public Property bAutoPostDepartmentYN() As Boolean
        Get
            Dim isTrue As Boolean = False
            If _AutoPostDepartmentYN = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            ' Goes through AccomLink's counterpart pattern: writing "N" over an empty field is a
            ' change, so setting False on a new record marks it Modified.
            Dim myString As String = "N"
            If Value Then myString = "Y"
            AutoPostDepartmentYN = myString
        End Set
    End Property

    Public Property DeptIncl() As String
        Get
            Return _DeptIncl
        End Get
        Set(ByVal Value As String)
            If _DeptIncl <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptIncl = Value
            End If
        End Set
    End Property

    Public Property bDeptIncl() As Boolean
        Get
            Dim isTrue As Boolean = False
            If _DeptIncl = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            Dim myString As String = "N"
            If Value Then myString = "Y"
            DeptIncl = myString
        End Set
    End Property

    Public Property DeptPerc() As Decimal
        Get
            Return _DeptPerc
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal comparison ignores scale, so 10.0 assigned over 10.00 raises no state change
            ' and keeps the old scale.
            If _DeptPerc <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptPerc = Value
            End If
        End Set
    End Property

    Public Property DeptRate() As Decimal
        Get
            Return _DeptRate
        End Get
        Set(ByVal Value As Decimal)
            If _DeptRate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptRate = Value
            End If
        End Set
    End Property

    Public Property Fixed() As String
        Get
            Return _Fixed
        End Get
        Set(ByVal Value As String)
            If _Fixed <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Fixed = Value
            End If
        End Set
    End Property

    Public Property bFixed() As Boolean
        Get
            Dim isTrue As Boolean = False
            If _Fixed = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            Dim myString As String = "N"
            If Value Then myString = "Y"
            Fixed = myString
        End Set
    End Property

    Public Property IncludedInRateYN() As String
        Get
            Return _IncludedInRateYN
        End Get
        Set(ByVal Value As String)
            If _IncludedInRateYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _IncludedInRateYN = Value
            End If
        End Set
    End Property

    Public Property bIncludedInRateYN() As Boolean
        Get
            Dim isTrue As Boolean = False
            If _IncludedInRateYN = "Y" Then
                isTrue = True
            End If
            Return isTrue
        End Get
        Set(ByVal Value As Boolean)
            Dim myString As String = "N"
            If Value Then myString = "Y"
            IncludedInRateYN = myString
        End Set
    End Property

    Public Property Rank() As Integer
        Get
            Return _Rank
        End Get
        Set(ByVal Value As Integer)
            If _Rank <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Rank = Value
            End If
        End Set
    End Property

    Public Property Units() As Short
        Get
            Return _Units
        End Get
        Set(ByVal Value As Short)
            ' Short holds -32768 to 32767, so a larger database value fails when Create converts
            ' it.
            If _Units <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Units = Value
            End If
        End Set
    End Property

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

    ''' <summary>
    ''' Never returns Nothing. A failed lookup is passed to ProcessException and then rethrown. A
    ''' missing row gives a new Added record with Exist False and the three key values filled in.
    ''' </summary>
    Public Shared Function Create(ByVal DeptName As String, ByVal RoomRateDesc As String, ByVal RoomRateType As String) As DepartmentContribution

        Dim BO As DepartmentContribution = Nothing
        Dim DT As DataTable = Nothing
        Try
            ' All three parameters are needed to identify one row; a mismatch in any of them leads
            ' to the not-found branch.
            DT = ExecuteDataTable(My.Resources.SP_DepartmentContributionRetrieveByID, _
            Parameter(CN_DeptName, DeptName), Parameter(CN_RoomRateDesc, RoomRateDesc), Parameter(CN_RoomRateType, RoomRateType))
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "DepartmentContribution_Create error: " & My.Resources.SP_DepartmentContributionRetrieveByID)
            Throw
        End Try
        BO = New DepartmentContribution()
        Dim DR As DataRow
        ' Only the first returned row is used; any further rows are ignored.
        If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
            DR = DT.Rows(0)

            BO.DeptName = DR.Item(CN_DeptName).ToString
            BO.RoomRateDesc = DR.Item(CN_RoomRateDesc).ToString
            BO.RoomRateType = DR.Item(CN_RoomRateType).ToString
            BO.AccomLink = DR.Item(CN_AccomLink).ToString
            BO.AutoPostDepartmentYN = DR.Item(CN_AutoPostDepartmentYN).ToString
            BO.DeptIncl = DR.Item(CN_DeptIncl).ToString
            ' DeptPerc, DeptRate, Rank and Units are converted implicitly from the column value,
            ' so a DBNull there raises InvalidCastException. The string columns instead become ""
            ' through ToString.
            BO.DeptPerc = DR.Item(CN_DeptPerc)
            BO.DeptRate = DR.Item(CN_DeptRate)
            BO.Fixed = DR.Item(CN_Fixed).ToString
            BO.IncludedInRateYN = DR.Item(CN_IncludedInRateYN).ToString
            BO.Rank = DR.Item(CN_Rank)
            BO.Units = DR.Item(CN_Units)

            ' Placed after all assignments because each changing setter calls
            ' DataStateChanged(Modified); this call has to follow them.
            BO.DataStateChanged(EntityStateEnum.Unchanged)
            DR = Nothing
            BO.Exist = True
        Else
            ' Each key goes through its setter, and Added is requested last, after any Modified
            ' calls those setters make.
            BO.DeptName = DeptName.ToString
            BO.RoomRateDesc = RoomRateDesc.ToString
            BO.RoomRateType = RoomRateType.ToString
            BO.Exist = False
            BO.DataStateChanged(EntityStateEnum.Added)
        End If
        Return BO
    End Function

#End Region

#Region "Save"
    ''' <summary>
    ''' Runs the save procedure whatever the entity state is, including an object that is still
    ''' Unchanged.
    ''' </summary>
    Public Function Save() As Boolean
        'Performs an upsert on the datasource if an existing record
        Dim DT As DataTable
        ' On a SqlException this stays False and the error is reported. The entity state and Exist keep
        ' their values, so calling Save again resends the same state.
        Dim IsOK As Boolean = False

        Try
            ' The row-state parameter carries the enum member name from EntityState.ToString, such
            ' as "Added" or "Modified".
            DT = ExecuteDataTable(My.Resources.SP_DepartmentContributionSave, _
            Parameter(CN_DeptName, DeptName), _
            Parameter(CN_RoomRateDesc, RoomRateDesc), _
            Parameter(CN_RoomRateType, RoomRateType), _
            Parameter(CN_AccomLink, AccomLink), _
            Parameter(CN_AutoPostDepartmentYN, AutoPostDepartmentYN), _
            Parameter(CN_DeptIncl, DeptIncl), _
            Parameter(CN_DeptPerc, DeptPerc), _
            Parameter(CN_DeptRate, DeptRate), _
            Parameter(CN_Fixed, Fixed), _
            Parameter(CN_IncludedInRateYN, IncludedInRateYN), _
            Parameter(CN_Rank, Rank), _
            Parameter(CN_Units, Units), _
            Parameter(CN_RowState, EntityState.ToString))
            ' Only reached when the procedure returns without throwing; after this, a repeated
            ' Save sends "Unchanged".
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            IsOK = True
        Catch ex As SqlException
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "DepartmentContribution_Save error: " & My.Resources.SP_DepartmentContributionSave)
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "DepartmentContribution_Create error: " & My.Resources.SP_DepartmentContributionSave)
            IsOK = False
        End Try

        Return IsOK

    End Function

#End Region

End Class
