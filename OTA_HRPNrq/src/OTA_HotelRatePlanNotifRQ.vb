' Maps the rate-plan part of an OTA hotel rate-plan notification to and from XML in the OpenTravel
' 2003/05 namespace through XmlSerializer. RatePlans is the root and holds repeated
' RatePlansRatePlan entries. Each entry carries booking rules with inventory info, rates,
' shoulders, sellable products, a plan-level fee and descriptive parts, plus header attributes.
' Every class is a property bag with no logic; the serializer reads and writes each public
' property, and the attributes choose between element and attribute form. Each value-type
' attribute is paired with an XmlIgnore'd ...Specified flag that the serializer checks before
' writing and sets after reading, so callers must set both.
Imports System.Xml.Serialization
Imports System.ComponentModel

''' <summary>
''' Root of the serialized tree: XmlRootAttribute lets XmlSerializer start here, and
''' IsNullable:=false means a Nothing root is not written as an xsi:nil element. The classes below
''' are named by element path, so RatePlans &gt; RatePlan &gt; BookingRules becomes
''' RatePlansRatePlanBookingRules. DebuggerStepThrough makes the debugger step over every accessor
''' in these classes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05"),  _
 System.Xml.Serialization.XmlRootAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05", IsNullable:=false)>  _
Public Class RatePlans
    
    ''' <summary>
    ''' Backs RatePlan. Nothing writes no RatePlan elements, and so does an empty array. The getter
    ''' hands back this same array instance, so editing its items changes this object.
    ''' </summary>
    Private ratePlanField() As RatePlansRatePlan
    
    ''' <summary>
    ''' Each header string here is written as an attribute of the root only when it is not Nothing.
    ''' An empty string still produces the attribute, with an empty value.
    ''' </summary>
    Private chainCodeField As String
    
    Private brandCodeField As String
    
    Private hotelCodeField As String
    
    Private hotelCityCodeField As String
    
    Private hotelNameField As String
    
    Private hotelCodeContextField As String
    
    Private chainNameField As String
    
    Private brandNameField As String
    
    ''' <summary>
    ''' XmlElementAttribute on an array flattens it: each item becomes a sibling RatePlan element
    ''' directly under RatePlans with no wrapper element, so an array of two plans gives two
    ''' RatePlan children.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("RatePlan")>  _
    Public Property RatePlan() As RatePlansRatePlan()
        Get
            Return Me.ratePlanField
        End Get
        Set
            Me.ratePlanField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ChainCode() As String
        Get
            Return Me.chainCodeField
        End Get
        Set
            Me.chainCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property BrandCode() As String
        Get
            Return Me.brandCodeField
        End Get
        Set
            Me.brandCodeField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Nothing here checks HotelCode against HotelCityCode, HotelCodeContext or the chain and brand
    ''' values. Each is stored and emitted on its own, so keeping them consistent rests with the
    ''' caller.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property HotelCode() As String
        Get
            Return Me.hotelCodeField
        End Get
        Set
            Me.hotelCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property HotelCityCode() As String
        Get
            Return Me.hotelCityCodeField
        End Get
        Set
            Me.hotelCityCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property HotelName() As String
        Get
            Return Me.hotelNameField
        End Get
        Set
            Me.hotelNameField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property HotelCodeContext() As String
        Get
            Return Me.hotelCodeContextField
        End Get
        Set
            Me.hotelCodeContextField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ChainName() As String
        Get
            Return Me.chainNameField
        End Get
        Set
            Me.chainNameField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property BrandName() As String
        Get
            Return Me.brandNameField
        End Get
        Set
            Me.brandNameField = Value
        End Set
    End Property
End Class

