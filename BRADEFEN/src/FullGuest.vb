' Pairs a Guest with a MoreGuest that share one AddID, loading them together and saving them in a
' fixed order. create loads both parts from the same AddID. Save writes Guest first so that its
' AddID can be handed to a new MoreGuest, and it logs a Create or Amend event for each part when
' ResNo is set. The copy methods pass both parts and ResNo on to another FullGuest.
Imports GMIIdac.DAC

Public Class FullGuest
    Inherits GMBObase
    Private _Guest As Guest = Nothing
    Private _MoreGuest As MoreGuest = Nothing
    Private _ResNo As String = String.Empty
    Private _GuestNo As Short = 0

    Private Sub New()
        '' require use of factory method
    End Sub

    Public Property Guest() As Guest
        Get
            Return _Guest
        End Get
        Set(ByVal Value As Guest)
            _Guest = Value
        End Set
    End Property
    Public Property MoreGuest() As MoreGuest
        Get
            Return _MoreGuest
        End Get
        Set(ByVal Value As MoreGuest)
            _MoreGuest = Value
        End Set
    End Property
    Public Property ResNo() As String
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

    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property Exist() As Boolean
        Get
            ' Depends on Guest alone; if Guest is Nothing, this throws a NullReferenceException.
            Return Me.Guest.Exist
        End Get
    End Property
    Public Shared Function create(ByVal AddID As Integer) As FullGuest
        Dim fg As FullGuest

        fg = New FullGuest
        fg.Guest = BRADEFEN.Guest.Create(AddID)
        fg.MoreGuest = BRADEFEN.MoreGuest.Create(AddID)

        Return fg
    End Function

    ''' <summary>
    ''' Saves Guest, then MoreGuest. Returns False if Guest fails to save; otherwise MoreGuest's
    ''' result is returned, because ret is overwritten.
    ''' </summary>
    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Dim flag As Boolean = False

        flag = False
        ' An AddID of 0 before saving marks the guest as new, which picks the Create log entry
        ' over Amend.
        If Guest.AddID = 0 Then
            flag = True
        End If
        ret = Guest.Save
        ' After a failed Guest save, MoreGuest is neither saved nor logged.
        If Not ret Then Return False
        If flag Then
            ' Log entries are written only when ResNo is set; with an empty ResNo, both parts save
            ' without logging.
            If Not ResNo = "" Then
                Guest.WriteLog(ResNo, GuestNo, "Create", EventID.Created, String.Empty, String.Empty)
            End If

        Else
            If Not ResNo = "" Then
                Guest.WriteLog(ResNo, GuestNo, "Amend", EventID.Amended, String.Empty, String.Empty)
            End If

        End If
        flag = False
        If MoreGuest.Addid = 0 Then
            flag = True
            ' A new MoreGuest takes the AddID that Guest holds after its save, which keeps both
            ' parts on the same key.
            MoreGuest.Addid = Guest.AddID
        End If
        ' The WriteLog calls below run whether or not this save succeeded.
        ret = MoreGuest.Save
        If flag Then
            If Not ResNo = "" Then
                MoreGuest.WriteLog(ResNo, GuestNo, "Create", EventID.Created, String.Empty, String.Empty)
            End If

        Else
            If Not ResNo = "" Then
                MoreGuest.WriteLog(ResNo, GuestNo, "Amend", EventID.Amended, String.Empty, String.Empty)
            End If
        End If
        Return ret

    End Function
    Public Sub CopyTo(ByRef g As FullGuest)
        ' Any exception is swallowed, so if Guest.CopyTo throws, MoreGuest and ResNo are not
        ' copied and the caller is not told.
        Try
            Me.Guest.CopyTo(g.Guest)
            Me.MoreGuest.CopyTo(g.MoreGuest)
            g.ResNo = ResNo
        Catch ex As Exception

        End Try
    End Sub
    Public Sub CopyToSpecial(ByRef g As FullGuest)
        Try
            Me.Guest.CopyToSpecial(g.Guest)
            Me.MoreGuest.CopyToSpecial(g.MoreGuest)
            g.ResNo = ResNo
        Catch ex As Exception

        End Try
    End Sub

End Class

''' <summary>
''' The change-log event numbers FullGuest.Save writes: those Guest.Save uses.
''' </summary>
Public Enum EventID
    Created = 1003
    Amended = 1004
End Enum
