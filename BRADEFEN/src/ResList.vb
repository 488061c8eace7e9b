' A bindable list of reservations, loaded one per reservation number found by alternate type and
' key. Bulk helpers reset flags and identifiers down through each reservation's occupancy list, or
' set a user name on every reservation.
Imports GMIIdac

Public Class ResList
    Inherits System.ComponentModel.BindingList(Of Reservation)

#Region " Business Methods "
    Private Sub New()
    End Sub

#End Region

#Region "  Factory Methods "

    ''' <summary>
    ''' Wraps an already loaded reservation without running a query.
    ''' </summary>
    Public Shared Function Create(ByVal res As Reservation) As ResList
        Dim lst As New ResList
        lst.Add(res)
        Return lst

    End Function


    Public Shared Function Create(ByVal AltType As String, ByVal AltKey As String) As ResList
        Dim lst As New ResList
        Dim dt As DataTable
        ' Only reservations whose CancellationDate falls in the year 2099 are included; quotes in
        ' both values are doubled.
        Dim sSql As String = "Select ResNumber from Reservation where AltType='" + AltType.ToString.Replace("'", "''") + "' and AltKey='" + AltKey.ToString.Replace("'", "''") + "' and Year(CancellationDate)=2099 "

        dt = gmiiDAC.DAC.ExecuteQuery(sSql)
        Dim resN As String = String.Empty
        ' If a reservation fails to load, the error is raised to the caller.
        Try
            For Each dr As DataRow In dt.Rows()
                resN = dr("ResNumber").ToString
                lst.Add(Reservation.Create(resN))
            Next

        Catch ex As Exception
            Throw
        End Try

        Return lst

    End Function
#End Region

#Region " Add any additional business methods "

    Public Shared Function CreateCancelled(ByVal AltType As String, ByVal AltKey As String) As ResList
        Dim lst As New ResList

        Dim dt As DataTable
        ' Unlike Create, no cancellation filter is applied, so every reservation for the key is
        ' loaded.
        Dim sSql As String = "Select Resnumber from Reservation where AltType='" + AltType.ToString.Replace("'", "''") + "' and AltKey='" + AltKey.ToString.Replace("'", "''") + "' "
        dt = gmiiDAC.DAC.ExecuteQuery(sSql)
        Dim ResNo As String = String.Empty
        Try
            For Each dr As DataRow In dt.Rows()
                ResNo = dr("ResNumber").ToString
                lst.Add(Reservation.Create(ResNo))
            Next

        Catch ex As Exception
            Throw
        End Try

        Return lst
    End Function

    ''' <summary>
    ''' Every reservation flag is cleared, but GROlist.ClearFlag leaves cancelled occupancies
    ''' flagged.
    ''' </summary>
    Public Sub ClearFlag()

        For Each item As Reservation In Me
            item.Flag = False
            item.GROlist.ClearFlag()

        Next

    End Sub

    Public Sub ClearIdent()

        For Each item As Reservation In Me
            item.Ident = 0
            item.GROlist.ClearIdent()

        Next

    End Sub

    ''' <summary>
    ''' The two passes touch separate fields, so their order does not change the result.
    ''' </summary>
    Public Sub ClearFlagIdent()

        ClearFlag()
        ClearIdent()


    End Sub

    ''' <summary>
    ''' Only the reservations are updated; their occupancy lists are not touched here.
    ''' </summary>
    Public Sub CurrentUserName(ByVal userName As String)

        For Each item As Reservation In Me
            item.CurrentUserName = userName
        Next

    End Sub

#End Region

End Class
