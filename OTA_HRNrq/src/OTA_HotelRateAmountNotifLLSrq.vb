' Maps XML in the OpenTravel 2003/05 namespace onto plain classes, covering hotel property
' details, transportation options, rooms, rate plans, rates, fees, commissions and restrictions,
' so that XmlSerializer can read and write them. None of these classes contains logic, so all
' behaviour comes from the serialization attributes. Fields without an attribute become child
' elements, written in declaration order. XmlAttribute fields become attributes on the owning
' element. Each value-type attribute is paired with an XmlIgnore'd "Specified" Boolean that
' records whether it is present. Inheritance chains, with XmlInclude on two base types, let a
' base-typed field carry a subclass instance.
Imports System.ComponentModel
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ProfilesTypeProfileInfo

    ''' <summary>
    ''' This and Profile are child elements named after the fields. A Nothing reference writes no
    ''' element at all, so an instance with both left empty serializes as an empty element.
    ''' </summary>
    Public UniqueID As UniqueID_Type

    ''' <summary>
    ''' Written after UniqueID because output follows declaration order, so swapping these two
    ''' declarations swaps the element order in the XML.
    ''' </summary>
    Public Profile As ProfileType

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(RelativePositionType))>  _
Partial Public Class TransportationsType

    ''' <summary>
    ''' Serializes as a Transportations wrapper holding one Transportation element per entry.
    ''' IsNullable:=false makes Nothing entries drop out rather than appear as nil elements. A
    ''' Nothing array writes no wrapper, while a zero-length array writes an empty wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Transportation", IsNullable:=false)>  _
    Public Transportations() As TransportationsTypeTransportation

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class TransportationsTypeTransportation

    ''' <summary>
    ''' Wrapped the same way, as a Descriptions element containing Description children. The GetType
    ''' argument fixes each item's XML type as ParagraphType.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Description", GetType(ParagraphType), IsNullable:=false)>  _
    Public Descriptions() As ParagraphType

    ''' <summary>
    ''' For String attributes no flag is needed: Nothing omits the attribute, but an empty string is
    ''' written as NotificationRequired="".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public NotificationRequired As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public TransportationCode As String

    ''' <summary>
    ''' The XSD type is positiveInteger but the field is a String, so any text, including "0", can
    ''' be assigned. Callers must parse it themselves.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="positiveInteger")>  _
    Public ChargeUnit As String

    ''' <summary>
    ''' Boolean cannot be Nothing, so presence is tracked by IncludedSpecified. With Included=True
    ''' but IncludedSpecified=False, no Included attribute is written.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Included As Boolean

    ''' <summary>
    ''' XmlIgnore keeps this flag out of the XML itself. On read, the serializer sets it to True
    ''' only when the Included attribute was present, so False after parsing means the attribute was
    ''' absent.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IncludedSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public CodeDetail As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Description As String

    ''' <summary>
    ''' No DataType is given here, so the value is passed through as free text with no format
    ''' checking.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public TypicalTravelTime As String

    ''' <summary>
    ''' With the default Amount of 0 and AmountSpecified left False, nothing is written. Setting
    ''' AmountSpecified=True writes Amount="0". The flag, not the number, decides presence.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Amount As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public AmountSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RelativePositionType
    Inherits TransportationsType

    ''' <summary>
    ''' Extends TransportationsType, so a relative position carries the inherited Transportations
    ''' wrapper as a child, plus these attributes on the same element. Base-class members are
    ''' emitted before the derived ones.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Direction As String

    ''' <summary>
    ''' A String with no numeric DataType, so the distance text goes out exactly as assigned, with
    ''' no culture-based number formatting.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Distance As String

    ''' <summary>
    ''' An enum attribute written under its enum value's XML name. It is omitted unless
    ''' DistanceUnitNameSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public DistanceUnitName As DistanceUnitNameType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public DistanceUnitNameSpecified As Boolean

    ''' <summary>
    ''' Nearest has three states: absent when NearestSpecified is False, otherwise "true" or
    ''' "false".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Nearest As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public NearestSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public IndexPointCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Name As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class FormattedTextSubSectionType

    ''' <summary>
    ''' XmlElement on an array flattens it, giving one Paragraph element per entry directly under
    ''' the subsection with no wrapper. A Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Paragraph")>  _
    Public Paragraph() As ParagraphType

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public SubTitle As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public SubCode As String

    ''' <summary>
    ''' The XSD integer type is held as text, so negative values and values of any length fit.
    ''' Nothing here converts the text to a number.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public SubSectionNumber As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(VendorMessageType))>  _
Partial Public Class FormattedTextType

    ''' <summary>
    ''' Also flattened, as repeated SubSection elements directly inside the formatted text element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("SubSection")>  _
    Public SubSection() As FormattedTextSubSectionType

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Title As String

    ''' <summary>
    ''' Mapped to xs:language. The string is written as given, with no normalisation of case or
    ''' separators.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="language")>  _
    Public Language As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class VendorMessageType
    Inherits FormattedTextType

    ''' <summary>
    ''' Adds InfoType next to the inherited Title and Language attributes. The XmlInclude on
    ''' FormattedTextType lets a FormattedTextType-typed field hold this subclass, which is then
    ''' written with an xsi:type marker.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public InfoType As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BasicPropertyInfoType

    ''' <summary>
    ''' The item type is pinned to VendorMessageType, so the serializer writes each entry as a
    ''' VendorMessage element without an xsi:type marker.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("VendorMessage", GetType(VendorMessageType), IsNullable:=false)>  _
    Public VendorMessages() As VendorMessageType

    ''' <summary>
    ''' Child elements come out in declaration order: VendorMessages, Position, Address,
    ''' ContactNumbers, Award, RelativePosition. Any reordering of these fields changes the XML.
    ''' </summary>
    Public Position As PositionType

    Public Address As AddressInfoType

    ''' <summary>
    ''' Wrapped as ContactNumbers containing ContactNumber items.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("ContactNumber", IsNullable:=false)>  _
    Public ContactNumbers() As TelephoneInfoType

    ''' <summary>
    ''' Flattened rather than wrapped, unlike ContactNumbers. Two awards produce two sibling Award
    ''' elements with no Awards container.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Award")>  _
    Public Award() As BasicPropertyInfoTypeAward

    ''' <summary>
    ''' The type inherits RelativePositionType, which inherits TransportationsType, so this element
    ''' can carry both Direction and Distance attributes and a nested Transportations list.
    ''' </summary>
    Public RelativePosition As BasicPropertyInfoTypeRelativePosition

    ''' <summary>
    ''' This and the following name and code attributes are independent strings. Each is omitted
    ''' when Nothing, and nothing links a code to its matching name.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ChainCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public BrandCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public HotelCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public HotelCityCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public HotelName As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public HotelCodeContext As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ChainName As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public BrandName As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class PositionType

    ''' <summary>
    ''' Coordinates are kept as strings, so no numeric range or decimal-separator conversion is
    ''' applied on read or write.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Latitude As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Longitude As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Altitude As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BasicPropertyInfoTypeAward

    ''' <summary>
    ''' Provider and Rating are free text. Rating is not parsed as a number, so a value such as
    ''' "4.5" round-trips unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Provider As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Rating As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BasicPropertyInfoTypeRelativePosition
    Inherits RelativePositionType

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class FeeType

    ''' <summary>
    ''' Taxes is written before the repeated Description elements, following declaration order.
    ''' </summary>
    Public Taxes As TaxesType

    <System.Xml.Serialization.XmlElementAttribute("Description")>  _
    Public Description() As ParagraphType

    ''' <summary>
    ''' Presence is controlled by TaxInclusiveSpecified, so "not stated" stays distinct from False.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public TaxInclusive As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TaxInclusiveSpecified As Boolean

    ''' <summary>
    ''' Written only when TypeSpecified is True. Nothing here ties Type to whether Percent or an
    ''' amount is supplied.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Type As AmountDeterminationType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TypeSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Code As String

    ''' <summary>
    ''' Percent has its own flag, so a fee may carry Percent, Type, both or neither. For example,
    ''' Percent=10 with PercentSpecified=False writes no Percent attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Percent As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PercentSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class AdditionalGuestAmountType

    ''' <summary>
    ''' The Amount child element comes before the flattened AddlGuestAmtDescription elements.
    ''' </summary>
    Public Amount As TotalType

    <System.Xml.Serialization.XmlElementAttribute("AddlGuestAmtDescription")>  _
    Public AddlGuestAmtDescription() As ParagraphType

    ''' <summary>
    ''' An integer held as text, so it can be negative or empty, and nothing compares it against a
    ''' guest count.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public MaxAdditionalGuests As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public AgeQualifyingCode As String

    ''' <summary>
    ''' MinAge and MaxAge are strings with no check between them. Comparing them as text misorders
    ''' values: "9" sorts after "10", so parse both before any range test.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public MinAge As String

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public MaxAge As String

    ''' <summary>
    ''' Written only when AgeTimeUnitSpecified is True. Without it, MinAge and MaxAge go out with no
    ''' unit attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public AgeTimeUnit As TimeUnitType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public AgeTimeUnitSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Type As String

    ''' <summary>
    ''' Independent of the Amount element. A Percent of 0 is only written when PercentSpecified is
    ''' True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Percent As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PercentSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class AmountType

    ''' <summary>
    ''' Child elements follow declaration order: Base, AdditionalGuestAmounts, Fees, CancelPolicies,
    ''' PaymentPolicies, Discount, Total, RateDescription.
    ''' </summary>
    Public Base As TotalType

    ''' <summary>
    ''' A single container element whose AdditionalGuestAmount children are flattened inside it.
    ''' </summary>
    Public AdditionalGuestAmounts As AmountTypeAdditionalGuestAmounts

    <System.Xml.Serialization.XmlArrayItemAttribute("Fee", IsNullable:=false)>  _
    Public Fees() As FeeType

    ''' <summary>
    ''' The wrapper takes the field name CancelPolicies, while each item is a CancelPenalty element.
    ''' The wrapper and item names differ, so both must be matched when reading.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("CancelPenalty", IsNullable:=false)>  _
    Public CancelPolicies() As CancelPenaltyType

    ''' <summary>
    ''' Wrapped as PaymentPolicies containing RequiredPayment items.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("RequiredPayment", IsNullable:=false)>  _
    Public PaymentPolicies() As RequiredPaymentsTypeRequiredPayment

    Public Discount As DiscountType

    ''' <summary>
    ''' Base and Total are separate TotalType elements, and nothing here derives one from the other.
    ''' </summary>
    Public Total As TotalType

    Public RateDescription As ParagraphType

    ''' <summary>
    ''' DataType "date" writes only the calendar date, so any time-of-day on this Date is dropped
    ''' and comes back as midnight after a round trip.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")>  _
    Public EffectiveDate As Date

    ''' <summary>
    ''' If this stays False, EffectiveDate is omitted even when set. If it is True while the Date is
    ''' still at its default, that minimum date is written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public EffectiveDateSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")>  _
    Public ExpireDate As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ExpireDateSpecified As Boolean

    ''' <summary>
    ''' AgeQualifyingCode, MinAge and MaxAge are plain strings. As in AdditionalGuestAmountType,
    ''' compare the ages as numbers, not as text.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public AgeQualifyingCode As String

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public MinAge As String

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public MaxAge As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public AgeTimeUnit As TimeUnitType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public AgeTimeUnitSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public GuaranteedInd As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public GuaranteedIndSpecified As Boolean

    ''' <summary>
    ''' Integer text with no lower bound enforced, unlike UnitMultiplier below, whose XSD type is
    ''' positiveInteger.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public NumberOfUnits As String

    ''' <summary>
    ''' RateTimeUnit is written only with RateTimeUnitSpecified=True. Nothing combines it with
    ''' UnitMultiplier here.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RateTimeUnit As TimeUnitType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RateTimeUnitSpecified As Boolean

    ''' <summary>
    ''' A positiveInteger held as a String, so "0" can be assigned and will be written as is.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="positiveInteger")>  _
    Public UnitMultiplier As String

    ''' <summary>
    ''' The minimum and maximum guest counts are separate strings with no check that the minimum
    ''' does not exceed the maximum.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="positiveInteger")>  _
    Public MinGuestApplicable As String

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="positiveInteger")>  _
    Public MaxGuestApplicable As String

    ''' <summary>
    ''' MinLOS and MaxLOS are nonNegativeInteger text, so "0" is a valid value. As with the ages, a
    ''' text comparison would put "7" after "14".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public MinLOS As String

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public MaxLOS As String

    ''' <summary>
    ''' Despite its name, this is an enum attribute, not a Date, and it is written only when
    ''' StayOverDateSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public StayOverDate As DayOfWeekType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public StayOverDateSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class AmountTypeAdditionalGuestAmounts

    ''' <summary>
    ''' AdditionalGuestAmount entries appear as repeated children inside this element, with no
    ''' further wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdditionalGuestAmount")>  _
    Public AdditionalGuestAmount() As AdditionalGuestAmountType

    ''' <summary>
    ''' The before-tax and after-tax amounts each have their own flag, so either, both or neither
    ''' may be written. Neither is computed from the other.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public AmountBeforeTax As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public AmountBeforeTaxSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public AmountAfterTax As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public AmountAfterTaxSpecified As Boolean

    ''' <summary>
    ''' Written as given. The amounts on this element are not converted or checked against it.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public CurrencyCode As String

    ''' <summary>
    ''' Held as text. Nothing in these classes rounds the amounts to this many places.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public DecimalPlaces As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RoomRateType

    ''' <summary>
    ''' Wrapped as Rates containing Rate items. Each item is a RateTypeRate and therefore carries
    ''' every AmountType element and attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Rate", IsNullable:=false)>  _
    Public Rates() As RateTypeRate

    Public RoomRateDescription As ParagraphType

    ''' <summary>
    ''' Wrapped as Features containing Feature items, and written after RoomRateDescription.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Feature", IsNullable:=false)>  _
    Public Features() As RoomRateTypeFeature

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public BookingCode As String

    ''' <summary>
    ''' A date-only attribute, so only the calendar date survives serialization. The ExpireDate pair
    ''' below works the same way.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")>  _
    Public EffectiveDate As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public EffectiveDateSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")>  _
    Public ExpireDate As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ExpireDateSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RoomTypeCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public InvBlockCode As String

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public NumberOfUnits As String

    ''' <summary>
    ''' A String attribute named RatePlanType. Here the field and attribute names match directly,
    ''' unlike RatePlanType.RatePlanType1.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanType As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanID As String

    ''' <summary>
    ''' A three-state flag: absent when RatePlanQualifierSpecified is False, otherwise written as
    ''' "true" or "false".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanQualifier As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RatePlanQualifierSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanCategory As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RateTypeRate
    Inherits AmountType

    ''' <summary>
    ''' A child element of the rate. Because base-class members are emitted first, it is written
    ''' after all of AmountType's elements.
    ''' </summary>
    Public TPA_Extensions As TPA_Extensions_Type

    ''' <summary>
    ''' xs:duration kept as a String, so text such as "P3D" passes through verbatim and is not
    ''' parsed into a TimeSpan.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")>  _
    Public Duration As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RateMode As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RoomRateTypeFeature

    ''' <summary>
    ''' Flattened into repeated Description elements placed before the RoomAmenity and Quantity
    ''' attributes' owning element closes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Description")>  _
    Public Description() As ParagraphType

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RoomAmenity As String

    ''' <summary>
    ''' Integer text with no range check, so a negative quantity can be stored.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Quantity As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RestrictionStatusType

    ''' <summary>
    ''' Restriction and Status each carry their own Specified flag, so an element may state one
    ''' without the other.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Restriction As RestrictionStatusTypeRestriction

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RestrictionSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Status As RestrictionStatusTypeStatus

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public StatusSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class CurrencyAmountType

    ''' <summary>
    ''' Holds only a flagged Amount. An Amount of 0 with AmountSpecified=False writes an element
    ''' with no attributes at all.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Amount As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public AmountSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class CommissionType

    ''' <summary>
    ''' The four CurrencyAmountType fields that follow share one type and are told apart only by
    ''' their element names, which come from the field names.
    ''' </summary>
    Public UniqueID As UniqueID_Type

    Public CommissionableAmount As CurrencyAmountType

    Public PrepaidAmount As CurrencyAmountType

    Public FlatCommission As CurrencyAmountType

    Public CommissionPayableAmount As CurrencyAmountType

    Public Comment As ParagraphType

    ''' <summary>
    ''' Written only when StatusTypeSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public StatusType As CommissionTypeStatusType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public StatusTypeSpecified As Boolean

    ''' <summary>
    ''' Percent is independent of FlatCommission. Both, either or neither may be present, and
    ''' nothing here computes one from the other.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Percent As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PercentSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public CurrencyCode As String

    ''' <summary>
    ''' Text only, and it is not applied to any of the amounts above.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public DecimalPlaces As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ReasonCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public BillToID As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RatePlanType

    ''' <summary>
    ''' Flattened into repeated Guarantee elements, whereas CancelPenalties below is wrapped in a
    ''' CancelPenalties container.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Guarantee")>  _
    Public Guarantee() As GuaranteeType

    <System.Xml.Serialization.XmlArrayItemAttribute("CancelPenalty", IsNullable:=false)>  _
    Public CancelPenalties() As CancelPenaltyType

    Public RatePlanDescription As ParagraphType

    ''' <summary>
    ''' A single element whose tax and service-fee flags are three-state, each through its own
    ''' Specified field.
    ''' </summary>
    Public RatePlanInclusions As RatePlanTypeRatePlanInclusions

    Public Commission As CommissionType

    Public MealsIncluded As RatePlanTypeMealsIncluded

    ''' <summary>
    ''' Placed after MealsIncluded and before AdditionalDetails, following declaration order.
    ''' </summary>
    Public RestrictionStatus As RestrictionStatusType

    ''' <summary>
    ''' Wrapped as AdditionalDetails containing AdditionalDetail items.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("AdditionalDetail", IsNullable:=false)>  _
    Public AdditionalDetails() As AdditionalDetailType

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public BookingCode As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanCode As String

    ''' <summary>
    ''' A date-only attribute with the same Specified rules as AmountType.EffectiveDate.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")>  _
    Public EffectiveDate As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public EffectiveDateSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")>  _
    Public ExpireDate As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ExpireDateSpecified As Boolean

    ''' <summary>
    ''' Written only when RateIndicatorSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RateIndicator As RateIndicatorType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RateIndicatorSpecified As Boolean

    ''' <summary>
    ''' The XML attribute is named RatePlanType while the field is RatePlanType1. Renaming the field
    ''' leaves the XML unchanged, but changing the attribute argument does not.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("RatePlanType")>  _
    Public RatePlanType1 As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanID As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RatePlanName As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RatePlanTypeRatePlanInclusions

    ''' <summary>
    ''' The element name is taken from the field name exactly as spelled, so renaming this field
    ''' would change the element expected in the XML.
    ''' </summary>
    Public RatePlanInclusionDesciption As ParagraphType

    ''' <summary>
    ''' TaxInclusive and ServiceFeeInclusive each have a flag. With the flags False, neither
    ''' attribute appears, which differs from writing "false".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public TaxInclusive As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TaxInclusiveSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ServiceFeeInclusive As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ServiceFeeInclusiveSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RatePlanTypeMealsIncluded

    ''' <summary>
    ''' Each meal is three-state. For example, Breakfast=False with BreakfastSpecified=True writes
    ''' Breakfast="false", while leaving the flag False writes nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Breakfast As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public BreakfastSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Lunch As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public LunchSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Dinner As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public DinnerSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class AdditionalDetailType

    ''' <summary>
    ''' The only child element. The remaining fields are attributes on AdditionalDetail.
    ''' </summary>
    Public DetailDescription As ParagraphType

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Type As String

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Code As String

    ''' <summary>
    ''' Amount has its own flag, but CurrencyCode does not depend on it, so a currency can be
    ''' written with no amount.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Amount As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public AmountSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public CurrencyCode As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RoomTypeType

    ''' <summary>
    ''' Child elements follow declaration order: RoomDescription, AdditionalDetails, Amenities,
    ''' TPA_Extensions.
    ''' </summary>
    Public RoomDescription As ParagraphType

    <System.Xml.Serialization.XmlArrayItemAttribute("AdditionalDetail", IsNullable:=false)>  _
    Public AdditionalDetails() As AdditionalDetailType

    ''' <summary>
    ''' Wrapped as Amenities containing Amenity items.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Amenity", IsNullable:=false)>  _
    Public Amenities() As RoomAmenityPrefType

    Public TPA_Extensions As TPA_Extensions_Type

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public RoomTypeCode As String

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public NumberOfUnits As String

    ''' <summary>
    ''' IsRoom, IsConverted and IsAlternate are each three-state through their Specified fields.
    ''' Nothing here makes them mutually exclusive.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public IsRoom As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IsRoomSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public IsConverted As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IsConvertedSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public IsAlternate As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IsAlternateSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public InvBlockCode As String

    ''' <summary>
    ''' Free text with no flag: omitted when Nothing, written as given otherwise.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ReqdGuaranteeType As String

End Class
