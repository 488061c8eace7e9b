' Builds a bindable list holding the FullGuest for one Addid. The list stays empty when Addid is 0
' or no such guest exists, so it has zero or one item.
Imports System.ComponentModel

Public Class FullGuestLst
    Inherits BindingList(Of FullGuest)

    Private Sub New()
        'require use of factory method
    End Sub

    Public Shared Function Create(ByVal Addid As Integer) As FullGuestLst
        Dim lst As FullGuestLst = New FullGuestLst
        Dim lsthere As FullGuest

        If Addid <> 0 Then
            lsthere = FullGuest.create(Addid)
            If lsthere.Exist Then
                lst.Add(lsthere)
            End If
        End If
        Return lst

    End Function

End Class
