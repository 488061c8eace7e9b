' A bindable list of the guest room occupancies for one reservation, with helpers that reset or
' count only the entries that are not cancelled.
Imports GMIIdac

Public Class GROlist
    Inherits System.ComponentModel.BindingList(Of GuestRoomOccupation)

#Region " Business Methods "
    Private Sub New()
    End Sub

#End Region

#Region "  Factory Methods "


    Public Shared Function Create(ByVal ResNo As String) As GROlist
        Dim lst As New GROlist
        Dim dt As DataTable
        Dim dr As DataRow

        ' An empty reservation number skips the query and returns an empty list.
        If (ResNo <> "") Then
            Dim sSql As String = String.Empty
            sSql = "SELECT ResNumber, GuestNo "
            sSql = sSql + "FROM GuestRoomOccupation "
            ' Single quotes are doubled so the number stays inside the SQL literal; entries come
            ' back in GuestNo order.
            sSql = sSql + "WHERE ResNumber = " + "'" + ResNo.ToString.Replace("'", "''") + "' "
            sSql = sSql + "ORDER BY GuestNo"

            dt = gmiiDAC.DAC.ExecuteQuery(sSql)
            For Each dr In dt.Rows
                lst.Add(GuestRoomOccupation.Create(dr("ResNumber").ToString, CShort(dr("GuestNo"))))
            Next

        End If

        Return lst

    End Function


#End Region

    ''' <summary>
    ''' Cancelled entries keep their Flag. ClearIdent below follows the same rule for Ident.
    ''' </summary>
    Public Sub ClearFlag()

        For Each item As GuestRoomOccupation In Me
            If item.IsCancelled = False Then
                item.Flag = False

            End If

        Next

    End Sub

    Public Sub ClearIdent()

        For Each item As GuestRoomOccupation In Me
            If item.IsCancelled = False Then
                item.Ident = 0

            End If

        Next

    End Sub

    ''' <summary>
    ''' For example, three entries with one cancelled give 2.
    ''' </summary>
    Public Function ActiveCount() As Integer
        ActiveCount = 0

        For Each item As GuestRoomOccupation In Me
            If item.IsCancelled = False Then
                ActiveCount += 1
            End If
        Next

    End Function

End Class
