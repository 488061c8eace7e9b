Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum CertificationTypeSingleVendorInd

    '''<remarks/>
    SingleVndr

    '''<remarks/>
    Alliance
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum CommissionTypeStatusType

    '''<remarks/>
    Full

    '''<remarks/>
    [Partial]

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Non-paying")>
    Nonpaying

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("No-show")>
    Noshow

    '''<remarks/>
    Adjustment
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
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
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum DeadlineTypeOffsetDropTime

    '''<remarks/>
    BeforeArrival

    '''<remarks/>
    AfterBooking
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum DocumentTypeGender

    '''<remarks/>
    Male

    '''<remarks/>
    Female

    '''<remarks/>
    Unknown
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum FlightTypePrefTypeNonScheduledFltInfo

    '''<remarks/>
    ChartersOnly

    '''<remarks/>
    ExcludeCharters

    '''<remarks/>
    All
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
Public Enum FlightTypePrefTypeRoutingType

    '''<remarks/>
    Normal

    '''<remarks/>
    Mirror
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
Public Enum GuaranteeTypeGuaranteeType

    '''<remarks/>
    GuaranteeRequired

    '''<remarks/>
    None

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("CC/DC/Voucher")>
    CCDCVoucher

    '''<remarks/>
    Profile

    '''<remarks/>
    Deposit

    '''<remarks/>
    PrePay
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum GuaranteeTypeRetributionType

    '''<remarks/>
    ResAutoCancelled

    '''<remarks/>
    ResNotGuaranteed
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
Public Enum HotelResModifyRequestTypeTarget

    '''<remarks/>
    Test

    '''<remarks/>
    Production
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum HotelResModifyRequestTypeTransactionStatusCode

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
<System.SerializableAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", IncludeInSchema:=False)>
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
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", IncludeInSchema:=False)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum ItemsChoiceType1

    '''<remarks/>
    DateWindowRange

    '''<remarks/>
    EndDateWindow

    '''<remarks/>
    StartDateWindow
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>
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
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum PaymentFormTypePaymentTransactionTypeCode

    '''<remarks/>
    charge

    '''<remarks/>
    reserve
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum PricingType

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per stay")>
    Perstay

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per person")>
    Perperson

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per night")>
    Pernight

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per person per night")>
    Perpersonpernight

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Per use")>
    Peruse
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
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
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum RequiredPaymentsTypeRequiredPaymentRetributionType

    '''<remarks/>
    ResAutoCancelled

    '''<remarks/>
    ResNotGuaranteed
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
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
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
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
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum ServicesTypeServiceReservationStatusType

    '''<remarks/>
    Reserved

    '''<remarks/>
    Requested

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Request denied")>
    Requestdenied

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("No-show")>
    Noshow

    '''<remarks/>
    Cancelled

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("In-house")>
    Inhouse

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Checked out")>
    Checkedout

    '''<remarks/>
    Waitlisted
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>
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
<System.SerializableAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>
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
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum TravelArrangerTypeShareMarketInd

    '''<remarks/>
    Yes

    '''<remarks/>
    No

    '''<remarks/>
    Inherit
End Enum

'''<remarks/>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05", AnonymousType:=True)>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")>
Public Enum TravelArrangerTypeShareSynchInd

    '''<remarks/>
    Yes

    '''<remarks/>
    No

    '''<remarks/>
    Inherit
End Enum
