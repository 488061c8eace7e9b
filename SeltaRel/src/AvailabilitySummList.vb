
''' <summary>
''' Loads every AvailabilitySumm for one DBid as a bindable list, ordered by StartDate then
''' RoomType. It fetches the ids first, then calls one Create per id. A DBid with no rows yields an
''' empty list.
''' </summary>
<Serializable()> Public Class AvailabilitySummList
    Inherits System.ComponentModel.BindingList(Of AvailabilitySumm)
    Private Sub New()
        ' Prevent direct creation
    End Sub
    Public Shared Function Create(ByVal DBid As Integer) As AvailabilitySummList
        Dim sql As String = String.Empty
        Dim list As AvailabilitySummList
        Dim dtAvail As Data.DataTable
        sql = "SELECT UnqID FROM AvailabilitySumm WHERE DBid = " & DBid.ToString & " ORDER BY StartDate,RoomType"
        dtAvail = SelbeDex.DAC.ExecuteQuery(sql)
        list = New AvailabilitySummList
        For Each r As Data.DataRow In dtAvail.Rows
            list.Add(AvailabilitySumm.Create(CType(r("UnqID"), Integer)))
        Next
        Return list
    End Function
End Class
