' Holds one log entry with a date and message, keyed by LogID, loaded and saved through stored
' procedures named in resources. The shared Create returns either the loaded row, marked Unchanged
' with Exist True, or a blank entry for the id marked Added. Setters report only real changes to
' GMBObase as Modified. Save sends the fields and the row state, then takes back the new LogID for
' added entries.
Imports GMIIdac
Imports System.ComponentModel

Public Class EODlog
	Inherits GMBObase


#Region " Constructor(s) "

	''' <summary>
	''' Private so entries come only from Create, which sets the state Save relies on.
	''' </summary>
	Private Sub New()

	End Sub

#End Region

#Region " Class Property Name Constants "

	Private Const CN_LogID As String = "LogID"
	Private Const CN_EODdate As String = "EODdate"
	Private Const CN_EODmsg As String = "EODmsg"

#End Region

#Region " Class OVerrides "

#End Region

#Region " Class Data "

	Private _LogID As Integer = 0
	Private _EODdate As DateTime = DefaultDate
	Private _EODmsg As String = String.Empty

#End Region

#Region " Business Logic "

#End Region

#Region " Class Properties "

	Public Property LogID() As Integer
		Get
			Return _LogID
		End Get
		Set(ByVal value As Integer)
			' A value equal to the stored one leaves the state alone. For EODmsg, Nothing and an
			' empty string compare equal.
			If _LogID <> value Then
				Dim PropertyName As String = CN_LogID
				DataStateChanged(EntityStateEnum.Modified)
				_LogID = value
			End If
		End Set
	End Property

	Public Property EODdate() As DateTime
		Get
			Return _EODdate
		End Get
		Set(ByVal value As DateTime)
			If _EODdate <> value Then
				Dim PropertyName As String = CN_EODdate
				DataStateChanged(EntityStateEnum.Modified)
				_EODdate = value
			End If
		End Set
	End Property

	Public Property EODmsg() As String
		Get
			Return _EODmsg
		End Get
		Set(ByVal value As String)
			If _EODmsg <> value Then
				Dim PropertyName As String = CN_EODmsg
				DataStateChanged(EntityStateEnum.Modified)
				_EODmsg = value
			End If
		End Set
	End Property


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
	''' A failed query is reported but not rethrown. Results stays Nothing, so the caller gets a
	''' blank Added entry as if the id had no row.
	''' </summary>
	Public Shared Function Create(ByVal LogID As Integer) As EODlog
		Dim Results As DataTable = Nothing
		Try
			Results = DAC.ExecuteDataTable(My.Resources.SP_EODlogRetrieveByID _
			 , New Data.SqlClient.SqlParameter() _
			 {DAC.Parameter(CN_LogID, LogID)})

		Catch ex As Exception
			Dim exhArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
			ErrorHandler.ProcessException(My.Application, exhArgs, "EODlog_Create error: " & My.Resources.SP_EODlogRetrieveByID)
		End Try

		Dim _EODlog As New EODlog()
		If Results IsNot Nothing AndAlso Results.Rows.Count > 0 Then
			With Results.Rows(0)
				' Outside the Try: a DBNull in LogID or EODdate throws InvalidCastException to the
				' caller, while EODmsg's ToString turns DBNull into an empty string.
				_EODlog.LogID = CType(.Item(CN_LogID), Integer)
				_EODlog.EODdate = CType(.Item(CN_EODdate), DateTime)
				_EODlog.EODmsg = .Item(CN_EODmsg).ToString()
				' Comes last to clear the Modified state the setters above raised.
				_EODlog.DataStateChanged(EntityStateEnum.Unchanged)
			End With
			_EODlog.Exist = True
		Else
			' The Added call below overrides the Modified state this assignment may raise.
			_EODlog.LogID = LogID
			_EODlog.Exist = False
			_EODlog.DataStateChanged(EntityStateEnum.Added)
		End If
		Return _EODlog
	End Function

	''' <summary>
	''' Returns True on success; both catch branches report through ErrorHandler and return False.
	''' </summary>
	Public Function Save() As Boolean
		Dim ds As DataTable
		Dim Results As Boolean = False
		Try
			ds = DAC.ExecuteDataTable(My.Resources.SP_EODlogSave _
			 , New Data.SqlClient.SqlParameter() _
			 {DAC.Parameter(CN_LogID, LogID), _
			   DAC.Parameter(CN_EODdate, EODdate), _
			   DAC.Parameter(CN_EODmsg, EODmsg), _
			   DAC.Parameter(CN_RowState, EntityState.ToString())})

			' Tested before the reset below. The new LogID comes from the first returned row.
			If EntityState = EntityStateEnum.Added Then
				LogID = CType(ds.Rows(0).Item(CN_LogID), Integer)
			End If

			' Reached only after the call and id read succeed, so a failed save keeps the earlier
			' state for a retry.
			DataStateChanged(EntityStateEnum.Unchanged)
			Exist = True
			Results = True

		Catch exc As Data.SqlClient.SqlException
			Dim sqlArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, exc)
			ErrorHandler.ProcessException(My.Application, sqlArgs, "EODlog_Save error: " & My.Resources.SP_EODlogSave)
			Results = False
		Catch ex As Exception
			Dim exhArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
			ErrorHandler.ProcessException(My.Application, exhArgs, "EODlog_Create error: " & My.Resources.SP_EODlogSave)
			Results = False
		End Try
		Return Results
	End Function

#End Region

End Class
