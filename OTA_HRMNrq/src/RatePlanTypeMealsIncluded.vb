Imports System.Xml.Serialization
''' <summary>
'''   
''' Meals provided for each night in the stay, per person. For example, "EP" (European Plan) is the term used for a room that includes no meals; Modified American Plan (MAP) – daily summary, room plus breakfast and dinner meals; Bed & Breakfast, etc.
''' </summary>
''' <remarks/>
<System.Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Diagnostics.DebuggerStepThrough(), _
  System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.opentravel.org/OTA/2003/05")> _
Public Class RatePlanTypeMealsIncluded

    ''' <summary>
    ''' Three independent Boolean attributes, each with its own Specified flag. For example,
    ''' Breakfast True with its flag set and the other flags False writes only Breakfast="true".
    ''' Lunch and Dinner are then absent rather than false.
    ''' </summary>
    Private breakfastField As Boolean
    Private breakfastFieldSpecified As Boolean
    Private lunchField As Boolean
    Private lunchFieldSpecified As Boolean
    Private dinnerField As Boolean
    Private dinnerFieldSpecified As Boolean

#Region "Property - Breakfast"
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property Breakfast() As Boolean
        Get
            Return Me.breakfastField
        End Get
        Set(ByVal value As Boolean)
            Me.breakfastField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
      Public Property BreakfastSpecified() As Boolean
        Get
            Return Me.breakfastFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.breakfastFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - Lunch"
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property Lunch() As Boolean
        Get
            Return Me.lunchField
        End Get
        Set(ByVal value As Boolean)
            Me.lunchField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
      Public Property LunchSpecified() As Boolean
        Get
            Return Me.lunchFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.lunchFieldSpecified = value
        End Set
    End Property
#End Region

#Region "Property - Dinner"
    ''' <remarks/>
    <XmlAttribute()> _
      Public Property Dinner() As Boolean
        Get
            Return Me.dinnerField
        End Get
        Set(ByVal value As Boolean)
            Me.dinnerField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnore()> _
      Public Property DinnerSpecified() As Boolean
        Get
            Return Me.dinnerFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.dinnerFieldSpecified = value
        End Set
    End Property
#End Region

End Class
