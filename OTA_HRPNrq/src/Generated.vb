' Defines XML-serializable data classes for booking rules and for the viewership, length-of-stay,
' day-of-week and profile data nested inside them, mapped onto elements and attributes by
' System.Xml.Serialization attributes. XmlSerializer fills each private field through its property
' setter when reading and reads it back through the getter when writing. No property here
' validates, converts or copies what it stores. BookingRulesTypeBookingRule is the root of the
' object tree shown, and it reaches the other classes through its array and object properties.
' Most value-type attributes are paired with a Boolean ...Specified property that decides whether
' the attribute is written, so callers must set both; the two YesNoType attributes on ProfileType
' rely on a default value instead.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization


<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BookingRulesTypeBookingRule
    
    ''' <summary>
    ''' Backs AcceptableGuarantees. XmlSerializer writes it as a wrapper element named after the
    ''' property, with one AcceptableGuarantee child per array entry. A Nothing array leaves out the
    ''' wrapper, while an empty array writes an empty wrapper. On reading, an absent wrapper leaves
    ''' this field Nothing, so callers must check for Nothing before indexing.
    ''' </summary>
    Private acceptableGuaranteesField() As BookingRulesTypeBookingRuleAcceptableGuarantee
    
    ''' <summary>
    ''' Uses the same wrapper layout with CancelPenalty items. Because IsNullable:=false is set on
    ''' the item attribute, a Nothing entry inside the array is skipped on output rather than
    ''' written as a nil element.
    ''' </summary>
    Private cancelPenaltiesField() As CancelPenaltyType
    
    ''' <summary>
    ''' The wrapper element name comes from the property name RequiredPaymts exactly as spelled, not
    ''' from this field. Renaming that property changes the XML read and written, while the items
    ''' keep the name RequiredPayment.
    ''' </summary>
    Private requiredPaymtsField() As RequiredPaymentsTypeRequiredPayment
    
    ''' <summary>
    ''' Holds LengthOfStay items under a LengthsOfStay wrapper. Each item carries its own optional
    ''' time, unit and pattern, so an empty array and Nothing produce different output: an empty
    ''' wrapper versus no element at all.
    ''' </summary>
    Private lengthsOfStayField() As LengthsOfStayTypeLengthOfStay
    
    ''' <summary>
    ''' A single optional child element, not an array. When it is Nothing, no DOW_Restrictions
    ''' element is written, and reading input without one leaves it Nothing.
    ''' </summary>
    Private dOW_RestrictionsField As BookingRulesTypeBookingRuleDOW_Restrictions
    
    ''' <summary>
    ''' A single child element whose two enum attributes are both optional. An instance with neither
    ''' Specified flag set serializes as an empty RestrictionStatus element rather than being left
    ''' out.
    ''' </summary>
    Private restrictionStatusField As RestrictionStatusType
    
    ''' <summary>
    ''' Holds Viewership items under a wrapper named after the property. Each item can hold several
    ''' code lists and profile arrays, so this is the deepest branch of the tree.
    ''' </summary>
    Private viewershipsField() As ViewershipsTypeViewership
    
    ''' <summary>
    ''' As with RequiredPaymts, the wrapper element name follows the property name AddtionalRules
    ''' exactly as spelled, while each item is named AdditionalRule. Both spellings appear in the
    ''' XML this class produces and expects.
    ''' </summary>
    Private addtionalRulesField() As BookingRulesTypeBookingRuleAdditionalRule
    
    ''' <summary>
    ''' This element, and UniqueID below it, are plain optional child elements. A Nothing value
    ''' leaves the element out, and an absent element reads back as Nothing.
    ''' </summary>
    Private descriptionField As ParagraphType
    
    Private uniqueIDField As UniqueID_Type
    
    ''' <summary>
    ''' This and the following string attributes are written only when non-Nothing. An empty string
    ''' still writes the attribute with no text, so Nothing and "" round-trip differently.
    ''' </summary>
    Private codeField As String
    
    Private codeContextField As String
    
    ''' <summary>
    ''' Typed as anyURI in the XML mapping, but kept as a String. Nothing here parses it into a Uri.
    ''' </summary>
    Private uRIField As String
    
    ''' <summary>
    ''' Start, Duration and End carry no DataType, so they map to plain string attributes. No date
    ''' or span arithmetic happens in this class, and the three values are not checked against each
    ''' other.
    ''' </summary>
    Private startField As String
    
    Private durationField As String
    
    Private endField As String
    
    ''' <summary>
    ''' An XML Schema duration kept as text, for example "P30D". This class never converts it to a
    ''' TimeSpan, so comparing it with MinAdvancedBookingOffset needs parsing by the caller.
    ''' </summary>
    Private maxAdvancedBookingOffsetField As String
    
    Private minAdvancedBookingOffsetField As String
    
    ''' <summary>
    ''' ForceGuaranteeOffset and DepositWaiverOffset, on the next field, follow the same rule:
    ''' duration text stored and written verbatim.
    ''' </summary>
    Private forceGuaranteeOffsetField As String
    
    Private depositWaiverOffsetField As String
    
    ''' <summary>
    ''' Held as a String even though the XML type is nonNegativeInteger. A value such as "2" stays
    ''' text until a caller converts it. The minimum and maximum fields are independent, and nothing
    ''' in this class relates them.
    ''' </summary>
    Private minTotalOccupancyField As String
    
    Private maxTotalOccupancyField As String
    
    ''' <summary>
    ''' A plain string attribute with no DataType, so its format is whatever the caller supplies.
    ''' </summary>
    Private absoluteDropTimeField As String
    
    ''' <summary>
    ''' Written as the GenerallyBookable attribute only while generallyBookableFieldSpecified is
    ''' True. Otherwise the attribute is omitted whatever this holds.
    ''' </summary>
    Private generallyBookableField As Boolean
    
    ''' <summary>
    ''' The serializer sets this to True when the GenerallyBookable attribute appears in input. Code
    ''' that builds objects must set it itself: with GenerallyBookable = True but this flag False,
    ''' nothing is written.
    ''' </summary>
    Private generallyBookableFieldSpecified As Boolean
    
    ''' <summary>
    ''' Follows the same value-plus-Specified pairing as GenerallyBookable. A False flag means the
    ''' attribute is absent, which is distinct from a written False.
    ''' </summary>
    Private priceViewableField As Boolean
    
    Private priceViewableFieldSpecified As Boolean
    
    ''' <summary>
    ''' Another value-plus-Specified pair. Reading an input without QualifiedRateYN leaves both
    ''' fields False.
    ''' </summary>
    Private qualifiedRateYNField As Boolean
    
    Private qualifiedRateYNFieldSpecified As Boolean
    
    ''' <summary>
    ''' The last value-plus-Specified pair in this class; the AddressRequired attribute is emitted
    ''' only when the flag on the next field is True.
    ''' </summary>
    Private addressRequiredField As Boolean
    
    Private addressRequiredFieldSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("AcceptableGuarantee", IsNullable:=false)>  _
    Public Property AcceptableGuarantees() As BookingRulesTypeBookingRuleAcceptableGuarantee()
        Get
            ' Returns the stored array reference itself, so changing its elements changes this
            ' object's content directly.
            Return Me.acceptableGuaranteesField
        End Get
        Set
            ' Stores the caller's array reference without copying it. Later edits to that array by
            ' the caller show up in what is serialized.
            Me.acceptableGuaranteesField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CancelPenalty", IsNullable:=false)>  _
    Public Property CancelPenalties() As CancelPenaltyType()
        Get
            Return Me.cancelPenaltiesField
        End Get
        Set
            Me.cancelPenaltiesField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RequiredPayment", IsNullable:=false)>  _
    Public Property RequiredPaymts() As RequiredPaymentsTypeRequiredPayment()
        Get
            Return Me.requiredPaymtsField
        End Get
        Set
            Me.requiredPaymtsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("LengthOfStay", IsNullable:=false)>  _
    Public Property LengthsOfStay() As LengthsOfStayTypeLengthOfStay()
        Get
            Return Me.lengthsOfStayField
        End Get
        Set
            Me.lengthsOfStayField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property DOW_Restrictions() As BookingRulesTypeBookingRuleDOW_Restrictions
        Get
            Return Me.dOW_RestrictionsField
        End Get
        Set
            ' Assigning Nothing removes the DOW_Restrictions element from the next serialization.
            Me.dOW_RestrictionsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property RestrictionStatus() As RestrictionStatusType
        Get
            Return Me.restrictionStatusField
        End Get
        Set
            Me.restrictionStatusField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Viewership", IsNullable:=false)>  _
    Public Property Viewerships() As ViewershipsTypeViewership()
        Get
            Return Me.viewershipsField
        End Get
        Set
            Me.viewershipsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("AdditionalRule", IsNullable:=false)>  _
    Public Property AddtionalRules() As BookingRulesTypeBookingRuleAdditionalRule()
        Get
            Return Me.addtionalRulesField
        End Get
        Set
            ' Stores the reference as given. A Nothing assignment drops the AddtionalRules wrapper
            ' from output.
            Me.addtionalRulesField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property Description() As ParagraphType
        Get
            Return Me.descriptionField
        End Get
        Set
            Me.descriptionField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property UniqueID() As UniqueID_Type
        Get
            Return Me.uniqueIDField
        End Get
        Set
            Me.uniqueIDField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Code() As String
        Get
            Return Me.codeField
        End Get
        Set
            Me.codeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CodeContext() As String
        Get
            Return Me.codeContextField
        End Get
        Set
            Me.codeContextField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
    Public Property URI() As String
        Get
            Return Me.uRIField
        End Get
        Set
            Me.uRIField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Start() As String
        Get
            Return Me.startField
        End Get
        Set
            Me.startField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Duration() As String
        Get
            Return Me.durationField
        End Get
        Set
            Me.durationField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property [End]() As String
        Get
            Return Me.endField
        End Get
        Set
            Me.endField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")>  _
    Public Property MaxAdvancedBookingOffset() As String
        Get
            Return Me.maxAdvancedBookingOffsetField
        End Get
        Set
            ' No format check happens here, so any string, including one that is not a valid
            ' duration, is accepted and written back out as is.
            Me.maxAdvancedBookingOffsetField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")>  _
    Public Property MinAdvancedBookingOffset() As String
        Get
            Return Me.minAdvancedBookingOffsetField
        End Get
        Set
            Me.minAdvancedBookingOffsetField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")>  _
    Public Property ForceGuaranteeOffset() As String
        Get
            Return Me.forceGuaranteeOffsetField
        End Get
        Set
            Me.forceGuaranteeOffsetField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")>  _
    Public Property DepositWaiverOffset() As String
        Get
            Return Me.depositWaiverOffsetField
        End Get
        Set
            Me.depositWaiverOffsetField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public Property MinTotalOccupancy() As String
        Get
            Return Me.minTotalOccupancyField
        End Get
        Set
            ' Accepts any text, including a negative or non-numeric value, despite the
            ' nonNegativeInteger mapping.
            Me.minTotalOccupancyField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public Property MaxTotalOccupancy() As String
        Get
            Return Me.maxTotalOccupancyField
        End Get
        Set
            Me.maxTotalOccupancyField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property AbsoluteDropTime() As String
        Get
            Return Me.absoluteDropTimeField
        End Get
        Set
            Me.absoluteDropTimeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property GenerallyBookable() As Boolean
        Get
            ' Returns False both when the attribute was False and when it was absent.
            ' GenerallyBookableSpecified is the only way to tell those cases apart.
            Return Me.generallyBookableField
        End Get
        Set
            ' Does not touch GenerallyBookableSpecified, so setting a value here alone does not
            ' make it appear in output.
            Me.generallyBookableField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property GenerallyBookableSpecified() As Boolean
        Get
            ' Marked XmlIgnore, so this flag never appears in XML. It only steers whether
            ' GenerallyBookable is written.
            Return Me.generallyBookableFieldSpecified
        End Get
        Set
            Me.generallyBookableFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PriceViewable() As Boolean
        Get
            Return Me.priceViewableField
        End Get
        Set
            Me.priceViewableField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PriceViewableSpecified() As Boolean
        Get
            Return Me.priceViewableFieldSpecified
        End Get
        Set
            Me.priceViewableFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property QualifiedRateYN() As Boolean
        Get
            Return Me.qualifiedRateYNField
        End Get
        Set
            Me.qualifiedRateYNField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property QualifiedRateYNSpecified() As Boolean
        Get
            Return Me.qualifiedRateYNFieldSpecified
        End Get
        Set
            Me.qualifiedRateYNFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property AddressRequired() As Boolean
        Get
            Return Me.addressRequiredField
        End Get
        Set
            Me.addressRequiredField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AddressRequiredSpecified() As Boolean
        Get
            Return Me.addressRequiredFieldSpecified
        End Get
        Set
            Me.addressRequiredFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BookingRulesTypeBookingRuleAcceptableGuarantee
    Inherits GuaranteeType
    
    ''' <summary>
    ''' Adds attributes on top of whatever GuaranteeType serializes. Until it is assigned, this enum
    ''' field holds the member whose value is zero, and it is written only when
    ''' guaranteePolicyTypeFieldSpecified is True.
    ''' </summary>
    Private guaranteePolicyTypeField As BookingRulesTypeBookingRuleAcceptableGuaranteeGuaranteePolicyType
    
    ''' <summary>
    ''' Must be set to True alongside GuaranteePolicyType for the attribute to be emitted. The
    ''' serializer sets it to True when reading input that has the attribute.
    ''' </summary>
    Private guaranteePolicyTypeFieldSpecified As Boolean
    
    ''' <summary>
    ''' A plain string attribute with no DataType or enumeration on the CLR side, so any value
    ''' passes through.
    ''' </summary>
    Private paymentTypeField As String
    
    ''' <summary>
    ''' CurrencyCode and DecimalPlaces are independent strings. Nothing here applies DecimalPlaces
    ''' to any amount.
    ''' </summary>
    Private currencyCodeField As String
    
    ''' <summary>
    ''' Kept as text under a nonNegativeInteger mapping; for example, "2" stays the string "2".
    ''' </summary>
    Private decimalPlacesField As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property GuaranteePolicyType() As BookingRulesTypeBookingRuleAcceptableGuaranteeGuaranteePolicyType
        Get
            Return Me.guaranteePolicyTypeField
        End Get
        Set
            ' Does not set GuaranteePolicyTypeSpecified, so callers must set that flag separately
            ' to emit the value.
            Me.guaranteePolicyTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property GuaranteePolicyTypeSpecified() As Boolean
        Get
            Return Me.guaranteePolicyTypeFieldSpecified
        End Get
        Set
            Me.guaranteePolicyTypeFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PaymentType() As String
        Get
            Return Me.paymentTypeField
        End Get
        Set
            Me.paymentTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CurrencyCode() As String
        Get
            Return Me.currencyCodeField
        End Get
        Set
            Me.currencyCodeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public Property DecimalPlaces() As String
        Get
            Return Me.decimalPlacesField
        End Get
        Set
            ' Stores the text unchanged. Callers that need a number must parse it themselves.
            Me.decimalPlacesField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class LengthsOfStayTypeLengthOfStay
    
    ''' <summary>
    ''' An optional LOS_Pattern child element. When it is Nothing, the element is omitted.
    ''' </summary>
    Private lOS_PatternField As LengthsOfStayTypeLengthOfStayLOS_Pattern
    
    ''' <summary>
    ''' An integer-typed XML attribute kept as a String, for example "3". Its meaning depends on
    ''' TimeUnit, which is a separate optional attribute with its own Specified flag.
    ''' </summary>
    Private timeField As String
    
    ''' <summary>
    ''' Written only while timeUnitFieldSpecified is True. A Time of "3" with this flag False
    ''' therefore serializes with no unit attribute.
    ''' </summary>
    Private timeUnitField As TimeUnitType
    
    Private timeUnitFieldSpecified As Boolean
    
    ''' <summary>
    ''' A value-plus-Specified pair: without the flag, the OpenStatusIndicator attribute is absent
    ''' from output.
    ''' </summary>
    Private openStatusIndicatorField As Boolean
    
    Private openStatusIndicatorFieldSpecified As Boolean
    
    ''' <summary>
    ''' An enum attribute that is omitted unless minMaxMessageTypeFieldSpecified is True. Until it
    ''' is assigned, it holds the enum member whose value is zero.
    ''' </summary>
    Private minMaxMessageTypeField As LengthsOfStayTypeLengthOfStayMinMaxMessageType
    
    Private minMaxMessageTypeFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property LOS_Pattern() As LengthsOfStayTypeLengthOfStayLOS_Pattern
        Get
            Return Me.lOS_PatternField
        End Get
        Set
            Me.lOS_PatternField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Property Time() As String
        Get
            Return Me.timeField
        End Get
        Set
            ' Stores the text without checking that it is an integer.
            Me.timeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property TimeUnit() As TimeUnitType
        Get
            Return Me.timeUnitField
        End Get
        Set
            ' Assigning a unit here leaves TimeUnitSpecified unchanged.
            Me.timeUnitField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TimeUnitSpecified() As Boolean
        Get
            Return Me.timeUnitFieldSpecified
        End Get
        Set
            Me.timeUnitFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property OpenStatusIndicator() As Boolean
        Get
            Return Me.openStatusIndicatorField
        End Get
        Set
            Me.openStatusIndicatorField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OpenStatusIndicatorSpecified() As Boolean
        Get
            Return Me.openStatusIndicatorFieldSpecified
        End Get
        Set
            Me.openStatusIndicatorFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MinMaxMessageType() As LengthsOfStayTypeLengthOfStayMinMaxMessageType
        Get
            Return Me.minMaxMessageTypeField
        End Get
        Set
            Me.minMaxMessageTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MinMaxMessageTypeSpecified() As Boolean
        Get
            Return Me.minMaxMessageTypeFieldSpecified
        End Get
        Set
            Me.minMaxMessageTypeFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class LengthsOfStayTypeLengthOfStayLOS_Pattern
    
    ''' <summary>
    ''' Stored and written verbatim as an attribute. This class imposes no length or character
    ''' format on it.
    ''' </summary>
    Private fullPatternLOSField As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property FullPatternLOS() As String
        Get
            Return Me.fullPatternLOSField
        End Get
        Set
            ' Accepts Nothing, which removes the FullPatternLOS attribute from output.
            Me.fullPatternLOSField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BookingRulesTypeBookingRuleDOW_Restrictions
    
    ''' <summary>
    ''' Each of the four patterns is its own optional child element sharing the DOW_PatternType
    ''' class. Any of them can be Nothing independently, which leaves that element out.
    ''' </summary>
    Private availableDaysOfWeekField As DOW_PatternType
    
    Private arrivalDaysOfWeekField As DOW_PatternType
    
    Private departureDaysOfWeekField As DOW_PatternType
    
    Private requiredDaysOfWeekField As DOW_PatternType
    
    '''<remarks/>
    Public Property AvailableDaysOfWeek() As DOW_PatternType
        Get
            ' Returns the shared reference. Two restrictions holding the same DOW_PatternType
            ' instance see each other's changes.
            Return Me.availableDaysOfWeekField
        End Get
        Set
            Me.availableDaysOfWeekField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property ArrivalDaysOfWeek() As DOW_PatternType
        Get
            Return Me.arrivalDaysOfWeekField
        End Get
        Set
            Me.arrivalDaysOfWeekField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property DepartureDaysOfWeek() As DOW_PatternType
        Get
            Return Me.departureDaysOfWeekField
        End Get
        Set
            Me.departureDaysOfWeekField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property RequiredDaysOfWeek() As DOW_PatternType
        Get
            Return Me.requiredDaysOfWeekField
        End Get
        Set
            Me.requiredDaysOfWeekField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class DOW_PatternType
    
    ''' <summary>
    ''' Each weekday is a Boolean paired with its own Specified flag, giving three states per day:
    ''' absent, False or True.
    ''' </summary>
    Private monField As Boolean
    
    ''' <summary>
    ''' For example, with Mon = True and this flag False, no Mon attribute is written. With Mon =
    ''' False and this flag True, Mon="false" is written.
    ''' </summary>
    Private monFieldSpecified As Boolean
    
    Private tueField As Boolean
    
    Private tueFieldSpecified As Boolean
    
    ''' <summary>
    ''' The XML attribute names follow the property names Weds and Thur exactly as spelled here.
    ''' </summary>
    Private wedsField As Boolean
    
    Private wedsFieldSpecified As Boolean
    
    Private thurField As Boolean
    
    Private thurFieldSpecified As Boolean
    
    Private friField As Boolean
    
    Private friFieldSpecified As Boolean
    
    Private satField As Boolean
    
    Private satFieldSpecified As Boolean
    
    ''' <summary>
    ''' Sunday follows the same pairing as the other six days.
    ''' </summary>
    Private sunField As Boolean
    
    Private sunFieldSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Mon() As Boolean
        Get
            Return Me.monField
        End Get
        Set
            ' Does not set MonSpecified, so the day stays absent from output until that flag is
            ' set.
            Me.monField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MonSpecified() As Boolean
        Get
            Return Me.monFieldSpecified
        End Get
        Set
            ' XmlIgnore keeps this flag out of the XML; only the Mon attribute it controls is
            ' written.
            Me.monFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Tue() As Boolean
        Get
            Return Me.tueField
        End Get
        Set
            Me.tueField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TueSpecified() As Boolean
        Get
            Return Me.tueFieldSpecified
        End Get
        Set
            Me.tueFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Weds() As Boolean
        Get
            Return Me.wedsField
        End Get
        Set
            Me.wedsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property WedsSpecified() As Boolean
        Get
            Return Me.wedsFieldSpecified
        End Get
        Set
            Me.wedsFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Thur() As Boolean
        Get
            Return Me.thurField
        End Get
        Set
            Me.thurField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ThurSpecified() As Boolean
        Get
            Return Me.thurFieldSpecified
        End Get
        Set
            Me.thurFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Fri() As Boolean
        Get
            Return Me.friField
        End Get
        Set
            Me.friField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property FriSpecified() As Boolean
        Get
            Return Me.friFieldSpecified
        End Get
        Set
            Me.friFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Sat() As Boolean
        Get
            Return Me.satField
        End Get
        Set
            Me.satField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SatSpecified() As Boolean
        Get
            Return Me.satFieldSpecified
        End Get
        Set
            Me.satFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Sun() As Boolean
        Get
            Return Me.sunField
        End Get
        Set
            Me.sunField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SunSpecified() As Boolean
        Get
            Return Me.sunFieldSpecified
        End Get
        Set
            ' Setting this to False suppresses the Sun attribute even when Sun is True.
            Me.sunFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RestrictionStatusType
    
    ''' <summary>
    ''' An enum attribute written only when restrictionFieldSpecified is True. Until it is assigned,
    ''' it holds the member whose value is zero.
    ''' </summary>
    Private restrictionField As RestrictionStatusTypeRestriction
    
    Private restrictionFieldSpecified As Boolean
    
    ''' <summary>
    ''' An independent second enum attribute with its own Specified flag, so either attribute can
    ''' appear without the other.
    ''' </summary>
    Private statusField As RestrictionStatusTypeStatus
    
    Private statusFieldSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Restriction() As RestrictionStatusTypeRestriction
        Get
            Return Me.restrictionField
        End Get
        Set
            ' Leaves RestrictionSpecified unchanged.
            Me.restrictionField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RestrictionSpecified() As Boolean
        Get
            Return Me.restrictionFieldSpecified
        End Get
        Set
            Me.restrictionFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Status() As RestrictionStatusTypeStatus
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property StatusSpecified() As Boolean
        Get
            Return Me.statusFieldSpecified
        End Get
        Set
            Me.statusFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ViewershipsTypeViewership
    
    ''' <summary>
    ''' A single child element holding one ViewershipCode string.
    ''' </summary>
    Private viewershipCodesField As ViewershipsTypeViewershipViewershipCodes
    
    ''' <summary>
    ''' An optional element whose SystemCode entries appear directly inside it, with no inner
    ''' wrapper.
    ''' </summary>
    Private systemCodesField As ViewershipsTypeViewershipSystemCodes
    
    ''' <summary>
    ''' ProfileTypes, ProfileRefs, Profiles and DistributorTypes each use a wrapper element named
    ''' after the property, with singular item elements. Each is Nothing when the input lacks the
    ''' wrapper.
    ''' </summary>
    Private profileTypesField() As ViewershipsTypeViewershipProfileType
    
    Private profileRefsField() As UniqueID_Type
    
    Private profilesField() As ProfileType
    
    ''' <summary>
    ''' LocationCodes and BookingChannelCodes are single optional child elements, omitted when
    ''' Nothing.
    ''' </summary>
    Private locationCodesField As ViewershipsTypeViewershipLocationCodes
    
    Private bookingChannelCodesField As ViewershipsTypeViewershipBookingChannelCodes
    
    Private distributorTypesField() As ViewershipsTypeViewershipDistributorType
    
    ''' <summary>
    ''' SByte limits this to -128 through 127, and input outside that range makes deserialization
    ''' fail. The attribute is written only when viewershipRPHFieldSpecified is True.
    ''' </summary>
    Private viewershipRPHField As SByte
    
    Private viewershipRPHFieldSpecified As Boolean
    
    ''' <summary>
    ''' A value-plus-Specified pair. Reading input without ViewOnly leaves both fields False.
    ''' </summary>
    Private viewOnlyField As Boolean
    
    Private viewOnlyFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property ViewershipCodes() As ViewershipsTypeViewershipViewershipCodes
        Get
            Return Me.viewershipCodesField
        End Get
        Set
            Me.viewershipCodesField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property SystemCodes() As ViewershipsTypeViewershipSystemCodes
        Get
            Return Me.systemCodesField
        End Get
        Set
            Me.systemCodesField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ProfileType", IsNullable:=false)>  _
    Public Property ProfileTypes() As ViewershipsTypeViewershipProfileType()
        Get
            Return Me.profileTypesField
        End Get
        Set
            Me.profileTypesField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ProfileRef", IsNullable:=false)>  _
    Public Property ProfileRefs() As UniqueID_Type()
        Get
            Return Me.profileRefsField
        End Get
        Set
            Me.profileRefsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Profile", IsNullable:=false)>  _
    Public Property Profiles() As ProfileType()
        Get
            Return Me.profilesField
        End Get
        Set
            Me.profilesField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property LocationCodes() As ViewershipsTypeViewershipLocationCodes
        Get
            Return Me.locationCodesField
        End Get
        Set
            Me.locationCodesField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property BookingChannelCodes() As ViewershipsTypeViewershipBookingChannelCodes
        Get
            Return Me.bookingChannelCodesField
        End Get
        Set
            Me.bookingChannelCodesField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("DistributorType", IsNullable:=false)>  _
    Public Property DistributorTypes() As ViewershipsTypeViewershipDistributorType()
        Get
            Return Me.distributorTypesField
        End Get
        Set
            Me.distributorTypesField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ViewershipRPH() As SByte
        Get
            Return Me.viewershipRPHField
        End Get
        Set
            ' Does not set ViewershipRPHSpecified, so a value assigned here is not written until
            ' the flag is set as well.
            Me.viewershipRPHField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ViewershipRPHSpecified() As Boolean
        Get
            Return Me.viewershipRPHFieldSpecified
        End Get
        Set
            Me.viewershipRPHFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ViewOnly() As Boolean
        Get
            Return Me.viewOnlyField
        End Get
        Set
            Me.viewOnlyField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ViewOnlySpecified() As Boolean
        Get
            Return Me.viewOnlyFieldSpecified
        End Get
        Set
            Me.viewOnlyFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ViewershipsTypeViewershipViewershipCodes
    
    ''' <summary>
    ''' A single string child element, not an array. Nothing omits the element.
    ''' </summary>
    Private viewershipCodeField As String
    
    '''<remarks/>
    Public Property ViewershipCode() As String
        Get
            Return Me.viewershipCodeField
        End Get
        Set
            Me.viewershipCodeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ViewershipsTypeViewershipSystemCodes
    
    ''' <summary>
    ''' XmlElementAttribute without a wrapper writes one SystemCode element per entry directly
    ''' inside SystemCodes. A Nothing or empty array writes no SystemCode elements.
    ''' </summary>
    Private systemCodeField() As String
    
    ''' <summary>
    ''' An optional Boolean attribute that is written only when systemCodesInclusiveFieldSpecified
    ''' is True.
    ''' </summary>
    Private systemCodesInclusiveField As Boolean
    
    Private systemCodesInclusiveFieldSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("SystemCode")>  _
    Public Property SystemCode() As String()
        Get
            ' Returns the live array, so edits to its entries change what is serialized.
            Return Me.systemCodeField
        End Get
        Set
            Me.systemCodeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SystemCodesInclusive() As Boolean
        Get
            Return Me.systemCodesInclusiveField
        End Get
        Set
            Me.systemCodesInclusiveField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SystemCodesInclusiveSpecified() As Boolean
        Get
            Return Me.systemCodesInclusiveFieldSpecified
        End Get
        Set
            Me.systemCodesInclusiveFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ViewershipsTypeViewershipProfileType
    
    ''' <summary>
    ''' A single string attribute named ProfileType. Any text is accepted.
    ''' </summary>
    Private profileTypeField As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ProfileType() As String
        Get
            Return Me.profileTypeField
        End Get
        Set
            Me.profileTypeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ProfileType
    
    ''' <summary>
    ''' Accesses through TPA_Extensions are optional child elements of the profile, each omitted
    ''' when Nothing.
    ''' </summary>
    Private accessesField As AccessesType
    
    Private customerField As CustomerType
    
    Private prefCollectionsField As PreferencesType
    
    Private companyInfoField As CompanyInfoType
    
    Private affiliationsField As AffiliationsType
    
    Private agreementsField As AgreementsType
    
    Private tPA_ExtensionsField As TPA_Extensions_Type
    
    ''' <summary>
    ''' ShareAllSynchInd and ShareAllMarketInd have no Specified flag. Instead their properties
    ''' declare DefaultValue No, and XmlSerializer omits an attribute whose value equals that
    ''' default.
    ''' </summary>
    Private shareAllSynchIndField As YesNoType
    
    Private shareAllMarketIndField As YesNoType
    
    ''' <summary>
    ''' Backs the property ProfileType1, which is written under the XML attribute name ProfileType.
    ''' Renaming the property does not change the XML as long as the attribute argument stays.
    ''' </summary>
    Private profileType1Field As String
    
    ''' <summary>
    ''' A Date attribute written in xs:dateTime form, only when createDateTimeFieldSpecified is
    ''' True. Until it is assigned, it holds the default Date of 1 January 0001.
    ''' </summary>
    Private createDateTimeField As Date
    
    Private createDateTimeFieldSpecified As Boolean
    
    ''' <summary>
    ''' CreatorID and LastModifierID are plain string attributes, written whenever they are
    ''' non-Nothing.
    ''' </summary>
    Private creatorIDField As String
    
    ''' <summary>
    ''' Follows the same value-plus-Specified pairing as CreateDateTime. Both Date fields are
    ''' independent, and nothing orders them.
    ''' </summary>
    Private lastModifyDateTimeField As Date
    
    Private lastModifyDateTimeFieldSpecified As Boolean
    
    Private lastModifierIDField As String
    
    ''' <summary>
    ''' Sets both YesNoType fields to No, so a fresh object matches the DefaultValue on their
    ''' properties. New profiles therefore write neither attribute until one is changed, and a
    ''' profile read from XML that lacks them keeps No, because the serializer builds it through
    ''' this constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.shareAllSynchIndField = YesNoType.No
        Me.shareAllMarketIndField = YesNoType.No
    End Sub
    
    '''<remarks/>
    Public Property Accesses() As AccessesType
        Get
            Return Me.accessesField
        End Get
        Set
            Me.accessesField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property Customer() As CustomerType
        Get
            Return Me.customerField
        End Get
        Set
            Me.customerField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property PrefCollections() As PreferencesType
        Get
            Return Me.prefCollectionsField
        End Get
        Set
            Me.prefCollectionsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property CompanyInfo() As CompanyInfoType
        Get
            Return Me.companyInfoField
        End Get
        Set
            Me.companyInfoField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property Affiliations() As AffiliationsType
        Get
            Return Me.affiliationsField
        End Get
        Set
            Me.affiliationsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property Agreements() As AgreementsType
        Get
            Return Me.agreementsField
        End Get
        Set
            Me.agreementsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property TPA_Extensions() As TPA_Extensions_Type
        Get
            Return Me.tPA_ExtensionsField
        End Get
        Set
            Me.tPA_ExtensionsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(),  _
     System.ComponentModel.DefaultValueAttribute(YesNoType.No)>  _
    Public Property ShareAllSynchInd() As YesNoType
        Get
            ' Returns No when the attribute was absent in input, the same as when it was
            ' explicitly No.
            Return Me.shareAllSynchIndField
        End Get
        Set
            ' Assigning No here makes the serializer leave the attribute out; only Yes or another
            ' non-default value is written.
            Me.shareAllSynchIndField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(),  _
     System.ComponentModel.DefaultValueAttribute(YesNoType.No)>  _
    Public Property ShareAllMarketInd() As YesNoType
        Get
            Return Me.shareAllMarketIndField
        End Get
        Set
            Me.shareAllMarketIndField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute("ProfileType")>  _
    Public Property ProfileType1() As String
        Get
            ' Returns the value read from the XML attribute named ProfileType.
            Return Me.profileType1Field
        End Get
        Set
            Me.profileType1Field = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CreateDateTime() As Date
        Get
            ' Returns the default Date when the attribute was absent. Check
            ' CreateDateTimeSpecified before trusting the value.
            Return Me.createDateTimeField
        End Get
        Set
            ' Does not set CreateDateTimeSpecified, so assigning a date alone does not make it
            ' appear in output.
            Me.createDateTimeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CreateDateTimeSpecified() As Boolean
        Get
            Return Me.createDateTimeFieldSpecified
        End Get
        Set
            Me.createDateTimeFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CreatorID() As String
        Get
            Return Me.creatorIDField
        End Get
        Set
            Me.creatorIDField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property LastModifyDateTime() As Date
        Get
            Return Me.lastModifyDateTimeField
        End Get
        Set
            Me.lastModifyDateTimeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property LastModifyDateTimeSpecified() As Boolean
        Get
            Return Me.lastModifyDateTimeFieldSpecified
        End Get
        Set
            ' Set this to True together with LastModifyDateTime for the attribute to be emitted;
            ' the serializer sets it to True when reading input that has it.
            Me.lastModifyDateTimeFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property LastModifierID() As String
        Get
            Return Me.lastModifierIDField
        End Get
        Set
            ' Stores the string as given. Nothing omits the LastModifierID attribute.
            Me.lastModifierIDField = value
        End Set
    End Property
End Class
