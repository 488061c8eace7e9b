Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("BRADEFEN.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ErrorDateValue() As String
            Get
                Return ResourceManager.GetString("ErrorDateValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMaxSize() As String
            Get
                Return ResourceManager.GetString("ErrorMaxSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMaxValue() As String
            Get
                Return ResourceManager.GetString("ErrorMaxValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMinSize() As String
            Get
                Return ResourceManager.GetString("ErrorMinSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMinValue() As String
            Get
                Return ResourceManager.GetString("ErrorMinValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMonthValue() As String
            Get
                Return ResourceManager.GetString("ErrorMonthValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorRangeValue() As String
            Get
                Return ResourceManager.GetString("ErrorRangeValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorValueRequired() As String
            Get
                Return ResourceManager.GetString("ErrorValueRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FromeMail() As String
            Get
                Return ResourceManager.GetString("FromeMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MstOptionsRetrieveByProcessL1L2_sp() As String
            Get
                Return ResourceManager.GetString("MstOptionsRetrieveByProcessL1L2_sp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SMTPpass() As String
            Get
                Return ResourceManager.GetString("SMTPpass", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SMTPport() As String
            Get
                Return ResourceManager.GetString("SMTPport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SMTPserver() As String
            Get
                Return ResourceManager.GetString("SMTPserver", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SMTPuser() As String
            Get
                Return ResourceManager.GetString("SMTPuser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccessLevelRestrictionsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AccessLevelRestrictionsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccessLevelRestrictionsSave() As String
            Get
                Return ResourceManager.GetString("SP_AccessLevelRestrictionsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccessLevelRestrictionsTypeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AccessLevelRestrictionsTypeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccessLevelRestrictionsTypeSave() As String
            Get
                Return ResourceManager.GetString("SP_AccessLevelRestrictionsTypeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccessLevelsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AccessLevelsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccessLevelsSave() As String
            Get
                Return ResourceManager.GetString("SP_AccessLevelsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccountInvoiceRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AccountInvoiceRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccountInvoiceRetrieveByInvNo() As String
            Get
                Return ResourceManager.GetString("SP_AccountInvoiceRetrieveByInvNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccountInvoiceSave() As String
            Get
                Return ResourceManager.GetString("SP_AccountInvoiceSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccountLedgerPostingRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AccountLedgerPostingRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccountLedgerPostingSave() As String
            Get
                Return ResourceManager.GetString("SP_AccountLedgerPostingSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccountsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AccountsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccountsSave() As String
            Get
                Return ResourceManager.GetString("SP_AccountsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AgentProfileRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AgentProfileRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AgentProfileSave() As String
            Get
                Return ResourceManager.GetString("SP_AgentProfileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AgentRateTypeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_AgentRateTypeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AgentRateTypeSave() As String
            Get
                Return ResourceManager.GetString("SP_AgentRateTypeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_Balancing1RetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_Balancing1RetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_Balancing1Save() As String
            Get
                Return ResourceManager.GetString("SP_Balancing1Save", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BalancingRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_BalancingRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BalancingSave() As String
            Get
                Return ResourceManager.GetString("SP_BalancingSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BalancingTempRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_BalancingTempRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BalancingTempSave() As String
            Get
                Return ResourceManager.GetString("SP_BalancingTempSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BankDepositRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_BankDepositRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BankDepositSave() As String
            Get
                Return ResourceManager.GetString("SP_BankDepositSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BankFCRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_BankFCRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BankFCSave() As String
            Get
                Return ResourceManager.GetString("SP_BankFCSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BudgetIncomeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_BudgetIncomeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_BudgetIncomeSave() As String
            Get
                Return ResourceManager.GetString("SP_BudgetIncomeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CallsProcessedRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_CallsProcessedRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CallsProcessedSave() As String
            Get
                Return ResourceManager.GetString("SP_CallsProcessedSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CancelReasonRetrieveByDesc() As String
            Get
                Return ResourceManager.GetString("SP_CancelReasonRetrieveByDesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CancelReasonRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_CancelReasonRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CancelReasonSave() As String
            Get
                Return ResourceManager.GetString("SP_CancelReasonSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CompanyRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_CompanyRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CompanyRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_CompanyRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CompanySave() As String
            Get
                Return ResourceManager.GetString("SP_CompanySave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfBookRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ConfBookRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfBookSave() As String
            Get
                Return ResourceManager.GetString("SP_ConfBookSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfLinkItemRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ConfLinkItemRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfLinkItemSave() As String
            Get
                Return ResourceManager.GetString("SP_ConfLinkItemSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfRoomRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ConfRoomRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfRoomSave() As String
            Get
                Return ResourceManager.GetString("SP_ConfRoomSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfSubDeptDefRateRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ConfSubDeptDefRateRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfSubDeptDefRateSave() As String
            Get
                Return ResourceManager.GetString("SP_ConfSubDeptDefRateSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfSubDeptRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ConfSubDeptRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ConfSubDeptSave() As String
            Get
                Return ResourceManager.GetString("SP_ConfSubDeptSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CountryRetrieveByCode2() As String
            Get
                Return ResourceManager.GetString("SP_CountryRetrieveByCode2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CountryRetrieveByCode3() As String
            Get
                Return ResourceManager.GetString("SP_CountryRetrieveByCode3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CountryRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_CountryRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CountrySave() As String
            Get
                Return ResourceManager.GetString("SP_CountrySave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CurrencyRatesRetrieveByCode() As String
            Get
                Return ResourceManager.GetString("SP_CurrencyRatesRetrieveByCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CurrencyRatesRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_CurrencyRatesRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_CurrencyRatesSave() As String
            Get
                Return ResourceManager.GetString("SP_CurrencyRatesSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DepartmentContributionRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_DepartmentContributionRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DepartmentContributionSave() As String
            Get
                Return ResourceManager.GetString("SP_DepartmentContributionSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DepartmentRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_DepartmentRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DepartmentSave() As String
            Get
                Return ResourceManager.GetString("SP_DepartmentSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptDailyRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_DeptDailyRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptDailySave() As String
            Get
                Return ResourceManager.GetString("SP_DeptDailySave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptMonthRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_DeptMonthRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptMonthSave() As String
            Get
                Return ResourceManager.GetString("SP_DeptMonthSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptSubTypesRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_DeptSubTypesRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptSubTypesSave() As String
            Get
                Return ResourceManager.GetString("SP_DeptSubTypesSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptWeekRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_DeptWeekRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptWeekSave() As String
            Get
                Return ResourceManager.GetString("SP_DeptWeekSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptYearRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_DeptYearRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_DeptYearSave() As String
            Get
                Return ResourceManager.GetString("SP_DeptYearSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_EODlogRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_EODlogRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_EODlogSave() As String
            Get
                Return ResourceManager.GetString("SP_EODlogSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_eResLogRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_eResLogRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_eResLogSave() As String
            Get
                Return ResourceManager.GetString("SP_eResLogSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ExchangeRatesRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ExchangeRatesRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ExchangeRatesSave() As String
            Get
                Return ResourceManager.GetString("SP_ExchangeRatesSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ExportDetailsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ExportDetailsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ExportDetailsSave() As String
            Get
                Return ResourceManager.GetString("SP_ExportDetailsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ExtensionRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ExtensionRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ExtensionSave() As String
            Get
                Return ResourceManager.GetString("SP_ExtensionSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GetAvailableRooms() As String
            Get
                Return ResourceManager.GetString("SP_GetAvailableRooms", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GetAvailableRoomsEx() As String
            Get
                Return ResourceManager.GetString("SP_GetAvailableRoomsEx", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GetCheckedInRoom() As String
            Get
                Return ResourceManager.GetString("SP_GetCheckedInRoom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GetPOSresNumber() As String
            Get
                Return ResourceManager.GetString("SP_GetPOSresNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMIIAccessLevelsRetrieveByAccessID() As String
            Get
                Return ResourceManager.GetString("SP_GMIIAccessLevelsRetrieveByAccessID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMIIAccessLevelsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GMIIAccessLevelsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMIIAccessLevelsSave() As String
            Get
                Return ResourceManager.GetString("SP_GMIIAccessLevelsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestInvoiceRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GuestInvoiceRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestInvoiceSave() As String
            Get
                Return ResourceManager.GetString("SP_GuestInvoiceSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestLedgerPostingRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GuestLedgerPostingRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestLedgerPostingSave() As String
            Get
                Return ResourceManager.GetString("SP_GuestLedgerPostingSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestProfileLinkRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GuestProfileLinkRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestProfileLinkSave() As String
            Get
                Return ResourceManager.GetString("SP_GuestProfileLinkSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestProfileRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GuestProfileRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestProfileSave() As String
            Get
                Return ResourceManager.GetString("SP_GuestProfileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestRateWizRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GuestRateWizRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestRateWizSave() As String
            Get
                Return ResourceManager.GetString("SP_GuestRateWizSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GuestRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestRoomOccupationRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GuestRoomOccupationRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestRoomOccupationSave() As String
            Get
                Return ResourceManager.GetString("SP_GuestRoomOccupationSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestSave() As String
            Get
                Return ResourceManager.GetString("SP_GuestSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_HolidaysRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_HolidaysRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_HolidaysSave() As String
            Get
                Return ResourceManager.GetString("SP_HolidaysSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_HousekeepingRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_HousekeepingRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_HousekeepingSave() As String
            Get
                Return ResourceManager.GetString("SP_HousekeepingSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_IntermediateTransactionsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_IntermediateTransactionsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_IntermediateTransactionsSave() As String
            Get
                Return ResourceManager.GetString("SP_IntermediateTransactionsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_LinkRoomRateRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_LinkRoomRateRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_LinkRoomRateSave() As String
            Get
                Return ResourceManager.GetString("SP_LinkRoomRateSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MaintCount() As String
            Get
                Return ResourceManager.GetString("SP_MaintCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MealVoucherRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_MealVoucherRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MealVoucherSave() As String
            Get
                Return ResourceManager.GetString("SP_MealVoucherSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MoreGuestRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_MoreGuestRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MoreGuestSave() As String
            Get
                Return ResourceManager.GetString("SP_MoreGuestSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MotiveRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_MotiveRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MotiveSave() As String
            Get
                Return ResourceManager.GetString("SP_MotiveSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MstOptionsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_MstOptionsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MstOptionsRetrieveByProcess() As String
            Get
                Return ResourceManager.GetString("SP_MstOptionsRetrieveByProcess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MstOptionsRetrieveByProcessAuxL1() As String
            Get
                Return ResourceManager.GetString("SP_MstOptionsRetrieveByProcessAuxL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MstOptionsRetrieveByProcessL1L2() As String
            Get
                Return ResourceManager.GetString("SP_MstOptionsRetrieveByProcessL1L2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MstOptionsRetrieveByProcessS1L1L2() As String
            Get
                Return ResourceManager.GetString("SP_MstOptionsRetrieveByProcessS1L1L2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MstOptionsSave() As String
            Get
                Return ResourceManager.GetString("SP_MstOptionsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MstPOStransRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_MstPOStransRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_MstPOStransSave() As String
            Get
                Return ResourceManager.GetString("SP_MstPOStransSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsLogRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_OptionsLogRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsLogSave() As String
            Get
                Return ResourceManager.GetString("SP_OptionsLogSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsRetrieveByProcess() As String
            Get
                Return ResourceManager.GetString("SP_OptionsRetrieveByProcess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsRetrieveByProcessAuxL1() As String
            Get
                Return ResourceManager.GetString("SP_OptionsRetrieveByProcessAuxL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsRetrieveByProcessAuxS1() As String
            Get
                Return ResourceManager.GetString("SP_OptionsRetrieveByProcessAuxS1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsRetrieveByProcessAuxS2() As String
            Get
                Return ResourceManager.GetString("SP_OptionsRetrieveByProcessAuxS2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsRetrieveByProcessAuxS2L1L2() As String
            Get
                Return ResourceManager.GetString("SP_OptionsRetrieveByProcessAuxS2L1L2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_OptionsRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OptionsSave() As String
            Get
                Return ResourceManager.GetString("SP_OptionsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PaymentRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_PaymentRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PaymentSave() As String
            Get
                Return ResourceManager.GetString("SP_PaymentSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PaymentTypeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_PaymentTypeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PaymentTypeSave() As String
            Get
                Return ResourceManager.GetString("SP_PaymentTypeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PayRejectReasonRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_PayRejectReasonRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PayRejectReasonSave() As String
            Get
                Return ResourceManager.GetString("SP_PayRejectReasonSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PettyCashHeadRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_PettyCashHeadRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PettyCashHeadSave() As String
            Get
                Return ResourceManager.GetString("SP_PettyCashHeadSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PettyCashLineRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_PettyCashLineRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PettyCashLineSave() As String
            Get
                Return ResourceManager.GetString("SP_PettyCashLineSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_POStransRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_POStransRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_POStransSave() As String
            Get
                Return ResourceManager.GetString("SP_POStransSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PPORcreditRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_PPORcreditRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PPORcreditSave() As String
            Get
                Return ResourceManager.GetString("SP_PPORcreditSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PPORRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_PPORRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PPORSave() As String
            Get
                Return ResourceManager.GetString("SP_PPORSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PrintTextRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_PrintTextRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PrintTextSave() As String
            Get
                Return ResourceManager.GetString("SP_PrintTextSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateAdjustmentRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RateAdjustmentRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateAdjustmentSave() As String
            Get
                Return ResourceManager.GetString("SP_RateAdjustmentSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateExceptionRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RateExceptionRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateExceptionSave() As String
            Get
                Return ResourceManager.GetString("SP_RateExceptionSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateExcludeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RateExcludeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateExcludeSave() As String
            Get
                Return ResourceManager.GetString("SP_RateExcludeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateGroupExceptionRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RateGroupExceptionRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateGroupExceptionSave() As String
            Get
                Return ResourceManager.GetString("SP_RateGroupExceptionSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePerDayAccomRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RatePerDayAccomRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePerDayAccomSave() As String
            Get
                Return ResourceManager.GetString("SP_RatePerDayAccomSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePerDayDeptRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RatePerDayDeptRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePerDayDeptSave() As String
            Get
                Return ResourceManager.GetString("SP_RatePerDayDeptSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePlanRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RatePlanRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePlanRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_RatePlanRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePlanSave() As String
            Get
                Return ResourceManager.GetString("SP_RatePlanSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePlansRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RatePlansRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePlansRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_RatePlansRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePlansSave() As String
            Get
                Return ResourceManager.GetString("SP_RatePlansSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateSegmentRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RateSegmentRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateSegmentSave() As String
            Get
                Return ResourceManager.GetString("SP_RateSegmentSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateWizModifiersRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RateWizModifiersRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateWizModifiersSave() As String
            Get
                Return ResourceManager.GetString("SP_RateWizModifiersSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateWizSequenceRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RateWizSequenceRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RateWizSequenceSave() As String
            Get
                Return ResourceManager.GetString("SP_RateWizSequenceSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RegInfoRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RegInfoRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RegInfoSave() As String
            Get
                Return ResourceManager.GetString("SP_RegInfoSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationCancelRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ReservationCancelRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationCancelSave() As String
            Get
                Return ResourceManager.GetString("SP_ReservationCancelSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationRetrieveByAltKey() As String
            Get
                Return ResourceManager.GetString("SP_ReservationRetrieveByAltKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ReservationRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_ReservationRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationSave() As String
            Get
                Return ResourceManager.GetString("SP_ReservationSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationStatusRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ReservationStatusRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationStatusSave() As String
            Get
                Return ResourceManager.GetString("SP_ReservationStatusSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sp_ReservationSubTypesRetrieveByID() As String
            Get
                Return ResourceManager.GetString("Sp_ReservationSubTypesRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationSubTypesRetrieveByKey() As String
            Get
                Return ResourceManager.GetString("SP_ReservationSubTypesRetrieveByKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationSubTypesRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_ReservationSubTypesRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationSubTypesSave() As String
            Get
                Return ResourceManager.GetString("SP_ReservationSubTypesSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationTypeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_ReservationTypeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationTypeRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_ReservationTypeRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_ReservationTypeSave() As String
            Get
                Return ResourceManager.GetString("SP_ReservationTypeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomBedconfigRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomBedconfigRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomBedconfigSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomBedconfigSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomCount() As String
            Get
                Return ResourceManager.GetString("SP_RoomCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomLocationRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomLocationRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomLocationSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomLocationSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomRateRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomRateRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomRateSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomRateSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomRateTableRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomRateTableRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomRateTableSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomRateTableSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomRateTypeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomRateTypeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomRateTypeSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomRateTypeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomReasonRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomReasonRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomReasonSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomReasonSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomsOccupied() As String
            Get
                Return ResourceManager.GetString("SP_RoomsOccupied", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomStatusReasonRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomStatusReasonRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomStatusReasonSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomStatusReasonSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomStatusRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomStatusRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomStatusSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomStatusSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomTypeRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomTypeRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomTypeSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomTypeSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomViewRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_RoomViewRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomViewSave() As String
            Get
                Return ResourceManager.GetString("SP_RoomViewSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_SecurityRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_SecurityRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_SecuritySave() As String
            Get
                Return ResourceManager.GetString("SP_SecuritySave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_SegmentGroupingRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_SegmentGroupingRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_SegmentGroupingSave() As String
            Get
                Return ResourceManager.GetString("SP_SegmentGroupingSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_SegmentGroupRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_SegmentGroupRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_SegmentGroupSave() As String
            Get
                Return ResourceManager.GetString("SP_SegmentGroupSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_StatisticsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_StatisticsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_StatisticsSave() As String
            Get
                Return ResourceManager.GetString("SP_StatisticsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_StatusRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_StatusRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_StatusSave() As String
            Get
                Return ResourceManager.GetString("SP_StatusSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TelBadRecordsRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TelBadRecordsRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TelBadRecordsSave() As String
            Get
                Return ResourceManager.GetString("SP_TelBadRecordsSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TelCallDataRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TelCallDataRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TelCallDataSave() As String
            Get
                Return ResourceManager.GetString("SP_TelCallDataSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TelCallsProcessedRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TelCallsProcessedRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TelCallsProcessedSave() As String
            Get
                Return ResourceManager.GetString("SP_TelCallsProcessedSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TempBalancesRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TempBalancesRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TempBalancesSave() As String
            Get
                Return ResourceManager.GetString("SP_TempBalancesSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TempPrintRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TempPrintRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TempPrintSave() As String
            Get
                Return ResourceManager.GetString("SP_TempPrintSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TokenRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TokenRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TokenRetrieveByVal() As String
            Get
                Return ResourceManager.GetString("SP_TokenRetrieveByVal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TokenRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_TokenRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TokenSave() As String
            Get
                Return ResourceManager.GetString("SP_TokenSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TransactionLogRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TransactionLogRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TransactionLogSave() As String
            Get
                Return ResourceManager.GetString("SP_TransactionLogSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TransParamRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TransParamRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TransParamRetrieveByKey() As String
            Get
                Return ResourceManager.GetString("SP_TransParamRetrieveByKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TransParamSave() As String
            Get
                Return ResourceManager.GetString("SP_TransParamSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TravelAgentAccountRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TravelAgentAccountRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TravelAgentAccountSave() As String
            Get
                Return ResourceManager.GetString("SP_TravelAgentAccountSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TravelAgentGroupRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TravelAgentGroupRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TravelAgentGroupSave() As String
            Get
                Return ResourceManager.GetString("SP_TravelAgentGroupSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TravelAgentRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TravelAgentRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TravelAgentSave() As String
            Get
                Return ResourceManager.GetString("SP_TravelAgentSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TSGuestWeekRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TSGuestWeekRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TSGuestWeekSave() As String
            Get
                Return ResourceManager.GetString("SP_TSGuestWeekSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TSreservationRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TSreservationRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TSreservationSave() As String
            Get
                Return ResourceManager.GetString("SP_TSreservationSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TSweeksRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TSweeksRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TSweeksSave() As String
            Get
                Return ResourceManager.GetString("SP_TSweeksSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UserDeclareRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_UserDeclareRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UserDeclareSave() As String
            Get
                Return ResourceManager.GetString("SP_UserDeclareSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UserFCdeclareRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_UserFCdeclareRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UserFCdeclareSave() As String
            Get
                Return ResourceManager.GetString("SP_UserFCdeclareSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UsersRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_UsersRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UsersSave() As String
            Get
                Return ResourceManager.GetString("SP_UsersSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UserSummaryRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_UserSummaryRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_UserSummarySave() As String
            Get
                Return ResourceManager.GetString("SP_UserSummarySave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOemail() As String
            Get
                Return ResourceManager.GetString("TOemail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_AccountInvoiceRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_AccountInvoiceRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMversionDirRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GMversionDirRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMversionDirRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_GMversionDirRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMversionDirSave() As String
            Get
                Return ResourceManager.GetString("SP_GMversionDirSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMVersionLogRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GMVersionLogRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMVersionLogSave() As String
            Get
                Return ResourceManager.GetString("SP_GMVersionLogSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMversionRetrieveByFN() As String
            Get
                Return ResourceManager.GetString("SP_GMversionRetrieveByFN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMversionRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_GMversionRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMversionRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_GMversionRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GMversionSave() As String
            Get
                Return ResourceManager.GetString("SP_GMversionSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestLedgerPostingRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_GuestLedgerPostingRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_GuestRoomOccupationRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_GuestRoomOccupationRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OldErrorLogRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_OldErrorLogRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OldErrorLogRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_OldErrorLogRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_OldErrorLogSave() As String
            Get
                Return ResourceManager.GetString("SP_OldErrorLogSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_PaymentRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_PaymentRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RatePerDayAccomRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_RatePerDayAccomRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_RoomTypeRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_RoomTypeRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TMSlogRetrieveByID() As String
            Get
                Return ResourceManager.GetString("SP_TMSlogRetrieveByID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TMSlogRetrieveList() As String
            Get
                Return ResourceManager.GetString("SP_TMSlogRetrieveList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SP_TMSlogSave() As String
            Get
                Return ResourceManager.GetString("SP_TMSlogSave", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
