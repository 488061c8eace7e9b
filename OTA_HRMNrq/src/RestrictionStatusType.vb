' Pairs a restriction and a status as two attributes on one element, used by
' RatePlanType.RestrictionStatus. Each attribute is written only while its Specified flag is True,
' so an instance with both flags False serializes as an empty element.
Imports System.Xml.Serialization
''' <remarks/>
<System.Serializable(), _
    System.Diagnostics.DebuggerStepThrough(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
Public Class RestrictionStatusType

    ''' <summary>
    ''' Restriction and Status are independent. Either can be sent without the other, and no
    ''' combination is checked here.
    ''' </summary>
    Private restrictionField As RestrictionStatusTypeRestriction
    Private restrictionFieldSpecified As Boolean
    Private statusField As RestrictionStatusTypeStatus
    Private statusFieldSpecified As Boolean

#Region "Property - Restriction"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property Restriction() As RestrictionStatusTypeRestriction
        Get
            Return Me.restrictionField
        End Get
        Set(ByVal value As RestrictionStatusTypeRestriction)
            Me.restrictionField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property RestrictionSpecified() As Boolean
        Get
            ' Set this together with Restriction. The serializer also sets it to True when it
            ' finds the attribute on read.
            Return Me.restrictionFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.restrictionFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - Status"
    ''' <remarks/>
    <XmlAttribute()> _
    Public Property Status() As RestrictionStatusTypeStatus
        Get
            Return Me.statusField
        End Get
        Set(ByVal value As RestrictionStatusTypeStatus)
            Me.statusField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
    Public Property StatusSpecified() As Boolean
        Get
            ' Without this flag set to True, Status is left out even when it holds a value.
            Return Me.statusFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.statusFieldSpecified = value
        End Set
    End Property
#End Region

End Class
