''' <summary>
''' 
''' Room specific rates, occupancy, rate, and extra person costs.
''' </summary>
''' <remarks/>
<System.Serializable(),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class RoomRateType

    ''' <summary>
    ''' Room-level rate element. Rates and Features are written as wrapper elements holding Rate and
    ''' Feature items, and a Nothing array leaves its wrapper out.
    ''' </summary>
    Private ratesField() As RateTypeRate
    Private roomRateDescriptionField As ParagraphType
    Private featuresField() As RoomRateTypeFeature
    Private bookingCodeField As String
    ''' <summary>
    ''' Both dates are written without a time of day, and each is written only while its Specified
    ''' flag is True.
    ''' </summary>
    Private effectiveDateField As Date
    Private effectiveDateFieldSpecified As Boolean
    Private expireDateField As Date
    Private expireDateFieldSpecified As Boolean
    Private roomTypeCodeField As String
    Private invBlockCodeField As String
    ''' <summary>
    ''' Held as String because xsd integer is unbounded. A Nothing value leaves the attribute out.
    ''' </summary>
    Private numberOfUnitsField As String
    Private ratePlanTypeField As String
    Private ratePlanCodeField As String
    Private ratePlanIDField As String
    ''' <summary>
    ''' RatePlanQualifier is a Boolean, so only RatePlanQualifierSpecified tells a False value apart
    ''' from an absent attribute.
    ''' </summary>
    Private ratePlanQualifierField As Boolean
    Private ratePlanQualifierFieldSpecified As Boolean
    Private ratePlanCategoryField As String

    ''' <summary>
    ''' 
    ''' Defines different rates for each day of the week. This element is used to show different rates for the same room for peak, mid, and low seasons.
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Rate", IsNullable:=false)> _
    Public Property Rates() As RateTypeRate()
        Get
            Return Me.ratesField
        End Get
        Set(ByVal value As RateTypeRate())
            Me.ratesField = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Contains descriptive information about the best available rate.
    ''' </summary>
    ''' <remarks/>
    Public Property RoomRateDescription() As ParagraphType
        Get
            Return Me.roomRateDescriptionField
        End Get
        Set(ByVal value As ParagraphType)
            Me.roomRateDescriptionField = value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Feature", IsNullable:=false)> _
    Public Property Features() As RoomRateTypeFeature()
        Get
            Return Me.featuresField
        End Get
        Set(ByVal value As RoomRateTypeFeature())
            Me.featuresField = value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property BookingCode() As String
        Get
            Return Me.bookingCodeField
        End Get
        Set(ByVal value As String)
            Me.bookingCodeField = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Date of the beginning of the activity period.
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")> _
    Public Property EffectiveDate() As Date
        Get
            Return Me.effectiveDateField
        End Get
        Set(ByVal value As Date)
            Me.effectiveDateField = value
        End Set
    End Property

    ''' <summary>
    ''' This flag is not serialized itself. It decides whether EffectiveDate is written, and it is
    ''' set to True when the attribute is read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EffectiveDateSpecified() As Boolean
        Get
            Return Me.effectiveDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.effectiveDateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Date of the ending of the activity period.
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")> _
    Public Property ExpireDate() As Date
        Get
            Return Me.expireDateField
        End Get
        Set(ByVal value As Date)
            Me.expireDateField = value
        End Set
    End Property

    ''' <summary>
    ''' Decides whether ExpireDate is written. A default Date left with this flag False never
    ''' reaches the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ExpireDateSpecified() As Boolean
        Get
            Return Me.expireDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.expireDateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Standard code identifiers used for identifying the types of rooms available. For example, UNFU or QUEE.
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RoomTypeCode() As String
        Get
            Return Me.roomTypeCodeField
        End Get
        Set(ByVal value As String)
            Me.roomTypeCodeField = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Block code that identifies rooms blocked out for a specific group or customer.
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property InvBlockCode() As String
        Get
            Return Me.invBlockCodeField
        End Get
        Set(ByVal value As String)
            Me.invBlockCodeField = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Inventory quantity. Can be no. of people, no. of rooms, no. of airplane seats, etc.  
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public Property NumberOfUnits() As String
        Get
            Return Me.numberOfUnitsField
        End Get
        Set(ByVal value As String)
            Me.numberOfUnitsField = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Code that identifies the type of rate description. For example, SDS = Standard Day Stay, VDP = Variable Duration Package, etc
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RatePlanType() As String
        Get
            Return Me.ratePlanTypeField
        End Get
        Set(ByVal value As String)
            Me.ratePlanTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Alphanumeric or numeric identifier that is unique to the vendor or provider used for representing the promotion for the rate. The RatePlanCode is defined by either 1) a travel agency as having a one-to-one (1:1) relationship with a specific Hotel serving as their content source, or 2) the hotel supplier system which communicates this code directly to travel agencies.
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RatePlanCode() As String
        Get
            Return Me.ratePlanCodeField
        End Get
        Set(ByVal value As String)
            Me.ratePlanCodeField = value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' Unique identifier for a specific rate plan, used in conjunction with the Rate Plan Code.  When used together, these attributes constitute the unique identifier for a specific rate plan.
    ''' </summary>
    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RatePlanID() As String
        Get
            Return Me.ratePlanIDField
        End Get
        Set(ByVal value As String)
            Me.ratePlanIDField = value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RatePlanQualifier() As Boolean
        Get
            Return Me.ratePlanQualifierField
        End Get
        Set(ByVal value As Boolean)
            Me.ratePlanQualifierField = value
        End Set
    End Property

    ''' <summary>
    ''' Decides whether RatePlanQualifier is written. Setting the qualifier alone has no effect on
    ''' the output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RatePlanQualifierSpecified() As Boolean
        Get
            Return Me.ratePlanQualifierFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.ratePlanQualifierFieldSpecified = value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RatePlanCategory() As String
        Get
            Return Me.ratePlanCategoryField
        End Get
        Set(ByVal value As String)
            Me.ratePlanCategoryField = value
        End Set
    End Property

End Class
