' Models one rate plan for XmlSerializer in the OTA 2003/05 namespace. Guarantees, cancel
' penalties, description, inclusions, commission, meals, restriction status and additional details
' become child elements, while codes, dates, rate indicator, plan type, ID and name become
' attributes. Nested types from this document carry the detail: CommissionType for commission,
' RatePlanTypeMealsIncluded and RatePlanTypeRatePlanInclusions for what the rate includes, and
' RestrictionStatusType for restriction status. Value-typed attributes follow the Specified-flag
' rule, and reference members are left out when Nothing.
Imports System.Xml.Serialization
''' <summary>
'''   
''' Provides a way of codifying the type of traveler e.g. age group, corporate group, government group, etc.
''' </summary>
''' <remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class RatePlanType

    ''' <summary>
    ''' Guarantee uses XmlElement, so its entries repeat directly as Guarantee elements.
    ''' CancelPenalties and AdditionalDetails instead use a wrapper element named after the
    ''' property.
    ''' </summary>
    Private guaranteeField() As GuaranteeType
    Private cancelPenaltiesField() As CancelPenaltyType
    Private ratePlanDescriptionField As ParagraphType
    Private ratePlanInclusionsField As RatePlanTypeRatePlanInclusions
    ''' <summary>
    ''' Object members are stored by reference. One CommissionType instance set on two plans is
    ''' serialized separately under each plan, and a change to it shows in both.
    ''' </summary>
    Private commissionField As CommissionType
    Private mealsIncludedField As RatePlanTypeMealsIncluded
    ''' <summary>
    ''' RestrictionStatus is a single object. Its own Restriction and Status attributes each need
    ''' their Specified flag before they appear.
    ''' </summary>
    Private restrictionStatusField As RestrictionStatusType
    Private additionalDetailsField() As AdditionalDetailType
    ''' <summary>
    ''' BookingCode, RatePlanCode, RatePlanID and RatePlanName are reference-typed attributes with
    ''' no flags, so Nothing omits each one.
    ''' </summary>
    Private bookingCodeField As String
    Private ratePlanCodeField As String
    ''' <summary>
    ''' A Date field defaults to its minimum value, so only EffectiveDateSpecified tells whether a
    ''' date was supplied.
    ''' </summary>
    Private effectiveDateField As Date
    Private effectiveDateFieldSpecified As Boolean
    Private expireDateField As Date
    Private expireDateFieldSpecified As Boolean
    ''' <summary>
    ''' RateIndicator reaches the XML only while RateIndicatorSpecified is True, whatever value it
    ''' holds.
    ''' </summary>
    Private rateIndicatorField As RateIndicatorType
    Private rateIndicatorFieldSpecified As Boolean
    ''' <summary>
    ''' The field and property carry a 1 suffix, but the XmlAttribute argument fixes the wire name
    ''' as RatePlanType. Renaming the property leaves the XML unchanged, while changing that
    ''' argument changes the attribute name readers expect.
    ''' </summary>
    Private ratePlanType1Field As String
    Private ratePlanIDField As String
    Private ratePlanNameField As String

#Region "Property - Guarantee"
    ''' <remarks/>
    <XmlElement("Guarantee")> _
      Public Property Guarantee() As GuaranteeType()
        Get
            Return Me.guaranteeField
        End Get
        Set(ByVal value As GuaranteeType())
            Me.guaranteeField = value
        End Set
    End Property
#End Region

#Region "Property - CancelPenalties"
    ''' <remarks/>
    <XmlArrayItem("CancelPenalty", IsNullable:=False)> _
        Public Property CancelPenalties() As CancelPenaltyType()
        Get
            ' Items are written as CancelPenalty inside a CancelPenalties wrapper.
            ' AmountType.CancelPolicies uses the same item type under a different wrapper name.
            Return Me.cancelPenaltiesField
        End Get
        Set(ByVal value As CancelPenaltyType())
            Me.cancelPenaltiesField = value
        End Set
    End Property
#End Region

#Region "Property - RatePlanDescription"
    ''' <remarks/>
    Public Property RatePlanDescription() As ParagraphType
        Get
            Return Me.ratePlanDescriptionField
        End Get
        Set(ByVal value As ParagraphType)
            Me.ratePlanDescriptionField = value
        End Set
    End Property
#End Region

