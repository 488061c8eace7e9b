' Describes a commission payment for XmlSerializer. An identifier, four money amounts and a
' comment paragraph become child elements, while status, percent, currency, decimal places, reason
' and bill-to become attributes. RatePlanType holds one instance through its Commission property.
' Percent and StatusType are written only when their Specified flags are True, and reference
' members are left out when Nothing.
Imports System.Xml.Serialization
''' <summary>
''' 
'''   Information concerning commission to be paid by a seller to an agent for producing sales referred from the seller
''' </summary>
''' <remarks/>
<System.Serializable(), _
  System.Diagnostics.DebuggerStepThrough(), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
Public Class CommissionType

    Private uniqueIDField As UniqueID_Type
    ''' <summary>
    ''' The four amounts share CurrencyAmountType, whose Amount is emitted only when its own
    ''' AmountSpecified is True. An amount object set here can therefore still serialize as an empty
    ''' element.
    ''' </summary>
    Private commissionableAmountField As CurrencyAmountType
    Private prepaidAmountField As CurrencyAmountType
    Private flatCommissionField As CurrencyAmountType
    Private commissionPayableAmountField As CurrencyAmountType
    Private commentField As ParagraphType
    ''' <summary>
    ''' Without StatusTypeSpecified set to True, the status attribute is not written, whatever
    ''' StatusType holds.
    ''' </summary>
    Private statusTypeField As CommissionTypeStatusType
    Private statusTypeFieldSpecified As Boolean
    ''' <summary>
    ''' Percent and FlatCommission are both settable. Nothing here stops a caller from setting both,
    ''' or derives one from the other. For example, Percent 10 with PercentSpecified True writes
    ''' Percent="10", while leaving the flag False writes no attribute.
    ''' </summary>
    Private percentField As Decimal
    Private percentFieldSpecified As Boolean
    ''' <summary>
    ''' CurrencyCode and DecimalPlaces sit on the commission itself. In this code,
    ''' CurrencyAmountType carries only an amount, so the amounts have no currency of their own.
    ''' </summary>
    Private currencyCodeField As String
    Private decimalPlacesField As String
    ''' <summary>
    ''' ReasonCode and BillToID are plain strings with no flags, so leaving either as Nothing omits
    ''' that attribute.
    ''' </summary>
    Private reasonCodeField As String
    Private billToIDField As String

#Region "Property - UniqueID"
    ''' <remarks/>
    Public Property UniqueID() As UniqueID_Type
        Get
            Return Me.uniqueIDField
        End Get
        Set(ByVal value As UniqueID_Type)
            Me.uniqueIDField = value
        End Set
    End Property
#End Region

#Region "Property - CommissionableAmount"
    ''' <remarks/>
    Public Property CommissionableAmount() As CurrencyAmountType
        Get
            Return Me.commissionableAmountField
        End Get
        Set(ByVal value As CurrencyAmountType)
            Me.commissionableAmountField = value
        End Set
    End Property
#End Region

#Region "Property - PrepaidAmount"
    ''' <remarks/>
    Public Property PrepaidAmount() As CurrencyAmountType
        Get
            Return Me.prepaidAmountField
        End Get
        Set(ByVal value As CurrencyAmountType)
            Me.prepaidAmountField = value
        End Set
    End Property
#End Region

#Region "Property - FlatCommission"
    ''' <remarks/>
    Public Property FlatCommission() As CurrencyAmountType
        Get
            Return Me.flatCommissionField
        End Get
        Set(ByVal value As CurrencyAmountType)
            Me.flatCommissionField = value
        End Set
    End Property
#End Region

#Region "Property - CommissionPayableAmount"
    ''' <remarks/>
    Public Property CommissionPayableAmount() As CurrencyAmountType
        Get
            Return Me.commissionPayableAmountField
        End Get
        Set(ByVal value As CurrencyAmountType)
            Me.commissionPayableAmountField = value
        End Set
    End Property
#End Region

#Region "Property - Comment"
    ''' <remarks/>
    Public Property Comment() As ParagraphType
        Get
            Return Me.commentField
        End Get
        Set(ByVal value As ParagraphType)
            Me.commentField = value
        End Set
    End Property
#End Region

#Region "Property - StatusType"
    ''' <remarks/>
    <XmlAttribute()> _
     Public Property StatusType() As CommissionTypeStatusType
        Get
            Return Me.statusTypeField
        End Get
        Set(ByVal value As CommissionTypeStatusType)
            Me.statusTypeField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
     Public Property StatusTypeSpecified() As Boolean
        Get
            Return Me.statusTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.statusTypeFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - Percent"
    ''' <remarks/>
    <XmlAttribute()> _
     Public Property Percent() As Decimal
        Get
            ' Decimal defaults to 0, so a read-back Percent of 0 means nothing unless
            ' PercentSpecified is also True.
            Return Me.percentField
        End Get
        Set(ByVal value As Decimal)
            Me.percentField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
     Public Property PercentSpecified() As Boolean
        Get
            Return Me.percentFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.percentFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - CurrencyCode"
    ''' <remarks/>
    <XmlAttribute()> _
     Public Property CurrencyCode() As String
        Get
            Return Me.currencyCodeField
        End Get
        Set(ByVal value As String)
            Me.currencyCodeField = value
        End Set
    End Property
#End Region

#Region "Property - DecimalPlaces"
    ''' <remarks/>
    <XmlAttribute(DataType:="nonNegativeInteger")> _
     Public Property DecimalPlaces() As String
        Get
            Return Me.decimalPlacesField
        End Get
        Set(ByVal value As String)
            Me.decimalPlacesField = value
        End Set
    End Property

#End Region

#Region "Property - ReasonCode"
    ''' <remarks/>
    <XmlAttribute()> _
     Public Property ReasonCode() As String
        Get
            Return Me.reasonCodeField
        End Get
        Set(ByVal value As String)
            Me.reasonCodeField = value
        End Set
    End Property

#End Region

#Region "Property - BillToID"
    ''' <remarks/>
    <XmlAttribute()> _
     Public Property BillToID() As String
        Get
            Return Me.billToIDField
        End Get
        Set(ByVal value As String)
            Me.billToIDField = value
        End Set
    End Property
#End Region

End Class
