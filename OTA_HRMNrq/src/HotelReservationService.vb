' Defines XML-serializable data classes for hotel reservation content: time values and windows,
' memberships, comments and special requests, guarantees, deadlines, required payments, amounts
' and percents, taxes, cancel penalties, totals, discounts and reservation-wide info. Each class
' only stores values; its public properties are mapped by System.Xml.Serialization attributes onto
' XML attributes, child elements, wrapped lists or element text, all in one XML namespace. The
' objects nest into a tree that XmlSerializer walks when reading or writing. For example,
' GuaranteeType holds a DeadlineType and comment items, and RequiredPaymentsTypeRequiredPayment
' holds an AmountPercentType, which holds a TaxesType with TaxType items. Optional value-type
' attributes are paired with an XxxSpecified flag, which callers must set True before writing and
' check after reading.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

''' <summary>
''' Holds one time value as element text, plus optional attributes on that same element.
''' XmlSerializer maps Value to the character content and the other members to attributes, so none
''' of them produces child elements. There is no constructor logic: a new instance has Nothing
''' strings and a False indicator whose flag is also False, and it serializes as a bare element.
''' SerializableAttribute lets binary serialization copy the private fields, Specified flags
''' included.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class TimeInstantType

    ''' <summary>
    ''' The XML attribute is typed xs:duration but held as a String, so the text passes through as
    ''' stored; nothing in this class parses or checks it, and Nothing leaves the attribute out.
    ''' </summary>
    Private windowBeforeField As String

    ''' <summary>
    ''' Handled like WindowBefore; the two are independent, so either may be written without the
    ''' other.
    ''' </summary>
    Private windowAfterField As String

    ''' <summary>
    ''' A Boolean cannot be Nothing, so its default False cannot be told apart from an omitted
    ''' attribute by the value alone; the flag below records which case applies.
    ''' </summary>
    Private crossDateAllowedIndicatorField As Boolean

    ''' <summary>
    ''' XmlSerializer writes CrossDateAllowedIndicator only while this flag is True, and sets it
    ''' True when reading a document that contains the attribute. Setting the indicator alone is not
    ''' enough: while this stays False, the value is dropped on output. XmlIgnore keeps the flag
    ''' itself out of the XML.
    ''' </summary>
    Private crossDateAllowedIndicatorFieldSpecified As Boolean

    ''' <summary>
    ''' Backs Value, which is the element's text content rather than a child element; when it is
    ''' Nothing, the element is written without text.
    ''' </summary>
    Private valueField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> _
    Public Property WindowBefore() As String
        Get
            Return Me.windowBeforeField
        End Get
        Set(ByVal value As String)
            Me.windowBeforeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> _
    Public Property WindowAfter() As String
        Get
            Return Me.windowAfterField
        End Get
        Set(ByVal value As String)
            Me.windowAfterField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property CrossDateAllowedIndicator() As Boolean
        Get
            Return Me.crossDateAllowedIndicatorField
        End Get
        Set(ByVal value As Boolean)
            Me.crossDateAllowedIndicatorField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property CrossDateAllowedIndicatorSpecified() As Boolean
        Get
            Return Me.crossDateAllowedIndicatorFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.crossDateAllowedIndicatorFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Property Value() As String
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As String)
            ' The setter stores the string as given, with no trimming or checks, and that string
            ' becomes the element text.
            Me.valueField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class TimeWindowType

    ''' <summary>
    ''' Both bounds are plain String attributes with no XML data type. No date format is applied on
    ''' write or read, and this class enforces no ordering between EarliestDate and LatestDate. Each
    ''' is omitted from the XML when Nothing.
    ''' </summary>
    Private earliestDateField As String

    Private latestDateField As String

    ''' <summary>
    ''' An enumeration-valued attribute. A new instance holds the enum's zero value, which reaches
    ''' the XML only if DOWSpecified is True.
    ''' </summary>
    Private dOWField As DayOfWeekType

    ''' <summary>
    ''' Follows the same specified-flag pattern as CrossDateAllowedIndicatorSpecified: set it True
    ''' together with DOW when writing, and check it after reading to learn whether the attribute
    ''' was present.
    ''' </summary>
    Private dOWFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property EarliestDate() As String
        Get
            Return Me.earliestDateField
        End Get
        Set(ByVal value As String)
            Me.earliestDateField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property LatestDate() As String
        Get
            Return Me.latestDateField
        End Get
        Set(ByVal value As String)
            Me.latestDateField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property DOW() As DayOfWeekType
        Get
            Return Me.dOWField
        End Get
        Set(ByVal value As DayOfWeekType)
            Me.dOWField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property DOWSpecified() As Boolean
        Get
            Return Me.dOWFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.dOWFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class ReferencePlaceHolderType

    ''' <summary>
    ''' The class's only member. When RPH is Nothing, the serializer writes the element with no
    ''' attributes, and reading such an element leaves RPH as Nothing.
    ''' </summary>
    Private rPHField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RPH() As String
        Get
            Return Me.rPHField
        End Get
        Set(ByVal value As String)
            Me.rPHField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class MembershipTypeMembership

    ''' <summary>
    ''' AnonymousType:=True maps this class to the inline type of a Membership element rather than
    ''' to a named schema type. Each member is a String attribute, so each is simply omitted when
    ''' Nothing and no Specified flags are needed.
    ''' </summary>
    Private programCodeField As String

    Private bonusCodeField As String

    Private accountIDField As String

    ''' <summary>
    ''' Declared as xs:integer in the XML but held as a String, so the count is not bounded by any
    ''' .NET integer type. Callers that convert it to a number must handle text that does not parse.
    ''' </summary>
    Private pointsEarnedField As String

    Private travelSectorField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ProgramCode() As String
        Get
            Return Me.programCodeField
        End Get
        Set(ByVal value As String)
            Me.programCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property BonusCode() As String
        Get
            Return Me.bonusCodeField
        End Get
        Set(ByVal value As String)
            Me.bonusCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property AccountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public Property PointsEarned() As String
        Get
            Return Me.pointsEarnedField
        End Get
        Set(ByVal value As String)
            Me.pointsEarnedField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property TravelSector() As String
        Get
            Return Me.travelSectorField
        End Get
        Set(ByVal value As String)
            Me.travelSectorField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class CommentTypeComment
    Inherits ParagraphType

    ''' <summary>
    ''' These members are added as attributes to whatever ParagraphType serializes for the same
    ''' Comment element.
    ''' </summary>
    Private commentOriginatorCodeField As String

    Private guestViewableField As Boolean

    ''' <summary>
    ''' GuestViewable follows the specified-flag pattern. Set this True whenever the value must
    ''' appear in the XML, even when that value is False.
    ''' </summary>
    Private guestViewableFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property CommentOriginatorCode() As String
        Get
            Return Me.commentOriginatorCodeField
        End Get
        Set(ByVal value As String)
            Me.commentOriginatorCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property GuestViewable() As Boolean
        Get
            Return Me.guestViewableField
        End Get
        Set(ByVal value As Boolean)
            Me.guestViewableField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property GuestViewableSpecified() As Boolean
        Get
            Return Me.guestViewableFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.guestViewableFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class SpecialRequestTypeSpecialRequest
    Inherits ParagraphType

    ''' <summary>
    ''' Like CommentTypeComment, this extends ParagraphType and adds only attributes. All three are
    ''' Strings, so absence is expressed by Nothing rather than by a flag.
    ''' </summary>
    Private requestCodeField As String

    Private codeContextField As String

    ''' <summary>
    ''' An xs:integer held as text, as with PointsEarned. For example, NumberOfUnits set to "2" is
    ''' written verbatim and read back as the same string.
    ''' </summary>
    Private numberOfUnitsField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RequestCode() As String
        Get
            Return Me.requestCodeField
        End Get
        Set(ByVal value As String)
            Me.requestCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property CodeContext() As String
        Get
            Return Me.codeContextField
        End Get
        Set(ByVal value As String)
            Me.codeContextField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public Property NumberOfUnits() As String
        Get
            Return Me.numberOfUnitsField
        End Get
        Set(ByVal value As String)
            Me.numberOfUnitsField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class GuaranteeType

    ''' <summary>
    ''' XmlArrayItem without an XmlArray name gives a wrapper element named GuaranteesAccepted,
    ''' holding one GuaranteeAccepted child per array entry. A Nothing array omits the wrapper
    ''' entirely, while a zero-length array writes an empty wrapper. IsNullable:=False means Nothing
    ''' entries inside the array are skipped instead of being written as nil elements.
    ''' </summary>
    Private guaranteesAcceptedField() As GuaranteeTypeGuaranteeAccepted

    ''' <summary>
    ''' With no attribute marker, this becomes a single child element named Deadline, which is left
    ''' out when Nothing.
    ''' </summary>
    Private deadlineField As DeadlineType

    ''' <summary>
    ''' Wrapped the same way as GuaranteesAccepted: a Comments element with one Comment child per
    ''' entry.
    ''' </summary>
    Private commentsField() As CommentTypeComment

    ''' <summary>
    ''' XmlElement on an array drops the wrapper. Each entry is written as a separate
    ''' GuaranteeDescription element directly under the guarantee, unlike Comments.
    ''' </summary>
    Private guaranteeDescriptionField() As ParagraphType

    Private retributionTypeField As GuaranteeTypeRetributionType

    ''' <summary>
    ''' RetributionType is written only while this flag is True, whatever value the enum holds.
    ''' </summary>
    Private retributionTypeFieldSpecified As Boolean

    Private guaranteeCodeField As String

    ''' <summary>
    ''' The property is named GuaranteeType1, but the XmlAttribute below names the XML attribute
    ''' GuaranteeType. Code uses GuaranteeType1 while documents carry GuaranteeType.
    ''' </summary>
    Private guaranteeType1Field As GuaranteeTypeGuaranteeType

    Private guaranteeType1FieldSpecified As Boolean

    ''' <summary>
    ''' With DataType time, the serializer writes only the time of day of this Date, so its date
    ''' part is not carried through the XML.
    ''' </summary>
    Private holdTimeField As Date

    ''' <summary>
    ''' Without this flag, the Date default, whose time of day is midnight, could not be told apart
    ''' from a real midnight hold time; HoldTime is written only while this is True.
    ''' </summary>
    Private holdTimeFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("GuaranteeAccepted", IsNullable:=False)> _
    Public Property GuaranteesAccepted() As GuaranteeTypeGuaranteeAccepted()
        Get
            Return Me.guaranteesAcceptedField
        End Get
        Set(ByVal value() As GuaranteeTypeGuaranteeAccepted)
            ' The setter keeps the caller's array reference, so later changes to that array's
            ' elements show through this property.
            Me.guaranteesAcceptedField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Deadline() As DeadlineType
        Get
            Return Me.deadlineField
        End Get
        Set(ByVal value As DeadlineType)
            Me.deadlineField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Comment", IsNullable:=False)> _
    Public Property Comments() As CommentTypeComment()
        Get
            Return Me.commentsField
        End Get
        Set(ByVal value() As CommentTypeComment)
            Me.commentsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("GuaranteeDescription")> _
    Public Property GuaranteeDescription() As ParagraphType()
        Get
            Return Me.guaranteeDescriptionField
        End Get
        Set(ByVal value() As ParagraphType)
            Me.guaranteeDescriptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RetributionType() As GuaranteeTypeRetributionType
        Get
            Return Me.retributionTypeField
        End Get
        Set(ByVal value As GuaranteeTypeRetributionType)
            Me.retributionTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RetributionTypeSpecified() As Boolean
        Get
            Return Me.retributionTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.retributionTypeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property GuaranteeCode() As String
        Get
            Return Me.guaranteeCodeField
        End Get
        Set(ByVal value As String)
            Me.guaranteeCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute("GuaranteeType")> _
    Public Property GuaranteeType1() As GuaranteeTypeGuaranteeType
        Get
            Return Me.guaranteeType1Field
        End Get
        Set(ByVal value As GuaranteeTypeGuaranteeType)
            Me.guaranteeType1Field = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property GuaranteeType1Specified() As Boolean
        Get
            Return Me.guaranteeType1FieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.guaranteeType1FieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="time")> _
    Public Property HoldTime() As Date
        Get
            Return Me.holdTimeField
        End Get
        Set(ByVal value As Date)
            Me.holdTimeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property HoldTimeSpecified() As Boolean
        Get
            Return Me.holdTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.holdTimeFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class GuaranteeTypeGuaranteeAccepted
    Inherits PaymentFormType

    ''' <summary>
    ''' Adds one optional Boolean attribute to the members inherited from PaymentFormType. Each
    ''' GuaranteeAccepted entry in GuaranteeType.GuaranteesAccepted is an instance of this class.
    ''' </summary>
    Private defaultField As Boolean

    ''' <summary>
    ''' Default is a Visual Basic keyword, hence the bracketed property name [Default]. The XML
    ''' attribute is still named Default, and it is written only while this flag is True.
    ''' </summary>
    Private defaultFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property [Default]() As Boolean
        Get
            Return Me.defaultField
        End Get
        Set(ByVal value As Boolean)
            Me.defaultField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property DefaultSpecified() As Boolean
        Get
            Return Me.defaultFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.defaultFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class DeadlineType

    ''' <summary>
    ''' Holds a deadline either as a literal string or as an offset built from a unit, a count and a
    ''' drop-time value. The class accepts any combination of these, including none, and checks none
    ''' of them against the others.
    ''' </summary>
    Private absoluteDeadlineField As String

    ''' <summary>
    ''' Example: to express an offset, set OffsetTimeUnit to a TimeUnitType member with
    ''' OffsetTimeUnitSpecified = True, and set OffsetUnitMultiplier to "3". OffsetDropTime stays
    ''' out of the XML because its flag is still False, and AbsoluteDeadline is omitted while it is
    ''' Nothing.
    ''' </summary>
    Private offsetTimeUnitField As TimeUnitType

    Private offsetTimeUnitFieldSpecified As Boolean

    ''' <summary>
    ''' An xs:integer stored as a String, so it needs no Specified flag; Nothing is its absent
    ''' state.
    ''' </summary>
    Private offsetUnitMultiplierField As String

    Private offsetDropTimeField As DeadlineTypeOffsetDropTime

    ''' <summary>
    ''' The flag for OffsetDropTime, independent of OffsetTimeUnitSpecified; either enum can be sent
    ''' without the other.
    ''' </summary>
    Private offsetDropTimeFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property AbsoluteDeadline() As String
        Get
            Return Me.absoluteDeadlineField
        End Get
        Set(ByVal value As String)
            Me.absoluteDeadlineField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property OffsetTimeUnit() As TimeUnitType
        Get
            Return Me.offsetTimeUnitField
        End Get
        Set(ByVal value As TimeUnitType)
            Me.offsetTimeUnitField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property OffsetTimeUnitSpecified() As Boolean
        Get
            Return Me.offsetTimeUnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.offsetTimeUnitFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public Property OffsetUnitMultiplier() As String
        Get
            Return Me.offsetUnitMultiplierField
        End Get
        Set(ByVal value As String)
            Me.offsetUnitMultiplierField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property OffsetDropTime() As DeadlineTypeOffsetDropTime
        Get
            Return Me.offsetDropTimeField
        End Get
        Set(ByVal value As DeadlineTypeOffsetDropTime)
            Me.offsetDropTimeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property OffsetDropTimeSpecified() As Boolean
        Get
            Return Me.offsetDropTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.offsetDropTimeFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class RequiredPaymentsTypeRequiredPayment

    ''' <summary>
    ''' Groups the payment forms, amount, deadline and description text for one required payment.
    ''' AcceptedPayments is wrapped in an AcceptedPayments element with AcceptedPayment children,
    ''' while PaymentDescription entries are written unwrapped as repeated elements.
    ''' </summary>
    Private acceptedPaymentsField() As PaymentFormType

    ''' <summary>
    ''' AmountPercent and Deadline reuse the classes that CancelPenaltyType and GuaranteeType also
    ''' use, so a change to either class alters every one of those XML shapes.
    ''' </summary>
    Private amountPercentField As AmountPercentType

    Private deadlineField As DeadlineType

    Private paymentDescriptionField() As ParagraphType

    ''' <summary>
    ''' An enum attribute with a companion flag. Its enum type differs from
    ''' GuaranteeTypeRetributionType, so values cannot be passed between the two without conversion.
    ''' </summary>
    Private retributionTypeField As RequiredPaymentsTypeRequiredPaymentRetributionType

    Private retributionTypeFieldSpecified As Boolean

    ''' <summary>
    ''' A String attribute, omitted when Nothing.
    ''' </summary>
    Private paymentCodeField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("AcceptedPayment", IsNullable:=False)> _
    Public Property AcceptedPayments() As PaymentFormType()
        Get
            Return Me.acceptedPaymentsField
        End Get
        Set(ByVal value() As PaymentFormType)
            Me.acceptedPaymentsField = value
        End Set
    End Property

    '''<remarks/>
    Public Property AmountPercent() As AmountPercentType
        Get
            Return Me.amountPercentField
        End Get
        Set(ByVal value As AmountPercentType)
            Me.amountPercentField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Deadline() As DeadlineType
        Get
            Return Me.deadlineField
        End Get
        Set(ByVal value As DeadlineType)
            Me.deadlineField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("PaymentDescription")> _
    Public Property PaymentDescription() As ParagraphType()
        Get
            Return Me.paymentDescriptionField
        End Get
        Set(ByVal value() As ParagraphType)
            Me.paymentDescriptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RetributionType() As RequiredPaymentsTypeRequiredPaymentRetributionType
        Get
            Return Me.retributionTypeField
        End Get
        Set(ByVal value As RequiredPaymentsTypeRequiredPaymentRetributionType)
            Me.retributionTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RetributionTypeSpecified() As Boolean
        Get
            Return Me.retributionTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.retributionTypeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property PaymentCode() As String
        Get
            Return Me.paymentCodeField
        End Get
        Set(ByVal value As String)
            Me.paymentCodeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class AmountPercentType

    ''' <summary>
    ''' Carries an amount and/or a percent, with flags saying what they include. Five value-type
    ''' attributes each have a Specified flag, so a new instance writes no attributes, even though
    ''' its Decimals hold 0 and its Booleans False. Example: set Percent = 15 and PercentSpecified =
    ''' True and leave the rest; only the Percent attribute appears, and the Amount of 0 is not
    ''' written because AmountSpecified is False.
    ''' </summary>
    Private taxesField As TaxesType

    ''' <summary>
    ''' TaxInclusive and FeesInclusive are independent flags, and each needs its own Specified
    ''' partner set True to appear.
    ''' </summary>
    Private taxInclusiveField As Boolean

    Private taxInclusiveFieldSpecified As Boolean

    Private feesInclusiveField As Boolean

    Private feesInclusiveFieldSpecified As Boolean

    ''' <summary>
    ''' An xs:nonNegativeInteger held as a String; this class does not reject a negative or
    ''' non-numeric value before it is written.
    ''' </summary>
    Private nmbrOfNightsField As String

    Private basisTypeField As AmountPercentTypeBasisType

    ''' <summary>
    ''' The flag for the BasisType enum; without it, the enum's zero value stays out of the XML.
    ''' </summary>
    Private basisTypeFieldSpecified As Boolean

    ''' <summary>
    ''' XmlSerializer writes a Decimal in culture-invariant form, so 15.5 is written with a dot
    ''' whatever the current culture is.
    ''' </summary>
    Private percentField As Decimal

    Private percentFieldSpecified As Boolean

    ''' <summary>
    ''' Amount and Percent are flagged separately, so both, either or neither may be sent.
    ''' </summary>
    Private amountField As Decimal

    Private amountFieldSpecified As Boolean

    '''<remarks/>
    Public Property Taxes() As TaxesType
        Get
            Return Me.taxesField
        End Get
        Set(ByVal value As TaxesType)
            Me.taxesField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property TaxInclusive() As Boolean
        Get
            Return Me.taxInclusiveField
        End Get
        Set(ByVal value As Boolean)
            Me.taxInclusiveField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TaxInclusiveSpecified() As Boolean
        Get
            Return Me.taxInclusiveFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.taxInclusiveFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property FeesInclusive() As Boolean
        Get
            Return Me.feesInclusiveField
        End Get
        Set(ByVal value As Boolean)
            Me.feesInclusiveField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property FeesInclusiveSpecified() As Boolean
        Get
            Return Me.feesInclusiveFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.feesInclusiveFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")> _
    Public Property NmbrOfNights() As String
        Get
            Return Me.nmbrOfNightsField
        End Get
        Set(ByVal value As String)
            Me.nmbrOfNightsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property BasisType() As AmountPercentTypeBasisType
        Get
            Return Me.basisTypeField
        End Get
        Set(ByVal value As AmountPercentTypeBasisType)
            Me.basisTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property BasisTypeSpecified() As Boolean
        Get
            Return Me.basisTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.basisTypeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Percent() As Decimal
        Get
            Return Me.percentField
        End Get
        Set(ByVal value As Decimal)
            Me.percentField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PercentSpecified() As Boolean
        Get
            Return Me.percentFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.percentFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AmountSpecified() As Boolean
        Get
            Return Me.amountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class TaxesType

    ''' <summary>
    ''' Tax is written as repeated Tax child elements with no wrapper, alongside an optional total
    ''' Amount attribute. The Amount is stored apart from the items; nothing here sums the Tax
    ''' entries or checks them against it.
    ''' </summary>
    Private taxField() As TaxType

    Private amountField As Decimal

    ''' <summary>
    ''' Amount is written only while this is True, so a total of 0 needs the flag set to appear.
    ''' </summary>
    Private amountFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Tax")> _
    Public Property Tax() As TaxType()
        Get
            Return Me.taxField
        End Get
        Set(ByVal value() As TaxType)
            Me.taxField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AmountSpecified() As Boolean
        Get
            Return Me.amountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class TaxType

    ''' <summary>
    ''' TaxDescription paragraphs become repeated TaxDescription elements, while Type, Code and
    ''' Percent are attributes on the Tax element.
    ''' </summary>
    Private taxDescriptionField() As ParagraphType

    Private typeField As AmountDeterminationType

    ''' <summary>
    ''' The AmountDeterminationType attribute is written only when this is True.
    ''' </summary>
    Private typeFieldSpecified As Boolean

    Private codeField As String

    Private percentField As Decimal

    ''' <summary>
    ''' Percent, like Type, uses a Specified flag; Code is a String and needs none.
    ''' </summary>
    Private percentFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("TaxDescription")> _
    Public Property TaxDescription() As ParagraphType()
        Get
            Return Me.taxDescriptionField
        End Get
        Set(ByVal value() As ParagraphType)
            Me.taxDescriptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Type() As AmountDeterminationType
        Get
            Return Me.typeField
        End Get
        Set(ByVal value As AmountDeterminationType)
            Me.typeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TypeSpecified() As Boolean
        Get
            Return Me.typeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.typeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Code() As String
        Get
            Return Me.codeField
        End Get
        Set(ByVal value As String)
            Me.codeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Percent() As Decimal
        Get
            Return Me.percentField
        End Get
        Set(ByVal value As Decimal)
            Me.percentField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PercentSpecified() As Boolean
        Get
            Return Me.percentFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.percentFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class CancelPenaltyType

    ''' <summary>
    ''' Combines a DeadlineType and an AmountPercentType as child elements, repeated
    ''' PenaltyDescription paragraphs and three attributes. An AmountPercentType assigned here
    ''' serializes exactly as it would under RequiredPaymentsTypeRequiredPayment.
    ''' </summary>
    Private deadlineField As DeadlineType

    Private amountPercentField As AmountPercentType

    Private penaltyDescriptionField() As ParagraphType

    ''' <summary>
    ''' ConfirmClassCode and PolicyCode are plain String attributes, omitted when Nothing.
    ''' </summary>
    Private confirmClassCodeField As String

    Private policyCodeField As String

    Private nonRefundableField As Boolean

    ''' <summary>
    ''' To send NonRefundable as False, both the value False and this flag set to True are needed;
    ''' with the flag False, the attribute is absent whatever the value is.
    ''' </summary>
    Private nonRefundableFieldSpecified As Boolean

    '''<remarks/>
    Public Property Deadline() As DeadlineType
        Get
            Return Me.deadlineField
        End Get
        Set(ByVal value As DeadlineType)
            Me.deadlineField = value
        End Set
    End Property

    '''<remarks/>
    Public Property AmountPercent() As AmountPercentType
        Get
            Return Me.amountPercentField
        End Get
        Set(ByVal value As AmountPercentType)
            Me.amountPercentField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("PenaltyDescription")> _
    Public Property PenaltyDescription() As ParagraphType()
        Get
            Return Me.penaltyDescriptionField
        End Get
        Set(ByVal value() As ParagraphType)
            Me.penaltyDescriptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ConfirmClassCode() As String
        Get
            Return Me.confirmClassCodeField
        End Get
        Set(ByVal value As String)
            Me.confirmClassCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property PolicyCode() As String
        Get
            Return Me.policyCodeField
        End Get
        Set(ByVal value As String)
            Me.policyCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property NonRefundable() As Boolean
        Get
            Return Me.nonRefundableField
        End Get
        Set(ByVal value As Boolean)
            Me.nonRefundableField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property NonRefundableSpecified() As Boolean
        Get
            Return Me.nonRefundableFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.nonRefundableFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DiscountType))> _
Public Class TotalType

    ''' <summary>
    ''' XmlInclude registers DiscountType with the serializer. A DiscountType stored where a
    ''' TotalType is declared is then written with an xsi:type attribute and read back as a
    ''' DiscountType, rather than being rejected as an unknown type.
    ''' </summary>
    Private taxesField As TaxesType

    ''' <summary>
    ''' AmountBeforeTax and AmountAfterTax each carry their own flag. Example: AmountAfterTax =
    ''' 120.50 with AmountAfterTaxSpecified = True, and the before-tax flag left False, writes only
    ''' AmountAfterTax. The class does not derive one amount from the other or from Taxes.
    ''' </summary>
    Private amountBeforeTaxField As Decimal

    Private amountBeforeTaxFieldSpecified As Boolean

    Private amountAfterTaxField As Decimal

    Private amountAfterTaxFieldSpecified As Boolean

    ''' <summary>
    ''' CurrencyCode is a free String; no format is checked here.
    ''' </summary>
    Private currencyCodeField As String

    ''' <summary>
    ''' An xs:nonNegativeInteger kept as text. It is stored beside the amounts, but nothing in this
    ''' class rounds or scales them by it.
    ''' </summary>
    Private decimalPlacesField As String

    Private additionalFeesExcludedIndicatorField As Boolean

    ''' <summary>
    ''' False and absent are told apart only through this flag, as with the other optional Booleans.
    ''' </summary>
    Private additionalFeesExcludedIndicatorFieldSpecified As Boolean

    '''<remarks/>
    Public Property Taxes() As TaxesType
        Get
            Return Me.taxesField
        End Get
        Set(ByVal value As TaxesType)
            Me.taxesField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property AmountBeforeTax() As Decimal
        Get
            Return Me.amountBeforeTaxField
        End Get
        Set(ByVal value As Decimal)
            Me.amountBeforeTaxField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AmountBeforeTaxSpecified() As Boolean
        Get
            Return Me.amountBeforeTaxFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountBeforeTaxFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property AmountAfterTax() As Decimal
        Get
            Return Me.amountAfterTaxField
        End Get
        Set(ByVal value As Decimal)
            Me.amountAfterTaxField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AmountAfterTaxSpecified() As Boolean
        Get
            Return Me.amountAfterTaxFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountAfterTaxFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property CurrencyCode() As String
        Get
            Return Me.currencyCodeField
        End Get
        Set(ByVal value As String)
            Me.currencyCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")> _
    Public Property DecimalPlaces() As String
        Get
            Return Me.decimalPlacesField
        End Get
        Set(ByVal value As String)
            Me.decimalPlacesField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property AdditionalFeesExcludedIndicator() As Boolean
        Get
            Return Me.additionalFeesExcludedIndicatorField
        End Get
        Set(ByVal value As Boolean)
            Me.additionalFeesExcludedIndicatorField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AdditionalFeesExcludedIndicatorSpecified() As Boolean
        Get
            Return Me.additionalFeesExcludedIndicatorFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.additionalFeesExcludedIndicatorFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class DiscountType
    Inherits TotalType

    ''' <summary>
    ''' Extends TotalType, so a DiscountType also carries all the base members for amounts, currency
    ''' and taxes. DiscountReason is a single ParagraphType element rather than an array, so at most
    ''' one reason is written.
    ''' </summary>
    Private discountReasonField As ParagraphType

    ''' <summary>
    ''' These TaxInclusive and Percent members are declared on DiscountType with their own Specified
    ''' flags; they are separate from the same-named members of AmountPercentType.
    ''' </summary>
    Private taxInclusiveField As Boolean

    Private taxInclusiveFieldSpecified As Boolean

    Private percentField As Decimal

    Private percentFieldSpecified As Boolean

    ''' <summary>
    ''' A String attribute, omitted when Nothing.
    ''' </summary>
    Private discountCodeField As String

    '''<remarks/>
    Public Property DiscountReason() As ParagraphType
        Get
            Return Me.discountReasonField
        End Get
        Set(ByVal value As ParagraphType)
            Me.discountReasonField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property TaxInclusive() As Boolean
        Get
            Return Me.taxInclusiveField
        End Get
        Set(ByVal value As Boolean)
            Me.taxInclusiveField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TaxInclusiveSpecified() As Boolean
        Get
            Return Me.taxInclusiveFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.taxInclusiveFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Percent() As Decimal
        Get
            Return Me.percentField
        End Get
        Set(ByVal value As Decimal)
            Me.percentField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PercentSpecified() As Boolean
        Get
            Return Me.percentFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.percentFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property DiscountCode() As String
        Get
            Return Me.discountCodeField
        End Get
        Set(ByVal value As String)
            Me.discountCodeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.opentravel.org/OTA/2003/05")> _
Public Class ResGlobalInfoType
    Inherits ResCommonDetailType

    ''' <summary>
    ''' Extends ResCommonDetailType with three wrapped lists. HotelReservationIDs, RoutingHops and
    ''' Profiles are each written as a wrapper element with one named child per entry. As with the
    ''' other wrapped arrays, a Nothing array drops the wrapper, a zero-length array writes it
    ''' empty, and Nothing entries are skipped.
    ''' </summary>
    Private hotelReservationIDsField() As HotelReservationIDsTypeHotelReservationID

    Private routingHopsField() As RoutingHopTypeRoutingHop

    Private profilesField() As ProfilesTypeProfileInfo

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("HotelReservationID", IsNullable:=False)> _
    Public Property HotelReservationIDs() As HotelReservationIDsTypeHotelReservationID()
        Get
            Return Me.hotelReservationIDsField
        End Get
        Set(ByVal value() As HotelReservationIDsTypeHotelReservationID)
            ' The setter stores the caller's array reference as given, so later changes to that
            ' array's elements show through this property.
            Me.hotelReservationIDsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("RoutingHop", IsNullable:=False)> _
    Public Property RoutingHops() As RoutingHopTypeRoutingHop()
        Get
            Return Me.routingHopsField
        End Get
        Set(ByVal value() As RoutingHopTypeRoutingHop)
            Me.routingHopsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("ProfileInfo", IsNullable:=False)> _
    Public Property Profiles() As ProfilesTypeProfileInfo()
        Get
            Return Me.profilesField
        End Get
        Set(ByVal value() As ProfilesTypeProfileInfo)
            Me.profilesField = value
        End Set
    End Property
End Class
