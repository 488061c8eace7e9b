' Loads the per-day accommodation rate rows of one reservation guest into a bindable list, ordered
' by PostDate. It also reports whether any row has unsaved changes.
Imports System.ComponentModel
Imports FENDALIOIdac
Public Class xRPDlist
    Inherits BindingList(Of xRatePerDayAccom)
    Private Sub New()
        MyBase.New()
    End Sub
    Public Shared Function Create(ByVal ResNo As String, ByVal GuestNo As Short) As xRPDlist
        Dim sqlQuery As String = String.Empty
        sqlQuery = "SELECT ResNo,GuestNo,PostDate FROM RatePerDayAccom WHERE ResNo = '" & ResNo.Replace("'", "''") & "' "
        ' GuestNo is a Short and is added to the query unquoted, so only the reservation number
        ' needs its quotes doubled.
        sqlQuery = sqlQuery & " AND GuestNo=" & GuestNo & " Order by PostDate "
        Dim rpddt As DataTable = DAC.ExecuteQuery(sqlQuery)
        Dim NewL As New xRPDlist
        For Each row As DataRow In rpddt.Rows
            NewL.Add(xRatePerDayAccom.Create(row("ResNo").ToString, CInt(row("GuestNo")), CInt(row("PostDate"))))
        Next
        Return NewL
    End Function

    Public Function IsDirtyRPD() As Boolean
        Dim IsDirty As Boolean = False
        For Each rpd As xRatePerDayAccom In Me
            If rpd.IsDirty Then
                IsDirty = True
                ' One dirty entry is enough for the answer, so the loop stops at the first one.
                Exit For
            End If
        Next
        Return IsDirty
    End Function

End Class
