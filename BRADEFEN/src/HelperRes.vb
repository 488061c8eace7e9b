' Shared wrappers that run three room-statistics stored procedures and return their DataTables. On
' any error, each one reports to the shared handler and returns Nothing.
Imports GMIIdac

Public Class HelperRes
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Both dates are passed as integers, unchanged, under the parameter names BegDate and EndDate.
    ''' </summary>
    Public Shared Function RoomTypeOccupied(ByVal BegDate As Integer, ByVal EndDate As Integer) As DataTable
        RoomTypeOccupied = Nothing
        Try
            RoomTypeOccupied = gmiiDAC.DAC.ExecuteDataTable(My.Resources.SP_RoomsOccupied, _
                                             gmiiDAC.DAC.Parameter("BegDate", BegDate), _
                                             gmiiDAC.DAC.Parameter("EndDate", EndDate))

        Catch ex As Exception
            Dim uEx As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ' The message includes the procedure text from resources, so the report shows which
            ' call failed.
            gmiiDAC.ErrorHandler.ProcessException(My.Application, uEx, "RoomTypeOccupied error:  " + My.Resources.SP_RoomsOccupied.ToString)

        End Try

    End Function

    ''' <summary>
    ''' Takes no parameters. Callers must check for Nothing before reading rows, since Nothing is
    ''' the error result.
    ''' </summary>
    Public Shared Function RoomTypeCount() As DataTable
        RoomTypeCount = Nothing
        Try
            RoomTypeCount = gmiiDAC.DAC.ExecuteDataTable(My.Resources.SP_RoomCount)

        Catch ex As Exception
            Dim uEx As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            gmiiDAC.ErrorHandler.ProcessException(My.Application, uEx, "RoomTypeCount error:  " + My.Resources.SP_RoomCount.ToString)

        End Try

    End Function

    Public Shared Function RoomTypeMaint(ByVal BegDate As Integer) As DataTable
        RoomTypeMaint = Nothing
        Try
            ' The single date is passed to the procedure's StartDate parameter, not BegDate.
            RoomTypeMaint = gmiiDAC.DAC.ExecuteDataTable(My.Resources.SP_MaintCount, _
                                             gmiiDAC.DAC.Parameter("StartDate", BegDate))

        Catch ex As Exception
            Dim uEx As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            gmiiDAC.ErrorHandler.ProcessException(My.Application, uEx, "RoomTypeMaint error:  " + My.Resources.SP_MaintCount.ToString)

        End Try

    End Function

End Class
