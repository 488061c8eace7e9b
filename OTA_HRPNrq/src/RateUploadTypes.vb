Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BookingRulesType

    Private bookingRuleField() As BookingRulesTypeBookingRule

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("BookingRule")>  _
    Public Property BookingRule() As BookingRulesTypeBookingRule()
        Get
            Return Me.bookingRuleField
        End Get
        Set(ByVal value() As BookingRulesTypeBookingRule)
            Me.bookingRuleField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class BookingRulesTypeBookingRuleAdditionalRule
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RateUploadType

    Private baseByGuestAmtsField() As RateUploadTypeBaseByGuestAmt

    Private additionalGuestAmountsField() As RateUploadTypeAdditionalGuestAmount

    Private maxGuestApplicableField As String

    Private monField As Boolean

    Private monFieldSpecified As Boolean

    Private tueField As Boolean

    Private tueFieldSpecified As Boolean

    Private wedsField As Boolean

    Private wedsFieldSpecified As Boolean

    Private thurField As Boolean

    Private thurFieldSpecified As Boolean

    Private friField As Boolean

    Private friFieldSpecified As Boolean

    Private satField As Boolean

    Private satFieldSpecified As Boolean

    Private sunField As Boolean

    Private sunFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("BaseByGuestAmt", IsNullable:=False)>  _
    Public Property BaseByGuestAmts() As RateUploadTypeBaseByGuestAmt()
        Get
            Return Me.baseByGuestAmtsField
        End Get
        Set(ByVal value() As RateUploadTypeBaseByGuestAmt)
            Me.baseByGuestAmtsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("AdditionalGuestAmount", IsNullable:=False)>  _
    Public Property AdditionalGuestAmounts() As RateUploadTypeAdditionalGuestAmount()
        Get
            Return Me.additionalGuestAmountsField
        End Get
        Set(ByVal value() As RateUploadTypeAdditionalGuestAmount)
            Me.additionalGuestAmountsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="positiveInteger")>  _
    Public Property MaxGuestApplicable() As String
        Get
            Return Me.maxGuestApplicableField
        End Get
        Set(ByVal value As String)
            Me.maxGuestApplicableField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Mon() As Boolean
        Get
            Return Me.monField
        End Get
        Set(ByVal value As Boolean)
            Me.monField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MonSpecified() As Boolean
        Get
            Return Me.monFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.monFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Tue() As Boolean
        Get
            Return Me.tueField
        End Get
        Set(ByVal value As Boolean)
            Me.tueField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TueSpecified() As Boolean
        Get
            Return Me.tueFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.tueFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Weds() As Boolean
        Get
            Return Me.wedsField
        End Get
        Set(ByVal value As Boolean)
            Me.wedsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property WedsSpecified() As Boolean
        Get
            Return Me.wedsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wedsFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Thur() As Boolean
        Get
            Return Me.thurField
        End Get
        Set(ByVal value As Boolean)
            Me.thurField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ThurSpecified() As Boolean
        Get
            Return Me.thurFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.thurFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Fri() As Boolean
        Get
            Return Me.friField
        End Get
        Set(ByVal value As Boolean)
            Me.friField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property FriSpecified() As Boolean
        Get
            Return Me.friFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.friFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Sat() As Boolean
        Get
            Return Me.satField
        End Get
        Set(ByVal value As Boolean)
            Me.satField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SatSpecified() As Boolean
        Get
            Return Me.satFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.satFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Sun() As Boolean
        Get
            Return Me.sunField
        End Get
        Set(ByVal value As Boolean)
            Me.sunField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SunSpecified() As Boolean
        Get
            Return Me.sunFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.sunFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RateUploadTypeBaseByGuestAmt
    Inherits TotalType

    Private numberOfGuestsField As String

    Private ageQualifyingCodeField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="positiveInteger")>  _
    Public Property NumberOfGuests() As String
        Get
            Return Me.numberOfGuestsField
        End Get
        Set(ByVal value As String)
            Me.numberOfGuestsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property AgeQualifyingCode() As String
        Get
            Return Me.ageQualifyingCodeField
        End Get
        Set(ByVal value As String)
            Me.ageQualifyingCodeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class RateUploadTypeAdditionalGuestAmount
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class TotalType

    Private taxesField As TaxesType

    Private amountBeforeTaxField As Decimal

    Private amountBeforeTaxFieldSpecified As Boolean

    Private amountAfterTaxField As Decimal

    Private amountAfterTaxFieldSpecified As Boolean

    Private decimalPlacesField As String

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
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property AmountBeforeTax() As Decimal
        Get
            Return Me.amountBeforeTaxField
        End Get
        Set(ByVal value As Decimal)
            Me.amountBeforeTaxField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AmountBeforeTaxSpecified() As Boolean
        Get
            Return Me.amountBeforeTaxFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountBeforeTaxFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property AmountAfterTax() As Decimal
        Get
            Return Me.amountAfterTaxField
        End Get
        Set(ByVal value As Decimal)
            Me.amountAfterTaxField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AmountAfterTaxSpecified() As Boolean
        Get
            Return Me.amountAfterTaxFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountAfterTaxFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
    Public Property DecimalPlaces() As String
        Get
            Return Me.decimalPlacesField
        End Get
        Set(ByVal value As String)
            Me.decimalPlacesField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class TaxesType

    Private amountField As Decimal

    Private amountFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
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
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class FeesType
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class GuestRoomType

    Private roomField As GuestRoomTypeRoom

    '''<remarks/>
    Public Property Room() As GuestRoomTypeRoom
        Get
            Return Me.roomField
        End Get
        Set(ByVal value As GuestRoomTypeRoom)
            Me.roomField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class GuestRoomTypeRoom

    Private roomTypeField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RoomType() As String
        Get
            Return Me.roomTypeField
        End Get
        Set(ByVal value As String)
            Me.roomTypeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class InvBlockCodeType
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class MeetingRoomsType
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ViewershipsTypeViewershipLocationCodes
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ViewershipsTypeViewershipBookingChannelCodes
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ViewershipsTypeViewershipDistributorType
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RatePlansRatePlanBookingRulesInventoryInfoInvCodeApplication

    '''<remarks/>
    DoesNotApply

    '''<remarks/>
    InvCode

    '''<remarks/>
    InvGroupingCode
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RatePlansRatePlanRatePlanCodeType

    '''<remarks/>
    DoesNotApply

    '''<remarks/>
    RatePlanCode

    '''<remarks/>
    RatePlanGroupingCode
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RatePlansRatePlanRatePlanNotifType

    '''<remarks/>
    [New]

    '''<remarks/>
    Delta

    '''<remarks/>
    Overlay

    '''<remarks/>
    Remove
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RatePlansRatePlanRatePlanStatusType

    '''<remarks/>
    Initial

    '''<remarks/>
    Active

    '''<remarks/>
    Deactivated
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum RatePlansRatePlanRatePlanNotifScopeType

    '''<remarks/>
    RatePlanOnly

    '''<remarks/>
    RateOnly

    '''<remarks/>
    RatePlanAndRate
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum SellableProductsTypeSellableProductInvNotifType

    '''<remarks/>
    [New]

    '''<remarks/>
    Delta

    '''<remarks/>
    Overlay
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum SellableProductsTypeSellableProductInvStatusType

    '''<remarks/>
    Initial

    '''<remarks/>
    Active

    '''<remarks/>
    Deactivated
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Enum LengthsOfStayTypeLengthOfStayMinMaxMessageType

    '''<remarks/>
    SetMinLOS

    '''<remarks/>
    RemoveMinLOS

    '''<remarks/>
    SetMaxLOS

    '''<remarks/>
    RemoveMaxLOS

    '''<remarks/>
    SetForwardMinStay

    '''<remarks/>
    RemoveForwardMinStay

    '''<remarks/>
    SetForwardMaxStay

    '''<remarks/>
    RemoveForwardMaxStay
End Enum
