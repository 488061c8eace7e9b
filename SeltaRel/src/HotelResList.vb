' Holds HotelRes items in a bindable list, created only through the shared Create factory.
Imports System.ComponentModel

Public Class HotelResList
  Inherits BindingList(Of HotelRes)

  Public Shared Function Create() As HotelResList
    Dim hrl As New HotelResList
    Return hrl
  End Function
  Private Sub New()
    MyBase.New()
  End Sub
End Class
