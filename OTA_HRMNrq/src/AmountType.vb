' Holds one priced amount in the OTA 2003/05 namespace and is shaped for XmlSerializer. Child
' objects such as Base, Total, Discount, RateDescription and the fee and policy arrays become
' nested elements, while dates, ages, units and length-of-stay limits become attributes on the
' same element. Each value-typed attribute is paired with a Specified flag: the serializer reads
' the flag to decide whether to write the value, and sets it to True when the attribute appears on
' read, so callers must set the value and its flag together. RateTypeRate in this document
' inherits every member here and adds its own, and RoomRateType carries those rates in its Rates
' array.
Imports System.Xml.Serialization
''' <remarks/>
<System.Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
  XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Diagnostics.DebuggerStepThrough()> _
Public Class AmountType

    ''' <summary>
    ''' Base and Total share TotalType. Either one left as Nothing is left out of the output rather
    ''' than written as an empty element.
    ''' </summary>
    Private baseField As TotalType
    Private additionalGuestAmountsField As AmountTypeAdditionalGuestAmounts
    ''' <summary>
    ''' After a set, an array field holds the caller's own array, because the setter stores the
    ''' reference. Changing that array later changes what gets serialized from this object.
    ''' </summary>
    Private feesField() As FeeType
    Private cancelPoliciesField() As CancelPenaltyType
    Private paymentPoliciesField() As RequiredPaymentsTypeRequiredPayment
    Private discountField As DiscountType
    Private totalField As TotalType
    Private rateDescriptionField As ParagraphType
    ''' <summary>
    ''' A Date field defaults to its minimum value, so only the flag below tells whether an
    ''' effective date was actually supplied.
    ''' </summary>
    Private effectiveDateField As Date
    Private effectiveDateFieldSpecified As Boolean
    Private expireDateField As Date
    Private expireDateFieldSpecified As Boolean
    Private ageQualifyingCodeField As String
    ''' <summary>
    ''' Ages, unit counts, guest bounds and length-of-stay limits are kept as text even though their
    ''' schema types are integers. Nothing here parses them or checks that a minimum stays at or
    ''' below its maximum, so callers must parse them before comparing.
    ''' </summary>
    Private minAgeField As String
    Private maxAgeField As String
    Private ageTimeUnitField As TimeUnitType
    Private ageTimeUnitFieldSpecified As Boolean
    ''' <summary>
    ''' GuaranteedInd and its flag are independent. Setting GuaranteedInd to True while the flag
    ''' stays False writes no attribute, and a reader then sees the default False.
    ''' </summary>
    Private guaranteedIndField As Boolean
    Private guaranteedIndFieldSpecified As Boolean
    Private numberOfUnitsField As String
    Private rateTimeUnitField As TimeUnitType
    Private rateTimeUnitFieldSpecified As Boolean
    Private unitMultiplierField As String
    Private minGuestApplicableField As String
    Private maxGuestApplicableField As String
    Private minLOSField As String
    Private maxLOSField As String
    Private stayOverDateField As DayOfWeekType
    Private stayOverDateFieldSpecified As Boolean

#Region "Property - Base"
    ''' <remarks/>
    Public Property Base() As TotalType
        Get
            Return Me.baseField
        End Get
        Set(ByVal value As TotalType)
            Me.baseField = value
        End Set
    End Property
#End Region

#Region "Property - AdditionalGuestAmounts"
    ''' <remarks/>
    Public Property AdditionalGuestAmounts() As AmountTypeAdditionalGuestAmounts
        Get
            Return Me.additionalGuestAmountsField
        End Get
        Set(ByVal value As AmountTypeAdditionalGuestAmounts)
            Me.additionalGuestAmountsField = value
        End Set
    End Property
#End Region

#Region "Property - Fees"
    ''' <remarks/>
    <XmlArrayItem("Fee", IsNullable:=False)> _
    Public Property Fees() As FeeType()
        Get
            ' Written as a Fees wrapper element holding one Fee element per entry. Nothing omits
            ' the wrapper, and the attribute keeps an entry from being written as a nil element.
            Return Me.feesField
        End Get
        Set(ByVal value As FeeType())
            Me.feesField = value
        End Set
    End Property
#End Region

#Region "Property - CancelPolicies"
    ''' <remarks/>
    <XmlArrayItem("CancelPenalty", IsNullable:=False)> _
    Public Property CancelPolicies() As CancelPenaltyType()
        Get
            ' Uses the same wrapper pattern as Fees, with CancelPenalty as the item name. The
            ' wrapper takes the property name, so renaming the property changes the XML.
            Return Me.cancelPoliciesField
        End Get
        Set(ByVal value As CancelPenaltyType())
            Me.cancelPoliciesField = value
        End Set
    End Property
