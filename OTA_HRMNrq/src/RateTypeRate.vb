Imports System.Xml.Serialization
''' <summary>
''' 
''' Defines different rates for each day of the week. This element is used to show different rates for the same room for peak, mid, and low seasons.
''' </summary>
''' <remarks/>
<System.Serializable(), _
System.Diagnostics.DebuggerStepThrough(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
Public Class RateTypeRate

    Inherits AmountType

    ''' <summary>
    ''' Inherits AmountType, so a Rate element holds every AmountType element and attribute. The
    ''' inherited elements are written before TPA_Extensions.
    ''' </summary>
    Private tPA_ExtensionsField As TPA_Extensions_Type
    ''' <summary>
    ''' Held as text in xsd duration form, for example P3D for three days. A Nothing value leaves
    ''' the attribute out.
    ''' </summary>
    Private durationField As String
    Private rateModeField As String

#Region "Proerty - TPA_Extensions"
    '''<remarks/>
    Public Property TPA_Extensions() As TPA_Extensions_Type
        Get
            Return Me.tPA_ExtensionsField
        End Get
        Set(ByVal value As TPA_Extensions_Type)
            Me.tPA_ExtensionsField = value
        End Set
    End Property
#End Region

#Region "Property - Duration"
    ''' <remarks/>
    <XmlAttribute(DataType:="duration")> _
     Public Property Duration() As String
        Get
            Return Me.durationField
        End Get
        Set(ByVal value As String)
            Me.durationField = value
        End Set
    End Property
#End Region

#Region "Property - RateMode"
    ''' <remarks/>
    <XmlAttribute()> _
     Public Property RateMode() As String
        Get
            Return Me.rateModeField
        End Get
        Set(ByVal value As String)
            Me.rateModeField = value
        End Set
    End Property
#End Region

End Class