''' <summary>
''' One rate plan. The object-typed and array properties become child elements and the XmlAttribute
''' properties become attributes of the RatePlan element. Reordering the element properties can
''' change the order of child elements in the output.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class RatePlansRatePlan
    
    ''' <summary>
    ''' All array fields in this class serialize only when not Nothing. Their getters return the
    ''' stored array itself rather than a copy.
    ''' </summary>
    Private destinationSystemsCodeField() As String
    
    Private bookingRulesField As RatePlansRatePlanBookingRules
    
    Private ratesField() As RatePlansRatePlanRate
    
    Private ratePlanShouldersField() As RatePlansRatePlanRatePlanShoulder
    
    Private sellableProductsField() As SellableProductsTypeSellableProduct
    
    Private ratePlanLevelFeeField As RatePlansRatePlanRatePlanLevelFee
    
    Private commissionField As CommissionType
    
    Private descriptionField As ParagraphType
    
    Private uniqueIDField As UniqueID_Type
    
    Private startField As String
    
    Private durationField As String
    
    Private endField As String
    
    Private currencyCodeField As String
    
    Private decimalPlacesField As String
    
    Private ratePlanTypeField As String
    
    Private ratePlanCodeField As String
    
    Private ratePlanIDField As String
    
    ''' <summary>
    ''' A Boolean cannot be Nothing, so the paired Specified field decides presence. With it False,
    ''' the attribute is omitted even when this value is True. A reader then sees False either way.
    ''' </summary>
    Private ratePlanQualifierField As Boolean
    
    Private ratePlanQualifierFieldSpecified As Boolean
    
    Private ratePlanCategoryField As String
    
    ''' <summary>
    ''' An enum field defaults to the member with value 0. If the attribute is absent on read, this
    ''' holds that default while the Specified flag stays False.
    ''' </summary>
    Private ratePlanCodeTypeField As RatePlansRatePlanRatePlanCodeType
    
    Private ratePlanCodeTypeFieldSpecified As Boolean
    
    Private ratePlanNotifTypeField As RatePlansRatePlanRatePlanNotifType
    
    Private ratePlanNotifTypeFieldSpecified As Boolean
    
    Private ratePlanStatusTypeField As RatePlansRatePlanRatePlanStatusType
    
    Private ratePlanStatusTypeFieldSpecified As Boolean
    
    Private ratePlanNotifScopeTypeField As RatePlansRatePlanRatePlanNotifScopeType
    
    Private ratePlanNotifScopeTypeFieldSpecified As Boolean
    
    Private isCommissionableField As Boolean
    
    Private isCommissionableFieldSpecified As Boolean
    
    Private rateReturnField As Boolean
    
    Private rateReturnFieldSpecified As Boolean
    
    ''' <summary>
    ''' XmlArrayItemAttribute wraps the list: a two-item array is written as one
    ''' DestinationSystemsCode element containing two DestinationSystemCode children.
    ''' IsNullable:=false means items are not written as xsi:nil.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("DestinationSystemCode", IsNullable:=false)>  _
    Public Property DestinationSystemsCode() As String()
        Get
            Return Me.destinationSystemsCodeField
        End Get
        Set
            Me.destinationSystemsCodeField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' A single child element; Nothing omits it entirely. Members inherited by its type are
    ''' serialized along with its InventoryInfo.
    ''' </summary>
    Public Property BookingRules() As RatePlansRatePlanBookingRules
        Get
            Return Me.bookingRulesField
        End Get
        Set
            Me.bookingRulesField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as a Rates wrapper element holding one Rate element per array item. Each item also
    ''' carries the inventory attributes declared on RatePlansRatePlanRate.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Rate", IsNullable:=false)>  _
    Public Property Rates() As RatePlansRatePlanRate()
        Get
            Return Me.ratesField
        End Get
        Set
            Me.ratesField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as a RatePlanShoulders wrapper holding RatePlanShoulder items. Each shoulder has its
    ''' own SellableProducts list, separate from the one on this plan.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("RatePlanShoulder", IsNullable:=false)>  _
    Public Property RatePlanShoulders() As RatePlansRatePlanRatePlanShoulder()
        Get
            Return Me.ratePlanShouldersField
        End Get
        Set
            Me.ratePlanShouldersField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Uses the same item type as RatePlansRatePlanRatePlanShoulder.SellableProducts, so products
    ''' are written identically at the plan level and under a shoulder.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("SellableProduct", IsNullable:=false)>  _
    Public Property SellableProducts() As SellableProductsTypeSellableProduct()
        Get
            Return Me.sellableProductsField
        End Get
        Set
            Me.sellableProductsField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' An optional single element whose type extends FeesType with Code, CodeContext and URI
    ''' attributes.
    ''' </summary>
    Public Property RatePlanLevelFee() As RatePlansRatePlanRatePlanLevelFee
        Get
            Return Me.ratePlanLevelFeeField
        End Get
        Set
            Me.ratePlanLevelFeeField = Value
        End Set
    End Property
    
    Public Property Commission() As CommissionType
        Get
            Return Me.commissionField
        End Get
        Set
            Me.commissionField = Value
        End Set
    End Property
    
    Public Property Description() As ParagraphType
        Get
            Return Me.descriptionField
        End Get
        Set
            Me.descriptionField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Stored and emitted as given. Nothing here ties it to RatePlanCode or RatePlanID.
    ''' </summary>
    Public Property UniqueID() As UniqueID_Type
        Get
            Return Me.uniqueIDField
        End Get
        Set
            Me.uniqueIDField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Start, Duration and End are plain strings with no DataType. They are written exactly as set
    ''' and are never parsed or checked against each other, so any date arithmetic or range check
    ''' belongs to the caller.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Start() As String
        Get
            Return Me.startField
        End Get
        Set
            Me.startField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Duration() As String
        Get
            Return Me.durationField
        End Get
        Set
            Me.durationField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The brackets escape the VB keyword End. The XML attribute name is still End, because it is
    ''' taken from the property name.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property [End]() As String
        Get
            Return Me.endField
        End Get
        Set
            Me.endField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CurrencyCode() As String
        Get
            Return Me.currencyCodeField
        End Get
        Set
            Me.currencyCodeField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The schema type is nonNegativeInteger, but the property is a String. The setter stores any
    ''' text unchanged, including something like "-1", and no numeric range is enforced here.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public Property DecimalPlaces() As String
        Get
            Return Me.decimalPlacesField
        End Get
        Set
            Me.decimalPlacesField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanType() As String
        Get
            Return Me.ratePlanTypeField
        End Get
        Set
            Me.ratePlanTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanCode() As String
        Get
            Return Me.ratePlanCodeField
        End Get
        Set
            Me.ratePlanCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanID() As String
        Get
            Return Me.ratePlanIDField
        End Get
        Set
            Me.ratePlanIDField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Setting this alone does not put it in the output; also set RatePlanQualifierSpecified =
    ''' True. After deserialization, that flag tells whether the attribute was present.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanQualifier() As Boolean
        Get
            Return Me.ratePlanQualifierField
        End Get
        Set
            Me.ratePlanQualifierField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps this flag out of the XML. The serializer links it to RatePlanQualifier only
    ''' through the name pattern PropertyName + "Specified", so renaming either side silently breaks
    ''' presence handling.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RatePlanQualifierSpecified() As Boolean
        Get
            Return Me.ratePlanQualifierFieldSpecified
        End Get
        Set
            Me.ratePlanQualifierFieldSpecified = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanCategory() As String
        Get
            Return Me.ratePlanCategoryField
        End Get
        Set
            Me.ratePlanCategoryField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Enum attributes are written as the member name of the value. Like the Booleans, they appear
    ''' only when the matching Specified flag is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanCodeType() As RatePlansRatePlanRatePlanCodeType
        Get
            Return Me.ratePlanCodeTypeField
        End Get
        Set
            Me.ratePlanCodeTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RatePlanCodeTypeSpecified() As Boolean
        Get
            Return Me.ratePlanCodeTypeFieldSpecified
        End Get
        Set
            Me.ratePlanCodeTypeFieldSpecified = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Another enum attribute with its own Specified flag; the value and the flag must be set
    ''' together for the attribute to be emitted.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanNotifType() As RatePlansRatePlanRatePlanNotifType
        Get
            Return Me.ratePlanNotifTypeField
        End Get
        Set
            Me.ratePlanNotifTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RatePlanNotifTypeSpecified() As Boolean
        Get
            Return Me.ratePlanNotifTypeFieldSpecified
        End Get
        Set
            Me.ratePlanNotifTypeFieldSpecified = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Omitted unless RatePlanStatusTypeSpecified is True, so a fresh object sends no status even
    ''' though the field holds its zero member.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanStatusType() As RatePlansRatePlanRatePlanStatusType
        Get
            Return Me.ratePlanStatusTypeField
        End Get
        Set
            Me.ratePlanStatusTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RatePlanStatusTypeSpecified() As Boolean
        Get
            Return Me.ratePlanStatusTypeFieldSpecified
        End Get
        Set
            Me.ratePlanStatusTypeFieldSpecified = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Same presence rule as the other enum attributes: the value is written only when
    ''' RatePlanNotifScopeTypeSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RatePlanNotifScopeType() As RatePlansRatePlanRatePlanNotifScopeType
        Get
            Return Me.ratePlanNotifScopeTypeField
        End Get
        Set
            Me.ratePlanNotifScopeTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RatePlanNotifScopeTypeSpecified() As Boolean
        Get
            Return Me.ratePlanNotifScopeTypeFieldSpecified
        End Get
        Set
            Me.ratePlanNotifScopeTypeFieldSpecified = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Example: IsCommissionable = False with IsCommissionableSpecified = True writes
    ''' IsCommissionable="false". With the flag False nothing is written. An explicit false and an
    ''' absent attribute can be told apart only through the flag.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsCommissionable() As Boolean
        Get
            Return Me.isCommissionableField
        End Get
        Set
            Me.isCommissionableField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property IsCommissionableSpecified() As Boolean
        Get
            Return Me.isCommissionableFieldSpecified
        End Get
        Set
            Me.isCommissionableFieldSpecified = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Same pairing as IsCommissionable: RateReturnSpecified must be True for a True or False value
    ''' to reach the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RateReturn() As Boolean
        Get
            Return Me.rateReturnField
        End Get
        Set
            Me.rateReturnField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RateReturnSpecified() As Boolean
        Get
            Return Me.rateReturnFieldSpecified
        End Get
        Set
            Me.rateReturnFieldSpecified = Value
        End Set
    End Property
