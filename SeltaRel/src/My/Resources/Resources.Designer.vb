Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SeltaRel.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property SP_AvailabilityRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AvailabilityRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AvailabilityRetrieveByKey1() As String
            Get
                Return ResourceManager.GetString("SP_AvailabilityRetrieveByKey1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AvailabilityRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_AvailabilityRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AvailabilitySave() As String
            Get
                Return ResourceManager.GetString("SP_AvailabilitySave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AvailabilitySummRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AvailabilitySummRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AvailabilitySummRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_AvailabilitySummRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AvailSummary() As String
            Get
                Return ResourceManager.GetString("SP_AvailSummary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CleanLog() As String
            Get
                Return ResourceManager.GetString("SP_CleanLog", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ClearUpAvailability() As String
            Get
                Return ResourceManager.GetString("SP_ClearUpAvailability", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfigRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ConfigRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfigRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_ConfigRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfigSave() As String
            Get
                Return ResourceManager.GetString("SP_ConfigSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ControlRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ControlRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ControlRetrieveByKey() As String
            Get
                Return ResourceManager.GetString("SP_ControlRetrieveByKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ControlRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_ControlRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ControlSave() As String
            Get
                Return ResourceManager.GetString("SP_ControlSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CresAvailSummRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_CresAvailSummRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DelAvailability() As String
            Get
                Return ResourceManager.GetString("SP_DelAvailability", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_LogRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_LogRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_LogRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_LogRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_LogSave() As String
            Get
                Return ResourceManager.GetString("SP_LogSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OTAcodeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_OTAcodeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OTAcodeRetrieveByKey() As String
            Get
                Return ResourceManager.GetString("SP_OTAcodeRetrieveByKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OTAcodeSave() As String
            Get
                Return ResourceManager.GetString("SP_OTAcodeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ProfileRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ProfileRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ProfileRetrieveByKey() As String
            Get
                Return ResourceManager.GetString("SP_ProfileRetrieveByKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ProfileSave() As String
            Get
                Return ResourceManager.GetString("SP_ProfileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomTypesRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomTypesRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomTypesRetrieveByOTA() As String
            Get
                Return ResourceManager.GetString("SP_RoomTypesRetrieveByOTA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomTypesRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_RoomTypesRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomTypesSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomTypesSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UnusedTypeAvailability() As String
            Get
                Return ResourceManager.GetString("SP_UnusedTypeAvailability", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UnusedTypeAvailabilityG() As String
            Get
                Return ResourceManager.GetString("SP_UnusedTypeAvailabilityG", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
