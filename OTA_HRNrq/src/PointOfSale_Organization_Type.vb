' Models an organization membership for XML. OrganizationType holds one member name and one
' organization name, plus repeated related names and travel arrangers, with validity dates and an
' office type as attributes. The member-name type extends PersonNameType with Level and Title
' attributes. It is marked anonymous, so it maps to an inline schema type rather than a named one.
Option Explicit On
Option Strict On

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class OrganizationTypeOrgMemberName
    Inherits PersonNameType

    <System.Xml.Serialization.XmlAttribute()> _
    Public Level As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public Title As String

End Class ' OrganizationTypeOrgMemberName

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class OrganizationType

    ''' <summary>
    ''' The field's type is the anonymous subclass, so Level and Title are written as attributes
    ''' next to PersonNameType's content.
    ''' </summary>
    Public OrgMemberName As OrganizationTypeOrgMemberName

    Public OrgName As CompanyNameType

    <System.Xml.Serialization.XmlElement("RelatedOrgName")> _
    Public RelatedOrgName() As CompanyNameType

    <System.Xml.Serialization.XmlElement("TravelArranger")> _
    Public TravelArranger() As TravelArrangerType

    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public DefaultInd As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareSynchInd As TravelArrangerTypeShareSynchInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareSynchIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public ShareMarketInd As TravelArrangerTypeShareMarketInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public ShareMarketIndSpecified As Boolean

    ''' <summary>
    ''' EffectiveDate and ExpireDate are written as date-only text, and only while their Specified
    ''' flag is True. Reading an attribute sets its flag, so check the flag before using the Date,
    ''' which otherwise keeps its default value.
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
    Public OfficeType As OfficeLocationType

    <System.Xml.Serialization.XmlIgnore()> _
    Public OfficeTypeSpecified As Boolean

    Public Sub New()
        MyBase.New()
        Me.DefaultInd = False
    End Sub

    End Class
