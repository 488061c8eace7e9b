' Holds one department record keyed by UnqId, with amounts with and without VAT, total, units,
' RYear, YearMonth and create and update times, and moves it to and from the database through a
' retrieve procedure and a save procedure named in resources. Instances come only from the shared
' Create, which loads the first row for an id or builds a blank record marked Added. Each setter
' reports a real change to GMBObase as Modified. Save passes every field with the current row
' state, reads back the id for added records, then resets the record to Unchanged and existing.
Imports GMIIdac
Imports System.ComponentModel

Public Class DeptYear
	Inherits GMBObase


#Region " Constructor(s) "

	''' <summary>
	''' Private so instances come only from Create, which sets the state and Exist flag Save depends
	''' on.
	''' </summary>
	Private Sub New()

	End Sub

#End Region

#Region " Class Property Name Constants "

	Private Const CN_UnqId As String = "UnqId"
	Private Const CN_AmountExclVat As String = "AmountExclVat"
	Private Const CN_AmountVAT As String = "AmountVAT"
	Private Const CN_CreateDate As String = "CreateDate"
	Private Const CN_Department As String = "Department"
	Private Const CN_LastBusUpdate As String = "LastBusUpdate"
	Private Const CN_Lastupdate As String = "Lastupdate"
	Private Const CN_RYear As String = "RYear"
	Private Const CN_Total As String = "Total"
	Private Const CN_Units As String = "Units"
	Private Const CN_YearMonth As String = "YearMonth"

#End Region

#Region " Class OVerrides "

#End Region

#Region " Class Data "

	Private _UnqId As Integer = 0
	Private _AmountExclVat As Decimal = 0.0
	Private _AmountVAT As Decimal = 0.0
	''' <summary>
	''' A record built for an id with no row keeps these values apart from UnqId, so saving it
	''' unchanged writes zeros, empty strings and DefaultDate.
	''' </summary>
	Private _CreateDate As DateTime = DefaultDate
	Private _Department As String = String.Empty
	Private _LastBusUpdate As DateTime = DefaultDate
	Private _Lastupdate As DateTime = DefaultDate
	Private _RYear As Short = 0
	Private _Total As Decimal = 0.0
	Private _Units As Integer = 0
	Private _YearMonth As String = String.Empty

#End Region

#Region " Business Logic "

#End Region

