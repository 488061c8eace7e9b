Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class AdditionalDetailType

    ''' <summary>
    ''' Has no attribute marker, so it is written as a child element named DetailDescription. When
    ''' it is Nothing, the element is left out of the output.
    ''' </summary>
    Private DetailDescriptionField As ParagraphType

    ''' <summary>
    ''' Written as the Type attribute. The matching property name is bracketed because Type is a
    ''' Visual Basic keyword, and the brackets do not change the XML name.
    ''' </summary>
    Private TypeField As String

    Private CodeField As String

    ''' <summary>
    ''' A Decimal defaults to 0, so the value alone cannot tell a real zero from an absent
    ''' attribute. AmountFieldSpecified holds that difference.
    ''' </summary>
    Private AmountField As Decimal

    ''' <summary>
    ''' XmlSerializer writes the Amount attribute only while this is True. It sets this to True when
    ''' it reads an Amount attribute. For example, Amount = 25.5 with this flag False produces no
    ''' Amount attribute.
    ''' </summary>
    Private AmountFieldSpecified As Boolean

    ''' <summary>
    ''' A String reference, so Nothing already means absent and no Specified flag is needed. A
    ''' Nothing value simply omits the CurrencyCode attribute.
    ''' </summary>
    Private CurrencyCodeField As String

    '''<remarks/>
    Public Property DetailDescription() As ParagraphType
        Get
            ' Returns the same ParagraphType instance that is stored, so changes made through the
            ' returned object show up in this detail.
            Return Me.DetailDescriptionField
        End Get
        Set(ByVal value As ParagraphType)
            Me.DetailDescriptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property [Type]() As String
        Get
            Return Me.TypeField
        End Get
        Set(ByVal value As String)
            Me.TypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Code() As String
        Get
            Return Me.CodeField
        End Get
        Set(ByVal value As String)
            Me.CodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Amount() As Decimal
        Get
            ' Returns 0 when nothing has been assigned or read, even if AmountSpecified is False.
            ' Check AmountSpecified before treating this as a real amount.
            Return Me.AmountField
        End Get
        Set(ByVal value As Decimal)
            ' Assigning a value here does not set AmountSpecified. A caller that builds a detail
            ' must set both, or the amount is silently dropped on output.
            Me.AmountField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AmountSpecified() As Boolean
        Get
            ' XmlIgnore keeps this flag out of the XML itself. The serializer still finds it by
            ' its name, the property name plus Specified, and consults it.
            Return Me.AmountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            ' Setting this to True with Amount still 0 writes Amount="0", which is how an explicit
            ' zero is sent.
            Me.AmountFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property CurrencyCode() As String
        Get
            ' Returns Nothing when the attribute was absent on read. Readers must handle that
            ' case.
            Return Me.CurrencyCodeField
        End Get
        Set(ByVal value As String)
            Me.CurrencyCodeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RoomTypeType

    ''' <summary>
    ''' Written as the RoomDescription child element, and left out when it is Nothing.
    ''' </summary>
    Private RoomDescriptionField As ParagraphType

    ''' <summary>
    ''' With XmlArrayItem, the array becomes a wrapper element named AdditionalDetails with one
    ''' AdditionalDetail child per entry. A Nothing array omits the wrapper entirely. IsNullable
    ''' False means no xsi:nil marker is written for null entries.
    ''' </summary>
    Private AdditionalDetailsField() As AdditionalDetailType

    ''' <summary>
    ''' Serialized as an Amenities wrapper holding one Amenity element per RoomAmenityPrefType
    ''' entry, in array order.
    ''' </summary>
    Private AmenitiesField() As RoomAmenityPrefType

    ''' <summary>
    ''' Written as a TPA_Extensions child element; its content is whatever the TPA_Extensions_Type
    ''' instance serializes.
    ''' </summary>
    Private TPA_ExtensionsField As TPA_Extensions_Type

    ''' <summary>
    ''' A plain string attribute; no format check is done here on set or get.
    ''' </summary>
    Private RoomTypeCodeField As String

    ''' <summary>
    ''' Declared xs:integer through DataType but held as a String, so values are not limited to the
    ''' range of a .NET integer type. Parse the value before doing arithmetic; for example, the
    ''' string "3" stands for three units.
    ''' </summary>
    Private NumberOfUnitsField As String

    ''' <summary>
    ''' Defaults to False, which is indistinguishable from an explicit false without
    ''' IsRoomFieldSpecified.
    ''' </summary>
    Private IsRoomField As Boolean

    ''' <summary>
    ''' To send IsRoom="false", set IsRoom to False and this flag to True. With the flag False, the
    ''' attribute is not written whatever IsRoom holds.
    ''' </summary>
    Private IsRoomFieldSpecified As Boolean

    ''' <summary>
    ''' Backs the IsConverted attribute. Like IsRoom, it is written only when its own Specified flag
    ''' is True.
    ''' </summary>
    Private IsConvertedField As Boolean

    ''' <summary>
    ''' Set by the serializer when IsConverted appears in the input. Otherwise it stays False and
    ''' IsConverted keeps its default of False.
    ''' </summary>
    Private IsConvertedFieldSpecified As Boolean

    ''' <summary>
    ''' Backs the IsAlternate attribute, paired with IsAlternateFieldSpecified in the same way as
    ''' the other Boolean attributes.
    ''' </summary>
    Private IsAlternateField As Boolean

    Private IsAlternateFieldSpecified As Boolean

    ''' <summary>
    ''' String attribute; Nothing omits it.
    ''' </summary>
    Private InvBlockCodeField As String

    ''' <summary>
    ''' String attribute, free text as far as this class is concerned.
    ''' </summary>
    Private ReqdGuaranteeTypeField As String

    '''<remarks/>
    Public Property RoomDescription() As ParagraphType
        Get
            Return Me.RoomDescriptionField
        End Get
        Set(ByVal value As ParagraphType)
            Me.RoomDescriptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("AdditionalDetail", IsNullable:=False)> _
    Public Property AdditionalDetails() As AdditionalDetailType()
        Get
            ' Returns the stored array reference itself, not a copy. Changing an element of the
            ' returned array changes this room type's contents, while assigning a new array
            ' replaces them.
            Return Me.AdditionalDetailsField
        End Get
        Set(ByVal value As AdditionalDetailType())
            Me.AdditionalDetailsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Amenity", IsNullable:=False)> _
    Public Property Amenities() As RoomAmenityPrefType()
        Get
            Return Me.AmenitiesField
        End Get
        Set(ByVal value As RoomAmenityPrefType())
            Me.AmenitiesField = value
        End Set
    End Property

    '''<remarks/>
    Public Property TPA_Extensions() As TPA_Extensions_Type
        Get
            Return Me.TPA_ExtensionsField
        End Get
        Set(ByVal value As TPA_Extensions_Type)
            Me.TPA_ExtensionsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RoomTypeCode() As String
        Get
            Return Me.RoomTypeCodeField
        End Get
        Set(ByVal value As String)
            Me.RoomTypeCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public Property NumberOfUnits() As String
        Get
            ' Returns the text exactly as stored. An absent attribute gives Nothing, not "0".
            Return Me.NumberOfUnitsField
        End Get
        Set(ByVal value As String)
            Me.NumberOfUnitsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property IsRoom() As Boolean
        Get
            Return Me.IsRoomField
        End Get
        Set(ByVal value As Boolean)
            ' Setting IsRoom alone is not enough for output; IsRoomSpecified must also be True.
            Me.IsRoomField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property IsRoomSpecified() As Boolean
        Get
            Return Me.IsRoomFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            ' The serializer reads this getter before deciding whether to emit IsRoom.
            Me.IsRoomFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property IsConverted() As Boolean
        Get
            Return Me.IsConvertedField
        End Get
        Set(ByVal value As Boolean)
            ' Has no effect on the XML unless IsConvertedSpecified is True.
            Me.IsConvertedField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property IsConvertedSpecified() As Boolean
        Get
            Return Me.IsConvertedFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.IsConvertedFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property IsAlternate() As Boolean
        Get
            Return Me.IsAlternateField
        End Get
        Set(ByVal value As Boolean)
            ' Has no effect on the XML unless IsAlternateSpecified is True.
            Me.IsAlternateField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property IsAlternateSpecified() As Boolean
        Get
            Return Me.IsAlternateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.IsAlternateFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property InvBlockCode() As String
        Get
            Return Me.InvBlockCodeField
        End Get
        Set(ByVal value As String)
            Me.InvBlockCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ReqdGuaranteeType() As String
        Get
            Return Me.ReqdGuaranteeTypeField
        End Get
        Set(ByVal value As String)
            Me.ReqdGuaranteeTypeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RoomStayType

    ''' <summary>
    ''' Serialized as a RoomTypes wrapper with RoomType items. Each item carries its own child
    ''' arrays, such as AdditionalDetails and Amenities.
    ''' </summary>
    Private RoomTypesField() As RoomTypeType

    ''' <summary>
    ''' Serialized as a RatePlans wrapper holding RatePlan items.
    ''' </summary>
    Private RatePlansField() As RatePlanType

    ''' <summary>
    ''' Serialized as a RoomRates wrapper holding RoomRate items.
    ''' </summary>
    Private RoomRatesField() As RoomRateType

    ''' <summary>
    ''' A single GuestCounts child element, not an array. It is left out when it is Nothing.
    ''' </summary>
    Private GuestCountsField As GuestCountType

    ''' <summary>
    ''' The property that exposes this field is named TimeSpan. Inside this class and its
    ''' subclasses, the bare name TimeSpan resolves to that property, so System.TimeSpan must be
    ''' written fully qualified there.
    ''' </summary>
    Private TimeSpanField As DateTimeSpanType

    ''' <summary>
    ''' Its property uses XmlElement instead of XmlArrayItem. Entries are therefore written as
    ''' repeated Guarantee elements directly under the stay, with no wrapper element around them.
    ''' </summary>
    Private GuaranteeField() As GuaranteeType

    ''' <summary>
    ''' Serialized as a DepositPayments wrapper with RequiredPayment items. The element name differs
    ''' from the item type's name.
    ''' </summary>
    Private DepositPaymentsField() As RequiredPaymentsTypeRequiredPayment

    ''' <summary>
    ''' Serialized as a CancelPenalties wrapper holding CancelPenalty items.
    ''' </summary>
    Private CancelPenaltiesField() As CancelPenaltyType

    ''' <summary>
    ''' Single Discount child element, omitted when it is Nothing.
    ''' </summary>
    Private DiscountField As DiscountType

    ''' <summary>
    ''' Single Total child element, omitted when it is Nothing.
    ''' </summary>
    Private TotalField As TotalType

    ''' <summary>
    ''' Single BasicPropertyInfo child element, omitted when it is Nothing.
    ''' </summary>
    Private BasicPropertyInfoField As BasicPropertyInfoType

    ''' <summary>
    ''' Serialized as a TPA_Extensions child element.
    ''' </summary>
    Private TPA_ExtensionsField As TPA_Extensions_Type

    ''' <summary>
    ''' String attributes from here to the end of the class; each one is omitted when it is Nothing.
    ''' </summary>
    Private MarketCodeField As String

    Private SourceOfBusinessField As String

    Private DiscountCodeField As String

    Private PromotionCodeField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoomType", IsNullable:=False)> _
    Public Property RoomTypes() As RoomTypeType()
        Get
            ' XmlSerializer writes child elements in member declaration order. Reordering these
            ' properties changes the element order in the output.
            Return Me.RoomTypesField
        End Get
        Set(ByVal value As RoomTypeType())
            Me.RoomTypesField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RatePlan", IsNullable:=False)> _
    Public Property RatePlans() As RatePlanType()
        Get
            Return Me.RatePlansField
        End Get
        Set(ByVal value As RatePlanType())
            Me.RatePlansField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoomRate", IsNullable:=False)> _
    Public Property RoomRates() As RoomRateType()
        Get
            Return Me.RoomRatesField
        End Get
        Set(ByVal value As RoomRateType())
            Me.RoomRatesField = value
        End Set
    End Property

    '''<remarks/>
    Public Property GuestCounts() As GuestCountType
        Get
            Return Me.GuestCountsField
        End Get
        Set(ByVal value As GuestCountType)
            Me.GuestCountsField = value
        End Set
    End Property

    '''<remarks/>
    Public Property TimeSpan() As DateTimeSpanType
        Get
            Return Me.TimeSpanField
        End Get
        Set(ByVal value As DateTimeSpanType)
            Me.TimeSpanField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Guarantee")> _
    Public Property Guarantee() As GuaranteeType()
        Get
            Return Me.GuaranteeField
        End Get
        Set(ByVal value As GuaranteeType())
            ' Replacing the array changes how many Guarantee elements are written. An empty array
            ' writes none, and so does Nothing.
            Me.GuaranteeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RequiredPayment", IsNullable:=False)> _
    Public Property DepositPayments() As RequiredPaymentsTypeRequiredPayment()
        Get
            Return Me.DepositPaymentsField
        End Get
        Set(ByVal value As RequiredPaymentsTypeRequiredPayment())
            Me.DepositPaymentsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CancelPenalty", IsNullable:=False)> _
    Public Property CancelPenalties() As CancelPenaltyType()
        Get
            Return Me.CancelPenaltiesField
        End Get
        Set(ByVal value As CancelPenaltyType())
            Me.CancelPenaltiesField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Discount() As DiscountType
        Get
            Return Me.DiscountField
        End Get
        Set(ByVal value As DiscountType)
            Me.DiscountField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Total() As TotalType
        Get
            Return Me.TotalField
        End Get
        Set(ByVal value As TotalType)
            Me.TotalField = value
        End Set
    End Property

    '''<remarks/>
    Public Property BasicPropertyInfo() As BasicPropertyInfoType
        Get
            Return Me.BasicPropertyInfoField
        End Get
        Set(ByVal value As BasicPropertyInfoType)
            Me.BasicPropertyInfoField = value
        End Set
    End Property

    '''<remarks/>
    Public Property TPA_Extensions() As TPA_Extensions_Type
        Get
            Return Me.TPA_ExtensionsField
        End Get
        Set(ByVal value As TPA_Extensions_Type)
            Me.TPA_ExtensionsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property MarketCode() As String
        Get
            Return Me.MarketCodeField
        End Get
        Set(ByVal value As String)
            Me.MarketCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property SourceOfBusiness() As String
        Get
            Return Me.SourceOfBusinessField
        End Get
        Set(ByVal value As String)
            Me.SourceOfBusinessField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property DiscountCode() As String
        Get
            Return Me.DiscountCodeField
        End Get
        Set(ByVal value As String)
            Me.DiscountCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property PromotionCode() As String
        Get
            Return Me.PromotionCodeField
        End Get
        Set(ByVal value As String)
            Me.PromotionCodeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class HotelReservationType

    ''' <summary>
    ''' Written as the UniqueID child element.
    ''' </summary>
    Private UniqueIDField As UniqueID_Type

    ''' <summary>
    ''' Serialized as a RoomStays wrapper with RoomStay items. Each item holds every RoomStayType
    ''' element first, followed by the extra elements declared in RoomStaysTypeRoomStay.
    ''' </summary>
    Private RoomStaysField() As RoomStaysTypeRoomStay

    ''' <summary>
    ''' Serialized as a Services wrapper with one Service element per entry.
    ''' </summary>
    Private ServicesField() As ServicesTypeService

    ''' <summary>
    ''' Serialized as a ResGuests wrapper with one ResGuest element per entry.
    ''' </summary>
    Private ResGuestsField() As ResGuestsTypeResGuest

    ''' <summary>
    ''' Single ResGlobalInfo child element.
    ''' </summary>
    Private ResGlobalInfoField As ResGlobalInfoType

    ''' <summary>
    ''' Single WrittenConfInst child element.
    ''' </summary>
    Private WrittenConfInstField As WrittenConfInstType

    Private TPA_ExtensionsField As TPA_Extensions_Type

    ''' <summary>
    ''' Boolean attribute that defaults to False. It is emitted only when
    ''' RoomStayReservationFieldSpecified is True.
    ''' </summary>
    Private RoomStayReservationField As Boolean

    ''' <summary>
    ''' Tells an explicit RoomStayReservation="false" apart from an absent attribute.
    ''' </summary>
    Private RoomStayReservationFieldSpecified As Boolean

    ''' <summary>
    ''' Serialized as an xs:dateTime attribute, because no DataType narrows it to date or time.
    ''' </summary>
    Private CreateDateTimeField As Date

    ''' <summary>
    ''' Without this flag, the Date default of midnight on 1 January of year 1 would be
    ''' indistinguishable from a real timestamp. When the flag is False, CreateDateTime is not
    ''' written.
    ''' </summary>
    Private CreateDateTimeFieldSpecified As Boolean

    ''' <summary>
    ''' String attribute; Nothing omits it.
    ''' </summary>
    Private CreatorIDField As String

    ''' <summary>
    ''' Same pattern as CreateDateTime: the timestamp is written only while
    ''' LastModifyDateTimeFieldSpecified is True.
    ''' </summary>
    Private LastModifyDateTimeField As Date

    ''' <summary>
    ''' Set by the serializer when LastModifyDateTime is present in the input.
    ''' </summary>
    Private LastModifyDateTimeFieldSpecified As Boolean

    ''' <summary>
    ''' String attribute; Nothing omits it.
    ''' </summary>
    Private LastModifierIDField As String

    '''<remarks/>
    Public Property UniqueID() As UniqueID_Type
        Get
            Return Me.UniqueIDField
        End Get
        Set(ByVal value As UniqueID_Type)
            Me.UniqueIDField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoomStay", IsNullable:=False)> _
    Public Property RoomStays() As RoomStaysTypeRoomStay()
        Get
            ' Each returned element is a RoomStaysTypeRoomStay. Because that class inherits
            ' RoomStayType, it can be passed anywhere a RoomStayType is expected.
            Return Me.RoomStaysField
        End Get
        Set(ByVal value As RoomStaysTypeRoomStay())
            Me.RoomStaysField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Service", IsNullable:=False)> _
    Public Property Services() As ServicesTypeService()
        Get
            Return Me.ServicesField
        End Get
        Set(ByVal value As ServicesTypeService())
            Me.ServicesField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ResGuest", IsNullable:=False)> _
    Public Property ResGuests() As ResGuestsTypeResGuest()
        Get
            Return Me.ResGuestsField
        End Get
        Set(ByVal value As ResGuestsTypeResGuest())
            Me.ResGuestsField = value
        End Set
    End Property

    '''<remarks/>
    Public Property ResGlobalInfo() As ResGlobalInfoType
        Get
            Return Me.ResGlobalInfoField
        End Get
        Set(ByVal value As ResGlobalInfoType)
            Me.ResGlobalInfoField = value
        End Set
    End Property

    '''<remarks/>
    Public Property WrittenConfInst() As WrittenConfInstType
        Get
            Return Me.WrittenConfInstField
        End Get
        Set(ByVal value As WrittenConfInstType)
            Me.WrittenConfInstField = value
        End Set
    End Property

    '''<remarks/>
    Public Property TPA_Extensions() As TPA_Extensions_Type
        Get
            Return Me.TPA_ExtensionsField
        End Get
        Set(ByVal value As TPA_Extensions_Type)
            Me.TPA_ExtensionsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RoomStayReservation() As Boolean
        Get
            Return Me.RoomStayReservationField
        End Get
        Set(ByVal value As Boolean)
            Me.RoomStayReservationField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RoomStayReservationSpecified() As Boolean
        Get
            Return Me.RoomStayReservationFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.RoomStayReservationFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property CreateDateTime() As Date
        Get
            Return Me.CreateDateTimeField
        End Get
        Set(ByVal value As Date)
            ' Assigning a time here does not set CreateDateTimeSpecified. Set that flag to True
            ' for the value to be written.
            Me.CreateDateTimeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property CreateDateTimeSpecified() As Boolean
        Get
            Return Me.CreateDateTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.CreateDateTimeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property CreatorID() As String
        Get
            Return Me.CreatorIDField
        End Get
        Set(ByVal value As String)
            Me.CreatorIDField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property LastModifyDateTime() As Date
        Get
            Return Me.LastModifyDateTimeField
        End Get
        Set(ByVal value As Date)
            ' Assigning a time here does not set LastModifyDateTimeSpecified. Set that flag to
            ' True for the value to be written.
            Me.LastModifyDateTimeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property LastModifyDateTimeSpecified() As Boolean
        Get
            Return Me.LastModifyDateTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.LastModifyDateTimeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property LastModifierID() As String
        Get
            Return Me.LastModifierIDField
        End Get
        Set(ByVal value As String)
            Me.LastModifierIDField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RoomStaysTypeRoomStay

    Inherits RoomStayType

    ''' <summary>
    ''' Serialized as a ResGuestRPHs wrapper with ResGuestRPH items of ReferencePlaceHolderType.
    ''' These elements come after every inherited RoomStayType element, because XmlSerializer writes
    ''' base-class members first.
    ''' </summary>
    Private ResGuestRPHsField() As ReferencePlaceHolderType

    ''' <summary>
    ''' Serialized as a Memberships wrapper with Membership items.
    ''' </summary>
    Private MembershipsField() As MembershipTypeMembership

    ''' <summary>
    ''' Serialized as a Comments wrapper with Comment items. This uses the same item type and
    ''' element names as ResGuestsTypeResGuest.Comments.
    ''' </summary>
    Private CommentsField() As CommentTypeComment

    ''' <summary>
    ''' Serialized as a SpecialRequests wrapper with SpecialRequest items. This is shared in shape
    ''' with ResGuestsTypeResGuest.
    ''' </summary>
    Private SpecialRequestsField() As SpecialRequestTypeSpecialRequest

    ''' <summary>
    ''' Items are ServiceRPHsTypeServiceRPH, so each one carries the ReferencePlaceHolderType
    ''' members plus the optional IsPerRoom attribute.
    ''' </summary>
    Private ServiceRPHsField() As ServiceRPHsTypeServiceRPH

    ''' <summary>
    ''' Declared xs:integer but held as a String. For example, "1" is stored and written unchanged,
    ''' with no range check here.
    ''' </summary>
    Private IndexNumberField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ResGuestRPH", IsNullable:=False)> _
    Public Property ResGuestRPHs() As ReferencePlaceHolderType()
        Get
            Return Me.ResGuestRPHsField
        End Get
        Set(ByVal value As ReferencePlaceHolderType())
            Me.ResGuestRPHsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Membership", IsNullable:=False)> _
    Public Property Memberships() As MembershipTypeMembership()
        Get
            Return Me.MembershipsField
        End Get
        Set(ByVal value As MembershipTypeMembership())
            Me.MembershipsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Comment", IsNullable:=False)> _
    Public Property Comments() As CommentTypeComment()
        Get
            Return Me.CommentsField
        End Get
        Set(ByVal value As CommentTypeComment())
            Me.CommentsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("SpecialRequest", IsNullable:=False)> _
    Public Property SpecialRequests() As SpecialRequestTypeSpecialRequest()
        Get
            Return Me.SpecialRequestsField
        End Get
        Set(ByVal value As SpecialRequestTypeSpecialRequest())
            Me.SpecialRequestsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ServiceRPH", IsNullable:=False)> _
    Public Property ServiceRPHs() As ServiceRPHsTypeServiceRPH()
        Get
            Return Me.ServiceRPHsField
        End Get
        Set(ByVal value As ServiceRPHsTypeServiceRPH())
            Me.ServiceRPHsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public Property IndexNumber() As String
        Get
            Return Me.IndexNumberField
        End Get
        Set(ByVal value As String)
            Me.IndexNumberField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ServiceRPHsTypeServiceRPH

    Inherits ReferencePlaceHolderType

    ''' <summary>
    ''' Adds an IsPerRoom attribute to the inherited ReferencePlaceHolderType members. It defaults
    ''' to False.
    ''' </summary>
    Private IsPerRoomField As Boolean

    ''' <summary>
    ''' IsPerRoom is written only while this is True, so IsPerRoom="false" needs both the value
    ''' False and this flag True.
    ''' </summary>
    Private IsPerRoomFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property IsPerRoom() As Boolean
        Get
            Return Me.IsPerRoomField
        End Get
        Set(ByVal value As Boolean)
            ' Setting IsPerRoom does not change IsPerRoomSpecified.
            Me.IsPerRoomField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property IsPerRoomSpecified() As Boolean
        Get
            Return Me.IsPerRoomFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.IsPerRoomFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ServicesTypeService

    ''' <summary>
    ''' Written as the Price child element.
    ''' </summary>
    Private PriceField As AmountType

    ''' <summary>
    ''' Written as the ServiceDetails child element.
    ''' </summary>
    Private ServiceDetailsField As ResCommonDetailType

    ''' <summary>
    ''' Written as the TPA_Extensions child element.
    ''' </summary>
    Private TPA_ExtensionsField As TPA_Extensions_Type

    ''' <summary>
    ''' Enum attribute written as the member's name text. Its default is the enum's zero member,
    ''' which is why a Specified flag is paired with it.
    ''' </summary>
    Private ServicePricingTypeField As PricingType

    ''' <summary>
    ''' While this is False, ServicePricingType is left out even if it was assigned.
    ''' </summary>
    Private ServicePricingTypeFieldSpecified As Boolean

    ''' <summary>
    ''' Enum attribute of type ServicesTypeServiceReservationStatusType, paired with its own
    ''' Specified flag.
    ''' </summary>
    Private ReservationStatusTypeField As ServicesTypeServiceReservationStatusType

    ''' <summary>
    ''' Set by the serializer when the ReservationStatusType attribute is read.
    ''' </summary>
    Private ReservationStatusTypeFieldSpecified As Boolean

    ''' <summary>
    ''' String attribute; Nothing omits it.
    ''' </summary>
    Private ServiceRPHField As String

    Private ServiceInventoryCodeField As String

    Private RatePlanCodeField As String

    Private InventoryBlockCodeField As String

    ''' <summary>
    ''' Boolean attribute emitted only when PriceGuaranteedFieldSpecified is True.
    ''' </summary>
    Private PriceGuaranteedField As Boolean

    Private PriceGuaranteedFieldSpecified As Boolean

    ''' <summary>
    ''' Boolean attribute emitted only when InclusiveFieldSpecified is True.
    ''' </summary>
    Private InclusiveField As Boolean

    Private InclusiveFieldSpecified As Boolean

    ''' <summary>
    ''' Declared xs:integer but stored as a String. For example, "2" is carried as text, so convert
    ''' it before using it as a count.
    ''' </summary>
    Private QuantityField As String

    '''<remarks/>
    Public Property Price() As AmountType
        Get
            Return Me.PriceField
        End Get
        Set(ByVal value As AmountType)
            Me.PriceField = value
        End Set
    End Property

    '''<remarks/>
    Public Property ServiceDetails() As ResCommonDetailType
        Get
            Return Me.ServiceDetailsField
        End Get
        Set(ByVal value As ResCommonDetailType)
            Me.ServiceDetailsField = value
        End Set
    End Property

    '''<remarks/>
    Public Property TPA_Extensions() As TPA_Extensions_Type
        Get
            Return Me.TPA_ExtensionsField
        End Get
        Set(ByVal value As TPA_Extensions_Type)
            Me.TPA_ExtensionsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ServicePricingType() As PricingType
        Get
            Return Me.ServicePricingTypeField
        End Get
        Set(ByVal value As PricingType)
            ' Assigning a pricing type here does not mark it for output.
            ' ServicePricingTypeSpecified controls that.
            Me.ServicePricingTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ServicePricingTypeSpecified() As Boolean
        Get
            Return Me.ServicePricingTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.ServicePricingTypeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ReservationStatusType() As ServicesTypeServiceReservationStatusType
        Get
            Return Me.ReservationStatusTypeField
        End Get
        Set(ByVal value As ServicesTypeServiceReservationStatusType)
            ' Assigning a status here does not mark it for output. ReservationStatusTypeSpecified
            ' controls that.
            Me.ReservationStatusTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ReservationStatusTypeSpecified() As Boolean
        Get
            Return Me.ReservationStatusTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.ReservationStatusTypeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ServiceRPH() As String
        Get
            Return Me.ServiceRPHField
        End Get
        Set(ByVal value As String)
            Me.ServiceRPHField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ServiceInventoryCode() As String
        Get
            Return Me.ServiceInventoryCodeField
        End Get
        Set(ByVal value As String)
            Me.ServiceInventoryCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RatePlanCode() As String
        Get
            Return Me.RatePlanCodeField
        End Get
        Set(ByVal value As String)
            Me.RatePlanCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property InventoryBlockCode() As String
        Get
            Return Me.InventoryBlockCodeField
        End Get
        Set(ByVal value As String)
            Me.InventoryBlockCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property PriceGuaranteed() As Boolean
        Get
            Return Me.PriceGuaranteedField
        End Get
        Set(ByVal value As Boolean)
            Me.PriceGuaranteedField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PriceGuaranteedSpecified() As Boolean
        Get
            Return Me.PriceGuaranteedFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.PriceGuaranteedFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Inclusive() As Boolean
        Get
            Return Me.InclusiveField
        End Get
        Set(ByVal value As Boolean)
            Me.InclusiveField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property InclusiveSpecified() As Boolean
        Get
            Return Me.InclusiveFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.InclusiveFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public Property Quantity() As String
        Get
            Return Me.QuantityField
        End Get
        Set(ByVal value As String)
            Me.QuantityField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ResGuestsTypeResGuest

    ''' <summary>
    ''' Serialized as a Profiles wrapper with one ProfileInfo element per entry.
    ''' </summary>
    Private ProfilesField() As ProfilesTypeProfileInfo

    Private SpecialRequestsField() As SpecialRequestTypeSpecialRequest

    Private CommentsField() As CommentTypeComment

    ''' <summary>
    ''' Uses the same ServiceRPHsTypeServiceRPH item type as the room stay's ServiceRPHs, so
    ''' IsPerRoom is available here too.
    ''' </summary>
    Private ServiceRPHsField() As ServiceRPHsTypeServiceRPH

    ''' <summary>
    ''' ArrivalTransport and DepartureTransport share TransportInfoType. In the XML they differ only
    ''' by element name.
    ''' </summary>
    Private ArrivalTransportField As TransportInfoType

    Private DepartureTransportField As TransportInfoType

    ''' <summary>
    ''' Single GuestCounts element for this guest, separate from any GuestCounts on a room stay.
    ''' </summary>
    Private GuestCountsField As GuestCountType

    ''' <summary>
    ''' Single InHouseTimeSpan element of the same type as RoomStayType.TimeSpan.
    ''' </summary>
    Private InHouseTimeSpanField As DateTimeSpanType

    Private TPA_ExtensionsField As TPA_Extensions_Type

    ''' <summary>
    ''' String attribute; Nothing omits it.
    ''' </summary>
    Private ResGuestRPHField As String

    Private AgeQualifyingCodeField As String

    ''' <summary>
    ''' DataType time makes the serializer write only the time-of-day part. For example, a Date
    ''' holding 14:30 on any day is written as a 14:30 time value, and its date portion is not
    ''' carried.
    ''' </summary>
    Private ArrivalTimeField As Date

    ''' <summary>
    ''' ArrivalTime is written only while this is True. Otherwise the default midnight value stays
    ''' out of the XML.
    ''' </summary>
    Private ArrivalTimeFieldSpecified As Boolean

    ''' <summary>
    ''' Time-only attribute like ArrivalTime, with its own Specified flag.
    ''' </summary>
    Private DepartureTimeField As Date

    ''' <summary>
    ''' Set by the serializer when DepartureTime is present in the input.
    ''' </summary>
    Private DepartureTimeFieldSpecified As Boolean

    Private GroupEventCodeField As String

    ''' <summary>
    ''' Boolean attribute, False by default. It is written only when VIPFieldSpecified is True.
    ''' </summary>
    Private VIPField As Boolean

    Private VIPFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ProfileInfo", IsNullable:=False)> _
    Public Property Profiles() As ProfilesTypeProfileInfo()
        Get
            Return Me.ProfilesField
        End Get
        Set(ByVal value As ProfilesTypeProfileInfo())
            Me.ProfilesField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("SpecialRequest", IsNullable:=False)> _
    Public Property SpecialRequests() As SpecialRequestTypeSpecialRequest()
        Get
            Return Me.SpecialRequestsField
        End Get
        Set(ByVal value As SpecialRequestTypeSpecialRequest())
            Me.SpecialRequestsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Comment", IsNullable:=False)> _
    Public Property Comments() As CommentTypeComment()
        Get
            Return Me.CommentsField
        End Get
        Set(ByVal value As CommentTypeComment())
            Me.CommentsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ServiceRPH", IsNullable:=False)> _
    Public Property ServiceRPHs() As ServiceRPHsTypeServiceRPH()
        Get
            Return Me.ServiceRPHsField
        End Get
        Set(ByVal value As ServiceRPHsTypeServiceRPH())
            Me.ServiceRPHsField = value
        End Set
    End Property

    '''<remarks/>
    Public Property ArrivalTransport() As TransportInfoType
        Get
            Return Me.ArrivalTransportField
        End Get
        Set(ByVal value As TransportInfoType)
            Me.ArrivalTransportField = value
        End Set
    End Property

    '''<remarks/>
    Public Property DepartureTransport() As TransportInfoType
        Get
            Return Me.DepartureTransportField
        End Get
        Set(ByVal value As TransportInfoType)
            Me.DepartureTransportField = value
        End Set
    End Property

    '''<remarks/>
    Public Property GuestCounts() As GuestCountType
        Get
            Return Me.GuestCountsField
        End Get
        Set(ByVal value As GuestCountType)
            Me.GuestCountsField = value
        End Set
    End Property

    '''<remarks/>
    Public Property InHouseTimeSpan() As DateTimeSpanType
        Get
            Return Me.InHouseTimeSpanField
        End Get
        Set(ByVal value As DateTimeSpanType)
            Me.InHouseTimeSpanField = value
        End Set
    End Property

    '''<remarks/>
    Public Property TPA_Extensions() As TPA_Extensions_Type
        Get
            Return Me.TPA_ExtensionsField
        End Get
        Set(ByVal value As TPA_Extensions_Type)
            Me.TPA_ExtensionsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ResGuestRPH() As String
        Get
            Return Me.ResGuestRPHField
        End Get
        Set(ByVal value As String)
            Me.ResGuestRPHField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property AgeQualifyingCode() As String
        Get
            Return Me.AgeQualifyingCodeField
        End Get
        Set(ByVal value As String)
            Me.AgeQualifyingCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="time")> _
    Public Property ArrivalTime() As Date
        Get
            Return Me.ArrivalTimeField
        End Get
        Set(ByVal value As Date)
            ' Any date part assigned here is dropped on output, because the attribute's XML type
            ' holds a time only.
            Me.ArrivalTimeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ArrivalTimeSpecified() As Boolean
        Get
            Return Me.ArrivalTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.ArrivalTimeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="time")> _
    Public Property DepartureTime() As Date
        Get
            Return Me.DepartureTimeField
        End Get
        Set(ByVal value As Date)
            Me.DepartureTimeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property DepartureTimeSpecified() As Boolean
        Get
            Return Me.DepartureTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.DepartureTimeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property GroupEventCode() As String
        Get
            Return Me.GroupEventCodeField
        End Get
        Set(ByVal value As String)
            Me.GroupEventCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property VIP() As Boolean
        Get
            Return Me.VIPField
        End Get
        Set(ByVal value As Boolean)
            Me.VIPField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property VIPSpecified() As Boolean
        Get
            Return Me.VIPFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.VIPFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class HotelResModifyType

    ''' <summary>
    ''' XmlElement on this array writes each entry as a HotelResModify element directly inside this
    ''' type, with no wrapper. Each entry serializes all HotelReservationType members plus
    ''' Verification.
    ''' </summary>
    Private HotelResModifyField() As HotelResModifyTypeHotelResModify

    ''' <summary>
    ''' Serialized as a RoutingHops wrapper with one RoutingHop element per entry.
    ''' </summary>
    Private RoutingHopsField() As RoutingHopTypeRoutingHop

    ''' <summary>
    ''' Single WrittenConfInst child element, written after the HotelResModify and RoutingHops
    ''' elements because of declaration order.
    ''' </summary>
    Private WrittenConfInstField As WrittenConfInstType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("HotelResModify")> _
    Public Property HotelResModify() As HotelResModifyTypeHotelResModify()
        Get
            Return Me.HotelResModifyField
        End Get
        Set(ByVal value As HotelResModifyTypeHotelResModify())
            ' Nothing and an empty array both produce no HotelResModify elements.
            Me.HotelResModifyField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoutingHop", IsNullable:=False)> _
    Public Property RoutingHops() As RoutingHopTypeRoutingHop()
        Get
            Return Me.RoutingHopsField
        End Get
        Set(ByVal value As RoutingHopTypeRoutingHop())
            Me.RoutingHopsField = value
        End Set
    End Property

    '''<remarks/>
    Public Property WrittenConfInst() As WrittenConfInstType
        Get
            Return Me.WrittenConfInstField
        End Get
        Set(ByVal value As WrittenConfInstType)
            Me.WrittenConfInstField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class HotelResModifyTypeHotelResModify

    Inherits HotelReservationType

    ''' <summary>
    ''' The only member this class adds. It is written after every inherited HotelReservationType
    ''' element, because base-class members are serialized first.
    ''' </summary>
    Private VerificationField As VerificationType

    '''<remarks/>
    Public Property Verification() As VerificationType
        Get
            Return Me.VerificationField
        End Get
        Set(ByVal value As VerificationType)
            Me.VerificationField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BookingChannelType

    ''' <summary>
    ''' Written as the Type attribute of the booking channel.
    ''' </summary>
    Private TypeField As String

    ''' <summary>
    ''' Boolean attribute that defaults to False. It is emitted only when PrimaryFieldSpecified is
    ''' True.
    ''' </summary>
    Private PrimaryField As Boolean

    ''' <summary>
    ''' Lets Primary="false" be sent explicitly; while this is False, the Primary attribute is
    ''' omitted.
    ''' </summary>
    Private PrimaryFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property [Type]() As String
        Get
            Return Me.TypeField
        End Get
        Set(ByVal value As String)
            Me.TypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Primary() As Boolean
        Get
            Return Me.PrimaryField
        End Get
        Set(ByVal value As Boolean)
            Me.PrimaryField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PrimarySpecified() As Boolean
        Get
            Return Me.PrimaryFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.PrimaryFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
  System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class SourceTypeBookingChannel

    Inherits BookingChannelType

    ''' <summary>
    ''' The only member this class adds: a CompanyName child element, written alongside the
    ''' inherited Type and Primary attributes.
    ''' </summary>
    Private CompanyNameField As CompanyNameType

    '''<remarks/>
    Public Property CompanyName() As CompanyNameType
        Get
            Return Me.CompanyNameField
        End Get
        Set(ByVal value As CompanyNameType)
            ' Assigning Nothing omits the CompanyName element on the next serialization.
            Me.CompanyNameField = value
        End Set
    End Property
End Class


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Public Enum CabinType

        '''<remarks/>
        First

        '''<remarks/>
        Business

        '''<remarks/>
        Economy
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Public Enum AmountPercentTypeBasisType

        '''<remarks/>
        FullStay

        '''<remarks/>
        Nights

        '''<remarks/>
        FirstLast
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Public Enum ActionType

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("Add-Update")> _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Public Enum AmountDeterminationType

        '''<remarks/>
        Inclusive

        '''<remarks/>
        Exclusive

        '''<remarks/>
        Cumulative
    End Enum
