''' <summary>
''' One transaction to post. Every amount starts at zero and every display flag starts True, so a
''' new record shows all columns until a flag is cleared.
''' </summary>
Public Class PostRec

#Region "public"
    Public Room As String = String.Empty
    Public Name As String = String.Empty
    Public POSid As String = String.Empty
    Public TransNo As String = String.Empty

    ''' <summary>
    ''' Decimal keeps currency amounts exact, with no binary rounding error when they are summed.
    ''' </summary>
    Public TransTotal As Decimal = 0
    Public bTransTotal As Boolean = True
    Public Food1 As Decimal = 0
    Public bFood1 As Boolean = True
    Public Food2 As Decimal = 0
    Public Food3 As Decimal = 0
    Public Bev1 As Decimal = 0
    Public Bev2 As Decimal = 0
    Public Bev3 As Decimal = 0
    Public Spare1_1 As Decimal = 0
    Public Spare1_2 As Decimal = 0
    Public Spare1_3 As Decimal = 0
    Public Spare2_1 As Decimal = 0
    Public Spare2_2 As Decimal = 0
    Public Spare2_3 As Decimal = 0
    Public Tip As Decimal = 0

    Public bFood2 As Boolean = True    'Default display column on
    Public bFood3 As Boolean = True    'Default display column on
    Public bBev1 As Boolean = True    'Default display column on
    Public bBev2 As Boolean = True    'Default display column on
    Public bBev3 As Boolean = True    'Default display column on
    Public bSpare1_1 As Boolean = True    'Default display column on
    Public bSpare1_2 As Boolean = True    'Default display column on
    Public bSpare1_3 As Boolean = True    'Default display column on
    Public bSpare2_1 As Boolean = True    'Default display column on
    Public bSpare2_2 As Boolean = True    'Default display column on
    Public bSpare2_3 As Boolean = True    'Default display column on
    Public bTip As Boolean = True    'Default display column on
    ''' <summary>
    ''' bTotal is a separate flag from bTransTotal above, and clearing one leaves the other
    ''' unchanged.
    ''' </summary>
    Public bTotal As Boolean = True    'Default display column on
    Public bName As Boolean = True    'Default display column on
    Public bRoom As Boolean = True    'For Eixudus if Room not found do not include the record

    Public ResNumber As String = String.Empty
    Public GuestNo As Integer = 0
    Public fType As String = "G" '(A)uto posted transaction = A or (G)uest posted transactions Same as postss.iostat
    Public AccountNumber As String = String.Empty
    Public Addid As Integer = 0
    'Gem Global fields that transfer over from SYSPreference - Remove manual entry of Room Rate Descriptions per Site
    Public RoomRateDesc As String = String.Empty
    Public RoomRateType As String = String.Empty

#End Region

#Region "Liberty"
    Public RAunqid As Integer = 0
#End Region

End Class
''' <summary>
''' The setters only store the flags and nothing here waits on or wakes a thread, so the worker has
''' to read Pause and StopThread itself to react.
''' </summary>
Public Class ThreadActionState

#Region "private"
    Private m_Pause As Boolean
    Private m_Stop As Boolean
#End Region

#Region "public"
    Public Property Pause() As Boolean
        Get
            Return m_Pause
        End Get
        Set(ByVal Value As Boolean)
            m_Pause = Value
        End Set
    End Property

    Public Property StopThread() As Boolean
        Get
            Return m_Stop
        End Get
        Set(ByVal Value As Boolean)
            m_Stop = Value
        End Set
    End Property

#End Region

End Class
