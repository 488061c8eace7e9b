''' <summary>
''' Wraps a single Reservation in Res. Each of the three shared Create overloads makes a private
''' instance and loads Res through the matching Reservation.Create call: with an empty number for a
''' new booking, with a reservation number, or with an alternate type and key. CalDepartDate sets
''' the departure date to the arrival date plus NumberOfDays, so arriving on the 10th for 3 days
''' gives the 13th; Res must be set first.
''' </summary>
Public Class HotelRes

#Region " Properties "
    Private _Reservation As Reservation
    Public Property Res() As Reservation
        Get
            Return _Reservation
        End Get
        Set(ByVal Value As Reservation)
            _Reservation = Value
        End Set
    End Property


#End Region

#Region " Methods - Private "
    Private Sub New()
        _Reservation = Nothing
    End Sub

    'Create for new Reservation
    Public Shared Function Create() As HotelRes
        Dim livObj As New HotelRes
        livObj.Res = Reservation.Create("")
        Return livObj
    End Function

    'Create by ResNumber
    Public Shared Function Create(ByVal resNumber As String) As HotelRes
        Dim livObj As New HotelRes
        livObj.Res = Reservation.Create(resNumber.ToString)
        Return livObj
    End Function

    'Create by altType and altKey
    Public Shared Function Create(ByVal altType As String, ByVal altKey As String) As HotelRes
        Dim livObj As New HotelRes
        livObj.Res = Reservation.Create(altType.ToString, altKey.ToString)
        Return livObj
    End Function

#End Region

#Region " Methods - Public "
    Public Sub CalDepartDate()
        Dim dte As Date = Me.Res.ArrivalDate

        dte = dte.AddDays(Me.Res.NumberOfDays)
        Me.Res.DepartureDate = dte

    End Sub

#End Region

#Region " Methods - Shared "


#End Region

End Class
