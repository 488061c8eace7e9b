''' <summary>
''' Represents one form of payment for XML exchange: PaymentFormType holds a single payment choice
''' in Item. The other classes are the shapes that choice can take: bank account, card, voucher,
''' direct bill, cash, loyalty redemption or miscellaneous charge order. When writing, the
''' serializer picks the element name from Item's runtime type; when reading, it picks the class
''' from the element name. The seven XmlElement mappings on Item are what tie these classes
''' together. Share indicators, the transaction code and Date attributes follow the Specified-flag
''' rule, and String attributes are omitted when Nothing.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class PaymentFormType

    ''' <summary>
    ''' Item may be Nothing, which writes no child, or an instance of one listed class; for example,
    ''' a PaymentCardType writes a PaymentCard element and a PaymentFormTypeCash writes Cash. Any
    ''' unlisted type makes serialization throw InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("MiscChargeOrder", GetType(PaymentFormTypeMiscChargeOrder)), _
     System.Xml.Serialization.XmlElement("LoyaltyRedemption", GetType(PaymentFormTypeLoyaltyRedemption)), _
     System.Xml.Serialization.XmlElement("BankAcct", GetType(BankAcctType)), _
     System.Xml.Serialization.XmlElement("PaymentCard", GetType(PaymentCardType)), _
     System.Xml.Serialization.XmlElement("Voucher", GetType(VoucherType)), _
     System.Xml.Serialization.XmlElement("DirectBill", GetType(DirectBillType)), _
     System.Xml.Serialization.XmlElement("Cash", GetType(PaymentFormTypeCash))> _
    Public Item As Object

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public CostCenterID As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public RPH As String

    ''' <summary>
    ''' An enum attribute like the share indicators: assign the code and set
    ''' PaymentTransactionTypeCodeSpecified to True, or the attribute is left out.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public PaymentTransactionTypeCode As PaymentFormTypePaymentTransactionTypeCode

    <System.Xml.Serialization.XmlIgnore()> _
    Public PaymentTransactionTypeCodeSpecified As Boolean

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class BankAcctType

    ''' <summary>
    ''' BankAcctName is the only child element; BankID, AcctType and BankAcctNumber are attributes
    ''' on the BankAcct element itself.
    ''' </summary>
    Public BankAcctName As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public BankID As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public AcctType As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public BankAcctNumber As String

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class PaymentFormTypeCash

    ''' <summary>
    ''' DefaultValue(True) together with the constructor's True means a new Cash object is written
    ''' as a bare Cash element. Only setting CashIndicator to False adds CashIndicator="false", and
    ''' reading a bare Cash element leaves the field True.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True), _
     System.Xml.Serialization.XmlAttribute()> _
    Public CashIndicator As Boolean

    Public Sub New()
        MyBase.New()
        Me.CashIndicator = True
    End Sub

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class DirectBillType

    ''' <summary>
    ''' This anonymous subclass of CompanyNameType adds a ContactName attribute to the CompanyName
    ''' element here.
    ''' </summary>
    Public CompanyName As DirectBillTypeCompanyName

    ''' <summary>
    ''' Typed as AddressInfoType, so a direct-bill address can carry DefaultInd and UseType on top
    ''' of the AddressType fields.
    ''' </summary>
    Public Address As AddressInfoType

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public DirectBill_ID As String

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class DirectBillTypeCompanyName
    Inherits CompanyNameType

    <System.Xml.Serialization.XmlAttribute()> _
    Public ContactName As String

End Class

''' <summary>
''' Inherits the CertificateNumber, MemberNumber and ProgramName attributes from
''' LoyaltyCertificateNumberType and adds two more, all written on the single LoyaltyRedemption
''' element.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class PaymentFormTypeLoyaltyRedemption
    Inherits LoyaltyCertificateNumberType

    <System.Xml.Serialization.XmlAttribute()> _
    Public PromotionCode As String

    ''' <summary>
    ''' The positiveInteger value is held as a String, so this class neither parses nor range-checks
    ''' the number; a caller assigns text such as "3", not the number 3.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(DataType:="positiveInteger")> _
    Public RedemptionQuantity As String

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class LoyaltyCertificateNumberType

    <System.Xml.Serialization.XmlAttribute()> _
    Public CertificateNumber As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public MemberNumber As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public ProgramName As String

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class PaymentFormTypeMiscChargeOrder

    <System.Xml.Serialization.XmlAttribute()> _
    Public TicketNumber As String

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class PaymentCardType

    Public CardHolderName As String

    ''' <summary>
    ''' A single CardIssuerName element whose only content is a BankID attribute.
    ''' </summary>
    Public CardIssuerName As IssuerNameType

    ''' <summary>
    ''' Declared as AddressType; an AddressInfoType stored here is written with an xsi:type
    ''' attribute.
    ''' </summary>
    Public Address As AddressType

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public CardType As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public CardCode As String

    ''' <summary>
    ''' CardNumber and the other card fields are plain string attributes, written as given whenever
    ''' they are not Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public CardNumber As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public SeriesCode As String

    ''' <summary>
    ''' Card dates are Strings rather than xs:date Dates, so the caller's text is written unchanged
    ''' and no Specified flag is needed.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public EffectiveDate As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public ExpireDate As String

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class IssuerNameType

    <System.Xml.Serialization.XmlAttribute()> _
    Public BankID As String

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class VoucherType

    ''' <summary>
    ''' Unlike the card's dates, voucher dates are real Dates written in xs:date form, and they
    ''' appear only while their Specified flag is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(DataType:="date")> _
    Public EffectiveDate As Date

    <System.Xml.Serialization.XmlIgnore()> _
    Public EffectiveDateSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute(DataType:="date")> _
    Public ExpireDate As Date

    <System.Xml.Serialization.XmlIgnore()> _
    Public ExpireDateSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public SeriesCode As String

End Class
