' Holds one department record keyed by UnqId (department, amounts with and without VAT, total,
' units, WeekYear and two update times) and moves it to and from the database through a retrieve
' procedure and a save procedure named in resources. Instances come only from the shared Create,
' which loads the row for an id or returns a blank record marked Added. Each setter reports a real
' change to GMBObase as Modified. Save sends every field plus the current row state, takes the new
' id back for added records, then marks the record Unchanged and existing.
Imports GMIIdac
Imports System.ComponentModel

Public Class DeptWeek
	Inherits GMBObase


#Region " Constructor(s) "

	''' <summary>
	''' Private so every instance passes through Create, which sets the state and Exist flag that
	''' Save relies on.
	''' </summary>
	Private Sub New()

	End Sub

#End Region

#Region " Class Property Name Constants "

	Private Const CN_UnqId As String = "UnqId"
	Private Const CN_AmountExclVat As String = "AmountExclVat"
	Private Const CN_AmountVAT As String = "AmountVAT"
	Private Const CN_Department As String = "Department"
	Private Const CN_LastBusUpdate As String = "LastBusUpdate"
	Private Const CN_LastUpdate As String = "LastUpdate"
	Private Const CN_Total As String = "Total"
	Private Const CN_Units As String = "Units"
	Private Const CN_WeekYear As String = "WeekYear"

#End Region

#Region " Class OVerrides "

#End Region

#Region " Class Data "

	''' <summary>
	''' A record built for an id with no row keeps these values except UnqId, so saving it unchanged
	''' writes zeros, an empty Department and DefaultDate.
	''' </summary>
	Private _UnqId As Integer = 0
	Private _AmountExclVat As Decimal = 0.0
	Private _AmountVAT As Decimal = 0.0
	Private _Department As String = String.Empty
	Private _LastBusUpdate As DateTime = DefaultDate
	Private _LastUpdate As DateTime = DefaultDate
	Private _Total As Decimal = 0.0
	Private _Units As Integer = 0
	Private _WeekYear As Integer = 0

#End Region

#Region " Business Logic "

#End Region

#Region " Class Properties "

	Public Property UnqId() As Integer
		Get
			Return _UnqId
		End Get
		Set(ByVal value As Integer)
			' Only a real change marks the record Modified. The state changes before the field, so
			' during Create each differing assignment marks Modified until the closing Unchanged
			' call.
			If _UnqId <> value Then
				Dim PropertyName As String = CN_UnqId
				DataStateChanged(EntityStateEnum.Modified)
				_UnqId = value
			End If
		End Set
	End Property

	Public Property AmountExclVat() As Decimal
		Get
			Return _AmountExclVat
		End Get
		Set(ByVal value As Decimal)
			If _AmountExclVat <> value Then
				Dim PropertyName As String = CN_AmountExclVat
				DataStateChanged(EntityStateEnum.Modified)
				_AmountExclVat = value
			End If
		End Set
	End Property

	Public Property AmountVAT() As Decimal
		Get
			Return _AmountVAT
		End Get
		Set(ByVal value As Decimal)
			If _AmountVAT <> value Then
				Dim PropertyName As String = CN_AmountVAT
				DataStateChanged(EntityStateEnum.Modified)
				_AmountVAT = value
			End If
		End Set
	End Property

	Public Property Department() As String
		Get
			Return _Department
		End Get
		Set(ByVal value As String)
			' VB string comparison treats Nothing and an empty string as equal, so assigning
			' Nothing over an empty Department counts as no change.
			If _Department <> value Then
				Dim PropertyName As String = CN_Department
				DataStateChanged(EntityStateEnum.Modified)
				_Department = value
			End If
		End Set
	End Property

	Public Property LastBusUpdate() As DateTime
		Get
			Return _LastBusUpdate
		End Get
		Set(ByVal value As DateTime)
			If _LastBusUpdate <> value Then
				Dim PropertyName As String = CN_LastBusUpdate
				DataStateChanged(EntityStateEnum.Modified)
				_LastBusUpdate = value
			End If
		End Set
	End Property

	Public Property LastUpdate() As DateTime
		Get
			Return _LastUpdate
		End Get
		Set(ByVal value As DateTime)
			If _LastUpdate <> value Then
				Dim PropertyName As String = CN_LastUpdate
				DataStateChanged(EntityStateEnum.Modified)
				_LastUpdate = value
			End If
		End Set
	End Property

	Public Property Total() As Decimal
		Get
			Return _Total
		End Get
		Set(ByVal value As Decimal)
			If _Total <> value Then
				Dim PropertyName As String = CN_Total
				DataStateChanged(EntityStateEnum.Modified)
				_Total = value
			End If
		End Set
	End Property

	Public Property Units() As Integer
		Get
			Return _Units
		End Get
		Set(ByVal value As Integer)
			If _Units <> value Then
				Dim PropertyName As String = CN_Units
				DataStateChanged(EntityStateEnum.Modified)
				_Units = value
			End If
		End Set
	End Property

	Public Property WeekYear() As Integer
		Get
			Return _WeekYear
		End Get
		Set(ByVal value As Integer)
			If _WeekYear <> value Then
				Dim PropertyName As String = CN_WeekYear
				DataStateChanged(EntityStateEnum.Modified)
				_WeekYear = value
			End If
		End Set
	End Property


	''' <summary>
	''' Set only inside the class: True after a load or a successful save, False for a record Create
	''' built from a missing id. Browsable(False) hides it from property grids.
	''' </summary>
	Private _Exist As Boolean = False
	<Browsable(False)> _
	Public Property Exist() As Boolean
		Get
			Return _Exist
		End Get
		Private Set(ByVal value As Boolean)
			_Exist = value
		End Set
	End Property


