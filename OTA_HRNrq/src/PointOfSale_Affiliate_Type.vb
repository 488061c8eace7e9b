' Defines the employer, employee, travel-arranger and loyalty-program records that XmlSerializer
' maps to and from XML. EmployerType nests the other three as repeated child elements.
' TravelArrangerType extends CompanyNameType, so its attributes sit on the same element as the
' base content. Value-type attributes without a default are paired with a Specified flag that
' decides whether they are written. Boolean indicators carry DefaultValue(False), so a False value
' is omitted. The constructors only set those defaults, so objects are filled by the serializer or
' by assigning fields directly.
Option Explicit On
Option Strict On

Imports System
Imports System.Xml
Imports System.Xml.Serialization

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class EmployerType

    ''' <summary>
    ''' A single optional child: Nothing writes no element, and unlike the arrays below it cannot
    ''' repeat.
    ''' </summary>
    Public CompanyName As CompanyNameType

    ''' <summary>
    ''' Each array item becomes one RelatedEmployer element directly under Employer, with no
    ''' wrapping list element; a Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("RelatedEmployer")> _
    Public RelatedEmployer() As CompanyNameType

    <System.Xml.Serialization.XmlElement("EmployeeInfo")> _
    Public EmployeeInfo() As EmployeeInfoType

    <System.Xml.Serialization.XmlElement("InternalRefNmbr")> _
    Public InternalRefNmbr() As FreeTextType

    <System.Xml.Serialization.XmlElement("TravelArranger")> _
    Public TravelArranger() As TravelArrangerType

    <System.Xml.Serialization.XmlElement("LoyaltyProgram")> _
    Public LoyaltyProgram() As LoyaltyProgramType

    ''' <summary>
    ''' DefaultValue(False) makes the serializer skip this attribute while it is False, so output
    ''' shows DefaultInd only when it is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(), _
     System.ComponentModel.DefaultValue(False)> _
    Public DefaultInd As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public OfficeType As OfficeLocationType

    <System.Xml.Serialization.XmlIgnore()> _
    Public OfficeTypeSpecified As Boolean

    ''' <summary>
    ''' Written as xs:date, so only the calendar part of the Date is emitted and any time of day is
    ''' dropped; it is written only while EffectiveDateSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(DataType:="date")> _
    Public EffectiveDate As Date

    <System.Xml.Serialization.XmlIgnore()> _
    Public EffectiveDateSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute(DataType:="date")> _
    Public ExpireDate As Date

    <System.Xml.Serialization.XmlIgnore()> _
    Public ExpireDateSpecified As Boolean

    Public Sub New()
        MyBase.New()
        Me.DefaultInd = False
    End Sub

End Class ' EmployerType

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class EmployeeInfoType

    <System.Xml.Serialization.XmlAttribute()> _
    Public EmployeeId As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public EmployeeLevel As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public EmployeeTitle As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public EmployeeStatus As String

    ''' <summary>
    ''' XmlText puts Value between EmployeeInfo's start and end tags, beside its four attributes;
    ''' Nothing leaves the element body empty.
    ''' </summary>
    <System.Xml.Serialization.XmlText()> _
    Public Value As String

    Public Sub New()
        MyBase.New()
    End Sub

End Class ' EmployeeInfoType

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class TravelArrangerType
    Inherits CompanyNameType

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
    ''' The XML attribute is named TravelArrangerType; only the VB field carries the 1 suffix, so
    ''' renaming the field leaves the XML name unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("TravelArrangerType")> _
    Public TravelArrangerType1 As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public RPH As String

    Public Sub New()
        MyBase.New()
        Me.DefaultInd = False
    End Sub
End Class ' TravelArrangerType

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class LoyaltyProgramType

    <System.Xml.Serialization.XmlAttribute()> _
    Public ProgramCode As String

    ''' <summary>
    ''' An enum is a value type and cannot be Nothing, so SingleVendorIndSpecified alone decides
    ''' whether the attribute is written; set it True after assigning a value.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public SingleVendorInd As CertificationTypeSingleVendorInd

    <System.Xml.Serialization.XmlIgnore()> _
    Public SingleVendorIndSpecified As Boolean

    <System.Xml.Serialization.XmlAttribute()> _
    Public LoyaltyLevel As String

    <System.Xml.Serialization.XmlAttribute()> _
    Public RPH As String

    <System.Xml.Serialization.XmlText()> _
    Public Value As String

End Class ' LoyaltyProgramType
