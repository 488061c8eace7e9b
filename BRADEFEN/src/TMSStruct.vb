''' <summary>
''' Five plain value structures with no behaviour of their own, grouping the fields of room-status,
''' call-posting, check-in, check-out and wake-up records. Every field except one is a String, so
''' dates, times, durations, costs and numbers are held as text. Any parsing, range checking or
''' conversion is left to the code that fills or reads them.
''' </summary>
Public Structure TMSRoomStatus
    Public MsgType As String
    Public MsgDate As String
    Public MsgTime As String
    Public Room As String
    Public Status As String
    Public StaffID As String
End Structure

Public Structure TMScallPosting
    Public MsgType As String
    Public StartDate As String
    Public StartTime As String
    Public Room As String
    Public Pin As String
    Public Duration As String
    Public VIP As String
    Public TelNumber As String
    Public Cost As String
    Public CsllType As String
    Public DestType As String
    Public BadData As Boolean
End Structure

Public Structure TMScheckIn
    Public Direction As String
    Public TelExt As String
    Public ResNumber As String
    Public GuestNo As String
    Public GuestName As String
    Public Addid As String
    Public CheckInDate As String
    Public CheckOutDate As String
End Structure

Public Structure TMScheckOut
    Public TelExt As String
    Public GuestName As String
    Public CheckInDate As String
    Public CheckOutDate As String
End Structure

Public Structure TMSwakeUp
    Public TelExt As String
    Public WakeUpTime As String
    Public Status As String
End Structure
