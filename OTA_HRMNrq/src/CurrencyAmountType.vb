Imports System.Xml.Serialization
''' <summary>
''' 
''' Defines the currency and decimal place for a specific currency. We may not currently have enough space in our document to contain a detailed list of currency descriptions. Examples would be 1) USA dollars, 2) European Euros, 3) Japanese Yen.
''' </summary>
''' <remarks/>
<System.Serializable(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
System.Diagnostics.DebuggerStepThrough()> _
Public Class CurrencyAmountType

    ''' <summary>
    ''' A zero Amount is written only when AmountSpecified is True. Otherwise the attribute is left
    ''' out, and readers see no amount rather than 0.
    ''' </summary>
    Private amountField As Decimal
    Private amountFieldSpecified As Boolean

#Region "Property - Amount"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property Amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property AmountSpecified() As Boolean
        Get
            Return Me.amountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountFieldSpecified = value
        End Set
    End Property
#End Region

End Class
