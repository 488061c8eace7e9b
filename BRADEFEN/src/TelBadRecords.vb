Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC

''' <summary>
''' One call record that could not be billed, loaded and saved through stored procedures held in the
''' resources.
''' </summary>
Public Class TelBadRecords
    Inherits GMBObase
    ''' <summary>
    ''' These names serve both directions: Create reads each column of the result row by this name,
    ''' and Save passes each one to Parameter with the matching value, so renaming one affects
    ''' loading and saving together.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_BadType As String = "BadType"
    Private Const CN_Charge As String = "Charge"
    Private Const CN_Cost As String = "Cost"
    Private Const CN_DateRecorded As String = "DateRecorded"
    Private Const CN_EndofCall As String = "EndofCall"
    Private Const CN_NoCalled As String = "NoCalled"
    Private Const CN_PinNo As String = "PinNo"
    Private Const CN_StartofCall As String = "StartofCall"
    Private Const CN_TelExt As String = "TelExt"

#Region " Members "
    ''' <summary>
    ''' UnqID 0 doubles as the marker for a record that has not been stored yet, since Create skips
    ''' the query for it.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _BadType As Integer = 0
    Private _Charge As Decimal = 0
    Private _Cost As Decimal = 0
    ''' <summary>
    ''' The three dates start at DefaultDate, so a new record saved without setting them sends
    ''' DefaultDate for each.
    ''' </summary>
    Private _DateRecorded As Date = DefaultDate
    Private _EndofCall As Date = DefaultDate
    Private _NoCalled As String = String.Empty
    Private _PinNo As String = String.Empty
    Private _StartofCall As Date = DefaultDate
    Private _TelExt As String = String.Empty


    ''' <summary>
    ''' False for a record built by Create without a stored row, and turned True only by a row being
    ''' found or by a successful Save.
    ''' </summary>
    Private _Exist As Boolean = False
#End Region

#Region " Methods "
    ''' <summary>
    ''' Private, so every instance comes from Create, which leaves it either Unchanged with a loaded
    ''' row or Added.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' With UnqID 0 no query runs. Both that case and an ID with no matching row return a new
    ''' entity in the Added state. A query error is reported and then also gives a new entity.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As TelBadRecords
        Dim dt As DataTable = Nothing
        ' When the ID is 0, dt stays Nothing and control goes straight to the new-entity branch
        ' below.
        If UnqID <> 0 Then
            Try
                Dim sql As String = My.Resources.SP_TelBadRecordsRetrieveByID
                Dim parameters(0) As SqlClient.SqlParameter
                parameters(0) = Parameter(CN_UnqID, UnqID)

                dt = ExecuteDataTable(sql, parameters)
            Catch ex As Exception
                ' After the error is handed to ErrorHandler, dt is still Nothing, so Create does
                ' not throw and instead returns an Added entity carrying the requested ID.
                Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, args, _
                        "TelBadRecords_Create error: " & My.Resources.SP_TelBadRecordsRetrieveByID)
            End Try
        End If
        Dim telbad As New TelBadRecords
        ' Only the first row is used; any further rows the procedure returns are ignored.
        If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            ' These columns are converted with CInt, CDec and CDate, which throw on DBNull, so
            ' they must not be null. The text columns use ToString, which turns DBNull into an
            ' empty string.
            telbad.UnqID = CInt(dr.Item(CN_UnqID))
            telbad.BadType = CInt(dr.Item(CN_BadType))
            telbad.Charge = CDec(dr.Item(CN_Charge))
            telbad.Cost = CDec(dr.Item(CN_Cost))
            telbad.DateRecorded = CDate(dr.Item(CN_DateRecorded))
            telbad.EndofCall = CDate(dr.Item(CN_EndofCall))
            telbad.NoCalled = dr.Item(CN_NoCalled).ToString
            telbad.PinNo = dr.Item(CN_PinNo).ToString
            telbad.StartofCall = CDate(dr.Item(CN_StartofCall))
            telbad.TelExt = dr.Item(CN_TelExt).ToString

            ' The setters above each mark the entity modified, so the state is reset to Unchanged
            ' only after every field is filled.
            telbad.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            ' Exist is True only on this branch, when a stored row was actually read.
            telbad.Exist = True
        Else
            ' Setting UnqID marks the entity modified, so Added has to be set after it to be the
            ' final state.
            telbad.UnqID = UnqID
            telbad.Exist = False
            telbad.DataStateChanged(EntityStateEnum.Added)
        End If
        Return telbad
    End Function


    ''' <summary>
    ''' Sends every field and the current state to one procedure, and returns True only when the
    ''' whole call, including reading back a new ID, completes without an exception.
    ''' </summary>
    Public Function Save() As Boolean
        Dim ret As Boolean = False
        ' If ExecuteDataTable throws, dt is never assigned, but both catch blocks return before it
        ' would be read.
        Dim dt As DataTable

        Try
            Dim sql As String = My.Resources.SP_TelBadRecordsSave
            ' Eleven parameters, indexed 0 to 10: the ten columns plus the row state.
            Dim parameters(10) As SqlClient.SqlParameter
            parameters(0) = Parameter(CN_UnqID, UnqID)
            parameters(1) = Parameter(CN_BadType, BadType)
            parameters(2) = Parameter(CN_Charge, Charge)
            parameters(3) = Parameter(CN_Cost, Cost)
            parameters(4) = Parameter(CN_DateRecorded, DateRecorded)
            parameters(5) = Parameter(CN_EndofCall, EndofCall)
            parameters(6) = Parameter(CN_NoCalled, NoCalled)
            parameters(7) = Parameter(CN_PinNo, PinNo)
            parameters(8) = Parameter(CN_StartofCall, StartofCall)
            parameters(9) = Parameter(CN_TelExt, TelExt)

            ' The stored procedure receives the current state by name, for example "Added" or
            ' "Modified".
            parameters(10) = Parameter(CN_RowState, EntityState.ToString)

            ' The result table is only read when the state is Added, so for Modified or Unchanged
            ' saves its contents do not matter.
            dt = ExecuteDataTable(sql, parameters)

            'Retrieve the ID of added entity.
            If EntityState = GMBObase.EntityStateEnum.Added Then
                ' For an Added record, the first result row must carry the new UnqID. An empty
                ' result throws here, which is caught below, so Save returns False with the state
                ' still Added and Exist still False.
                Me.UnqID = dt.Rows(0).Item(CN_UnqID)
            End If

            ' This must come after the UnqID assignment, because that setter marks the entity
            ' Modified. Resetting afterwards leaves a newly inserted record Unchanged.
            DataStateChanged(EntityStateEnum.Unchanged)
            ' After a successful save the record is treated as existing and unchanged, so a second
            ' Save sends the state as Unchanged.
            Me.Exist = True
            ' ret is set True only on this path, after every step above has completed.
            ret = True

        Catch exp As SqlException
            Dim sqlArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, exp)
            ErrorHandler.ProcessException(My.Application, sqlArgs, _
                    "TelBadRecords_Save error: " & My.Resources.SP_TelBadRecordsSave)
            ' ret is still False here, so a SQL error returns False at once.
            Return ret
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, _
                    "TelBadRecords_Create error: " & My.Resources.SP_TelBadRecordsSave)
            ' This branch returns the same False as the SqlException branch, but it falls through
            ' to the final Return.
            ret = False
        End Try
        Return ret
    End Function

#End Region

#Region " Properties "
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' Each setter marks the entity Modified only when the value actually changes, and does
            ' no validation. Assigning a value that is already held leaves the state as it was.
            If _UnqID <> Value Then
                Const fieldName As String = CN_UnqID
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property

    Public Property BadType() As Integer
        Get
            Return _BadType
        End Get
        Set(ByVal Value As Integer)
            If _BadType <> Value Then
                Const fieldName As String = CN_BadType
                DataStateChanged(EntityStateEnum.Modified)
                _BadType = Value
            End If
        End Set
    End Property

    Public Property Charge() As Decimal
        Get
            Return _Charge
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal comparison ignores trailing zeros, so assigning 2.00 over a stored 2 does
            ' not count as a change.
            If _Charge <> Value Then
                Const fieldName As String = CN_Charge
                DataStateChanged(EntityStateEnum.Modified)
                _Charge = Value
            End If
        End Set
    End Property

    Public Property Cost() As Decimal
        Get
            Return _Cost
        End Get
        Set(ByVal Value As Decimal)
            If _Cost <> Value Then
                Const fieldName As String = CN_Cost
                DataStateChanged(EntityStateEnum.Modified)
                _Cost = Value
            End If
        End Set
    End Property

    Public Property DateRecorded() As Date
        Get
            Return _DateRecorded
        End Get
        Set(ByVal Value As Date)
            ' The comparison includes the time of day, so the same date with a different time
            ' counts as a change.
            If _DateRecorded <> Value Then
                Const fieldName As String = CN_DateRecorded
                DataStateChanged(EntityStateEnum.Modified)
                _DateRecorded = Value
            End If
        End Set
    End Property

    Public Property EndofCall() As Date
        Get
            Return _EndofCall
        End Get
        Set(ByVal Value As Date)
            If _EndofCall <> Value Then
                Const fieldName As String = CN_EndofCall
                DataStateChanged(EntityStateEnum.Modified)
                _EndofCall = Value
            End If
        End Set
    End Property

    Public Property NoCalled() As String
        Get
            Return _NoCalled
        End Get
        Set(ByVal Value As String)
            ' In VB, <> treats Nothing and an empty string as equal, so assigning Nothing over an
            ' empty value does not mark the entity Modified, and the stored field keeps its empty
            ' string.
            If _NoCalled <> Value Then
                Const fieldName As String = CN_NoCalled
                DataStateChanged(EntityStateEnum.Modified)
                _NoCalled = Value
            End If
        End Set
    End Property

    Public Property PinNo() As String
        Get
            Return _PinNo
        End Get
        Set(ByVal Value As String)
            If _PinNo <> Value Then
                Const fieldName As String = CN_PinNo
                DataStateChanged(EntityStateEnum.Modified)
                _PinNo = Value
            End If
        End Set
    End Property

    Public Property StartofCall() As Date
        Get
            Return _StartofCall
        End Get
        Set(ByVal Value As Date)
            If _StartofCall <> Value Then
                Const fieldName As String = CN_StartofCall
                DataStateChanged(EntityStateEnum.Modified)
                _StartofCall = Value
            End If
        End Set
    End Property

    Public Property TelExt() As String
        Get
            Return _TelExt
        End Get
        Set(ByVal Value As String)
            If _TelExt <> Value Then
                Const fieldName As String = CN_TelExt
                DataStateChanged(EntityStateEnum.Modified)
                _TelExt = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exist is hidden from property grids, and its setter is private, so only Create and Save
    ''' change it.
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

End Class
