' Loads every access level by its UnqID into a bindable list, building each entry through
' GMIIAccessLevels.Create.
Imports GMIIdac

Public Class GMIIAccessLevelsList
    Inherits System.ComponentModel.BindingList(Of GMIIAccessLevels)

    Private Sub New()
    End Sub

    Public Shared Function Create() As GMIIAccessLevelsList
        Dim lst As New GMIIAccessLevelsList
        Dim sSql As String = "Select UnqID from GMIIAccessLevels"
        Dim dt As DataTable

        dt = gmiiDAC.DAC.ExecuteQuery(sSql)
        Dim unqid As Integer = 0
        ' Any error while building entries is swallowed, so the list holds only the entries added
        ' before the failure.
        Try
            For Each dr As DataRow In dt.Rows()
                unqid = CInt(dr("UnqID"))
                lst.Add(GMIIAccessLevels.Create(unqid, GMIIAccessLevels.IDtype.UnqID))
            Next

        Catch ex As Exception

        End Try

        Return lst

    End Function

End Class
