' Plain data classes that XmlSerializer turns into OpenTravel preference XML and reads back from
' it: vehicle and vehicle equipment records, ticket distribution, the airline preference aggregate
' with its child preferences, and room amenity entries. The classes hold no logic and share no
' state; each property simply stores and returns its field, and the serializer decides what
' appears in the XML from the attributes on each property. Most preference classes set PreferLevel
' to Preferred in the constructor, and optional value-type attributes are paired with a Specified
' flag that must be set to True before the value is written. XmlInclude on the two base classes
' lets their derived preference classes stand where a base is declared.
Imports System.ComponentModel
Imports System.Xml.Serialization


''' <summary>
''' XmlInclude of VehiclePrefType lets the serializer write and read that derived class wherever
''' VehicleCoreType is declared, marking it with xsi:type. Serializable lets formatters copy every
''' field, including the Specified flags.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(VehiclePrefType))>  _
Public Class VehicleCoreType
	
	''' <summary>
	''' No XML attribute on VehType, so it is written as a child element named VehType; when the
	''' field is Nothing the element is left out.
	''' </summary>
	Private vehTypeField As VehicleTypeType
	
	Private vehClassField As VehicleClassType
	
	''' <summary>
	''' A Boolean cannot be Nothing, so a plain False here cannot be told apart from an absent
	''' attribute; the companion flag below makes that distinction.
	''' </summary>
	Private airConditionIndField As Boolean
	
	''' <summary>
	''' Governs whether AirConditionInd is written at all. On reading, the serializer sets it to
	''' True when the attribute is present, so it starts False and stays False for input that lacks
	''' the attribute.
	''' </summary>
	Private airConditionIndFieldSpecified As Boolean
	
	Private transmissionTypeField As VehicleTransmissionType
	
	Private transmissionTypeFieldSpecified As Boolean
	
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Public Sub New()
		' No defaults are assigned, so a new instance has both references Nothing and both
		' Specified flags False, and it serializes as an empty element.
		MyBase.New
	End Sub
	
	''' <summary>
	''' Stores the caller's reference as is; changes made later through that reference show up in
	''' this object's XML.
	''' </summary>
	Public Property VehType() As VehicleTypeType
		Get
			Return Me.vehTypeField
		End Get
		Set
			Me.vehTypeField = value
		End Set
	End Property
	
	Public Property VehClass() As VehicleClassType
		Get
			Return Me.vehClassField
		End Get
		Set
			Me.vehClassField = value
		End Set
	End Property
	
	''' <summary>
	''' Example: AirConditionInd = True with AirConditionIndSpecified = False writes no attribute;
	''' setting the flag to True writes AirConditionInd="true".
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property AirConditionInd() As Boolean
		Get
			Return Me.airConditionIndField
		End Get
		Set
			Me.airConditionIndField = value
		End Set
	End Property
	
	''' <summary>
	''' XmlIgnore keeps the flag out of the XML; the serializer finds it only by the property name
	''' plus "Specified", so renaming either one breaks the pairing.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property AirConditionIndSpecified() As Boolean
		Get
			Return Me.airConditionIndFieldSpecified
		End Get
		Set
			Me.airConditionIndFieldSpecified = value
		End Set
	End Property
	
	''' <summary>
	''' Written as the XML name of the enum member; like AirConditionInd it is emitted only when
	''' TransmissionTypeSpecified is True.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property TransmissionType() As VehicleTransmissionType
		Get
			Return Me.transmissionTypeField
		End Get
		Set
			Me.transmissionTypeField = value
		End Set
	End Property
	
	''' <summary>
	''' Set this to True whenever TransmissionType is assigned, or the value is silently dropped on
	''' write.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property TransmissionTypeSpecified() As Boolean
		Get
			Return Me.transmissionTypeFieldSpecified
		End Get
		Set
			Me.transmissionTypeFieldSpecified = value
		End Set
	End Property
End Class

''' <summary>
''' Holds two string attributes; a property left as Nothing is omitted, and there is no Specified
''' flag because reference types already show absence by being Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class VehicleTypeType
	
	Private vehicleCategoryField As String
	
	''' <summary>
	''' Kept as free text, so the class does not check that a door count is numeric; any string
	''' round-trips unchanged.
	''' </summary>
	Private doorCountField As String
	
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Public Sub New()
		MyBase.New
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property VehicleCategory() As String
		Get
			Return Me.vehicleCategoryField
		End Get
		Set
			Me.vehicleCategoryField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property DoorCount() As String
		Get
			Return Me.doorCountField
		End Get
		Set
			Me.doorCountField = value
		End Set
	End Property
