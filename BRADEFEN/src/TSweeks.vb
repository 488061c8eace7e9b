' Reads and writes one database record keyed by TSyr and Week that carries a start and an end
' date, through retrieve and save procedures kept as resources. Create asks for the row. If one
' comes back, its values fill an object that is marked Unchanged and existing. If none comes back,
' the object holds just the key and is marked Added. Setters flag Modified on real changes, and
' Save pushes all four fields with the state name before resetting to Unchanged.
Imports GMIIdac
Imports GMIIdac.DAC
Imports RalveRel.Common

Public Class TSweeks
    Inherits GMBObase

#Region " Constructors "

    ''' <summary>
    ''' Private so callers must go through Create, which sets Exist and the starting state
    ''' consistently.
    ''' </summary>
    Private Sub New()
        ' require use of factory method
    End Sub

#End Region ' Constructors

#Region " Properties "

#Region "--- TSyr ---"

    Private Const CN_TSyr As String = "TSyr"

    Private _TSyr As Integer = 0
    Public Property TSyr() As Integer
        Get
            Return _TSyr
        End Get
        Set(ByVal value As Integer)
            ' Setting an equal value is ignored, so only genuine changes move the object to
            ' Modified.
            If _TSyr <> value Then
                Dim cn As String = CN_TSyr
                DataStateChanged(EntityStateEnum.Modified)
                _TSyr = value
            End If
        End Set
    End Property

#End Region ' TSyr

#Region "--- Week ---"

    Private Const CN_Week As String = "Week"

    Private _Week As Integer = 0
    Public Property Week() As Integer
        Get
            Return _Week
        End Get
        Set(ByVal value As Integer)
            If _Week <> value Then
                Dim cn As String = CN_Week
                DataStateChanged(EntityStateEnum.Modified)
                _Week = value
            End If
        End Set
    End Property

#End Region ' Week

#Region "--- EndDate ---"

    Private Const CN_EndDate As String = "EndDate"

    ''' <summary>
    ''' Both dates start at DefaultDate. A new object that is saved without setting them sends that
    ''' value to the procedure.
    ''' </summary>
    Private _EndDate As Date = DefaultDate
    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal value As Date)
            ' Date comparison includes the time of day, so assigning the same day with a different
            ' time still counts as a change.
            If _EndDate <> value Then
                Dim cn As String = CN_EndDate
                DataStateChanged(EntityStateEnum.Modified)
                _EndDate = value
            End If
        End Set
    End Property

#End Region ' EndDate

#Region "--- StartDate ---"

    Private Const CN_StartDate As String = "StartDate"

    Private _StartDate As Date = DefaultDate
    Public Property StartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal value As Date)
            If _StartDate <> value Then
                Dim cn As String = CN_StartDate
                DataStateChanged(EntityStateEnum.Modified)
                _StartDate = value
            End If
        End Set
    End Property

#End Region ' StartDate

#Region " Supportive Properties "

    ''' <summary>
    ''' Set True only by a found row in Create or by a completed Save; callers cannot write it, and
    ''' Browsable(False) hides it in designers.
    ''' </summary>
    Private _Exist As Boolean = False
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region ' Supportive Properties

#End Region ' Properties

#Region " Factory Methods "

    ''' <summary>
    ''' Always hands back an object; Exist tells whether it came from the database.
    ''' </summary>
    Public Shared Function Create(ByVal TSyr As Integer, ByVal Week As Integer) As TSweeks
        ' attempt to retrieve the record. If found, return it.
        Dim dt As DataTable = Nothing

        Try
            ' define and execute the SQL statement
            Dim sql As String = My.Resources.SP_TSweeksRetrieveByID
            Dim args() As SqlClient.SqlParameter = _
                     {Parameter(CN_TSyr, TSyr), _
                     Parameter(CN_Week, Week)}
            dt = ExecuteDataTable(sql, args)
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "TSweeks_Create error: " & My.Resources.SP_TSweeksRetrieveByID)
        End Try

        ' create our new object
        Dim v As New TSweeks

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' deconstruct the datarow
            With dt.Rows(0)
                v.TSyr = CInt(.Item(CN_TSyr))
                v.Week = CInt(.Item(CN_Week))
                ' The conversions run outside the Try. A null or unconvertible date column
                ' therefore leaves Create as an exception instead of going through ErrorHandler.
                v.EndDate = CDate(.Item(CN_EndDate))
                v.StartDate = CDate(.Item(CN_StartDate))

                ' Placed after the assignments because those setters mark the object Modified
                ' whenever a column differs from its default. This call returns it to Unchanged.
                v.DataStateChanged(EntityStateEnum.Unchanged)
            End With

            v.Exist = True
        Else
            ' set the default state for new objects
            v.TSyr = TSyr
            v.Week = Week

            v.Exist = False    ' new objects do not exist
            v.DataStateChanged(EntityStateEnum.Added)
        End If

        Return v
    End Function

#End Region ' Factory Methods

#Region " Data Methods "

    ''' <summary>
    ''' Catches every failure and reports False, leaving the state and Exist unchanged so a retry
    ''' sends the same state again.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim success As Boolean = False

        Try
            Dim sql As String = My.Resources.SP_TSweeksSave

            ' Sends all four fields plus the current state as its enum name, such as "Modified",
            ' whether or not anything changed.
            Dim args() As SqlClient.SqlParameter = _
                    {Parameter(CN_TSyr, TSyr), _
                    Parameter(CN_Week, Week), _
                    Parameter(CN_EndDate, EndDate), _
                    Parameter(CN_StartDate, StartDate), _
                    Parameter(CN_RowState, EntityState.ToString)}

            dt = ExecuteDataTable(sql, args)

            ' Only reached if the procedure call did not throw.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            success = True
        Catch ex As SqlClient.SqlException
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "TSweeks_Save error: " & My.Resources.SP_TSweeksSave)
            success = False
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "TSweeks_Create error: " & My.Resources.SP_TSweeksSave)
            success = False
        End Try

        Return success
    End Function

#End Region ' Data Methods

End Class
