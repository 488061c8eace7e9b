' Declares private slots for a Reservation, a FullGRO, a flag, a cancelled state and an ident,
' with a public empty constructor.
Imports GMIIdac.DAC

Public Class FullReservation
    Inherits GMBObase


    Private _Reservation As Reservation = Nothing
    Private _FullGRO As FullGRO = Nothing
    Private _Flag As Boolean = False
    Private _IsCancelled As Boolean = False
    Private _Ident As Integer = 0

    Public Sub New()

    End Sub

End Class
