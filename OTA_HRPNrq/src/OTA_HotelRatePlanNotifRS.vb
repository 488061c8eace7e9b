Imports System.Xml.Serialization

''' <summary>
''' An anonymous type, nested under an element rather than named in the schema. The member names are
''' the exact XML texts.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum AccessesTypeAccessActionType
    
    ''' <summary>
    ''' Create is value 0, so an AccessesTypeAccessActionType field left unassigned reads as Create.
    ''' Reordering these members would change that default and every numeric value stored for them.
    ''' </summary>
    Create
    
    Read
    
    Update
    
    Delete
End Enum

''' <summary>
''' Unlike its neighbours, this enum is not marked anonymous, so its type name is the one the schema
''' declares. Its members still serialize by their own names in the OTA 2003/05 namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum AmountDeterminationType
    
    ''' <summary>
    ''' Deserialization matches the XML text against these names exactly. Text in other casing, or
    ''' any value not listed, makes XmlSerializer throw rather than fall back to a default.
    ''' </summary>
    Inclusive
    
    Exclusive
    
    Cumulative
End Enum

''' <summary>
''' Default for an unset field is FullStay, the first member.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum AmountPercentTypeBasisType
    
    FullStay
    
    Nights
    
    FirstLast
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum BookingRulesTypeBookingRuleAcceptableGuaranteeGuaranteePolicyType
    
    ''' <summary>
    ''' The six members take values 0 through 5, so an unassigned field of this type holds
    ''' NoGuaranteesAccepted.
    ''' </summary>
    NoGuaranteesAccepted
    
    GuaranteesAccepted
    
    GuaranteesRequired
    
    DepositRequired
    
    GuaranteesNotRequired
    
    DepositNotRequired
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum BookingRulesTypeBookingRuleAdditionalRuleAdditionalRule
    
    ''' <summary>
    ''' Each member serializes as its own name. Renaming IsCancelable, IsModifiable or IsRefundable
    ''' changes the text written and stops documents that use the old text from deserializing.
    ''' </summary>
    IsCancelable
    
    IsModifiable
    
    IsRefundable
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum CertificationTypeSingleVendorInd
    
    SingleVndr
    
    Alliance
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum CommissionTypeStatusType
    
    ''' <summary>
    ''' Full is 0 and Partial is 1; the brackets on Partial matter only to the compiler and leave
    ''' the numeric order unchanged.
    ''' </summary>
    Full
    
    ''' <summary>
    ''' Brackets are needed because Partial is a Visual Basic keyword. The XML text is still
    ''' Partial.
    ''' </summary>
    [Partial]
    
    ''' <summary>
    ''' The XML texts "Non-paying" and "No-show" contain hyphens, so their XmlEnum mappings are
    ''' required.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("Non-paying")>  _
    Nonpaying
    
    <System.Xml.Serialization.XmlEnumAttribute("No-show")>  _
    Noshow
    
    ''' <summary>
    ''' Adjustment needs no mapping because its member name already equals the XML text.
    ''' </summary>
    Adjustment
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum DeadlineTypeOffsetDropTime
    
    BeforeArrival
    
    AfterBooking
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum DocumentTypeGender
    
    Male
    
    Female
    
    ''' <summary>
    ''' Unknown is an ordinary member written as the text Unknown, not a fallback, so unlisted text
    ''' in a document still fails to deserialize.
    ''' </summary>
    Unknown
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum FlightTypePrefTypeNonScheduledFltInfo
    
    ChartersOnly
    
    ExcludeCharters
    
    ''' <summary>
    ''' All is the third member, value 2. It is not a combination of the two members above, since
    ''' the enum carries no Flags attribute.
    ''' </summary>
    All
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum FlightTypePrefTypeRoutingType
    
    Normal
    
    Mirror
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum GuaranteeTypeGuaranteeType
    
    GuaranteeRequired
    
    ''' <summary>
    ''' None is a listed value written as the text None. As the second member it has value 1, so an
    ''' unassigned field holds GuaranteeRequired instead.
    ''' </summary>
    None
    
    ''' <summary>
    ''' XmlEnum maps this member to the text "CC/DC/Voucher", since slashes cannot appear in a
    ''' member name.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("CC/DC/Voucher")>  _
    CCDCVoucher
    
    Profile
    
    Deposit
    
    ''' <summary>
    ''' The members after CCDCVoucher use their names as XML text, so giving one of them an XmlEnum
    ''' mapping would change what documents must contain.
    ''' </summary>
    PrePay
End Enum
