''' <summary>
''' Every setter here writes to the shared GMIIdac.Sing.Instance, so each value applies to all
''' callers in the process until it is set again. DBconnG2M sets the master (GM2master)
''' connection, DBconnGM2 the current hotel database; GMIIdac.DAC reads both.
''' </summary>
Public Class _Settings
    Public Shared Sub DBconnG2M(ByVal sConn As String)
        GMIIdac.Sing.Instance.sConnG2M = sConn.ToString
    End Sub
    Public Shared Sub DBconnGM2(ByVal sConn As String)
        GMIIdac.Sing.Instance.sConnGM2 = sConn.ToString
    End Sub
    Public Shared Function DBgm2Conn() As String
        Return GMIIdac.Sing.Instance.sConnGM2
    End Function
    Public Shared Function DBmasterConn() As String
        Return GMIIdac.Sing.Instance.sConnG2M
    End Function
    Public Shared Sub ThisHotel(ByVal sThisHotel As String)
        GMIIdac.Sing.Instance.ThisHotel = sThisHotel
    End Sub
    Public Shared Sub ErrHandler(ByVal app As Microsoft.VisualBasic.ApplicationServices.ApplicationBase, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs, ByVal text As String)
        GMIIdac.ErrorHandler.ProcessException(app, e, text)
    End Sub
End Class