#Region " Class Properties "

	Public Property UnqId() As Integer
		Get
			Return _UnqId
		End Get
		Set(ByVal value As Integer)
			' A record is marked Modified only when the value differs. Because the state is set
			' before the field, loading a row in Create marks Modified on each differing
			' assignment until the closing Unchanged call.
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

	Public Property CreateDate() As DateTime
		Get
			Return _CreateDate
		End Get
		Set(ByVal value As DateTime)
			If _CreateDate <> value Then
				Dim PropertyName As String = CN_CreateDate
				DataStateChanged(EntityStateEnum.Modified)
				_CreateDate = value
			End If
		End Set
	End Property

	Public Property Department() As String
		Get
			Return _Department
		End Get
		Set(ByVal value As String)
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

	Public Property Lastupdate() As DateTime
		Get
			Return _Lastupdate
		End Get
		Set(ByVal value As DateTime)
			If _Lastupdate <> value Then
				Dim PropertyName As String = CN_Lastupdate
				DataStateChanged(EntityStateEnum.Modified)
				_Lastupdate = value
			End If
		End Set
	End Property

	Public Property RYear() As Short
		Get
			Return _RYear
		End Get
		Set(ByVal value As Short)
			If _RYear <> value Then
				Dim PropertyName As String = CN_RYear
				DataStateChanged(EntityStateEnum.Modified)
				_RYear = value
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

	Public Property YearMonth() As String
		Get
			Return _YearMonth
		End Get
		Set(ByVal value As String)
			' VB compares Nothing and an empty string as equal, so assigning Nothing when
			' YearMonth is empty changes neither the value nor the state.
			If _YearMonth <> value Then
				Dim PropertyName As String = CN_YearMonth
				DataStateChanged(EntityStateEnum.Modified)
				_YearMonth = value
			End If
		End Set
	End Property


	''' <summary>
	''' Private setter: True after a load or a successful save, False for a record Create built from
	''' a missing id. Browsable(False) keeps it out of property grids.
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
	''' A failed query is reported through ErrorHandler but not rethrown. Results stays Nothing, so
	''' the else branch returns a blank record with Exist False and state Added, the same as for an
	''' id with no row.
	''' </summary>
	Public Shared Function Create(ByVal UnqId As Integer) As DeptYear
		Dim Results As DataTable = Nothing
		Try
			Results = DAC.ExecuteDataTable(My.Resources.SP_DeptYearRetrieveByID _
			 , New Data.SqlClient.SqlParameter() _
			 {DAC.Parameter(CN_UnqId, UnqId)})

		Catch ex As Exception
			Dim exhArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
			ErrorHandler.ProcessException(My.Application, exhArgs, "DeptYear_Create error: " & My.Resources.SP_DeptYearRetrieveByID)
		End Try

		Dim _DeptYear As New DeptYear()
		' Only the first returned row is used.
		If Results IsNot Nothing AndAlso Results.Rows.Count > 0 Then
			With Results.Rows(0)
				_DeptYear.UnqId = CType(.Item(CN_UnqId), Integer)
				_DeptYear.AmountExclVat = CType(.Item(CN_AmountExclVat), Decimal)
				_DeptYear.AmountVAT = CType(.Item(CN_AmountVAT), Decimal)
				' These conversions run outside the Try, so a DBNull in a numeric or date column
				' throws InvalidCastException to the caller.
				_DeptYear.CreateDate = CType(.Item(CN_CreateDate), DateTime)
				_DeptYear.Department = .Item(CN_Department).ToString()
				_DeptYear.LastBusUpdate = CType(.Item(CN_LastBusUpdate), DateTime)
				_DeptYear.Lastupdate = CType(.Item(CN_Lastupdate), DateTime)
				' CType to Short throws OverflowException for values outside -32768 to 32767.
				_DeptYear.RYear = CType(.Item(CN_RYear), Short)
				_DeptYear.Total = CType(.Item(CN_Total), Decimal)
				_DeptYear.Units = CType(.Item(CN_Units), Integer)
				' ToString turns a DBNull YearMonth or Department into an empty string rather than
				' throwing.
				_DeptYear.YearMonth = .Item(CN_YearMonth).ToString()
				' Placed after all the assignments so it clears the Modified state the setters
				' raised while loading.
				_DeptYear.DataStateChanged(EntityStateEnum.Unchanged)
			End With
			_DeptYear.Exist = True
		Else
			' May mark Modified when the id differs from 0; the Added call below replaces it so
			' Save sends Added.
			_DeptYear.UnqId = UnqId
			_DeptYear.Exist = False
			_DeptYear.DataStateChanged(EntityStateEnum.Added)
		End If
		Return _DeptYear
	End Function

	''' <summary>
	''' Returns True on success. Each catch branch reports through ErrorHandler and returns False
	''' without rethrowing, so callers must test the result.
	''' </summary>
	Public Function Save() As Boolean
		Dim ds As DataTable
		Dim Results As Boolean = False
		Try
			ds = DAC.ExecuteDataTable(My.Resources.SP_DeptYearSave _
			 , New Data.SqlClient.SqlParameter() _
			 {DAC.Parameter(CN_UnqId, UnqId), _
			   DAC.Parameter(CN_AmountExclVat, AmountExclVat), _
			   DAC.Parameter(CN_AmountVAT, AmountVAT), _
			   DAC.Parameter(CN_CreateDate, CreateDate), _
			   DAC.Parameter(CN_Department, Department), _
			   DAC.Parameter(CN_LastBusUpdate, LastBusUpdate), _
			   DAC.Parameter(CN_Lastupdate, Lastupdate), _
			   DAC.Parameter(CN_RYear, RYear), _
			   DAC.Parameter(CN_Total, Total), _
			   DAC.Parameter(CN_Units, Units), _
			   DAC.Parameter(CN_YearMonth, YearMonth), _
			   DAC.Parameter(CN_RowState, EntityState.ToString())})

			' Must be tested before the reset below, which would erase the Added state. The new id
			' is read from UnqId in the first returned row.
			If EntityState = EntityStateEnum.Added Then
				UnqId = CType(ds.Rows(0).Item(CN_UnqId), Integer)
			End If

			' State and Exist change only after the call and id read succeed, so a failed save
			' leaves the record Added or Modified and a retry sends the same row state.
			DataStateChanged(EntityStateEnum.Unchanged)
			Exist = True
			Results = True

		Catch exc As Data.SqlClient.SqlException
			Dim exhArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, exc)
			ErrorHandler.ProcessException(My.Application, exhArgs, "DeptYear_Save error: " & My.Resources.SP_DeptYearSave)
			Results = False
		Catch ex As Exception
			Dim exhArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
			ErrorHandler.ProcessException(My.Application, exhArgs, "DeptYear_Create error: " & My.Resources.SP_DeptYearSave)
			Results = False
		End Try
		Return Results
	End Function

#End Region

End Class