End Class

''' <summary>
''' Adds one InventoryInfo child element to whatever BookingRulesType declares, and serializes both
''' together as the BookingRules element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class RatePlansRatePlanBookingRules
    Inherits BookingRulesType
    
    Private inventoryInfoField As RatePlansRatePlanBookingRulesInventoryInfo
    
    Public Property InventoryInfo() As RatePlansRatePlanBookingRulesInventoryInfo
        Get
            Return Me.inventoryInfoField
        End Get
        Set
            Me.inventoryInfoField = Value
        End Set
    End Property
End Class

''' <summary>
''' Identifies inventory purely through attributes. The same attribute set is declared again on
''' RatePlansRatePlanRate and SellableProductsTypeSellableProduct, and all three use this one
''' InvCodeApplication enum type, so changing that enum affects all three.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class RatePlansRatePlanBookingRulesInventoryInfo
    
    ''' <summary>
    ''' An enum with a Specified flag; it is emitted only when invCodeApplicationFieldSpecified is
    ''' True.
    ''' </summary>
    Private invCodeApplicationField As RatePlansRatePlanBookingRulesInventoryInfoInvCodeApplication
    
    Private invCodeApplicationFieldSpecified As Boolean
    
    ''' <summary>
    ''' InvCode, InvType and InvTypeCode are independent strings. Each is omitted when Nothing, and
    ''' none is validated against the others.
    ''' </summary>
    Private invCodeField As String
    
    Private invTypeField As String
    
    Private invTypeCodeField As String
    
    ''' <summary>
    ''' A Boolean paired with isRoomFieldSpecified; a reader with the attribute absent sees False
    ''' and a False flag.
    ''' </summary>
    Private isRoomField As Boolean
    
    Private isRoomFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvCodeApplication() As RatePlansRatePlanBookingRulesInventoryInfoInvCodeApplication
        Get
            Return Me.invCodeApplicationField
        End Get
        Set
            Me.invCodeApplicationField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property InvCodeApplicationSpecified() As Boolean
        Get
            Return Me.invCodeApplicationFieldSpecified
        End Get
        Set
            Me.invCodeApplicationFieldSpecified = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvCode() As String
        Get
            Return Me.invCodeField
        End Get
        Set
            Me.invCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvType() As String
        Get
            Return Me.invTypeField
        End Get
        Set
            Me.invTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvTypeCode() As String
        Get
            Return Me.invTypeCodeField
        End Get
        Set
            Me.invTypeCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsRoom() As Boolean
        Get
            Return Me.isRoomField
        End Get
        Set
            Me.isRoomField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property IsRoomSpecified() As Boolean
        Get
            Return Me.isRoomFieldSpecified
        End Get
        Set
            Me.isRoomFieldSpecified = Value
        End Set
    End Property
End Class

''' <summary>
''' Adds the same inventory attributes as RatePlansRatePlanBookingRulesInventoryInfo to the members
''' inherited from RateUploadType, so one Rate element states both its own content and the inventory
''' it targets.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class RatePlansRatePlanRate
    Inherits RateUploadType
    
    ''' <summary>
    ''' These fields duplicate the InventoryInfo ones with no shared code. A change to one copy has
    ''' to be repeated in the others to keep the XML consistent.
    ''' </summary>
    Private invCodeApplicationField As RatePlansRatePlanBookingRulesInventoryInfoInvCodeApplication
    
    Private invCodeApplicationFieldSpecified As Boolean
    
    Private invCodeField As String
    
    Private invTypeField As String
    
    Private invTypeCodeField As String
    
    Private isRoomField As Boolean
    
    Private isRoomFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvCodeApplication() As RatePlansRatePlanBookingRulesInventoryInfoInvCodeApplication
        Get
            Return Me.invCodeApplicationField
        End Get
        Set
            Me.invCodeApplicationField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property InvCodeApplicationSpecified() As Boolean
        Get
            Return Me.invCodeApplicationFieldSpecified
        End Get
        Set
            Me.invCodeApplicationFieldSpecified = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvCode() As String
        Get
            Return Me.invCodeField
        End Get
        Set
            Me.invCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvType() As String
        Get
            Return Me.invTypeField
        End Get
        Set
            Me.invTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvTypeCode() As String
        Get
            Return Me.invTypeCodeField
        End Get
        Set
            Me.invTypeCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsRoom() As Boolean
        Get
            Return Me.isRoomField
        End Get
        Set
            Me.isRoomField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The same name-pattern link as elsewhere: this flag governs IsRoom only while the two names
    ''' stay paired.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property IsRoomSpecified() As Boolean
        Get
            Return Me.isRoomFieldSpecified
        End Get
        Set
            Me.isRoomFieldSpecified = Value
        End Set
    End Property
