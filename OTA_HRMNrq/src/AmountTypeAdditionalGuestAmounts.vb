' Groups per-guest extra charges for AmountType.AdditionalGuestAmounts. Each array entry becomes a
' repeated AdditionalGuestAmount element directly inside this element, and the before-tax and
' after-tax totals, currency and decimal places become attributes. The type is anonymous in the
' schema, so it appears only nested inside an amount, never under a name of its own. The two
' Decimal totals are written only while their Specified flags are True.
Imports System.Xml.Serialization
''' <summary>
''' 
''' An additional amount applied an aged person per day of stay.
''' </summary>
''' <remarks/>
<System.Serializable(), _
  System.Diagnostics.DebuggerStepThrough(), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
Public Class AmountTypeAdditionalGuestAmounts

    ''' <summary>
    ''' There is no wrapper element, so entries are written side by side. An empty array and Nothing
    ''' both produce no child, and the two cannot be told apart after a round trip.
    ''' </summary>
    Private additionalGuestAmountField() As AdditionalGuestAmountType
    ''' <summary>
    ''' Both totals default to 0, and 0 is written only when its flag is set. A real zero charge
    ''' therefore needs AmountBeforeTaxSpecified or AmountAfterTaxSpecified set to True.
    ''' </summary>
    Private amountBeforeTaxField As Decimal
    Private amountBeforeTaxFieldSpecified As Boolean
    Private amountAfterTaxField As Decimal
    Private amountAfterTaxFieldSpecified As Boolean
    ''' <summary>
    ''' CurrencyCode is free text here, and nothing checks its length or letters.
    ''' </summary>
    Private currencyCodeField As String
    ''' <summary>
    ''' DecimalPlaces is text for a nonNegativeInteger. Nothing here applies it to round or scale
    ''' the two Decimal totals.
    ''' </summary>
    Private decimalPlacesField As String

    ''' <remarks/>
    <XmlElement("AdditionalGuestAmount")> _
    Public Property AdditionalGuestAmount() As AdditionalGuestAmountType()
        Get
            Return Me.additionalGuestAmountField
        End Get
        Set(ByVal value As AdditionalGuestAmountType())
            Me.additionalGuestAmountField = value
        End Set
    End Property

#Region "Property - AmountBeforeTax"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property AmountBeforeTax() As Decimal
        Get
            Return Me.amountBeforeTaxField
        End Get
        Set(ByVal value As Decimal)
            Me.amountBeforeTaxField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property AmountBeforeTaxSpecified() As Boolean
        Get
            Return Me.amountBeforeTaxFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountBeforeTaxFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - AmountAfterTax"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property AmountAfterTax() As Decimal
        Get
            Return Me.amountAfterTaxField
        End Get
        Set(ByVal value As Decimal)
            Me.amountAfterTaxField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property AmountAfterTaxSpecified() As Boolean
        Get
            Return Me.amountAfterTaxFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountAfterTaxFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - CurrencyCode"
    ''' <summary>
    ''' 
    ''' The 3-letter ISO 4217 currency code, for example, NGN = Naira, USD = USA Dollar, etc.
    ''' </summary>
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

End Class
