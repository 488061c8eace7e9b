''' <summary>
''' The user databases of the master connection's server (BRADEFEN._Settings.DBconnG2M), by name:
''' what DBsetup's Add DB offers. The system databases (master, tempdb, model, msdb) are left out.
''' </summary>
Public Class DatabaseList
    Inherits System.ComponentModel.BindingList(Of Database)
    Private Sub New()
        ' require use of factory method 
    End Sub
    Public Shared Function Create() As DatabaseList
        Dim _List As New DatabaseList
        Dim dtlist As DataTable = GMIIdac.DAC.ExecuteQuery(GMIIdac.DAC.Dbtype.MSSQL, "SELECT name FROM sys.databases WHERE database_id > 4 ORDER BY name")
        For Each dr As DataRow In dtlist.Rows
            _List.Add(New Database(dr.Item("name").ToString))
        Next
        Return _List
    End Function
End Class

Public Class Database
    Private _name As String
    Public Sub New(ByVal name As String)
        _name = name
    End Sub
    Public ReadOnly Property name() As String
        Get
            Return _name
        End Get
    End Property
End Class
