' Builds bindable lists of reservations, either by wrapping one reservation or by looking up
' ResNumber values for an AltType and AltKey pair. Each number found is then loaded through
' xReservation.Create. The lookups differ only in filtering: the two-argument overload keeps rows
' whose CancellationDate is in year 2099, the three-argument overload does the same unless
' bIncludeAll is True, and CreateCancelled applies no year filter. The Clear methods reset each
' reservation and cascade into its GROlist.
Imports System.ComponentModel
Imports FENDALIOIdac
Public Class xResList
    Inherits BindingList(Of xReservation)
    Private Sub New()
        MyBase.New()
    End Sub

    Public Shared Function Create(ByVal res As xReservation) As xResList
        Dim newL As xResList = New xResList()
        newL.Add(res)
        Return newL
    End Function

    Public Shared Function Create(ByVal AltType As String, ByVal AltKey As String) As xResList
        Dim newL As New xResList()
        Dim rdt As DataTable
        Dim sqlQuery As String = String.Empty
        sqlQuery = "Select ResNumber from Reservation where AltType='" & AltType.Replace("'", "''") & "' and AltKey='" & AltKey.Replace("'", "''") & "' and Year(CancellationDate)=2099 "
        rdt = DAC.ExecuteQuery(sqlQuery)
        ' If creating a reservation fails, the loop stops and the error is passed on to the
        ' caller.
        Try
            For Each row As DataRow In rdt.Rows
                newL.Add(xReservation.Create(row("ResNumber").ToString))
            Next
        Catch ex As Exception
            Throw
        End Try
        Return newL
    End Function

    ''' <summary>
    ''' With bIncludeAll False this returns the same rows as the two-argument overload.
    ''' </summary>
    Public Shared Function Create(ByVal AltType As String, ByVal AltKey As String, ByVal bIncludeAll As Boolean) As xResList
        Dim newL As New xResList()
        Dim rdt As DataTable
        Dim sqlQuery As String = String.Empty
        sqlQuery = "Select ResNumber from Reservation where AltType='" & AltType.Replace("'", "''") & "' and AltKey='" & AltKey.Replace("'", "''") & "'"
        If Not bIncludeAll Then
            sqlQuery &= " and Year(CancellationDate)=2099 "
        End If
        rdt = DAC.ExecuteQuery(sqlQuery)
        Try
            For Each row As DataRow In rdt.Rows
                newL.Add(xReservation.Create(row("ResNumber").ToString))
            Next
        Catch ex As Exception
            Throw
        End Try
        Return newL
    End Function

    Public Shared Function CreateCancelled(ByVal AltType As String, ByVal AltKey As String) As xResList
        Dim newL As New xResList()
        ' For ERES only the part of the key before the first dash is matched, so "12345-2" becomes
        ' "12345". Such a key must contain a dash, because IndexOf otherwise returns -1 and
        ' Substring throws.
        If AltType.ToUpper = "ERES" Then
            AltKey = AltKey.Substring(0, AltKey.IndexOf("-"))
        End If
        Dim rdt As DataTable
        Dim sqlQuery As String = String.Empty
        sqlQuery = "Select Resnumber from Reservation where AltType='" & AltType.Replace("'", "''") & "' and AltKey='" & AltKey.Replace("'", "''") & "' "
        rdt = DAC.ExecuteQuery(sqlQuery)
        Try
            For Each row As DataRow In rdt.Rows
                newL.Add(xReservation.Create(row("ResNumber").ToString))
            Next
        Catch ex As Exception
            Throw
        End Try
        Return newL
    End Function

    Public Sub ClearFlag()
        For Each res As xReservation In Me
            res.Flag = False
            ' Each reservation's guest occupations are reset too, so one call clears the whole
            ' tree.
            res.GROlist.ClearFlag()
        Next
    End Sub

    Public Sub ClearIdent()
        For Each res As xReservation In Me
            res.Ident = 0
            res.GROlist.ClearIdent()
        Next
    End Sub

    Public Sub ClearFlagIdent()
        Me.ClearFlag()
        Me.ClearIdent()
    End Sub

    ''' <summary>
    ''' Sets the name on each reservation that is in the list now; reservations added later are not
    ''' affected by this call.
    ''' </summary>
    Public Sub CurrentUserName(ByVal userName As String)
        For Each res As xReservation In Me
            res.CurrentUserName = userName
        Next
    End Sub

End Class
