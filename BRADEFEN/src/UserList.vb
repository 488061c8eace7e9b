' Loads every hotel user name into a bindable list of Users. An error while building entries is
' swallowed, leaving only the entries added so far.
Imports GMIIdac
Public Class UserList
    Inherits System.ComponentModel.BindingList(Of Users)

    Private Sub New()
    End Sub
    Public Shared Function Create() As UserList
        Dim lst As New UserList
        Dim dt As DataTable
        Dim sSql As String = "Select HotelUserName from Users"
        dt = gmiiDAC.DAC.ExecuteQuery(sSql)
        Try
            For Each dr As DataRow In dt.Rows()
                lst.Add(Users.Create(dr("HotelUserName").ToString))
            Next
        Catch ex As Exception

        End Try
        Return lst
    End Function
End Class
