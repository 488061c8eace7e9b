Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System


<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RoomStayType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoomType", IsNullable:=false)>  _
    Public RoomTypes() As RoomTypeType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RatePlan", IsNullable:=false)>  _
    Public RatePlans() As RatePlanType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoomRate", IsNullable:=false)>  _
    Public RoomRates() As RoomRateType
    
    '''<remarks/>
    Public GuestCounts As GuestCountType
    
    '''<remarks/>
    Public TimeSpan As DateTimeSpanType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Guarantee")>  _
    Public Guarantee() As GuaranteeType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RequiredPayment", IsNullable:=false)>  _
    Public DepositPayments() As RequiredPaymentsTypeRequiredPayment
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CancelPenalty", IsNullable:=false)>  _
    Public CancelPenalties() As CancelPenaltyType
    
    '''<remarks/>
    Public Discount As DiscountType
    
    '''<remarks/>
    Public Total As TotalType
    
    '''<remarks/>
    Public BasicPropertyInfo As BasicPropertyInfoType
    
    '''<remarks/>
    Public TPA_Extensions As TPA_Extensions_Type
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public MarketCode As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public SourceOfBusiness As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public DiscountCode As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public PromotionCode As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class HotelReservationType
    
    '''<remarks/>
    Public UniqueID As UniqueID_Type
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoomStay", IsNullable:=false)>  _
    Public RoomStays() As RoomStaysTypeRoomStay
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Service", IsNullable:=false)>  _
    Public Services() As ServicesTypeService
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ResGuest", IsNullable:=false)>  _
    Public ResGuests() As ResGuestsTypeResGuest
    
    '''<remarks/>
    Public ResGlobalInfo As ResGlobalInfoType
    
    '''<remarks/>
    Public WrittenConfInst As WrittenConfInstType
    
    '''<remarks/>
    Public TPA_Extensions As TPA_Extensions_Type
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RoomStayReservation As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RoomStayReservationSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public CreateDateTime As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public CreateDateTimeSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public CreatorID As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public LastModifyDateTime As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public LastModifyDateTimeSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public LastModifierID As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RoomStaysTypeRoomStay
    Inherits RoomStayType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ResGuestRPH", IsNullable:=false)>  _
    Public ResGuestRPHs() As ReferencePlaceHolderType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Membership", IsNullable:=false)>  _
    Public Memberships() As MembershipTypeMembership
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Comment", IsNullable:=false)>  _
    Public Comments() As CommentTypeComment
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("SpecialRequest", IsNullable:=false)>  _
    Public SpecialRequests() As SpecialRequestTypeSpecialRequest
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ServiceRPH", IsNullable:=false)>  _
    Public ServiceRPHs() As ServiceRPHsTypeServiceRPH
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public IndexNumber As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ServiceRPHsTypeServiceRPH
    Inherits ReferencePlaceHolderType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public IsPerRoom As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IsPerRoomSpecified As Boolean
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ServicesTypeService
    
    '''<remarks/>
    Public Price As AmountType
    
    '''<remarks/>
    Public ServiceDetails As ResCommonDetailType
    
    '''<remarks/>
    Public TPA_Extensions As TPA_Extensions_Type
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ServicePricingType As PricingType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ServicePricingTypeSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ReservationStatusType As ServicesTypeServiceReservationStatusType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ReservationStatusTypeSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ServiceRPH As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ServiceInventoryCode As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanCode As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public InventoryBlockCode As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public PriceGuaranteed As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PriceGuaranteedSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Inclusive As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public InclusiveSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Quantity As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ResGuestsTypeResGuest
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ProfileInfo", IsNullable:=false)>  _
    Public Profiles() As ProfilesTypeProfileInfo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("SpecialRequest", IsNullable:=false)>  _
    Public SpecialRequests() As SpecialRequestTypeSpecialRequest
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Comment", IsNullable:=false)>  _
    Public Comments() As CommentTypeComment
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ServiceRPH", IsNullable:=false)>  _
    Public ServiceRPHs() As ServiceRPHsTypeServiceRPH
    
    '''<remarks/>
    Public ArrivalTransport As TransportInfoType
    
    '''<remarks/>
    Public DepartureTransport As TransportInfoType
    
    '''<remarks/>
    Public GuestCounts As GuestCountType
    
    '''<remarks/>
    Public InHouseTimeSpan As DateTimeSpanType
    
    '''<remarks/>
    Public TPA_Extensions As TPA_Extensions_Type
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ResGuestRPH As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public AgeQualifyingCode As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="time")>  _
    Public ArrivalTime As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ArrivalTimeSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="time")>  _
    Public DepartureTime As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public DepartureTimeSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public GroupEventCode As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public VIP As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public VIPSpecified As Boolean
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class HotelReservationsType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("HotelReservation")>  _
    Public HotelReservation() As HotelReservationType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoutingHop", IsNullable:=false)>  _
    Public RoutingHops() As RoutingHopTypeRoutingHop
    
    '''<remarks/>
    Public WrittenConfInst As WrittenConfInstType
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BookingChannelType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Type As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Primary As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PrimarySpecified As Boolean
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class SourceTypeBookingChannel
    Inherits BookingChannelType
    
    '''<remarks/>
    Public CompanyName As CompanyNameType
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum AccessesTypeAccessActionType
    
    '''<remarks/>
    Create
    
    '''<remarks/>
    Read
    
    '''<remarks/>
    Update
    
    '''<remarks/>
    Delete
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum ActionType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Add-Update")>  _
    AddUpdate
    
    '''<remarks/>
    Cancel
    
    '''<remarks/>
    Delete
    
    '''<remarks/>
    Add
    
    '''<remarks/>
    Replace
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum AmountDeterminationType
    
    '''<remarks/>
    Inclusive
    
    '''<remarks/>
    Exclusive
    
    '''<remarks/>
    Cumulative
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum AmountPercentTypeBasisType
    
    '''<remarks/>
    FullStay
    
    '''<remarks/>
    Nights
    
    '''<remarks/>
    FirstLast
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum CabinType
    
    '''<remarks/>
    First
    
    '''<remarks/>
    Business
    
    '''<remarks/>
    Economy
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum CertificationTypeSingleVendorInd
    
    '''<remarks/>
    SingleVndr
    
    '''<remarks/>
    Alliance
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum CommissionTypeStatusType
    
    '''<remarks/>
    Full
    
    '''<remarks/>
    [Partial]
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Non-paying")>  _
    Nonpaying
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("No-show")>  _
    Noshow
    
    '''<remarks/>
    Adjustment
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum DayOfWeekType
    
    '''<remarks/>
    Mon
    
    '''<remarks/>
    Tue
    
    '''<remarks/>
    Wed
    
    '''<remarks/>
    Thu
    
    '''<remarks/>
    Fri
    
    '''<remarks/>
    Sat
    
    '''<remarks/>
    Sun
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum DeadlineTypeOffsetDropTime
    
    '''<remarks/>
    BeforeArrival
    
    '''<remarks/>
    AfterBooking
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum DistanceUnitNameType
    
    '''<remarks/>
    Mile
    
    '''<remarks/>
    Km
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum DocumentTypeGender
    
    '''<remarks/>
    Male
    
    '''<remarks/>
    Female
    
    '''<remarks/>
    Unknown
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum FlightTypePrefTypeNonScheduledFltInfo
    
    '''<remarks/>
    ChartersOnly
    
    '''<remarks/>
    ExcludeCharters
    
    '''<remarks/>
    All
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum FlightTypePrefTypeRoutingType
    
    '''<remarks/>
    Normal
    
    '''<remarks/>
    Mirror
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum FlightTypeType
    
    '''<remarks/>
    Nonstop
    
    '''<remarks/>
    Direct
    
    '''<remarks/>
    Connection
    
    '''<remarks/>
    SingleConnection
    
    '''<remarks/>
    DoubleConnection
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum GuaranteeTypeGuaranteeType
    
    '''<remarks/>
    GuaranteeRequired
    
    '''<remarks/>
    None
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("CC/DC/Voucher")>  _
    CCDCVoucher
    
    '''<remarks/>
    Profile
    
    '''<remarks/>
    Deposit
    
    '''<remarks/>
    PrePay
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum GuaranteeTypeRetributionType
    
    '''<remarks/>
    ResAutoCancelled
    
    '''<remarks/>
    ResNotGuaranteed
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05", IncludeInSchema:=false)>  _
Public Enum ItemsChoiceType
    
    '''<remarks/>
    Image
    
    '''<remarks/>
    ListItem
    
    '''<remarks/>
    Text
    
    '''<remarks/>
    URL
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05", IncludeInSchema:=false)>  _
Public Enum ItemsChoiceType1
    
    '''<remarks/>
    DateWindowRange
    
    '''<remarks/>
    EndDateWindow
    
    '''<remarks/>
    StartDateWindow
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum MealType
    
    '''<remarks/>
    AVML
    
    '''<remarks/>
    BBML
    
    '''<remarks/>
    BLML
    
    '''<remarks/>
    CHML
    
    '''<remarks/>
    DBML
    
    '''<remarks/>
    FPML
    
    '''<remarks/>
    GFML
    
    '''<remarks/>
    HFML
    
    '''<remarks/>
    HNML
    
    '''<remarks/>
    KSML
    
    '''<remarks/>
    LCML
    
    '''<remarks/>
    LFML
    
    '''<remarks/>
    LPML
    
    '''<remarks/>
    LSML
    
    '''<remarks/>
    MOML
    
    '''<remarks/>
    NLML
    
    '''<remarks/>
    ORML
    
    '''<remarks/>
    PRML
    
    '''<remarks/>
    RVML
    
    '''<remarks/>
    SFML
    
    '''<remarks/>
    SPML
    
    '''<remarks/>
    VGML
    
    '''<remarks/>
    VLML
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum OTA_HotelResNotifRQTarget
    
    '''<remarks/>
    Test
    
    '''<remarks/>
    Production
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum OTA_HotelResNotifRQTransactionStatusCode
    
    '''<remarks/>
    Start
    
    '''<remarks/>
    [End]
    
    '''<remarks/>
    Rollback
    
    '''<remarks/>
    InSeries
    
    '''<remarks/>
    Continuation
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum OfficeLocationType
    
    '''<remarks/>
    Main
    
    '''<remarks/>
    Field
    
    '''<remarks/>
    Division
    
    '''<remarks/>
    Regional
    
    '''<remarks/>
    Remote
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum PaymentFormTypePaymentTransactionTypeCode
    
    '''<remarks/>
    charge
    
    '''<remarks/>
    reserve
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum PreferLevelType
    
    '''<remarks/>
    Only
    
    '''<remarks/>
    Unacceptable
    
    '''<remarks/>
    Preferred
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum PricingType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per stay")>  _
    Perstay
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per person")>  _
    Perperson
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per night")>  _
    Pernight
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per person per night")>  _
    Perpersonpernight
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per use")>  _
    Peruse
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RateIndicatorType
    
    '''<remarks/>
    ChangeDuringStay
    
    '''<remarks/>
    MultipleNights
    
    '''<remarks/>
    Exclusive
    
    '''<remarks/>
    OnRequest
    
    '''<remarks/>
    LimitedAvailability
    
    '''<remarks/>
    AvailableForSale
    
    '''<remarks/>
    ClosedOut
    
    '''<remarks/>
    OtherAvailable
    
    '''<remarks/>
    UnableToProcess
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RequiredPaymentsTypeRequiredPaymentRetributionType
    
    '''<remarks/>
    ResAutoCancelled
    
    '''<remarks/>
    ResNotGuaranteed
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RestrictionStatusTypeRestriction
    
    '''<remarks/>
    Master
    
    '''<remarks/>
    Arrival
    
    '''<remarks/>
    Departure
    
    '''<remarks/>
    NonGuarantee
    
    '''<remarks/>
    TravelAgent
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RestrictionStatusTypeStatus
    
    '''<remarks/>
    Open
    
    '''<remarks/>
    Close
    
    '''<remarks/>
    ClosedOnArrival
    
    '''<remarks/>
    ClosedOnArrivalOnRequest
    
    '''<remarks/>
    OnRequest
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum ServicesTypeServiceReservationStatusType
    
    '''<remarks/>
    Reserved
    
    '''<remarks/>
    Requested
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Request denied")>  _
    Requestdenied
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("No-show")>  _
    Noshow
    
    '''<remarks/>
    Cancelled
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("In-house")>  _
    Inhouse
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Checked out")>  _
    Checkedout
    
    '''<remarks/>
    Waitlisted
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum TicketType
    
    '''<remarks/>
    eTicket
    
    '''<remarks/>
    Paper
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum TimeUnitType
    
    '''<remarks/>
    Year
    
    '''<remarks/>
    Month
    
    '''<remarks/>
    Week
    
    '''<remarks/>
    Day
    
    '''<remarks/>
    Hour
    
    '''<remarks/>
    Second
    
    '''<remarks/>
    FullDuration
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum TransactionActionType
    
    '''<remarks/>
    Book
    
    '''<remarks/>
    Quote
    
    '''<remarks/>
    Hold
    
    '''<remarks/>
    Initiate
    
    '''<remarks/>
    Ignore
    
    '''<remarks/>
    Modify
    
    '''<remarks/>
    Commit
    
    '''<remarks/>
    Cancel
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum TravelArrangerTypeShareMarketInd
    
    '''<remarks/>
    Yes
    
    '''<remarks/>
    No
    
    '''<remarks/>
    Inherit
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum TravelArrangerTypeShareSynchInd
    
    '''<remarks/>
    Yes
    
    '''<remarks/>
    No
    
    '''<remarks/>
    Inherit
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum VehicleTransmissionType
    
    '''<remarks/>
    Automatic
    
    '''<remarks/>
    Manual
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum YesNoType
    
    '''<remarks/>
    Yes
    
    '''<remarks/>
    No
End Enum
