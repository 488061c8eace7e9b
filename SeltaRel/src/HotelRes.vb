''' <summary>
''' Holds one hotel reservation as plain properties: guest identity and contact details, address,
''' party size, room type, rate plan, allocation and units, booking references, and whether the
''' transaction creates, modifies or cancels the booking. No logic runs on get or set. Every string
''' starts as an empty string and every number as 0, with ResTransType defaulting to Create, so an
''' unfilled field reads as empty rather than Nothing.
''' </summary>
Public Class HotelRes
  Public Enum restypes
    Create = 0
    Modify = 1
    Cancel = 2
  End Enum

  Public Property Children() As Integer = 0
  Public Property Adults() As Integer = 0

  Public Property HotelCode() As String = String.Empty
  Public Property NID() As String = String.Empty
  Public Property Passport() As String = String.Empty
  Public Property Country() As String = String.Empty
  Public Property Prov() As String = String.Empty
  Public Property PostCode() As String = String.Empty
  Public Property City() As String = String.Empty
  Public Property Add1() As String = String.Empty
  Public Property SpecialInstructions() As String = String.Empty
  Public Property Memo() As String = String.Empty
  Public Property MemberID() As String = String.Empty
  Public Property GMresNo() As String = String.Empty
  Public Property CresNo() As String = String.Empty
  Public Property Email() As String = String.Empty
  Public Property Cell() As String = String.Empty
  Public Property Fax() As String = String.Empty
  Public Property TelNo() As String = String.Empty

  Public Property Surname() As String = String.Empty
  Public Property FirstName() As String = String.Empty
  Public Property NameTitle() As String = String.Empty

  Public Property RatePlanCode() As String = String.Empty
  Public Property Allocation() As String = String.Empty
  Public Property NumberofUnits() As Integer = 0
  Public Property RoomTypeCode() As String = String.Empty
  Public Property SourceOfBusiness() As String = String.Empty


  Public Property ResTransType() As restypes = restypes.Create
  Public Property IndexNumber() As Integer = 0

End Class
