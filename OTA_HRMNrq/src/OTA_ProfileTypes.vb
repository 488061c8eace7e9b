Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ProfilesTypeProfileInfo

    Private uniqueIDField As UniqueID_Type

    Private profileField As ProfileType

    '''<remarks/>
    Public Property UniqueID() As UniqueID_Type
        Get
            Return Me.uniqueIDField
        End Get
        Set(ByVal value As UniqueID_Type)
            Me.uniqueIDField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Profile() As ProfileType
        Get
            Return Me.profileField
        End Get
        Set(ByVal value As ProfileType)
            Me.profileField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ProfileType

    Private customerField As CustomerType

    Private companyInfoField As CompanyInfoType

    Private shareAllSynchIndField As YesNoType

    Private shareAllMarketIndField As YesNoType

    Public Sub New()
        MyBase.New()
        Me.shareAllSynchIndField = YesNoType.No
        Me.shareAllMarketIndField = YesNoType.No
    End Sub

    '''<remarks/>
    Public Property Customer() As CustomerType
        Get
            Return Me.customerField
        End Get
        Set(ByVal value As CustomerType)
            Me.customerField = value
        End Set
    End Property

    '''<remarks/>
    Public Property CompanyInfo() As CompanyInfoType
        Get
            Return Me.companyInfoField
        End Get
        Set(ByVal value As CompanyInfoType)
            Me.companyInfoField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(),  _
     System.ComponentModel.DefaultValueAttribute(YesNoType.No)>  _
    Public Property ShareAllSynchInd() As YesNoType
        Get
            Return Me.shareAllSynchIndField
        End Get
        Set(ByVal value As YesNoType)
            Me.shareAllSynchIndField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(),  _
     System.ComponentModel.DefaultValueAttribute(YesNoType.No)>  _
    Public Property ShareAllMarketInd() As YesNoType
        Get
            Return Me.shareAllMarketIndField
        End Get
        Set(ByVal value As YesNoType)
            Me.shareAllMarketIndField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class CustomerType

    Private personNameField As PersonNameType

    Private telephoneField() As TelephoneInfoType

    Private emailField() As EmailType

    Private addressField() As AddressType

    Private contactPersonField() As ContactPersonType

    Private documentField() As DocumentType

    Private custLoyaltyField() As CustLoyaltyType

    '''<remarks/>
    Public Property PersonName() As PersonNameType
        Get
            Return Me.personNameField
        End Get
        Set(ByVal value As PersonNameType)
            Me.personNameField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Telephone")>  _
    Public Property Telephone() As TelephoneInfoType()
        Get
            Return Me.telephoneField
        End Get
        Set(ByVal value() As TelephoneInfoType)
            Me.telephoneField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Email")>  _
    Public Property Email() As EmailType()
        Get
            Return Me.emailField
        End Get
        Set(ByVal value() As EmailType)
            Me.emailField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Address")>  _
    Public Property Address() As AddressType()
        Get
            Return Me.addressField
        End Get
        Set(ByVal value() As AddressType)
            Me.addressField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ContactPerson")>  _
    Public Property ContactPerson() As ContactPersonType()
        Get
            Return Me.contactPersonField
        End Get
        Set(ByVal value() As ContactPersonType)
            Me.contactPersonField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Document")>  _
    Public Property Document() As DocumentType()
        Get
            Return Me.documentField
        End Get
        Set(ByVal value() As DocumentType)
            Me.documentField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("CustLoyalty")>  _
    Public Property CustLoyalty() As CustLoyaltyType()
        Get
            Return Me.custLoyaltyField
        End Get
        Set(ByVal value() As CustLoyaltyType)
            Me.custLoyaltyField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class PersonNameType

    Private namePrefixField() As String

    Private givenNameField() As String

    Private surnameField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("NamePrefix")>  _
    Public Property NamePrefix() As String()
        Get
            Return Me.namePrefixField
        End Get
        Set(ByVal value() As String)
            Me.namePrefixField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("GivenName")>  _
    Public Property GivenName() As String()
        Get
            Return Me.givenNameField
        End Get
        Set(ByVal value() As String)
            Me.givenNameField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Surname() As String
        Get
            Return Me.surnameField
        End Get
        Set(ByVal value As String)
            Me.surnameField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class TelephoneInfoType

    Private phoneTechTypeField As String

    Private phoneNumberField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PhoneTechType() As String
        Get
            Return Me.phoneTechTypeField
        End Get
        Set(ByVal value As String)
            Me.phoneTechTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PhoneNumber() As String
        Get
            Return Me.phoneNumberField
        End Get
        Set(ByVal value As String)
            Me.phoneNumberField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class EmailType

    Private valueField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlTextAttribute()>  _
    Public Property Value() As String
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As String)
            Me.valueField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class AddressType

    Private addressLineField() As String

    Private cityNameField As String

    Private postalCodeField As String

    Private stateProvField As StateProvType

    Private countryNameField As CountryNameType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("AddressLine")>  _
    Public Property AddressLine() As String()
        Get
            Return Me.addressLineField
        End Get
        Set(ByVal value() As String)
            Me.addressLineField = value
        End Set
    End Property

    '''<remarks/>
    Public Property CityName() As String
        Get
            Return Me.cityNameField
        End Get
        Set(ByVal value As String)
            Me.cityNameField = value
        End Set
    End Property

    '''<remarks/>
    Public Property PostalCode() As String
        Get
            Return Me.postalCodeField
        End Get
        Set(ByVal value As String)
            Me.postalCodeField = value
        End Set
    End Property

    '''<remarks/>
    Public Property StateProv() As StateProvType
        Get
            Return Me.stateProvField
        End Get
        Set(ByVal value As StateProvType)
            Me.stateProvField = value
        End Set
    End Property

    '''<remarks/>
    Public Property CountryName() As CountryNameType
        Get
            Return Me.countryNameField
        End Get
        Set(ByVal value As CountryNameType)
            Me.countryNameField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class StateProvType

    Private stateCodeField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property StateCode() As String
        Get
            Return Me.stateCodeField
        End Get
        Set(ByVal value As String)
            Me.stateCodeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class CountryNameType

    Private codeField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Code() As String
        Get
            Return Me.codeField
        End Get
        Set(ByVal value As String)
            Me.codeField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ContactPersonType

    Private personNameField As PersonNameType

    '''<remarks/>
    Public Property PersonName() As PersonNameType
        Get
            Return Me.personNameField
        End Get
        Set(ByVal value As PersonNameType)
            Me.personNameField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class DocumentType

    Private docIDField As String

    Private docTypeField As String

    Private docIssueCountryField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property DocID() As String
        Get
            Return Me.docIDField
        End Get
        Set(ByVal value As String)
            Me.docIDField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property DocType() As String
        Get
            Return Me.docTypeField
        End Get
        Set(ByVal value As String)
            Me.docTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property DocIssueCountry() As String
        Get
            Return Me.docIssueCountryField
        End Get
        Set(ByVal value As String)
            Me.docIssueCountryField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class CustLoyaltyType

    Private programIDField As String

    Private membershipIDField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ProgramID() As String
        Get
            Return Me.programIDField
        End Get
        Set(ByVal value As String)
            Me.programIDField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MembershipID() As String
        Get
            Return Me.membershipIDField
        End Get
        Set(ByVal value As String)
            Me.membershipIDField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class CompanyInfoType

    Private companyNameField() As CompanyNameType

    Private telephoneInfoField() As TelephoneInfoType

    Private contactPersonField() As ContactPersonType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("CompanyName")>  _
    Public Property CompanyName() As CompanyNameType()
        Get
            Return Me.companyNameField
        End Get
        Set(ByVal value() As CompanyNameType)
            Me.companyNameField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("TelephoneInfo")>  _
    Public Property TelephoneInfo() As TelephoneInfoType()
        Get
            Return Me.telephoneInfoField
        End Get
        Set(ByVal value() As TelephoneInfoType)
            Me.telephoneInfoField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ContactPerson")>  _
    Public Property ContactPerson() As ContactPersonType()
        Get
            Return Me.contactPersonField
        End Get
        Set(ByVal value() As ContactPersonType)
            Me.contactPersonField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class PaymentFormType

    Private itemField As Object

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("DirectBill", GetType(DirectBillType)),  _
     System.Xml.Serialization.XmlElementAttribute("PaymentCard", GetType(PaymentCardType)),  _
     System.Xml.Serialization.XmlElementAttribute("Voucher", GetType(VoucherType))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class DirectBillType

    Private directBill_IDField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property DirectBill_ID() As String
        Get
            Return Me.directBill_IDField
        End Get
        Set(ByVal value As String)
            Me.directBill_IDField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class PaymentCardType

    Private cardNumberField As String

    Private expireDateField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CardNumber() As String
        Get
            Return Me.cardNumberField
        End Get
        Set(ByVal value As String)
            Me.cardNumberField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ExpireDate() As String
        Get
            Return Me.expireDateField
        End Get
        Set(ByVal value As String)
            Me.expireDateField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class VoucherType

    Private seriesCodeField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SeriesCode() As String
        Get
            Return Me.seriesCodeField
        End Get
        Set(ByVal value As String)
            Me.seriesCodeField = value
        End Set
    End Property
End Class