End Class

''' <summary>
''' Single optional attribute; an instance with Size left as Nothing serializes as an empty VehClass
''' element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class VehicleClassType
	
	Private sizeField As String
	
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Public Sub New()
		MyBase.New
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property Size() As String
		Get
			Return Me.sizeField
		End Get
		Set
			Me.sizeField = value
		End Set
	End Property
End Class

''' <summary>
''' Adds preference attributes on top of the equipment attributes inherited from
''' VehicleEquipmentCoreType; both sets are written on one element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class VehicleEquipmentPrefType
	Inherits VehicleEquipmentCoreType
	
	''' <summary>
	''' Set in the constructor rather than left at the enum's zero value, so a missing attribute
	''' reads back as Preferred.
	''' </summary>
	Private preferLevelField As PreferLevelType
	
	Private actionField As ActionType
	
	''' <summary>
	''' Action is optional; until this is True the Action attribute is not written, whatever its
	''' value.
	''' </summary>
	Private actionFieldSpecified As Boolean
	
	Public Sub New()
		MyBase.New
		' Runs after the base constructor; on reading, the serializer overwrites this value only
		' when the PreferLevel attribute is present.
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	''' <summary>
	''' DefaultValue makes the serializer skip the attribute when it equals Preferred, so writing
	''' Preferred and reading it back rely on the constructor assignment above to agree.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	''' <summary>
	''' Enum attribute written by its member's XML name, and only when ActionSpecified is True.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property Action() As ActionType
		Get
			Return Me.actionField
		End Get
		Set
			Me.actionField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property ActionSpecified() As Boolean
		Get
			Return Me.actionFieldSpecified
		End Get
		Set
			Me.actionFieldSpecified = value
		End Set
	End Property
End Class

''' <summary>
''' XmlInclude of VehicleEquipmentPrefType allows the derived preference class to be stored where
''' this base type is declared; it is written with xsi:type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(VehicleEquipmentPrefType))>  _
Public Class VehicleEquipmentCoreType
	
	Private equipTypeField As String
	
	''' <summary>
	''' A String rather than a number, so values of any length survive a round-trip without
	''' overflow.
	''' </summary>
	Private quantityField As String
	
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Public Sub New()
		MyBase.New
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property EquipType() As String
		Get
			Return Me.equipTypeField
		End Get
		Set
			Me.equipTypeField = value
		End Set
	End Property
	
	''' <summary>
	''' The positiveInteger DataType names the schema type of the attribute while the value stays
	''' text; for example Quantity = "2" writes Quantity="2".
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(DataType:="positiveInteger")>  _
	Public Property Quantity() As String
		Get
			Return Me.quantityField
		End Get
		Set
			Me.quantityField = value
		End Set
	End Property
End Class

''' <summary>
''' Carries both attributes and free text content: the Value property becomes the element's text,
''' and the others become its attributes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class TicketDistribPrefType
	
	Private preferLevelField As PreferLevelType
	
	Private distribTypeField As String
	
	''' <summary>
	''' Held as the text of a schema duration rather than as a TimeSpan, so the stored string is
	''' exactly what was read.
	''' </summary>
	Private ticketTimeField As String
	
	Private valueField As String
	
	Public Sub New()
		MyBase.New
		' Gives a missing PreferLevel attribute the value Preferred on read, matching the
		' DefaultValue that suppresses it on write.
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property DistribType() As String
		Get
			Return Me.distribTypeField
		End Get
		Set
			Me.distribTypeField = value
		End Set
	End Property
	
	''' <summary>
	''' Expects an ISO 8601 duration string; for example TicketTime = "PT30M" writes
	''' TicketTime="PT30M".
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")>  _
	Public Property TicketTime() As String
		Get
			Return Me.ticketTimeField
		End Get
		Set
			Me.ticketTimeField = value
		End Set
	End Property
	
	''' <summary>
	''' XmlText puts this string inside the element as its content instead of in an attribute;
	''' Nothing gives an element with no text.
	''' </summary>
	<System.Xml.Serialization.XmlTextAttribute()>  _
	Public Property Value() As String
		Get
			Return Me.valueField
		End Get
		Set
			Me.valueField = value
		End Set
	End Property
End Class

''' <summary>
''' Aggregates the airline preferences: each array holds a repeating group of child preference
''' elements, and the scalar fields become attributes on this element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class AirlinePrefType
	
	''' <summary>
	''' Array fields follow one rule: Nothing means the group is absent, and on read a group with no
	''' elements is generally left as Nothing rather than as an empty array.
	''' </summary>
	Private loyaltyPrefField() As LoyaltyPrefType
	
	Private vendorPrefField() As CompanyNamePrefType
	
	Private paymentFormPrefField() As PaymentFormPrefType
	
	''' <summary>
	''' Origin and route airports share the AirportPrefType class and are kept apart only by the
	''' element names given on their properties.
	''' </summary>
	Private airportOriginPrefField() As AirportPrefType
	
	Private airportRoutePrefField() As AirportPrefType
	
	Private fareRestrictPrefField() As FareRestrictPrefType
	
	Private flightTypePrefField() As FlightTypePrefType
	
	''' <summary>
	''' Declared with the derived EquipmentTypePref, so each EquipPref element is read with both the
	''' base equipment attributes and the preference attributes.
	''' </summary>
	Private equipPrefField() As EquipmentTypePref
	
	Private cabinPrefField() As CabinPrefType
	
	Private seatPrefField() As SeatPrefType
	
	Private ticketDistribPrefField() As TicketDistribPrefType
	
	Private mealPrefField() As MealPrefType
	
	Private specRequestPrefField() As SpecRequestPrefType
	
	Private sSR_PrefField() As SSR_PrefType
	
	''' <summary>
	''' A single optional object rather than an array; Nothing omits the element.
	''' </summary>
	Private tPA_ExtensionsField As TPA_Extensions_Type
	
	Private mediaEntertainPrefField() As MediaEntertainPrefType
	
	Private petInfoPrefField() As PetInfoPrefType
	
	''' <summary>
	''' Optional enum attribute paired with the flag below, following the same rule as
	''' TransmissionType.
	''' </summary>
	Private shareSynchIndField As TravelArrangerTypeShareSynchInd
	
	Private shareSynchIndFieldSpecified As Boolean
	
	Private shareMarketIndField As TravelArrangerTypeShareMarketInd
	
	Private shareMarketIndFieldSpecified As Boolean
	
	Private preferLevelField As PreferLevelType
	
	''' <summary>
	''' No Specified flag: absence is treated as False, the value assigned in the constructor.
	''' </summary>
	Private smokingAllowedField As Boolean
	
	Private passengerTypeCodeField As String
	
	Private airTicketTypeField As TicketType
	
	Private airTicketTypeFieldSpecified As Boolean
	
	Public Sub New()
		MyBase.New
		' Both defaults are set here so that an element lacking these attributes reads back as
		' PreferLevel Preferred and SmokingAllowed False.
		Me.preferLevelField = PreferLevelType.Preferred
		Me.smokingAllowedField = false
	End Sub
	
	''' <summary>
	''' XmlElement with a name on an array writes each item as its own sibling LoyaltyPref element
	''' with no wrapper element; an empty array or Nothing writes none.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("LoyaltyPref")>  _
	Public Property LoyaltyPref() As LoyaltyPrefType()
		Get
			Return Me.loyaltyPrefField
		End Get
		Set
			Me.loyaltyPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("VendorPref")>  _
	Public Property VendorPref() As CompanyNamePrefType()
		Get
			Return Me.vendorPrefField
		End Get
		Set
			Me.vendorPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("PaymentFormPref")>  _
	Public Property PaymentFormPref() As PaymentFormPrefType()
		Get
			Return Me.paymentFormPrefField
		End Get
		Set
			Me.paymentFormPrefField = value
		End Set
	End Property
	
	''' <summary>
	''' Origin preferences, written as repeated AirportOriginPref elements; they use the same item
	''' class as AirportRoutePref below.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("AirportOriginPref")>  _
	Public Property AirportOriginPref() As AirportPrefType()
		Get
			Return Me.airportOriginPrefField
		End Get
		Set
			Me.airportOriginPrefField = value
		End Set
	End Property
	
	''' <summary>
	''' Route preferences; only the element name separates them from origin preferences, so the two
	''' properties must keep distinct names.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("AirportRoutePref")>  _
	Public Property AirportRoutePref() As AirportPrefType()
		Get
			Return Me.airportRoutePrefField
		End Get
		Set
			Me.airportRoutePrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("FareRestrictPref")>  _
	Public Property FareRestrictPref() As FareRestrictPrefType()
		Get
			Return Me.fareRestrictPrefField
		End Get
		Set
			Me.fareRestrictPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("FlightTypePref")>  _
	Public Property FlightTypePref() As FlightTypePrefType()
		Get
			Return Me.flightTypePrefField
		End Get
		Set
			Me.flightTypePrefField = value
		End Set
	End Property
	
	''' <summary>
	''' Items are EquipmentTypePref instances, each written as an EquipPref element carrying the
	''' base equipment attributes plus PreferLevel and WideBody.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("EquipPref")>  _
	Public Property EquipPref() As EquipmentTypePref()
		Get
			Return Me.equipPrefField
		End Get
		Set
			Me.equipPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("CabinPref")>  _
	Public Property CabinPref() As CabinPrefType()
		Get
			Return Me.cabinPrefField
		End Get
		Set
			Me.cabinPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("SeatPref")>  _
	Public Property SeatPref() As SeatPrefType()
		Get
			Return Me.seatPrefField
		End Get
		Set
			Me.seatPrefField = value
		End Set
	End Property
	
	''' <summary>
	''' Each TicketDistribPrefType item becomes a TicketDistribPref element whose Value is its text
	''' content.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("TicketDistribPref")>  _
	Public Property TicketDistribPref() As TicketDistribPrefType()
		Get
			Return Me.ticketDistribPrefField
		End Get
		Set
			Me.ticketDistribPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("MealPref")>  _
	Public Property MealPref() As MealPrefType()
		Get
			Return Me.mealPrefField
		End Get
		Set
			Me.mealPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("SpecRequestPref")>  _
	Public Property SpecRequestPref() As SpecRequestPrefType()
		Get
			Return Me.specRequestPrefField
		End Get
		Set
			Me.specRequestPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("SSR_Pref")>  _
	Public Property SSR_Pref() As SSR_PrefType()
		Get
			Return Me.sSR_PrefField
		End Get
		Set
			Me.sSR_PrefField = value
		End Set
	End Property
	
	''' <summary>
	''' Without XmlElement the element takes the property name, TPA_Extensions; its content is
	''' whatever TPA_Extensions_Type serializes.
	''' </summary>
	Public Property TPA_Extensions() As TPA_Extensions_Type
		Get
			Return Me.tPA_ExtensionsField
		End Get
		Set
			Me.tPA_ExtensionsField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("MediaEntertainPref")>  _
	Public Property MediaEntertainPref() As MediaEntertainPrefType()
		Get
			Return Me.mediaEntertainPrefField
		End Get
		Set
			Me.mediaEntertainPrefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("PetInfoPref")>  _
	Public Property PetInfoPref() As PetInfoPrefType()
		Get
			Return Me.petInfoPrefField
		End Get
		Set
			Me.petInfoPrefField = value
		End Set
	End Property
	
	''' <summary>
	''' Written only when ShareSynchIndSpecified is True; the serializer sets that flag when reading
	''' the attribute.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property ShareSynchInd() As TravelArrangerTypeShareSynchInd
		Get
			Return Me.shareSynchIndField
		End Get
		Set
			Me.shareSynchIndField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property ShareSynchIndSpecified() As Boolean
		Get
			Return Me.shareSynchIndFieldSpecified
		End Get
		Set
			Me.shareSynchIndFieldSpecified = value
		End Set
	End Property
	
	''' <summary>
	''' Same pairing rule as ShareSynchInd: the value is dropped on write unless
	''' ShareMarketIndSpecified is True.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property ShareMarketInd() As TravelArrangerTypeShareMarketInd
		Get
			Return Me.shareMarketIndField
		End Get
		Set
			Me.shareMarketIndField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property ShareMarketIndSpecified() As Boolean
		Get
			Return Me.shareMarketIndFieldSpecified
		End Get
		Set
			Me.shareMarketIndFieldSpecified = value
		End Set
	End Property
	
	''' <summary>
	''' Omitted from the XML when it equals Preferred; the constructor default restores Preferred on
	''' read.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	''' <summary>
	''' DefaultValue(false) means only True is ever written; setting it to False produces no
	''' attribute, the same XML as never setting it.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(false)>  _
	Public Property SmokingAllowed() As Boolean
		Get
			Return Me.smokingAllowedField
		End Get
		Set
			Me.smokingAllowedField = value
		End Set
	End Property
	
	''' <summary>
	''' Free text; Nothing omits the attribute.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property PassengerTypeCode() As String
		Get
			Return Me.passengerTypeCodeField
		End Get
		Set
			Me.passengerTypeCodeField = value
		End Set
	End Property
	
	''' <summary>
	''' Optional enum attribute; assign AirTicketTypeSpecified = True together with the value or it
	''' will not be written.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property AirTicketType() As TicketType
		Get
			Return Me.airTicketTypeField
		End Get
		Set
			Me.airTicketTypeField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property AirTicketTypeSpecified() As Boolean
		Get
			Return Me.airTicketTypeFieldSpecified
		End Get
		Set
			Me.airTicketTypeFieldSpecified = value
		End Set
	End Property
