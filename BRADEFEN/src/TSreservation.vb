' Loads and saves one database record keyed by TSyr, Unit and Week, using retrieve and save
' procedures stored as resources. Create runs the retrieve procedure. A returned row fills an
' object marked Unchanged with Exist set. No row yields an object holding only the key, marked
' Added. Each property setter flags the object Modified when its value really changes. Save sends
' every field together with the current state name, then marks the object Unchanged and existing.
' The constructor is private, so every instance starts life through Create.
Imports GMIIdac
Imports GMIIdac.DAC
Imports RalveRel.Common

Public Class TSreservation
    Inherits GMBObase

#Region " Constructors "

    ''' <summary>
    ''' Kept private so Create is the only place that decides an instance's starting Exist flag and
    ''' entity state.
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
            ' Assigning the value already held does nothing, so the state turns Modified only on a
            ' real change. The state is raised before the field is stored.
            If _TSyr <> value Then
                Dim cn As String = CN_TSyr
                DataStateChanged(EntityStateEnum.Modified)
                _TSyr = value
            End If
        End Set
    End Property

#End Region ' TSyr

#Region "--- Unit ---"

    Private Const CN_Unit As String = "Unit"

    Private _Unit As Integer = 0
    Public Property Unit() As Integer
        Get
            Return _Unit
        End Get
        Set(ByVal value As Integer)
            If _Unit <> value Then
                Dim cn As String = CN_Unit
                DataStateChanged(EntityStateEnum.Modified)
                _Unit = value
            End If
        End Set
    End Property

#End Region ' Unit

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

#Region "--- ResNumber ---"

    Private Const CN_ResNumber As String = "ResNumber"

    Private _ResNumber As String = String.Empty
    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so replacing one
            ' with the other leaves the state as it was.
            If _ResNumber <> value Then
                Dim cn As String = CN_ResNumber
                DataStateChanged(EntityStateEnum.Modified)
                _ResNumber = value
            End If
        End Set
    End Property

#End Region ' ResNumber

#Region " Supportive Properties "

    ''' <summary>
    ''' Becomes True only when Create finds a row or Save completes. The private setter stops
    ''' callers from changing it, and Browsable(False) hides it from designer property grids.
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
    ''' Never returns Nothing. Callers check Exist to tell a loaded record from a new one.
    ''' </summary>
    Public Shared Function Create(ByVal TSyr As Integer, ByVal Unit As Integer, _
        ByVal Week As Integer) As TSreservation
        ' attempt to retrieve the record. If found, return it.
        Dim dt As DataTable = Nothing

        Try
            ' define and execute the SQL statement
            Dim sql As String = My.Resources.SP_TSreservationRetrieveByID
            Dim args() As SqlClient.SqlParameter = _
                     {Parameter(CN_TSyr, TSyr), _
                     Parameter(CN_Unit, Unit), _
                     Parameter(CN_Week, Week)}
            dt = ExecuteDataTable(sql, args)
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "TSreservation_Create error: " & My.Resources.SP_TSreservationRetrieveByID)
        End Try

        ' create our new object
        Dim v As New TSreservation

        ' Only the first row is read; any further rows the procedure returns are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' deconstruct the datarow
            With dt.Rows(0)
                v.TSyr = CInt(.Item(CN_TSyr))
                v.Unit = CInt(.Item(CN_Unit))
                v.Week = CInt(.Item(CN_Week))
                v.ResNumber = .Item(CN_ResNumber).ToString

                ' Must come after the assignments. Any setter that sees a value different from its
                ' default (say a Week of 12 against 0) marks the object Modified, and this call
                ' resets it so a freshly loaded record does not look edited.
                v.DataStateChanged(EntityStateEnum.Unchanged)
            End With

            v.Exist = True
        Else
            ' set the default state for new objects
            v.TSyr = TSyr
            v.Unit = Unit
            v.Week = Week

            v.Exist = False    ' new objects do not exist
            v.DataStateChanged(EntityStateEnum.Added)
        End If

        Return v
    End Function

#End Region ' Factory Methods

#Region " Data Methods "

    ''' <summary>
    ''' Returns False instead of throwing when the call fails, leaving the state and Exist untouched
    ''' so the same object can be saved again.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim success As Boolean = False

        Try
            Dim sql As String = My.Resources.SP_TSreservationSave

            ' Every field is sent whatever the state, plus the state's enum name as text, for
            ' example "Added" or "Modified". The procedure therefore gets both the values and how
            ' they relate to the stored row.
            Dim args() As SqlClient.SqlParameter = _
                    {Parameter(CN_TSyr, TSyr), _
                    Parameter(CN_Unit, Unit), _
                    Parameter(CN_Week, Week), _
                    Parameter(CN_ResNumber, ResNumber), _
                    Parameter(CN_RowState, EntityState.ToString)}

            dt = ExecuteDataTable(sql, args)

            ' Reached only when the call did not throw. After this, a second Save sends
            ' "Unchanged" as the row state.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            success = True
        Catch ex As SqlClient.SqlException
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "TSreservation_Save error: " & My.Resources.SP_TSreservationSave)
            success = False
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "TSreservation_Create error: " & My.Resources.SP_TSreservationSave)
            success = False
        End Try

        Return success
    End Function

#End Region ' Data Methods

End Class
