' Finds a reservation number from an alternate type and key, returning the first match or an empty
' string.
Imports GMIIdac

Public Class Qlookup
    Private Sub New()
    End Sub
    Public Shared Function CreateAltKey(ByVal AltType As String, ByVal AltKey As String) As String
        CreateAltKey = String.Empty
        Dim dt As DataTable
        Dim sSql As String = String.Empty

        sSql = "Select distinct(gro.ResNumber) from Reservation r, GuestRoomOccupation gro"
        ' Quotes in both values are doubled. Only guest occupancies whose cancellation date falls
        ' in the year 2099 qualify, joined on ResNumber.
        sSql += " where r.AltType='" + AltType.ToString.Replace("'", "''") + "' and r.AltKey='" + AltKey.ToString.Replace("'", "''") + "' and Year(gro.CancellationDate)=2099"
        sSql += " and r.ResNumber=gro.ResNumber "
        dt = gmiiDAC.DAC.ExecuteQuery(sSql)

        Dim ResNo As String = String.Empty
        Try
            ' With several matches, only the first row's number is used.
            If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
                ResNo = dt.Rows(0)("ResNumber").ToString
            End If

        Catch ex As Exception

        End Try

        If ResNo <> "" Then CreateAltKey = ResNo

    End Function

End Class
