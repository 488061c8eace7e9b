Imports System.Xml.Serialization
''' <summary>
'''   
''' Provides for a user to enter a description of their rate inclusions such as those services otherwise not represented in the OTA schema or provide for other text information purpose. For example, coastal, ocean front, balcony, etc. For more general descriptions a reference to text information can be made using ParagraphType.
''' </summary>
''' <remarks/>
<System.Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Diagnostics.DebuggerStepThrough(), _
  System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class RatePlanTypeRatePlanInclusions

    ''' <summary>
    ''' No XmlElement name is given, so the element name is the property name exactly as spelled.
    ''' Renaming the property changes the XML element.
    ''' </summary>
    Private ratePlanInclusionDesciptionField As ParagraphType
    ''' <summary>
    ''' TaxInclusive False with TaxInclusiveSpecified True states that taxes are excluded. With the
    ''' flag False the attribute is absent and nothing is stated.
    ''' </summary>
    Private taxInclusiveField As Boolean
    Private taxInclusiveFieldSpecified As Boolean
    ''' <summary>
    ''' ServiceFeeInclusive follows the same rule, and its flag is independent of the tax flag.
    ''' </summary>
    Private serviceFeeInclusiveField As Boolean
    Private serviceFeeInclusiveFieldSpecified As Boolean

#Region "Property - RatePlanInclusionDesciption"
    ''' <remarks/>
    Public Property RatePlanInclusionDesciption() As ParagraphType
        Get
            Return Me.ratePlanInclusionDesciptionField
        End Get
        Set(ByVal value As ParagraphType)
            Me.ratePlanInclusionDesciptionField = value
        End Set
    End Property
#End Region

#Region "Property - TaxInclusive"
    ''' <summary>
    ''' 
    ''' Defines whether the cost for the rate plan is inclusive of taxes.
    ''' </summary>
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property TaxInclusive() As Boolean
        Get
            Return Me.taxInclusiveField
        End Get
        Set(ByVal value As Boolean)
            Me.taxInclusiveField = value
        End Set
    End Property

    '''<summary>
    '''Specifies whether TaxInclusive is specified.
    '''</summary>
    '''<remarks/>
    <XmlIgnore()> _
    Public Property TaxInclusiveSpecified() As Boolean
        Get
            Return Me.taxInclusiveFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.taxInclusiveFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - ServiceFeeInclusive"
    ''' <summary>
    ''' 
    ''' Identifies whether the cost for rate plan includes service fees.
    ''' </summary>
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property ServiceFeeInclusive() As Boolean
        Get
            Return Me.serviceFeeInclusiveField
        End Get
        Set(ByVal value As Boolean)
            Me.serviceFeeInclusiveField = value
        End Set
    End Property

    '''<summary>
    '''Specifies whether ServiceFeeInclusive is specified.
    '''</summary>
    '''<remarks/>
    <XmlIgnore()> _
      Public Property ServiceFeeInclusiveSpecified() As Boolean
        Get
            Return Me.serviceFeeInclusiveFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.serviceFeeInclusiveFieldSpecified = value
        End Set
    End Property
#End Region

End Class
