Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
 System.Xml.Serialization.XmlRootAttribute("OTA_HotelResNotifRQ", [Namespace]:="http://www.opentravel.org/OTA/2003/05", IsNullable:=False)>  _
Partial Public Class OTA_HotelResNotifRQ

    '''<remarks/>
    Public HotelReservations As HotelReservationsType

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public EchoToken As String
End Class
