' Groups affiliations for XML serialization. Organizations, employers, travel arrangers, travel
' clubs and insurance each map to zero or more repeated child elements with no wrapping list
' element, followed by an optional TPA_Extensions child. The two share indicators are enum
' attributes, and the serializer writes them only while their Specified flags are True.
Option Explicit On
Option Strict On

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class AffiliationsType

    <System.Xml.Serialization.XmlElement("Organization")> _
    Public Organization() As OrganizationType

    <System.Xml.Serialization.XmlElement("Employer")> _
    Public Employer() As EmployerType

    <System.Xml.Serialization.XmlElement("TravelArranger")> _
    Public TravelArranger() As TravelArrangerType

    <System.Xml.Serialization.XmlElement("TravelClub")> _
    Public TravelClub() As TravelClubType

    <System.Xml.Serialization.XmlElement("Insurance")> _
    Public Insurance() As InsuranceType

    ''' <summary>
    ''' A single element named after the field; when the field is Nothing, no element is written.
    ''' </summary>
    Public TPA_Extensions As TPA_Extensions_Type

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

End Class ' AffiliationsType
