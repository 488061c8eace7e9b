' Wraps database maintenance and ad hoc SQL in shared methods. Each method takes SQL text from the
' project resources or the caller, binds named parameters through SelbeDex.DAC, and runs it. Every
' method catches any exception and passes it to ErrorHandler.ProcessException instead of
' rethrowing, so callers cannot tell failure from success except where AdHocQuery returns Nothing.
' Result tables from the maintenance procedures are discarded.
Imports SelbeDex

Public Class HelperTask

  ''' <summary>
  ''' The private constructor leaves the shared methods as the only way to use the class.
  ''' </summary>
  Private Sub New()
    MyBase.New()
  End Sub
  ''' <summary>
  ''' The dates arrive as Integer values and are sent unchanged as the StartDate and EndDate
  ''' parameters.
  ''' </summary>
  Public Shared Sub AvailabilityTidy(ByVal BegDate As Integer, ByVal EndDate As Integer)
    Try
      Dim sSql As String = My.Resources.SP_ClearUpAvailability
      Dim args(1) As SqlClient.SqlParameter
      args(0) = SelbeDex.DAC.Parameter("StartDate", BegDate)
      args(1) = SelbeDex.DAC.Parameter("EndDate", EndDate)

      DAC.ExecuteDataTable(sSql, args)
    Catch ex As Exception
      Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, eh, "AvailabilityTidy error: " & My.Resources.SP_ClearUpAvailability.ToString)
    End Try
  End Sub
  Public Shared Sub AdHocNonQuery(ByVal sSql As String)
    Try
      DAC.ExecuteQuery(sSql)
    Catch ex As Exception
      Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, eh, "AdHocNonQuery error: " & sSql.ToString)
    End Try
  End Sub
  ''' <summary>
  ''' Returns Nothing when the query fails, since dt is assigned only on success.
  ''' </summary>
  Public Shared Function AdHocQuery(ByVal sSql As String) As DataTable
    Dim dt As DataTable = Nothing
    Try
      dt = DAC.ExecuteQuery(sSql)
    Catch ex As Exception
      Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, eh, "AdHocQuery error: " & sSql.ToString)
    End Try
    Return dt
  End Function

  ''' <summary>
  ''' A non-empty RoomType selects the G procedure, which takes RoomType as a third parameter. An
  ''' empty RoomType runs the other procedure, limited by DBid and Actual alone.
  ''' </summary>
  Public Shared Sub UnusedTypeAvailability(ByVal DBid As Integer, ByVal RoomType As String, ByVal Actual As Availability.ActType)
    Try
      If RoomType <> "" Then
        Dim sSql As String = My.Resources.SP_UnusedTypeAvailabilityG
        Dim args(2) As SqlClient.SqlParameter
        args(0) = SelbeDex.DAC.Parameter("DBid", DBid)
        args(1) = SelbeDex.DAC.Parameter("RoomType", RoomType)
        ' Actual is sent as the value of its GetHashCode, not as the enum itself.
        args(2) = SelbeDex.DAC.Parameter("Actual", Actual.GetHashCode)
        DAC.ExecuteDataTable(sSql, args)
      Else
        Dim sSql As String = My.Resources.SP_UnusedTypeAvailability
        Dim args(1) As SqlClient.SqlParameter
        args(0) = SelbeDex.DAC.Parameter("DBid", DBid)
        args(1) = SelbeDex.DAC.Parameter("Actual", Actual.GetHashCode)
        DAC.ExecuteDataTable(sSql, args)
      End If
    Catch ex As Exception
      Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, eh, "AvailabilityTidy error: " & My.Resources.SP_UnusedTypeAvailabilityG.ToString)
    End Try
  End Sub
  Public Shared Sub DelAvailability(ByVal DBid As Integer)
    Try
      Dim sSql As String = My.Resources.SP_DelAvailability
      Dim args(0) As SqlClient.SqlParameter
      args(0) = SelbeDex.DAC.Parameter("DBid", DBid)
      DAC.ExecuteDataTable(sSql, args)
    Catch ex As Exception
      Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, eh, "DelAvailability error: " & My.Resources.SP_DelAvailability.ToString)
    End Try
  End Sub
  Public Shared Sub AvailabilitySummary()
    Try
      Dim sSql As String = My.Resources.SP_AvailSummary
      DAC.ExecuteDataTable(sSql)
    Catch ex As Exception
      Dim eh As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
      ErrorHandler.ProcessException(My.Application, eh, "AvailSummary error: " & My.Resources.SP_AvailSummary.ToString)
    End Try
  End Sub
End Class
