' Loads the per-day accommodation rate rows for one guest of a reservation, in PostDate order, and
' reports whether any of them has unsaved changes.
Imports GMIIdac

Public Class RPDlist
    Inherits System.ComponentModel.BindingList(Of RatePerDayAccom)

#Region " Business Methods "

    Private Sub New()
    End Sub

#End Region

#Region "  Factory Methods "

    Public Shared Function Create(ByVal ResNo As String, ByVal GuestNo As Short) As RPDlist

        Dim dt As DataTable
        Dim sSql As String = String.Empty
        ' The reservation number has its quotes doubled. GuestNo is a Short, so it goes into the
        ' query as plain digits.
        sSql = "SELECT ResNo,GuestNo,PostDate FROM RatePerDayAccom WHERE ResNo = " + "'" + ResNo.ToString.Replace("'", "''") + "' "
        sSql = sSql + " AND GuestNo=" + CStr(GuestNo) + " Order by PostDate "
        dt = gmiiDAC.DAC.ExecuteQuery(sSql)

        Dim lst As New RPDlist
        For Each dr As DataRow In dt.Rows
            lst.Add(RatePerDayAccom.Create(dr("ResNo").ToString, CInt(dr("GuestNo")), CInt(dr("PostDate"))))

        Next

        Return lst

    End Function

#End Region

    ''' <summary>
    ''' Stops at the first dirty item; an empty list gives False.
    ''' </summary>
    Public Function IsDirtyRPD() As Boolean
        IsDirtyRPD = False
        For Each item As RatePerDayAccom In Me
            If item.IsDirty = True Then
                IsDirtyRPD = True
                Exit Function
            End If

        Next

    End Function

End Class