End Class

''' <summary>
''' Pairs a PreferLevel attribute with free text content held in Value.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class PetInfoPrefType
	
	Private preferLevelField As PreferLevelType
	
	Private valueField As String
	
	Public Sub New()
		MyBase.New
		' Makes a missing PreferLevel read as Preferred, consistent with the DefaultValue on the
		' property.
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	''' <summary>
	''' Becomes the element's text; for example Value = "cat" with the default PreferLevel writes an
	''' element containing only that text and no attributes.
	''' </summary>
	<System.Xml.Serialization.XmlTextAttribute()>  _
	Public Property Value() As String
		Get
			Return Me.valueField
		End Get
		Set
			Me.valueField = value
		End Set
	End Property
End Class

''' <summary>
''' Same shape as PetInfoPrefType: a PreferLevel attribute that defaults to Preferred plus text
''' content.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class MediaEntertainPrefType
	
	Private preferLevelField As PreferLevelType
	
	Private valueField As String
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlTextAttribute()>  _
	Public Property Value() As String
		Get
			Return Me.valueField
		End Get
		Set
			Me.valueField = value
		End Set
	End Property
End Class

''' <summary>
''' Amenity preference with code attributes, a count and text content; nothing in this class links
''' it to the airline aggregate.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class RoomAmenityPrefType
	
	Private preferLevelField As PreferLevelType
	
	Private roomAmenityField As String
	
	Private existsCodeField As String
	
	''' <summary>
	''' Held as text; the property's DataType names it as a schema integer.
	''' </summary>
	Private quantityField As String
	
	Private valueField As String
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property RoomAmenity() As String
		Get
			Return Me.roomAmenityField
		End Get
		Set
			Me.roomAmenityField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property ExistsCode() As String
		Get
			Return Me.existsCodeField
		End Get
		Set
			Me.existsCodeField = value
		End Set
	End Property
	
	''' <summary>
	''' Unlike the positiveInteger Quantity on vehicle equipment, the schema integer type also
	''' admits zero and negatives, for example "0" or "-1".
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
	Public Property Quantity() As String
		Get
			Return Me.quantityField
		End Get
		Set
			Me.quantityField = value
		End Set
	End Property
	
	''' <summary>
	''' Text content of the element; it sits alongside the attributes above on the same element.
	''' </summary>
	<System.Xml.Serialization.XmlTextAttribute()>  _
	Public Property Value() As String
		Get
			Return Me.valueField
		End Get
		Set
			Me.valueField = value
		End Set
	End Property
End Class

''' <summary>
''' Meal preference: an optional MealType enum attribute, two free-text attributes, and text
''' content.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class MealPrefType
	
	Private preferLevelField As PreferLevelType
	
	Private mealTypeField As MealType
	
	''' <summary>
	''' MealType is written only when this flag is True; FavoriteFood and Beverage need no flag
	''' because Nothing already omits them.
	''' </summary>
	Private mealTypeFieldSpecified As Boolean
	
	Private favoriteFoodField As String
	
	Private beverageField As String
	
	Private valueField As String
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property MealType() As MealType
		Get
			Return Me.mealTypeField
		End Get
		Set
			Me.mealTypeField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property MealTypeSpecified() As Boolean
		Get
			Return Me.mealTypeFieldSpecified
		End Get
		Set
			Me.mealTypeFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property FavoriteFood() As String
		Get
			Return Me.favoriteFoodField
		End Get
		Set
			Me.favoriteFoodField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property Beverage() As String
		Get
			Return Me.beverageField
		End Get
		Set
			Me.beverageField = value
		End Set
	End Property
	
	''' <summary>
	''' Free text placed inside the MealPref element.
	''' </summary>
	<System.Xml.Serialization.XmlTextAttribute()>  _
	Public Property Value() As String
		Get
			Return Me.valueField
		End Get
		Set
			Me.valueField = value
		End Set
	End Property
End Class

''' <summary>
''' Pairs the default-Preferred PreferLevel with a single code string; Nothing omits the code
''' attribute.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class SSR_PrefType
	
	Private preferLevelField As PreferLevelType
	
	Private sSR_CodeField As String
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property SSR_Code() As String
		Get
			Return Me.sSR_CodeField
		End Get
		Set
			Me.sSR_CodeField = value
		End Set
	End Property
