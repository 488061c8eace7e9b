' Describes a company and its contacts for XML exchange. CompanyInfoType gathers repeated names,
' addresses, phones, e-mails, URLs, payment forms, contacts, travel arrangers and loyalty
' programs, and ContactPersonType nests its own copies of several of those. The address family
' runs from AddressType, which an AddressInfoType can replace wherever an AddressType is declared,
' down to small types that pair element text with one attribute for street number, state and
' country. Indicator attributes follow one rule throughout: Booleans default to False and are
' omitted at that value, and enum share indicators are written only when their Specified flag is
' True.
Option Explicit On
Option Strict On

Imports System
Imports System.Xml
Imports System.Xml.Serialization

#Region "CompanyInfo Type "

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class CompanyInfoType

    <System.Xml.Serialization.XmlElement("CompanyName")> _
    Public CompanyName() As CompanyNameType

    <System.Xml.Serialization.XmlElement("AddressInfo")> _
    Public AddressInfo() As AddressInfoType

    <System.Xml.Serialization.XmlElement("TelephoneInfo")> _
    Public TelephoneInfo() As TelephoneInfoType

    <System.Xml.Serialization.XmlElement("Email")> _
    Public Email() As EmailType

    <System.Xml.Serialization.XmlElement("URL")> _
    Public URL() As URL_Type

    ''' <summary>
    ''' Declared as AddressType, so items may be plain addresses or AddressInfoType; a subclass item
    ''' is written with an xsi:type attribute naming AddressInfoType.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("BusinessLocale")> _
    Public BusinessLocale() As AddressType

    ''' <summary>
    ''' Each PaymentForm item carries at most one payment choice in its Item field; PaymentFormType
    ''' maps that object to its element.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("PaymentForm")> _
    Public PaymentForm() As PaymentFormType

    <System.Xml.Serialization.XmlElement("ContactPerson")> _
    Public ContactPerson() As ContactPersonType

    <System.Xml.Serialization.XmlElement("TravelArranger")> _
    Public TravelArranger() As TravelArrangerType

    <System.Xml.Serialization.XmlElement("LoyaltyProgram")> _
    Public LoyaltyProgram() As LoyaltyProgramType

End Class ' CompanyInfoType


<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class ContactPersonType

    ''' <summary>
    ''' PersonName is a single optional element, while every other child of a contact may repeat.
    ''' </summary>
    Public PersonName As PersonNameType

    ''' <summary>
    ''' Reuses TelephoneInfoType and AddressInfoType, but under the element names Telephone and
    ''' Address rather than the TelephoneInfo and AddressInfo names that CompanyInfoType uses.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("Telephone")> _
    Public Telephone() As TelephoneInfoType

    <System.Xml.Serialization.XmlElement("Address")> _
    Public Address() As AddressInfoType

    <System.Xml.Serialization.XmlElement("Email")> _
    Public Email() As EmailType

    <System.Xml.Serialization.XmlElement("URL")> _
    Public URL() As URL_Type

    <System.Xml.Serialization.XmlElement("CompanyName")> _
    Public CompanyName() As CompanyNameType

    <System.Xml.Serialization.XmlElement("EmployeeInfo")> _
    Public EmployeeInfo() As EmployeeInfoType

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public DefaultInd As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ContactType As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public Relation As String

    ''' <summary>
    ''' Omitted while False; setting it True emits EmergencyFlag="true". ContactType and Relation
    ''' above are free strings with no checking in this class.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public EmergencyFlag As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public RPH As String

    ''' <summary>
    ''' Resets both Boolean indicators to their declared defaults, so a fresh contact writes neither
    ''' attribute.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DefaultInd = False
        Me.EmergencyFlag = False
    End Sub

End Class ' ContactPersonType

''' <summary>
''' Extends AddressType with two attributes; every address child element comes from the base class.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class AddressInfoType
    Inherits AddressType

    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public DefaultInd As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public UseType As String

    Public Sub New()
        ' MyBase.New runs AddressType's constructor first, which sets FormattedInd to False,
        ' before DefaultInd is set here.
        MyBase.New()
        Me.DefaultInd = False
    End Sub

End Class ' AddressInfoType

''' <summary>
''' XmlInclude registers AddressInfoType, so the serializer can write and read it where an
''' AddressType is declared, as in PaymentCardType.Address or CompanyInfoType.BusinessLocale;
''' without it, serializing such an object fails.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
 System.Xml.Serialization.XmlInclude(GetType(AddressInfoType))> _
Public Class AddressType

    ''' <summary>
    ''' Child elements are written in field declaration order (StreetNmbr, BldgRoom, AddressLine and
    ''' so on), so moving fields changes the element sequence in the output.
    ''' </summary>
    Public StreetNmbr As StreetNmbrType

    Public BldgRoom As String

    ''' <summary>
    ''' Each string becomes its own AddressLine element; for example, two entries give two
    ''' consecutive AddressLine elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("AddressLine")> _
    Public AddressLine() As String

    ''' <summary>
    ''' Plain String elements such as this one are omitted entirely when Nothing.
    ''' </summary>
    Public CityName As String

    Public PostalCode As String

    Public County As String

    Public StateProv As StateProvType

    Public CountryName As CountryNameType

    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public FormattedInd As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    ''' <summary>
    ''' The brackets escape the VB keyword Type; the attribute is written as plain Type.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public [Type] As String

    Public Sub New()
        MyBase.New()
        Me.FormattedInd = False
    End Sub

End Class ' AddressType

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class StreetNmbrType

    ''' <summary>
    ''' PO_Box is an attribute and Value is the element text, so one StreetNmbr element carries
    ''' both.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public PO_Box As String

    <System.Xml.Serialization.XmlText()> _
    Public Value As String

End Class ' StreetNmbrType

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class StateProvType

    <System.Xml.Serialization.XmlAttribute()> _
    Public StateCode As String

    <System.Xml.Serialization.XmlText()> _
    Public Value As String

End Class ' StateProvType

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class CountryNameType

    <System.Xml.Serialization.XmlAttribute()> _
    Public Code As String

    <System.Xml.Serialization.XmlText()> _
    Public Value As String

End Class ' CountryNameType

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class URL_Type

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public [Type] As String

    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public DefaultInd As Boolean

    ''' <summary>
    ''' The element text is typed as xs:anyURI but held as a plain String.
    ''' </summary>
    <System.Xml.Serialization.XmlText(DataType:="anyURI")> _
    Public Value As String

    Public Sub New()
        MyBase.New()
        Me.DefaultInd = False
    End Sub

End Class ' URL_Type

#End Region 'CompanyInfo Type
