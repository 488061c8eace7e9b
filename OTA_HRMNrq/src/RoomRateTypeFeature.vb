' Describes one room feature as an element with RoomAmenity and Quantity attributes and any number
' of Description paragraphs. RoomRateType.Features writes each instance as a Feature item.
Imports System.Xml.Serialization
''' <summary>
''' 
''' The features for this room rate such as bathtub, shower, multi-line phone, king sized beds, etc.
''' </summary>
''' <remarks/>
<System.Serializable(), _
System.Diagnostics.DebuggerStepThrough(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05"), _
System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
Public Class RoomRateTypeFeature

    ''' <summary>
    ''' XmlElement with no wrapper means each paragraph becomes a Description element directly
    ''' inside the feature. Nothing and an empty array both write none.
    ''' </summary>
    Private descriptionField() As ParagraphType
    Private roomAmenityField As String
    ''' <summary>
    ''' Quantity is text for a schema integer. Nothing here parses it or rejects negative or
    ''' non-numeric values.
    ''' </summary>
    Private quantityField As String

#Region "Property - Description"
    ''' <remarks/>
    <XmlElement("Description")> _
      Public Property Description() As ParagraphType()
        Get
            Return Me.descriptionField
        End Get
        Set(ByVal value As ParagraphType())
            Me.descriptionField = value
        End Set
    End Property
#End Region

#Region "Property - RoomAmenity"
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property RoomAmenity() As String
        Get
            Return Me.roomAmenityField
        End Get
        Set(ByVal value As String)
            Me.roomAmenityField = value
        End Set
    End Property
#End Region

#Region "Property - Quantity"
    ''' <remarks/>
    <XmlAttribute(DataType:="integer")> _
      Public Property Quantity() As String
        Get
            Return Me.quantityField
        End Get
        Set(ByVal value As String)
            Me.quantityField = value
        End Set
    End Property

#End Region

End Class
