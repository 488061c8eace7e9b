' Adds an ID attribute to the PersonNameType content of a travel club member-name element, mapped
' as an anonymous inline schema type.
Option Explicit On
Option Strict On

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class TravelClubTypeClubMemberName
    Inherits PersonNameType

    <System.Xml.Serialization.XmlAttribute()> _
    Public ID As String

End Class 'TravelClubTypeClubMemberName