End Class

''' <summary>
''' One shoulder period of a plan. It holds its own sellable products, with sell limits and dates
''' carried as string attributes that this class never interprets.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class RatePlansRatePlanRatePlanShoulder
    
    Private sellableProductsField() As SellableProductsTypeSellableProduct
    
    ''' <summary>
    ''' A plain string reference value. Nothing here checks that it matches any other RPH in the
    ''' document.
    ''' </summary>
    Private shoulderRPHField As String
    
    Private preShoulderSellLimitField As String
    
    Private postShoulderSellLimitField As String
    
    Private preShoulderStartDateField As String
    
    Private postShoulderEndDateField As String
    
    <System.Xml.Serialization.XmlArrayItemAttribute("SellableProduct", IsNullable:=false)>  _
    Public Property SellableProducts() As SellableProductsTypeSellableProduct()
        Get
            Return Me.sellableProductsField
        End Get
        Set
            Me.sellableProductsField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ShoulderRPH() As String
        Get
            Return Me.shoulderRPHField
        End Get
        Set
            Me.shoulderRPHField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' nonNegativeInteger held as a String, so Nothing omits it and no Specified flag is needed.
    ''' The text is stored as given.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public Property PreShoulderSellLimit() As String
        Get
            Return Me.preShoulderSellLimitField
        End Get
        Set
            Me.preShoulderSellLimitField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public Property PostShoulderSellLimit() As String
        Get
            Return Me.postShoulderSellLimitField
        End Get
        Set
            Me.postShoulderSellLimitField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The pre-start and post-end dates are unparsed strings. Their order relative to the plan's
    ''' Start and End is not checked.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PreShoulderStartDate() As String
        Get
            Return Me.preShoulderStartDateField
        End Get
        Set
            Me.preShoulderStartDateField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PostShoulderEndDate() As String
        Get
            Return Me.postShoulderEndDateField
        End Get
        Set
            Me.postShoulderEndDateField = Value
        End Set
    End Property
End Class

''' <summary>
''' One sellable product. It is used both directly under a rate plan and under a shoulder, and names
''' its inventory through a single choice element plus the shared inventory attributes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class SellableProductsTypeSellableProduct
    
    Private destinationSystemCodesField() As String
    
    ''' <summary>
    ''' Holds exactly one of three element types chosen at run time. It is typed Object because the
    ''' XML allows InventoryBlock, GuestRoom or MeetingRooms in this position.
    ''' </summary>
    Private itemField As Object
    
    Private descriptionField As ParagraphType
    
    Private uniqueIDField As UniqueID_Type
    
    ''' <summary>
    ''' An Integer, unlike OrderSequence, so it needs a Specified flag: zero and "absent" would
    ''' otherwise look the same.
    ''' </summary>
    Private sellableProductRPHField As Integer
    
    Private sellableProductRPHFieldSpecified As Boolean
    
    Private invCodeApplicationField As RatePlansRatePlanBookingRulesInventoryInfoInvCodeApplication
    
    Private invCodeApplicationFieldSpecified As Boolean
    
    Private invCodeField As String
    
    Private invTypeField As String
    
    Private invTypeCodeField As String
    
    Private isRoomField As Boolean
    
    Private isRoomFieldSpecified As Boolean
    
    Private invNotifTypeField As SellableProductsTypeSellableProductInvNotifType
    
    Private invNotifTypeFieldSpecified As Boolean
    
    Private invStatusTypeField As SellableProductsTypeSellableProductInvStatusType
    
    Private invStatusTypeFieldSpecified As Boolean
    
    Private invGroupingCodeField As String
    
    Private orderSequenceField As String
    
    <System.Xml.Serialization.XmlArrayItemAttribute("DestinationSystemCode", IsNullable:=false)>  _
    Public Property DestinationSystemCodes() As String()
        Get
            Return Me.destinationSystemCodesField
        End Get
        Set
            Me.destinationSystemCodesField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The runtime type selects the element name: an InvBlockCodeType instance is written as
    ''' InventoryBlock and a GuestRoomType as GuestRoom. On read, the element name picks the type to
    ''' create. An instance of any other type makes serialization fail.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("InventoryBlock", GetType(InvBlockCodeType)),  _
     System.Xml.Serialization.XmlElementAttribute("GuestRoom", GetType(GuestRoomType)),  _
     System.Xml.Serialization.XmlElementAttribute("MeetingRooms", GetType(MeetingRoomsType))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            ' value and Value are the same identifier because VB is case-insensitive, so this
            ' setter behaves like the others.
            Me.itemField = value
        End Set
    End Property
    
    Public Property Description() As ParagraphType
        Get
            Return Me.descriptionField
        End Get
        Set
            Me.descriptionField = Value
        End Set
    End Property
    
    Public Property UniqueID() As UniqueID_Type
        Get
            Return Me.uniqueIDField
        End Get
        Set
            Me.uniqueIDField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Example: with 0 and SellableProductRPHSpecified = True, SellableProductRPH="0" is written;
    ''' with the flag False, no attribute appears.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SellableProductRPH() As Integer
        Get
            Return Me.sellableProductRPHField
        End Get
        Set
            Me.sellableProductRPHField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SellableProductRPHSpecified() As Boolean
        Get
            Return Me.sellableProductRPHFieldSpecified
        End Get
        Set
            Me.sellableProductRPHFieldSpecified = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvCodeApplication() As RatePlansRatePlanBookingRulesInventoryInfoInvCodeApplication
        Get
            Return Me.invCodeApplicationField
        End Get
        Set
            Me.invCodeApplicationField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property InvCodeApplicationSpecified() As Boolean
        Get
            Return Me.invCodeApplicationFieldSpecified
        End Get
        Set
            Me.invCodeApplicationFieldSpecified = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvCode() As String
        Get
            Return Me.invCodeField
        End Get
        Set
            Me.invCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvType() As String
        Get
            Return Me.invTypeField
        End Get
        Set
            Me.invTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvTypeCode() As String
        Get
            Return Me.invTypeCodeField
        End Get
        Set
            Me.invTypeCodeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsRoom() As Boolean
        Get
            Return Me.isRoomField
        End Get
        Set
            Me.isRoomField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property IsRoomSpecified() As Boolean
        Get
            Return Me.isRoomFieldSpecified
        End Get
        Set
            Me.isRoomFieldSpecified = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Enum attribute gated by InvNotifTypeSpecified; its member name is written as the attribute
    ''' text.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvNotifType() As SellableProductsTypeSellableProductInvNotifType
        Get
            Return Me.invNotifTypeField
        End Get
        Set
            Me.invNotifTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property InvNotifTypeSpecified() As Boolean
        Get
            Return Me.invNotifTypeFieldSpecified
        End Get
        Set
            Me.invNotifTypeFieldSpecified = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Gated by InvStatusTypeSpecified in the same way, so setting a status without the flag sends
    ''' nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvStatusType() As SellableProductsTypeSellableProductInvStatusType
        Get
            Return Me.invStatusTypeField
        End Get
        Set
            Me.invStatusTypeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property InvStatusTypeSpecified() As Boolean
        Get
            Return Me.invStatusTypeFieldSpecified
        End Get
        Set
            Me.invStatusTypeFieldSpecified = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InvGroupingCode() As String
        Get
            Return Me.invGroupingCodeField
        End Get
        Set
            Me.invGroupingCodeField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Schema type integer but held as a String. Nothing omits the attribute without a Specified
    ''' flag, and the text is not checked as a number.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Property OrderSequence() As String
        Get
            Return Me.orderSequenceField
        End Get
        Set
            Me.orderSequenceField = Value
        End Set
    End Property
