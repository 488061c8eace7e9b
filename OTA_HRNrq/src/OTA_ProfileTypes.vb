Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class ProfileType

    '''<remarks/>
    Public Customer As CustomerType

    '''<remarks/>
    Public CompanyInfo As CompanyInfoType

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(),  _
     System.ComponentModel.DefaultValueAttribute(YesNoType.No)>  _
    Public ShareAllSynchInd As YesNoType

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(),  _
     System.ComponentModel.DefaultValueAttribute(YesNoType.No)>  _
    Public ShareAllMarketInd As YesNoType

    Public Sub New()
        MyBase.New()
        Me.ShareAllSynchInd = YesNoType.No
        Me.ShareAllMarketInd = YesNoType.No
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class CustomerType

    '''<remarks/>
    Public PersonName As PersonNameType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Telephone")>  _
    Public Telephone() As TelephoneInfoType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Email")>  _
    Public Email() As EmailType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Address")>  _
    Public Address() As AddressInfoType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ContactPerson")>  _
    Public ContactPerson() As ContactPersonType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Document")>  _
    Public Document() As DocumentType

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("CustLoyalty")>  _
    Public CustLoyalty() As CustLoyaltyType
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class DocumentType

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public DocID As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public DocType As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public DocIssueCountry As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Partial Public Class CustLoyaltyType

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ProgramID As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public MembershipID As String
End Class
