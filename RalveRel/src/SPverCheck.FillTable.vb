Partial Public Class SPverCheck
    ''' <summary>
    ''' The hotel database's stored procedures that BRADEFEN's resources name: one row each with its
    ''' name, version and text (single quotes doubled, as the text goes inside N'...').
    ''' </summary>
    Private Function FillTable() As DataTable
        Dim ver As New DataTable
        ver.Columns.Add(New DataColumn("Name"))
        ver.Columns.Add(New DataColumn("Version"))
        ver.Columns.Add(New DataColumn("Proc"))
        FillTableAM(ver)
        FillTableNZ(ver)
        Return ver
    End Function
End Class