#End Region

#Region "Property - PaymentPolicies"
    ''' <remarks/>
    <XmlArrayItem("RequiredPayment", IsNullable:=False)> _
    Public Property PaymentPolicies() As RequiredPaymentsTypeRequiredPayment()
        Get
            ' Items are named RequiredPayment while the wrapper is PaymentPolicies. The item type
            ' is the nested required-payment type rather than a policy type of its own.
            Return Me.paymentPoliciesField
        End Get
        Set(ByVal value As RequiredPaymentsTypeRequiredPayment())
            Me.paymentPoliciesField = value
        End Set
    End Property
#End Region

#Region "Property - Discount"
    ''' <remarks/>
    Public Property Discount() As DiscountType
        Get
            Return Me.discountField
        End Get
        Set(ByVal value As DiscountType)
            Me.discountField = value
        End Set
    End Property
#End Region

#Region "Property - Total"
    ''' <remarks/>
    Public Property Total() As TotalType
        Get
            Return Me.totalField
        End Get
        Set(ByVal value As TotalType)
            Me.totalField = value
        End Set
    End Property
#End Region

#Region "Property - RateDescription"
    ''' <remarks/>
    Public Property RateDescription() As ParagraphType
        Get
            Return Me.rateDescriptionField
        End Get
        Set(ByVal value As ParagraphType)
            Me.rateDescriptionField = value
        End Set
    End Property
#End Region

#Region "Property - EffectiveDate"
    ''' <remarks/>
    <XmlAttribute(DataType:="date")> _
    Public Property EffectiveDate() As Date
        Get
            ' With DataType date the serializer writes and reads only the calendar date, so any
            ' time of day set here is lost on a round trip.
            Return Me.effectiveDateField
        End Get
        Set(ByVal value As Date)
            Me.effectiveDateField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property EffectiveDateSpecified() As Boolean
        Get
            ' XmlIgnore keeps this flag out of the XML, and the serializer finds it by its
            ' Specified name. For example, if it is left False, EffectiveDate is not written even
            ' when set. If it is set True with no date, 0001-01-01 is written.
            Return Me.effectiveDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.effectiveDateFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - ExpireDate"
    ''' <remarks/>
    <XmlAttribute(DataType:="date")> _
    Public Property ExpireDate() As Date
        Get
            ' Uses the same date-only handling as EffectiveDate. Nothing checks that ExpireDate
            ' falls on or after EffectiveDate.
            Return Me.expireDateField
        End Get
        Set(ByVal value As Date)
            Me.expireDateField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property ExpireDateSpecified() As Boolean
        Get
            Return Me.expireDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.expireDateFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - AgeQualifyingCode"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property AgeQualifyingCode() As String
        Get
            ' A reference-typed attribute needs no flag, because Nothing is what leaves the
            ' attribute out.
            Return Me.ageQualifyingCodeField
        End Get
        Set(ByVal value As String)
            Me.ageQualifyingCodeField = value
        End Set
    End Property
#End Region

#Region "Property - MinAge"
    ''' <remarks/>
    <XmlAttribute(DataType:="integer")> _
    Public Property MinAge() As String
        Get
            ' The setter accepts any string, so an empty or non-numeric age is not rejected here.
            Return Me.minAgeField
        End Get
        Set(ByVal value As String)
            Me.minAgeField = value
        End Set
    End Property
#End Region

#Region "Property - MaxAge"
    ''' <remarks/>
    <XmlAttribute(DataType:="integer")> _
    Public Property MaxAge() As String
        Get
            Return Me.maxAgeField
        End Get
        Set(ByVal value As String)
            Me.maxAgeField = value
        End Set
    End Property
#End Region