End Class

''' <summary>
''' Seat number and seat preference are independent strings; the class does not require either one
''' or check them against each other.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class SeatPrefType
	
	Private preferLevelField As PreferLevelType
	
	Private seatNumberField As String
	
	Private seatPreferenceField As String
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property SeatNumber() As String
		Get
			Return Me.seatNumberField
		End Get
		Set
			Me.seatNumberField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property SeatPreference() As String
		Get
			Return Me.seatPreferenceField
		End Get
		Set
			Me.seatPreferenceField = value
		End Set
	End Property
End Class

''' <summary>
''' Cabin enum attribute, written only when CabinSpecified is True, plus the usual PreferLevel.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class CabinPrefType
	
	Private preferLevelField As PreferLevelType
	
	Private cabinField As CabinType
	
	''' <summary>
	''' Starts False, so a new CabinPrefType writes no Cabin attribute until the flag is set.
	''' </summary>
	Private cabinFieldSpecified As Boolean
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property Cabin() As CabinType
		Get
			Return Me.cabinField
		End Get
		Set
			Me.cabinField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property CabinSpecified() As Boolean
		Get
			Return Me.cabinFieldSpecified
		End Get
		Set
			Me.cabinFieldSpecified = value
		End Set
	End Property
End Class

''' <summary>
''' XmlInclude lets an EquipmentTypePref instance be stored where EquipmentType is declared; it is
''' written with xsi:type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EquipmentTypePref))>  _
Public Class EquipmentType
	
	Private airEquipTypeField As String
	
	''' <summary>
	''' No Specified flag; the DefaultValue on the property means only True is written.
	''' </summary>
	Private changeofGaugeField As Boolean
	
	Private valueField As String
	
	Public Sub New()
		MyBase.New
		' Explicit False matches DefaultValue(false) so that absence and the default agree on
		' read.
		Me.changeofGaugeField = false
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property AirEquipType() As String
		Get
			Return Me.airEquipTypeField
		End Get
		Set
			Me.airEquipTypeField = value
		End Set
	End Property
	
	''' <summary>
	''' Example: ChangeofGauge = True writes ChangeofGauge="true"; False writes nothing.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(false)>  _
	Public Property ChangeofGauge() As Boolean
		Get
			Return Me.changeofGaugeField
		End Get
		Set
			Me.changeofGaugeField = value
		End Set
	End Property
	
	''' <summary>
	''' Text content of the equipment element, written beside AirEquipType and ChangeofGauge.
	''' </summary>
	<System.Xml.Serialization.XmlTextAttribute()>  _
	Public Property Value() As String
		Get
			Return Me.valueField
		End Get
		Set
			Me.valueField = value
		End Set
	End Property
End Class

''' <summary>
''' Inherits AirEquipType, ChangeofGauge and Value, and adds PreferLevel and an optional WideBody.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class EquipmentTypePref
	Inherits EquipmentType
	
	''' <summary>
	''' Set after EquipmentType's constructor has set ChangeofGauge, so a new instance starts with
	''' ChangeofGauge False and PreferLevel Preferred.
	''' </summary>
	Private preferLevelField As PreferLevelType
	
	''' <summary>
	''' Unlike ChangeofGauge, this Boolean uses a Specified flag, so an explicit False can be
	''' written and told apart from absence.
	''' </summary>
	Private wideBodyField As Boolean
	
	Private wideBodyFieldSpecified As Boolean
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property WideBody() As Boolean
		Get
			Return Me.wideBodyField
		End Get
		Set
			Me.wideBodyField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property WideBodySpecified() As Boolean
		Get
			Return Me.wideBodyFieldSpecified
		End Get
		Set
			' Only the True state of this flag causes WideBody to be written, including
			' WideBody="false".
			Me.wideBodyFieldSpecified = value
		End Set
	End Property
End Class

''' <summary>
''' Flight preference made up mostly of optional attributes; each value-type attribute has its own
''' Specified flag, and only MaxConnections, a string, relies on Nothing for absence.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class FlightTypePrefType
	
	Private preferLevelField As PreferLevelType
	
	Private flightTypeField As FlightTypeType
	
	Private flightTypeFieldSpecified As Boolean
	
	''' <summary>
	''' Text holding a schema nonNegativeInteger; storing it as a String keeps large or zero-padded
	''' values exactly as read.
	''' </summary>
	Private maxConnectionsField As String
	
	Private nonScheduledFltInfoField As FlightTypePrefTypeNonScheduledFltInfo
	
	Private nonScheduledFltInfoFieldSpecified As Boolean
	
	Private backhaulIndicatorField As Boolean
	
	Private backhaulIndicatorFieldSpecified As Boolean
	
	''' <summary>
	''' Independent of NonStopsOnlyInd and OnlineConnectionsOnlyInd; the class does not reconcile
	''' combinations of these flags.
	''' </summary>
	Private directAndNonStopOnlyIndField As Boolean
	
	Private directAndNonStopOnlyIndFieldSpecified As Boolean
	
	Private nonStopsOnlyIndField As Boolean
	
	Private nonStopsOnlyIndFieldSpecified As Boolean
	
	Private onlineConnectionsOnlyIndField As Boolean
	
	Private onlineConnectionsOnlyIndFieldSpecified As Boolean
	
	Private routingTypeField As FlightTypePrefTypeRoutingType
	
	Private routingTypeFieldSpecified As Boolean
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property FlightType() As FlightTypeType
		Get
			Return Me.flightTypeField
		End Get
		Set
			Me.flightTypeField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property FlightTypeSpecified() As Boolean
		Get
			Return Me.flightTypeFieldSpecified
		End Get
		Set
			Me.flightTypeFieldSpecified = value
		End Set
	End Property
	
	''' <summary>
	''' Zero is allowed by nonNegativeInteger, for example MaxConnections = "0"; Nothing omits the
	''' attribute.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(DataType:="nonNegativeInteger")>  _
	Public Property MaxConnections() As String
		Get
			Return Me.maxConnectionsField
		End Get
		Set
			Me.maxConnectionsField = value
		End Set
	End Property
	
	''' <summary>
	''' Enum attribute written only when NonScheduledFltInfoSpecified is True.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property NonScheduledFltInfo() As FlightTypePrefTypeNonScheduledFltInfo
		Get
			Return Me.nonScheduledFltInfoField
		End Get
		Set
			Me.nonScheduledFltInfoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property NonScheduledFltInfoSpecified() As Boolean
		Get
			Return Me.nonScheduledFltInfoFieldSpecified
		End Get
		Set
			Me.nonScheduledFltInfoFieldSpecified = value
		End Set
	End Property
	
	''' <summary>
	''' With BackhaulIndicatorSpecified = True, False writes BackhaulIndicator="false"; with the
	''' flag False, nothing is written for either value.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property BackhaulIndicator() As Boolean
		Get
			Return Me.backhaulIndicatorField
		End Get
		Set
			Me.backhaulIndicatorField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property BackhaulIndicatorSpecified() As Boolean
		Get
			Return Me.backhaulIndicatorFieldSpecified
		End Get
		Set
			Me.backhaulIndicatorFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property DirectAndNonStopOnlyInd() As Boolean
		Get
			Return Me.directAndNonStopOnlyIndField
		End Get
		Set
			Me.directAndNonStopOnlyIndField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property DirectAndNonStopOnlyIndSpecified() As Boolean
		Get
			Return Me.directAndNonStopOnlyIndFieldSpecified
		End Get
		Set
			Me.directAndNonStopOnlyIndFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property NonStopsOnlyInd() As Boolean
		Get
			Return Me.nonStopsOnlyIndField
		End Get
		Set
			Me.nonStopsOnlyIndField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property NonStopsOnlyIndSpecified() As Boolean
		Get
			Return Me.nonStopsOnlyIndFieldSpecified
		End Get
		Set
			Me.nonStopsOnlyIndFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property OnlineConnectionsOnlyInd() As Boolean
		Get
			Return Me.onlineConnectionsOnlyIndField
		End Get
		Set
			Me.onlineConnectionsOnlyIndField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property OnlineConnectionsOnlyIndSpecified() As Boolean
		Get
			Return Me.onlineConnectionsOnlyIndFieldSpecified
		End Get
		Set
			Me.onlineConnectionsOnlyIndFieldSpecified = value
		End Set
	End Property
	
	''' <summary>
	''' Written only when RoutingTypeSpecified is True; reading the attribute sets that flag.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property RoutingType() As FlightTypePrefTypeRoutingType
		Get
			Return Me.routingTypeField
		End Get
		Set
			Me.routingTypeField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property RoutingTypeSpecified() As Boolean
		Get
			Return Me.routingTypeFieldSpecified
		End Get
		Set
			Me.routingTypeFieldSpecified = value
		End Set
	End Property
End Class

''' <summary>
''' Smallest preference shape: the default-Preferred PreferLevel plus one restriction string.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.opentravel.org/OTA/2003/05")>  _
Public Class FareRestrictPrefType
	
	Private preferLevelField As PreferLevelType
	
	Private fareRestrictionField As String
	
	Public Sub New()
		MyBase.New
		Me.preferLevelField = PreferLevelType.Preferred
	End Sub
	
	<System.Xml.Serialization.XmlAttributeAttribute(),  _
	 System.ComponentModel.DefaultValueAttribute(PreferLevelType.Preferred)>  _
	Public Property PreferLevel() As PreferLevelType
		Get
			Return Me.preferLevelField
		End Get
		Set
			Me.preferLevelField = value
		End Set
	End Property
	
	''' <summary>
	''' Free text; Nothing omits the FareRestriction attribute, leaving only PreferLevel, which
	''' itself is omitted while it equals Preferred.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property FareRestriction() As String
		Get
			Return Me.fareRestrictionField
		End Get
		Set
			Me.fareRestrictionField = value
		End Set
	End Property
End Class
