Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace Global.OTA_PCrq

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
     System.Xml.Serialization.XmlRootAttribute("OTA_ProfileCreateRQ", [Namespace]:="http://www.opentravel.org/OTA/2003/05", IsNullable:=False)>  _
    Partial Public Class OTA_ProfileCreateRQ

        '''<remarks/>
        Public Profile As ProfileType

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public EchoToken As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class ProfileType

        '''<remarks/>
        Public Accesses As AccessesType

        '''<remarks/>
        Public CompanyInfo As CompanyInfoType

        '''<remarks/>
        Public TPA_Extensions As TPA_Extensions_Type
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class AccessesType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Access")>  _
        Public Access() As AccessesTypeAccess
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class AccessesTypeAccess

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ActionType As AccessesTypeAccessActionType

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public ActionTypeSpecified As Boolean
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Public Enum AccessesTypeAccessActionType

        '''<remarks/>
        Create

        '''<remarks/>
        Read

        '''<remarks/>
        Update

        '''<remarks/>
        Delete
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class CompanyInfoType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("CompanyName")>  _
        Public CompanyName() As CompanyNameType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("AddressInfo")>  _
        Public AddressInfo() As AddressInfoType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("TelephoneInfo")>  _
        Public TelephoneInfo() As TelephoneInfoType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Email")>  _
        Public Email() As EmailType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("URL")>  _
        Public URL() As URL_Type

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("PaymentForm")>  _
        Public PaymentForm() As PaymentFormType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ContactPerson")>  _
        Public ContactPerson() As ContactPersonType
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class CompanyNameType

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public TravelSector As String

        '''<remarks/>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Value As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class AddressInfoType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("AddressLine")>  _
        Public AddressLine() As String

        '''<remarks/>
        Public CityName As String

        '''<remarks/>
        Public PostalCode As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public UseType As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class TelephoneInfoType

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public PhoneTechType As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public PhoneNumber As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class EmailType

        '''<remarks/>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Value As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class URL_Type

        '''<remarks/>
        <System.Xml.Serialization.XmlTextAttribute(DataType:="anyURI")>  _
        Public Value As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class PaymentFormType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("DirectBill", GetType(DirectBillType)),  _
         System.Xml.Serialization.XmlElementAttribute("PaymentCard", GetType(PaymentCardType))>  _
        Public Item As Object
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class DirectBillType

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public DirectBill_ID As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class PaymentCardType

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public CardNumber As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ExpireDate As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class ContactPersonType

        '''<remarks/>
        Public PersonName As PersonNameType
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class PersonNameType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("GivenName")>  _
        Public GivenName() As String

        '''<remarks/>
        Public Surname As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class TPA_Extensions_Type

        '''<remarks/>
        <System.Xml.Serialization.XmlAnyElementAttribute()>  _
        Public Any() As System.Xml.XmlElement
    End Class

End Namespace