End Class

''' <summary>
''' Extends FeesType with three code attributes. Inherited fee members are serialized inside the
''' same RatePlanLevelFee element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class RatePlansRatePlanRatePlanLevelFee
    Inherits FeesType
    
    Private codeField As String
    
    Private codeContextField As String
    
    Private uRIField As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Code() As String
        Get
            Return Me.codeField
        End Get
        Set
            Me.codeField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CodeContext() As String
        Get
            Return Me.codeContextField
        End Get
        Set
            Me.codeContextField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' anyURI held as a String and stored as given; Nothing omits it.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
    Public Property URI() As String
        Get
            Return Me.uRIField
        End Get
        Set
            Me.uRIField = Value
        End Set
    End Property
End Class

''' <summary>
''' Only AddUpdate needs XmlEnumAttribute because a hyphen cannot appear in a VB identifier. It is
''' written as "Add-Update", and that text reads back as AddUpdate; the other members use their own
''' names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum ActionType
    
    ''' <summary>
    ''' Value 0, so an uninitialized ActionType variable holds AddUpdate.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("Add-Update")>  _
    AddUpdate
    
    Cancel
    
    Delete
    
    Add
    
    Replace
End Enum

''' <summary>
''' Each member is written as its own name. On read, text that does not match one of the three names
''' exactly makes deserialization fail.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum CabinType
    
    First
    
    Business
    
    Economy
End Enum

''' <summary>
''' Mon is 0 through Sun at 6, unlike System.DayOfWeek where Sunday is 0. Converting by integer cast
''' shifts days: DayOfWeek.Monday (1) cast to this type gives Tue, so map by name instead.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum DayOfWeekType
    
    ''' <summary>
    ''' Value 0, so a DayOfWeekType field that is never assigned reads as Mon.
    ''' </summary>
    Mon
    
    Tue
    
    Wed
    
    Thu
    
    Fri
    
    Sat
    
    Sun
End Enum

''' <summary>
''' Members are written by name, e.g. SingleConnection, and unknown text fails to deserialize.
''' Nonstop, at value 0, is the default.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum FlightTypeType
    
    Nonstop
    
    Direct
    
    Connection
    
    SingleConnection
    
    DoubleConnection
End Enum