#End Region

#Region " Create / Save "

	''' <summary>
	''' Loads the first row returned for UnqId. If the query fails, the error goes to
	''' ErrorHandler and is then rethrown. Only a missing row yields a new record with the
	''' requested id, Exist False and state Added.
	''' </summary>
	Public Shared Function Create(ByVal UnqId As Integer) As DeptWeek
		Dim Results As DataTable = Nothing
		Try
			Results = DAC.ExecuteDataTable(My.Resources.SP_DeptWeekRetrieveByID _
			 , New Data.SqlClient.SqlParameter() _
			 {DAC.Parameter(CN_UnqId, UnqId)})

		Catch ex As Exception
			Dim exhArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
			ErrorHandler.ProcessException(My.Application, exhArgs, "DeptWeek_Create error: " & My.Resources.SP_DeptWeekRetrieveByID)
			Throw
		End Try

		Dim _DeptWeek As New DeptWeek()
		' Only the first returned row is read.
		If Results IsNot Nothing AndAlso Results.Rows.Count > 0 Then
			With Results.Rows(0)
				' CType throws InvalidCastException on a DBNull column, and this block is outside
				' the Try, so the error leaves Create. Department uses ToString, which turns
				' DBNull into an empty string.
				_DeptWeek.UnqId = CType(.Item(CN_UnqId), Integer)
				_DeptWeek.AmountExclVat = CType(.Item(CN_AmountExclVat), Decimal)
				_DeptWeek.AmountVAT = CType(.Item(CN_AmountVAT), Decimal)
				_DeptWeek.Department = .Item(CN_Department).ToString()
				_DeptWeek.LastBusUpdate = CType(.Item(CN_LastBusUpdate), DateTime)
				_DeptWeek.LastUpdate = CType(.Item(CN_LastUpdate), DateTime)
				_DeptWeek.Total = CType(.Item(CN_Total), Decimal)
				_DeptWeek.Units = CType(.Item(CN_Units), Integer)
				_DeptWeek.WeekYear = CType(.Item(CN_WeekYear), Integer)
				' Must follow all the assignments, since each setter above marked Modified and
				' this resets the loaded record to Unchanged.
				_DeptWeek.DataStateChanged(EntityStateEnum.Unchanged)
			End With
			_DeptWeek.Exist = True
		Else
			' This may mark Modified when the id differs from 0; the Added call below overrides
			' it, so Save sends the row state as Added.
			_DeptWeek.UnqId = UnqId
			_DeptWeek.Exist = False
			_DeptWeek.DataStateChanged(EntityStateEnum.Added)
		End If
		Return _DeptWeek
	End Function

	''' <summary>
	''' Returns True on success. Both catch branches report through ErrorHandler and return False
	''' instead of throwing, so callers must check the result.
	''' </summary>
	Public Function Save() As Boolean
		Dim ds As DataTable
		Dim Results As Boolean = False
		Try
			ds = DAC.ExecuteDataTable(My.Resources.SP_DeptWeekSave _
			 , New Data.SqlClient.SqlParameter() _
			 {DAC.Parameter(CN_UnqId, UnqId), _
			   DAC.Parameter(CN_AmountExclVat, AmountExclVat), _
			   DAC.Parameter(CN_AmountVAT, AmountVAT), _
			   DAC.Parameter(CN_Department, Department), _
			   DAC.Parameter(CN_LastBusUpdate, LastBusUpdate), _
			   DAC.Parameter(CN_LastUpdate, LastUpdate), _
			   DAC.Parameter(CN_Total, Total), _
			   DAC.Parameter(CN_Units, Units), _
			   DAC.Parameter(CN_WeekYear, WeekYear), _
			   DAC.Parameter(CN_RowState, EntityState.ToString())})

			' Tested before the state is reset below, or an added record could not be told apart.
			' The id stored by the procedure comes back as UnqId in the first returned row.
			If EntityState = EntityStateEnum.Added Then
				UnqId = CType(ds.Rows(0).Item(CN_UnqId), Integer)
			End If

			' State and Exist change only after the call and the id read succeed. A failed save
			' therefore leaves the record Added or Modified, and a retry sends the same row state.
			DataStateChanged(EntityStateEnum.Unchanged)
			Exist = True
			Results = True

		Catch exc As Data.SqlClient.SqlException
			Dim sqlArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, exc)
			ErrorHandler.ProcessException(My.Application, sqlArgs, "DeptWeek_Save error: " & My.Resources.SP_DeptWeekSave)
			Results = False
		Catch ex As Exception
			Dim exhArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
			ErrorHandler.ProcessException(My.Application, exhArgs, "DeptWeek_Create error: " & My.Resources.SP_DeptWeekSave)
			Results = False
		End Try
		Return Results
	End Function

#End Region

End Class
