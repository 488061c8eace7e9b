''' <summary>
''' Groups one guest room occupation with its guest details and its list of per-day accommodation
''' rates, plus ordering and marker values that callers set. The shared create factory first loads
''' the occupation for a reservation number and guest number. It then loads the guest through the
''' occupation's Addid, and finally loads the rate list for the same pair. The private constructor
''' makes create the only way to build one.
''' </summary>
Public Class FullGRO
    Inherits GMBObase
    Private _FullGuest As FullGuest = Nothing
    Private _GuestRoomOccupation As GuestRoomOccupation = Nothing
    Private _RPDAlist As RatePerDayAccomLst = Nothing
    Private _ResNo As String = String.Empty
    Private _GuestNo As Short = 0
    Private _IndexNumber As Integer = 0
    Private _Order As Integer = 0
    Private _Flag As Boolean = False
    Private _IsCancelled As Boolean = False
    Private _Ident As Integer = 0


    Private Sub New()
        '' require use of factory method
    End Sub

    Public Property fullGuest() As FullGuest
        Get
            Return _FullGuest
        End Get
        Set(ByVal Value As FullGuest)
            _FullGuest = Value
        End Set
    End Property
    Public Property GRO() As GuestRoomOccupation
        Get
            Return _GuestRoomOccupation
        End Get
        Set(ByVal Value As GuestRoomOccupation)
            _GuestRoomOccupation = Value
        End Set
    End Property

    Public Property Order() As Integer
        Get
            Return _Order
        End Get
        Set(ByVal Value As Integer)
            _Order = Value
        End Set
    End Property

    Public Property IndexNumber() As Integer
        Get
            Return _IndexNumber
        End Get
        Set(ByVal Value As Integer)
            _IndexNumber = Value
        End Set
    End Property

    Public Property RPDAlist() As RatePerDayAccomLst
        Get
            Return _RPDAlist
        End Get
        Set(ByVal Value As RatePerDayAccomLst)
            _RPDAlist = Value
        End Set
    End Property

    Public Property Flag() As Boolean
        Get
            Return _Flag
        End Get
        Set(ByVal Value As Boolean)
            _Flag = Value
        End Set
    End Property

    Public Property IsCancelled() As Boolean
        Get
            Return _IsCancelled
        End Get
        Private Set(ByVal Value As Boolean)
            _IsCancelled = Value
        End Set
    End Property

    Public Property Ident() As Integer
        Get
            Return _Ident
        End Get
        Set(ByVal Value As Integer)
            _Ident = Value
        End Set
    End Property
    Public Property ResNumber() As String
        Get
            Return _ResNo
        End Get
        Set(ByVal Value As String)
            _ResNo = Value
        End Set
    End Property
    Public Property GuestNo() As Short
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Short)
            _GuestNo = Value
        End Set
    End Property
    ''' <summary>
    ''' ResNo and GuestNo are handed to the loaders but not stored, so ResNumber stays empty and
    ''' GuestNo stays 0 unless a caller sets them.
    ''' </summary>
    Public Shared Function create(ByVal ResNo As String, ByVal GuestNo As Short) As FullGRO

        Dim fgro As FullGRO
        fgro = New FullGRO
        ' An empty ResNo leaves GRO and fullGuest as Nothing. The rate list below is still
        ' assigned and comes back empty, because RatePerDayAccomLst.Create skips its query for an
        ' empty ResNo.
        If ResNo <> "" Then
            fgro.GRO = GuestRoomOccupation.Create(ResNo, GuestNo)
            If fgro.GRO.Exist Then
                fgro.fullGuest = FullGuest.create(fgro.GRO.Addid)
            Else
                ' With no stored occupation, a FullGuest is built from Addid 0, so fullGuest is
                ' set in both branches whenever ResNo is given.
                fgro.fullGuest = FullGuest.create(0)
            End If
        End If

        fgro.RPDAlist = RatePerDayAccomLst.Create(ResNo, GuestNo)
        Return fgro
    End Function

End Class
