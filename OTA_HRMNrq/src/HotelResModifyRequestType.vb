Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
 System.Xml.Serialization.XmlRootAttribute("OTA_HotelResModifyNotifRQ", [Namespace]:="http://www.opentravel.org/OTA/2003/05", IsNullable:=False)>  _
Partial Public Class HotelResModifyRequestType

    Private hotelResModifiesField As HotelResModifyType

    Private echoTokenField As String

    '''<remarks/>
    Public Property HotelResModifies() As HotelResModifyType
        Get
            Return Me.hotelResModifiesField
        End Get
        Set(ByVal value As HotelResModifyType)
            Me.hotelResModifiesField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property EchoToken() As String
        Get
            Return Me.echoTokenField
        End Get
        Set(ByVal value As String)
            Me.echoTokenField = value
        End Set
    End Property
End Class
