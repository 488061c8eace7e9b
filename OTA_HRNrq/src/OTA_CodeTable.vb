Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace Global.OTA_Code

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
     System.Xml.Serialization.XmlRootAttribute("OTA_CodeTables", [Namespace]:="http://www.opentravel.org/OTA/2003/05", IsNullable:=False)>  _
    Partial Public Class OTA_CodeTables

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("OTA_CodeTable")>  _
        Public OTA_CodeTable() As OTA_CodeTablesOTA_CodeTable
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class OTA_CodeTablesOTA_CodeTable

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Code", IsNullable:=False)>  _
        Public Codes() As OTA_CodeTablesOTA_CodeTableCode

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Name As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public NameCode As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class OTA_CodeTablesOTA_CodeTableCode

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("CodeContent", IsNullable:=False)>  _
        Public CodeContents() As CodeContentType

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Value As String
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
    Partial Public Class CodeContentType

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Name As String
    End Class

End Namespace
