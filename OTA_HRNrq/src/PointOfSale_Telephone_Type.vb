' Describes telephone numbers for XML. TelephoneType puts the parts of the number and its location
' and technology codes on a single element as attributes: country access code, area code, number,
' extension and PIN. TelephoneInfoType adds DefaultInd and PhoneUseType. Neither class produces
' child elements.
Imports System
Imports System.Xml
Imports System.Xml.Serialization

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class TelephoneInfoType
    Inherits TelephoneType

    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public DefaultInd As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public PhoneUseType As String

    Public Sub New()
        ' Runs TelephoneType's constructor first, so FormattedInd is False before DefaultInd is
        ' set to False, and a new object writes neither attribute.
        MyBase.New()
        Me.DefaultInd = False
    End Sub

End Class ' TelephoneInfoType

''' <summary>
''' XmlInclude lets a TelephoneInfoType be stored in a TelephoneType field and round-trip with an
''' xsi:type attribute; without it the serializer rejects the subclass.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.Xml.Serialization.XmlInclude(GetType(TelephoneInfoType)), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class TelephoneType

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public PhoneLocationType As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public PhoneTechType As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public CountryAccessCode As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public AreaCityCode As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public PhoneNumber As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public Extension As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public PIN As String

    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public FormattedInd As Boolean

    Public Sub New()
        MyBase.New()
        Me.FormattedInd = False
    End Sub

End Class ' TelephoneType