#Region "Property - RatePlanInclusions"
    ''' <remarks/>
    Public Property RatePlanInclusions() As RatePlanTypeRatePlanInclusions
        Get
            Return Me.ratePlanInclusionsField
        End Get
        Set(ByVal value As RatePlanTypeRatePlanInclusions)
            Me.ratePlanInclusionsField = value
        End Set
    End Property
#End Region

#Region "Property - Commission"
    ''' <remarks/>
    Public Property Commission() As CommissionType
        Get
            Return Me.commissionField
        End Get
        Set(ByVal value As CommissionType)
            Me.commissionField = value
        End Set
    End Property
#End Region

#Region "Property - MealsIncluded"
    ''' <remarks/>
    Public Property MealsIncluded() As RatePlanTypeMealsIncluded
        Get
            Return Me.mealsIncludedField
        End Get
        Set(ByVal value As RatePlanTypeMealsIncluded)
            Me.mealsIncludedField = value
        End Set
    End Property
#End Region

#Region "Property - RestrictionStatus"
    ''' <remarks/>
    Public Property RestrictionStatus() As RestrictionStatusType
        Get
            Return Me.restrictionStatusField
        End Get
        Set(ByVal value As RestrictionStatusType)
            Me.restrictionStatusField = value
        End Set
    End Property
#End Region

#Region "Property - AdditionalDetails"
    ''' <remarks/>
    <XmlArrayItem("AdditionalDetail", IsNullable:=False)> _
        Public Property AdditionalDetails() As AdditionalDetailType()
        Get
            Return Me.additionalDetailsField
        End Get
        Set(ByVal value As AdditionalDetailType())
            Me.additionalDetailsField = value
        End Set
    End Property
#End Region

#Region "Property - BookingCode"
    ''' <summary>
    ''' 
    '''    Rate plan data of a BookingCode
    ''' </summary>
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property BookingCode() As String
        Get
            Return Me.bookingCodeField
        End Get
        Set(ByVal value As String)
            Me.bookingCodeField = value
        End Set
    End Property
#End Region

#Region "Property - RatePlanCode"
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property RatePlanCode() As String
        Get
            Return Me.ratePlanCodeField
        End Get
        Set(ByVal value As String)
            Me.ratePlanCodeField = value
        End Set
    End Property
#End Region

#Region "Property - EffectiveDate"
    ''' <remarks/>
    <XmlAttribute(DataType:="date")> _
      Public Property EffectiveDate() As Date
        Get
            ' Date-only serialization drops any time of day, and ExpireDate is not checked against
            ' this date.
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
            ' For example, if EffectiveDate is set but this is left False, the attribute is
            ' omitted. After reading XML that has the attribute, the serializer sets this to True.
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
            ' ExpireDate is written only while this is True, so a plan read back without it has no
            ' expiry even though ExpireDate holds the minimum Date.
            Return Me.expireDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.expireDateFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - RateIndicator"
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property RateIndicator() As RateIndicatorType
        Get
            Return Me.rateIndicatorField
        End Get
        Set(ByVal value As RateIndicatorType)
            Me.rateIndicatorField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
      Public Property RateIndicatorSpecified() As Boolean
        Get
            Return Me.rateIndicatorFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.rateIndicatorFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - RatePlanType1"
    ''' <summary>
    '''   
    ''' Provides a way of codifying the type of traveler (age group, company group, corporate group, etc)
    ''' </summary>
    ''' <remarks/>
    <XmlAttribute("RatePlanType")> _
      Public Property RatePlanType1() As String
        Get
            Return Me.ratePlanType1Field
        End Get
        Set(ByVal value As String)
            Me.ratePlanType1Field = value
        End Set
    End Property
#End Region

#Region "Property - RatePlanID"
    ''' <summary>
    '''   
    ''' Optional attribute. If used, this will identify groups, breaks, and other marketing special rate/room sales.
    ''' </summary>
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property RatePlanID() As String
        Get
            Return Me.ratePlanIDField
        End Get
        Set(ByVal value As String)
            Me.ratePlanIDField = value
        End Set
    End Property
#End Region

#Region "Property - RatePlanName"
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property RatePlanName() As String
        Get
            Return Me.ratePlanNameField
        End Get
        Set(ByVal value As String)
            Me.ratePlanNameField = value
        End Set
    End Property
#End Region

End Class
