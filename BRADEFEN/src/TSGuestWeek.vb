Imports GMIIdac

''' <summary>
''' Business object for one guest week, keyed by the pair Addid and UnitWeek. It is loaded by that
''' pair and saved through one stored procedure that receives the row state.
''' </summary>
Public Class TSGuestWeek
    Inherits GMBObase
#Region "Interface"


#Region "Constants"

    Private Const CN_Addid As String = "Addid"
    Private Const CN_UnitWeek As String = "UnitWeek"
    Private Const CN_Unit As String = "Unit"
    Private Const CN_Week As String = "Week"

#End Region

#Region "Variables"

    Private _Addid As Integer = 0
    Private _UnitWeek As String = String.Empty
    Private _Unit As Integer = 0
    Private _Week As Integer = 0

#End Region

    Private Sub New()
    End Sub


#Region "Property Addid As Integer"

    ''' <summary>
    ''' sets or returns
    ''' </summary>
    ''' <value>set as Integer value</value>
    ''' <returns>as Integer value</returns>
    ''' <remarks></remarks>
    Public Property Addid() As Integer
        Get
            Addid = _Addid
        End Get
        Set(ByVal value As Integer)
            ' The record is marked Modified only on a real change, so reassigning the same value
            ' keeps a loaded record Unchanged.
            If _Addid <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Addid = value
            End If
        End Set
    End Property

#End Region

#Region "Property UnitWeek as String"

    ''' <summary>
    ''' sets or returns
    ''' </summary>
    ''' <value>as String value</value>
    ''' <returns>as String value</returns>
    ''' <remarks></remarks>
    Public Property UnitWeek() As String
        Get
            UnitWeek = _UnitWeek
        End Get
        Set(ByVal value As String)
            If _UnitWeek <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnitWeek = value
            End If
        End Set
    End Property

#End Region

#Region "Property Unit as Integer"

    ''' <summary>
    ''' sets or returns
    ''' </summary>
    ''' <value>as Integer value</value>
    ''' <returns>as Integer value</returns>
    ''' <remarks></remarks>
    Public Property Unit() As Integer
        Get
            Unit = _Unit
        End Get
        Set(ByVal value As Integer)
            If _Unit <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Unit = value
            End If
        End Set
    End Property

#End Region

#Region "Property Week as Integer"

    ''' <summary>
    ''' sets or returns
    ''' </summary>
    ''' <value>as Integer value</value>
    ''' <returns>as Integer value</returns>
    ''' <remarks></remarks>
    Public Property Week() As Integer
        Get
            Week = _Week
        End Get
        Set(ByVal value As Integer)
            If _Week <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Week = value
            End If
        End Set
    End Property

#End Region

#Region "Property Exist as boolean"

    Private _Exist As Boolean = False
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Exist = _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region


#Region "Shared function Create(int Addid, string UnitWeek) as TSGuestWeek"

    ''' <summary>
    ''' loads the TSGuestWeek for given id
    ''' </summary>
    ''' <param name="Addid">Unique id</param>
    ''' <param name="UnitWeek">Unique id</param>
    ''' <returns>TSGuestWeek object</returns>
    ''' <remarks></remarks>
    Public Shared Function Create(ByVal Addid As Integer, ByVal UnitWeek As String) As TSGuestWeek
        Dim dtE As Data.DataTable = Nothing
        'populate values

        Try
            ' A failed retrieve is reported and leaves dtE Nothing, so the caller gets a new Added
            ' record as if the pair did not exist.
            dtE = DAC.ExecuteDataTable(My.Resources.SP_TSGuestWeekRetrieveByID, _
                            DAC.Parameter(CN_Addid, Addid), _
                            DAC.Parameter(CN_UnitWeek, UnitWeek))
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TSGuestWeek_Create error: " & My.Resources.SP_TSGuestWeekRetrieveByID)


        End Try

        Dim net As New TSGuestWeek()

        'populate values
        If dtE IsNot Nothing AndAlso dtE.Rows.Count > 0 Then
            With dtE.Rows(0)
                ' Addid, Unit and Week must be non-null, because CInt of DBNull throws outside the
                ' Try.
                net.Addid = CInt(.Item(CN_Addid))
                net.UnitWeek = .Item(CN_UnitWeek).ToString
                net.Unit = CInt(.Item(CN_Unit))
                net.Week = CInt(.Item(CN_Week))


                ' Must follow the assignments above, which each marked the record Modified.
                net.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)


            End With


            net.Exist = True
        Else
            ' Both key parts are set before Added, so the setters cannot replace Added with
            ' Modified. Unit and Week stay 0 until the caller sets them.
            net.Addid = Addid
            ' UnitWeek must not be Nothing here, because calling ToString on Nothing throws, and
            ' this runs outside the Try.
            net.UnitWeek = UnitWeek.ToString
            net.Exist = False
            net.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        'return net
        Return net
    End Function

#End Region

#Region "Save() as boolean"

    ''' <summary>
    ''' saves the current data to the DB
    ''' </summary>
    ''' <returns>true if update was successful; false if error occurred.</returns>
    ''' <remarks></remarks>
    Public Function Save() As Boolean
        'result var
        Dim result As Boolean = False
        Dim dtE As Data.DataTable

        Try


            ' Both key parts come from the caller, so nothing is read back from the result and
            ' Save never changes Addid or UnitWeek.
            dtE = DAC.ExecuteDataTable(My.Resources.SP_TSGuestWeekSave, _
                                    DAC.Parameter(CN_Addid, Addid), _
                                    DAC.Parameter(CN_UnitWeek, UnitWeek), _
                                    DAC.Parameter(CN_Unit, Unit), _
                                    DAC.Parameter(CN_Week, Week), _
                                    DAC.Parameter(CN_RowState, EntityState.ToString))

            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True


            result = True
        Catch ex As System.Data.SqlClient.SqlException
            'SQL errors, such as inserting the same record a second time, are reported and return False
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TSGuestWeek_Save error: " & My.Resources.SP_TSGuestWeekSave)
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TSGuestWeek_Create error: " & My.Resources.SP_TSGuestWeekSave)
            result = False

        End Try


        ' A SqlException is reported and returns False, and EntityState and Exist stay as they were.
        Return result

    End Function

#End Region

#End Region



End Class
