' Builds a bindable list of room types for one DBid from a stored procedure, then answers
' availability-percentage lookups against it.
Imports System.ComponentModel
Imports SelbeDex.DAC


Public Class RoomTypeList
    Inherits BindingList(Of RoomTypes)

    Private Sub New()
        MyBase.New()
    End Sub

    Public Shared Function Create(ByVal DBid As Integer) As RoomTypeList
        Dim dt As DataTable
        Dim IsChildAgent As String = String.Empty

        Dim sp As String = My.Resources.SP_RoomTypesRetrieveList
        Dim args(0) As SqlClient.SqlParameter
        args(0) = Parameter("DBid", DBid)
        dt = ExecuteDataTable(sp, args)

        Dim tmp As New RoomTypeList
        For Each dr As DataRow In dt.Rows
            tmp.Add(RoomTypes.Create(CInt(dr("DBid")), dr("GMRoomType").ToString))
        Next

        Return tmp
    End Function

    ' when call this, the RoomTypeList should be populated 
    Public Function GetAvailPerc(ByVal roomType As String) As Integer
        ' Returns the AvailPercentage of the first entry whose OTARoomType equals roomType
        ' exactly, and falls back to 100 when nothing matches or the list is empty.
        Dim rtnValue As Integer = 100
        For Each rm As RoomTypes In Me
            If rm.OTARoomType = roomType Then
                rtnValue = rm.AvailPercentage
                Exit For
            End If
        Next
        Return rtnValue
    End Function
End Class
