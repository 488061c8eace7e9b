' Loads and saves one log row keyed by Unqid through a retrieve procedure and a save procedure
' named in resources. Instances come only from the shared Create, which returns the loaded row
' marked Unchanged or a blank record for the id marked Added. Setters report real changes to
' GMBObase as Modified. Save sends every field with the current row state and takes back the new
' Unqid for added records.
Imports GMIIdac

''' <summary>
''' One log entry for an electronic reservation, pairing eResNo with ResNo, a record type and an
''' update time. Unlike the other records, load errors and save errors other than SQL errors are
''' rethrown rather than passed to ErrorHandler, and Exist is shown in property grids.
''' </summary>
Public Class eResLog
	Inherits GMBObase


#Region " Constructor(s) "

	''' <summary>
	''' Private so records come only from Create, which sets the state and Exist flag Save needs.
	''' </summary>
	Private Sub New()

	End Sub

#End Region

#Region " Class Property Name Constants "

	Private Const CN_Unqid As String = "Unqid"
	Private Const CN_eResNo As String = "eResNo"
	Private Const CN_RecType As String = "RecType"
	Private Const CN_ResNo As String = "ResNo"
	Private Const CN_UpdateTime As String = "UpdateTime"

#End Region

#Region " Class OVerrides "

#End Region

#Region " Class Data "

	Private _Unqid As Integer = 0
	Private _eResNo As String = String.Empty
	Private _RecType As String = String.Empty
	Private _ResNo As String = String.Empty
	Private _UpdateTime As DateTime = DefaultDate

#End Region

#Region " Business Logic "

#End Region

#Region " Class Properties "

	Public Property Unqid() As Integer
		Get
			Return _Unqid
		End Get
		Set(ByVal value As Integer)
			' Only a differing value marks Modified. For the string properties, VB treats Nothing
			' and an empty string as equal.
			If _Unqid <> value Then
				Dim PropertyName As String = CN_Unqid
				DataStateChanged(EntityStateEnum.Modified)
				_Unqid = value
			End If
		End Set
	End Property

	Public Property eResNo() As String
		Get
			Return _eResNo
		End Get
		Set(ByVal value As String)
			If _eResNo <> value Then
				Dim PropertyName As String = CN_eResNo
				DataStateChanged(EntityStateEnum.Modified)
				_eResNo = value
			End If
		End Set
	End Property

	Public Property RecType() As String
		Get
			Return _RecType
		End Get
		Set(ByVal value As String)
			If _RecType <> value Then
				' Truncation happens after the change test. For example, a 250-character value
				' keeps its first 200, and if those match the stored text the record is still
				' marked Modified.
				If value.Length > 200 Then value = value.Substring(0, 200)
				Dim PropertyName As String = CN_RecType
				DataStateChanged(EntityStateEnum.Modified)
				_RecType = value
			End If
		End Set
	End Property

	Public Property ResNo() As String
		Get
			Return _ResNo
		End Get
		Set(ByVal value As String)
			If _ResNo <> value Then
				Dim PropertyName As String = CN_ResNo
				DataStateChanged(EntityStateEnum.Modified)
				_ResNo = value
			End If
		End Set
	End Property

	Public Property UpdateTime() As DateTime
		Get
			Return _UpdateTime
		End Get
		Set(ByVal value As DateTime)
			If _UpdateTime <> value Then
				Dim PropertyName As String = CN_UpdateTime
				DataStateChanged(EntityStateEnum.Modified)
				_UpdateTime = value
			End If
		End Set
	End Property


	Private _Exist As Boolean = False
	''' <summary>
	''' Private setter: True after a load or a successful save, False for a record Create built from
	''' a missing id.
	''' </summary>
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

	Public Shared Function Create(ByVal Unqid As Integer) As eResLog
		Dim Results As DataTable = Nothing
		Try
			Results = DAC.ExecuteDataTable(My.Resources.SP_eResLogRetrieveByID _
			 , New Data.SqlClient.SqlParameter() _
			 {DAC.Parameter(CN_Unqid, Unqid)})

		Catch ex As Exception
			' The caller gets a new Exception whose message is this prefix plus the original
			' message.
			Throw New Exception("eResLog_Create SQL Error - " & ex.Message.ToString())
		End Try

		Dim _eResLog As New eResLog()
		If Results IsNot Nothing AndAlso Results.Rows.Count > 0 Then
			With Results.Rows(0)
				' Outside the Try, so a DBNull in Unqid or UpdateTime throws InvalidCastException
				' to the caller. The ToString calls turn DBNull text columns into empty strings.
				_eResLog.Unqid = CType(.Item(CN_Unqid), Integer)
				_eResLog.eResNo = .Item(CN_eResNo).ToString()
				_eResLog.RecType = .Item(CN_RecType).ToString()
				_eResLog.ResNo = .Item(CN_ResNo).ToString()
				_eResLog.UpdateTime = CType(.Item(CN_UpdateTime), DateTime)
				' Must follow the assignments to clear the Modified state they raised.
				_eResLog.DataStateChanged(EntityStateEnum.Unchanged)
			End With
			_eResLog.Exist = True
		Else
			' The Added call below overrides the Modified state this may raise, so Save sends
			' Added.
			_eResLog.Unqid = Unqid
			_eResLog.Exist = False
			_eResLog.DataStateChanged(EntityStateEnum.Added)
		End If
		Return _eResLog
	End Function

	''' <summary>
	''' A SqlException is reported and returns False without rethrowing. Any other exception is
	''' rethrown as a plain Exception with the message, so callers must handle both outcomes.
	''' </summary>
	Public Function Save() As Boolean
		Dim ds As DataTable
		Dim Results As Boolean = False
		Try
			ds = DAC.ExecuteDataTable(My.Resources.SP_eResLogSave _
			 , New Data.SqlClient.SqlParameter() _
			 {DAC.Parameter(CN_Unqid, Unqid), _
			   DAC.Parameter(CN_eResNo, eResNo), _
			   DAC.Parameter(CN_RecType, RecType), _
			   DAC.Parameter(CN_ResNo, ResNo), _
			   DAC.Parameter(CN_UpdateTime, UpdateTime), _
			   DAC.Parameter(CN_RowState, EntityState.ToString())})

			' Tested before the reset below, which would hide the Added state. The new Unqid is
			' read from the first returned row.
			If EntityState = EntityStateEnum.Added Then
				Unqid = CType(ds.Rows(0).Item(CN_Unqid), Integer)
			End If

			' Reached only after the call and id read succeed, so a failed save leaves the state
			' as it was for a retry.
			DataStateChanged(EntityStateEnum.Unchanged)
			Exist = True
			Results = True

		Catch exc As Data.SqlClient.SqlException
			ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, exc), "eResLog_Save error: " & My.Resources.SP_eResLogSave)
			Results = False
		Catch ex As Exception
			' Non-SQL failures reach here, including Rows(0) throwing when an added record gets no
			' rows back. The record keeps its earlier state.
			Results = False
			Throw New Exception("eResLog_Save SQL Error - " & ex.Message.ToString())
		End Try
		Return Results
	End Function

#End Region

End Class
