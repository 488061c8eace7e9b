' Loads the guest room occupations of one reservation into a bindable list, in GuestNo order. It
' also resets Flag or Ident on every entry and counts the entries that are not cancelled.
Imports System.ComponentModel
Imports FENDALIOIdac
Public Class xGROlist
    Inherits BindingList(Of xGuestRoomOccupation)
    ''' <summary>
    ''' The constructor is private, so a list can only be built through Create.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub
    Public Shared Function Create(ByVal ResNo As String) As xGROlist
        Dim grol As New xGROlist()
        ' An empty reservation number gives an empty list and runs no query.
        If ResNo <> "" Then
            Dim sqlQuery As String = String.Empty
            sqlQuery = "SELECT ResNumber, GuestNo FROM GuestRoomOccupation WHERE ResNumber = '" & ResNo.Replace("'", "''") & "' ORDER BY GuestNo"
            Dim grodt As DataTable = DAC.ExecuteQuery(sqlQuery)
            For Each row As DataRow In grodt.Rows
                grol.Add(xGuestRoomOccupation.Create(row("ResNumber").ToString, CShort(row("GuestNo"))))
            Next
        End If
        Return grol
    End Function

    Public Sub ClearFlag()
        For Each gro As xGuestRoomOccupation In Me
            gro.Flag = False
        Next
    End Sub

    Public Sub ClearIdent()
        For Each gro As xGuestRoomOccupation In Me
            gro.Ident = 0
        Next
    End Sub

    Public Function ActiveCount() As Integer
        Dim iCnt As Integer = 0
        For Each gro As xGuestRoomOccupation In Me
            ' Each entry's IsCancelled value decides the count, so a list with every entry
            ' cancelled gives 0.
            If Not gro.IsCancelled Then iCnt += 1
        Next
        Return iCnt
    End Function
End Class
