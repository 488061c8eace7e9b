Imports GMIIdac
Imports System.ComponentModel

''' <summary>
''' A bindable list of Extension objects, one per row of the Extension table, loaded in TelExt order
''' when Create is called.
''' </summary>
Public Class ExtensionList
    Inherits BindingList(Of Extension)
    Public Shared Function Create() As ExtensionList
        Dim dt As DataTable
        Dim result As ExtensionList = New ExtensionList
        Dim QueryList As String = String.Empty

        QueryList = ("SELECT * FROM Extension order by TelExt")
        dt = DAC.ExecuteQuery(QueryList)

        ' Each row's TelExt is passed as text to Extension.Create, so list order follows the
        ' query. An empty table gives an empty list.
        For Each row As DataRow In dt.Rows
            result.Add(Extension.Create(row("TelExt").ToString))
        Next
        Return result
    End Function


End Class