#Region "Property - AgeTimeUnit"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property AgeTimeUnit() As TimeUnitType
        Get
            Return Me.ageTimeUnitField
        End Get
        Set(ByVal value As TimeUnitType)
            Me.ageTimeUnitField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property AgeTimeUnitSpecified() As Boolean
        Get
            ' AgeTimeUnit is written only while this is True, and leaving it False sends ages with
            ' no unit attribute.
            Return Me.ageTimeUnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.ageTimeUnitFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - GuaranteedInd"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property GuaranteedInd() As Boolean
        Get
            ' Because Boolean defaults to False, reading this value alone cannot distinguish an
            ' explicit False from an attribute that was absent. Check GuaranteedIndSpecified for
            ' that.
            Return Me.guaranteedIndField
        End Get
        Set(ByVal value As Boolean)
            Me.guaranteedIndField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property GuaranteedIndSpecified() As Boolean
        Get
            Return Me.guaranteedIndFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.guaranteedIndFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - NumberOfUnits"
    ''' <remarks/>
    <XmlAttribute(DataType:="integer")> _
    Public Property NumberOfUnits() As String
        Get
            ' NumberOfUnits uses schema integer, so zero and negative text fall within its
            ' declared type, unlike UnitMultiplier below.
            Return Me.numberOfUnitsField
        End Get
        Set(ByVal value As String)
            Me.numberOfUnitsField = value
        End Set
    End Property
#End Region

#Region "Property - RateTimeUnit"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property RateTimeUnit() As TimeUnitType
        Get
            Return Me.rateTimeUnitField
        End Get
        Set(ByVal value As TimeUnitType)
            Me.rateTimeUnitField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property RateTimeUnitSpecified() As Boolean
        Get
            ' RateTimeUnit is written only while this is True, following the same rule as the
            ' other flags in this class.
            Return Me.rateTimeUnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.rateTimeUnitFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - UnitMultiplier"
    ''' <remarks/>
    <XmlAttribute(DataType:="positiveInteger")> _
    Public Property UnitMultiplier() As String
        Get
            ' Schema positiveInteger means 1 or more, but the String field holds whatever text is
            ' set, including "0".
            Return Me.unitMultiplierField
        End Get
        Set(ByVal value As String)
            Me.unitMultiplierField = value
        End Set
    End Property
#End Region

#Region "Property - MinGuestApplicable"
    ''' <remarks/>
    <XmlAttribute(DataType:="positiveInteger")> _
    Public Property MinGuestApplicable() As String
        Get
            ' MinGuestApplicable and MaxGuestApplicable are separate strings. Nothing here keeps
            ' the minimum at or below the maximum.
            Return Me.minGuestApplicableField
        End Get
        Set(ByVal value As String)
            Me.minGuestApplicableField = value
        End Set
    End Property
#End Region

#Region "Property - MaxGuestApplicable"
    ''' <remarks/>
    <XmlAttribute(DataType:="positiveInteger")> _
    Public Property MaxGuestApplicable() As String
        Get
            Return Me.maxGuestApplicableField
        End Get
        Set(ByVal value As String)
            Me.maxGuestApplicableField = value
        End Set
    End Property
#End Region

#Region "Property - MinLOS"
    ''' <remarks/>
    <XmlAttribute(DataType:="nonNegativeInteger")> _
    Public Property MinLOS() As String
        Get
            ' MinLOS and MaxLOS are nonNegativeInteger, so 0 is within the declared type, unlike
            ' the positiveInteger guest bounds above.
            Return Me.minLOSField
        End Get
        Set(ByVal value As String)
            Me.minLOSField = value
        End Set
    End Property
#End Region

#Region "Property - MaxLOS"
    ''' <remarks/>
    <XmlAttribute(DataType:="nonNegativeInteger")> _
    Public Property MaxLOS() As String
        Get
            Return Me.maxLOSField
        End Get
        Set(ByVal value As String)
            Me.maxLOSField = value
        End Set
    End Property
#End Region

#Region "Property - StayOverDate"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property StayOverDate() As DayOfWeekType
        Get
            ' Its type is DayOfWeekType, not Date, so the date-only conversion used for
            ' EffectiveDate does not apply. It is written only while StayOverDateSpecified is
            ' True.
            Return Me.stayOverDateField
        End Get
        Set(ByVal value As DayOfWeekType)
            Me.stayOverDateField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property StayOverDateSpecified() As Boolean
        Get
            Return Me.stayOverDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.stayOverDateFieldSpecified = value
        End Set
    End Property
#End Region

End Class
