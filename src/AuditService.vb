' Records audit entries and reads them back. The builders (GetStandardAuditItem and the
' Audit*Action functions) stamp each entry with the acting user, a UTC time and the event store,
' then pass it to the Audit overload that takes AuditableItemBase. That overload inserts the
' header through InsertAuditItem before the wrapper writes any typed child rows. Reads go through
' ListByFilter or the assurance query, and GetAuditReportData adds store-time conversion on top of
' ListByFilter. Two lookup tables map each AuditCategory to its selectable events and to its
' guarding permission task. Every method is Shared and no state is kept between calls.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AuditItem
Imports Brinofen.Data
Imports Brinofen.Data.Core
Imports Brinofen.Data.Core.BaseSystem
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Loyalty.Interfaces
Imports Brinofen.StoredValue.Service.Interfaces

Public Class AuditService

    ''' <summary>
    ''' Builds a new category-to-events map on each call, so a caller can change the returned lists
    ''' without affecting later calls. GetAuditEventsByCategory turns one category's list into event
    ''' picker rows and re-sorts them by description, so the order of additions here has no visible
    ''' effect. One event may sit under more than one category. The name prefix of an event does not
    ''' decide its category; only the list it is added to does.
    ''' </summary>
    Private Shared Function GetAuditEventsByAuditCategory() As Dictionary(Of AuditCategory, List(Of AuditEvent))

        Dim eventsByCategory As New Dictionary(Of AuditCategory, List(Of AuditEvent))

        ' Every enum value gets an empty list first, so the indexer lookups below, and the lookup
        ' in GetAuditEventsByCategory, never hit a missing key. A category that is given no
        ' events, such as Reporting, yields an empty list instead of an exception.
        For Each category As AuditCategory In [Enum].GetValues(GetType(AuditCategory))
            eventsByCategory.Add(category, New List(Of AuditEvent))
        Next

        ' Events: Attendance Mgmt
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_PunchIN)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_AttendShiftUpdate)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_PunchOUT)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_BreakIN)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_BreakOUT)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_AttendShiftBreakUpdate)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_AttendShiftDelete)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_AttendShiftBreakDelete)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_AttendLogUpdate)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_AttendShiftBreakInsert)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_TransferredToTimeAttendImportFailed)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_EmployeeMissingLastPunchIn)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_AttendLogDelete)
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECAttendanceOps_WorkedShiftBreakWrrBreakDelete)
        ' A message-queuing timeout event is filed with the attendance events, so it is offered in
        ' the attendance event picker.
        eventsByCategory(AuditCategory.AttendanceMgmt).Add(AuditEvent.RENVATECMsgQueuing_TimeoutError)

        ' Events: Uniforms
        eventsByCategory(AuditCategory.Uniforms).Add(AuditEvent.ChangeOps_UniformAdd)
        eventsByCategory(AuditCategory.Uniforms).Add(AuditEvent.ChangeOps_UniformRemovalPartial)
        eventsByCategory(AuditCategory.Uniforms).Add(AuditEvent.ChangeOps_UniformReinstate)

        ' Events: Change Ops
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_Admin_ConfigChange)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_Admin_DefaultChange)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_Admin_RuleChange)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_Admin_PostDated_ConfigChange)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeOuList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeOuSWSList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeEquipmentList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeVendorList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeItemList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeRecipeList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeMenuItemList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeTaxList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeTenderList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeDiscountList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeDepartmentList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeRegisterList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangePayrollList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeHolidayList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeSupplierList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeWarehouseList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeInventoryGroupList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeCountFrequencyList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangePriceList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangePromotionList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_CopyWarehouseInventories)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeGLCodeList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeFinancialGroupList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeCurrencyList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeDenominationList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeSafeList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeDrawerList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeDayPartList)
        ' Two failure events are kept with the change events, so they can be chosen when filtering
        ' ChangeOps entries.
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_I2E_Response_fail_SharedConfig_not_found)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_I2E_Response_fail_Core_rule_not_found)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeLabourRuleList)

        ' Events: Security
        eventsByCategory(AuditCategory.Security).Add(AuditEvent.SecurityMgmt_UserToSecurityGroup)
        eventsByCategory(AuditCategory.Security).Add(AuditEvent.SecurityMgmt_UserToEntity)
        eventsByCategory(AuditCategory.Security).Add(AuditEvent.SecurityMgmt_UserToReportGroup)
        eventsByCategory(AuditCategory.Security).Add(AuditEvent.SecurityMgmt_UserToEntityGroup)

        ' Events: Job Code
        eventsByCategory(AuditCategory.JobCode).Add(AuditEvent.JobCodeOps_AddJob)
        eventsByCategory(AuditCategory.JobCode).Add(AuditEvent.JobCodeOps_UpdateJob)
        eventsByCategory(AuditCategory.JobCode).Add(AuditEvent.JobCodeOps_DeleteJob)

        ' Events: Costing
        eventsByCategory(AuditCategory.Costing).Add(AuditEvent.JobCodeOps_UpdateSalaryCosts)
        ' These salary costing events carry JobCodeOps_ names but go to Costing, not JobCode, so
        ' they appear only when Costing is selected.
        eventsByCategory(AuditCategory.Costing).Add(AuditEvent.JobCodeOps_CostRevision_SalaryRequest)
        eventsByCategory(AuditCategory.Costing).Add(AuditEvent.JobCodeOps_CostRevision_SalaryApproval)

        ' Events: User Mgmt
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_AddUser)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdateUser)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_DisableUser)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_EnableUser)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_ResetPassword)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UnlockUser)

        ' Events: Security Group
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_SecurityGroup)
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_UserForGroup)
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_ReportGroup)
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_EntityGroup)
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_ReportGroupToReport)
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_SecurityGroupDelete)
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_ReportGroupDelete)
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_EntityGroupDelete)
        eventsByCategory(AuditCategory.SecurityGroup).Add(AuditEvent.SecurityMgmt_SecurityGroupTasks)

        ' Events: Ordering
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_Order)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.OrderingIssues_SaveIssue)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.OrderingIssues_ResolveIssue)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_OrderDetail_T_Sales)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_InvoiceReconciliation_MatchToOrder)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_OrderDetail_Invoice_Confirm)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_HostOrderCreated)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_HostOrderUpdated)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_HostOrderCancel)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_HostOrderConfirm)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_HostOrderResubmit)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_HostOrderUnsubmit)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_WarehouseTransferConfirm)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_ItemAddedToHostOrder)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_ItemRemovedFromHostOrder)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_ItemAddedToNonHostOrder)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_ItemRemovedFromNonHostOrder)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_WarehouseTransferOrderCreated)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_WarehouseTransferOrderUpdated)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_WarehouseTransferCancel)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_WarehouseTransferOrderConfirm)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_WarehouseTransferUnsubmit)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_CreateNonHostOrder)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_UpdateNonHostOrder)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_NonHostOrderConfirm)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_NonHostOrderPartialBatchCancelConfirmation)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_NonHostOrderCancelRequest)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_NonHostOrderCancelRespond)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_OrderBatchCancelled)

        ' Events: Cashier Mgmt
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashierMgmt_TransactionCashDeposit_Create)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_CashDetails)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_Checks)
        ' DailyCashDeposit is the one cash event for which AuditCashDepositAction requires child
        ' rows. It is also among the event IDs requested by GetCashierManagementAuditReportData.
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.DailyCashDeposit)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_Skims)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_TransSales)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_Refs)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_Physical_CashDetails)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_FloatCount)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.Cash_DailyTillCash)
        ' Cash_ prefixed events are filed under CashierMgmt here, not under the Cash category, so
        ' they are offered in the cashier picker.
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.Cash_ChequeReject)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.Cash_CouponEnquiry)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.Cash_CouponCollected)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.DailyBankingClose)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.DailyBankingDeposit)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_BankingCommentChanged)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.DrawerLimitError)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.FinancialLinkedGroupError)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.FinancialLinkedGroupWarning)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_DailyCashDepositFailedUpdate)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_ManagerAuthorizedRelease)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_SafeCount)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_SafeTransfer)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_DrawerAssignment)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_DrawerRelease)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_PettyCash)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_DepositBagCreated)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_DepositBagCollected)

        ' Events: Sales Mgmt
        eventsByCategory(AuditCategory.SalesMgmt).Add(AuditEvent.SalesMgmt_Manual_SalesEntry)
        eventsByCategory(AuditCategory.SalesMgmt).Add(AuditEvent.SalesMgmt_Sales_No_Forecast)

        ' Events: Accounts
        eventsByCategory(AuditCategory.Accounts).Add(AuditEvent.Accounts_Invoice)
        eventsByCategory(AuditCategory.Accounts).Add(AuditEvent.Accounts_InvoiceCancel)

        ' Events: Inventory
        eventsByCategory(AuditCategory.Inventory).Add(AuditEvent.Ordering_InventoryAdjust)
        ' Inventory receives two events named with the Ordering_ prefix.
        eventsByCategory(AuditCategory.Inventory).Add(AuditEvent.Ordering_InventoryAudit)

        ' These further Ordering events extend the Ordering list built earlier. Their position
        ' after the Inventory block only changes list order, which the picker discards by sorting.
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_OrderDetail_Waste)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_OrderDetail_Transfers)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_Order_Confirm)
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.Ordering_OrderReceive)

        ' Events: Cash
        eventsByCategory(AuditCategory.Cash).Add(AuditEvent.Cash_NewLot)
        eventsByCategory(AuditCategory.Cash).Add(AuditEvent.Cash_LotAddValue)
        eventsByCategory(AuditCategory.Cash).Add(AuditEvent.Cash_LotDeductValue)
        eventsByCategory(AuditCategory.Cash).Add(AuditEvent.Cash_LotSplit)
        eventsByCategory(AuditCategory.Cash).Add(AuditEvent.Cash_LotMerge)
        eventsByCategory(AuditCategory.Cash).Add(AuditEvent.Cash_LocateLot)
        eventsByCategory(AuditCategory.Cash).Add(AuditEvent.Cash_LotWriteOff)

        ' Employee-level events extend the UserMgmt list begun above the Security Group block, so
        ' both groups appear together under UserMgmt.
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_AddEmployee)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdateEmployee)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_TerminateEmployee)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_RehireEmployee)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_TransferEmployee)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdatePayRate)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdateJobAssignment)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdateAvailability)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdateSkills)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdatePOSID)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdateEmployeeNumber)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_AddLeave)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_UpdateLeave)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_DeleteLeave)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_ApproveLeave)
        eventsByCategory(AuditCategory.UserMgmt).Add(AuditEvent.UserMgmt_MergeEmployee)

        'Events: Cash Control
        eventsByCategory(AuditCategory.CashControl).Add(AuditEvent.CashControl_FCounts_CheckRemove)
        eventsByCategory(AuditCategory.CashControl).Add(AuditEvent.CashControl_FCounts_CheckReclass)
        eventsByCategory(AuditCategory.CashControl).Add(AuditEvent.CashControl_FCounts_CheckAdd)
        eventsByCategory(AuditCategory.CashControl).Add(AuditEvent.CashControl_FCounts_CheckUpdate)

        ' Events: Loyalty
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_CouponUtilisation)
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_TransactionUpdate)
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_TransactionDetailAssociationRemove)
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_CreditMemo)
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_CustomerUpdate)
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_CardUpdate)
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_BalanceAdjustment)
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_PromotionUpdate)
        eventsByCategory(AuditCategory.Rewards).Add(AuditEvent.Rewards_GoalUpdate)

        ' Three more events join CashierMgmt after the Rewards block. Cash_LotEnquiryUtilitiesView
        ' is not offered under the Cash category despite its prefix.
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.Cash_LotEnquiryUtilitiesView)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_ChangeOrder)
        eventsByCategory(AuditCategory.CashierMgmt).Add(AuditEvent.CashManagement_ChangeOrderReceived)

        ' Events: Imports
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.RENVATECImport_StartImport)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.RENVATECImport_ImportLog)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.RENVATECImport_ImportLogDone)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_EmployeeImport)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.RENVATECImport_ImportItem)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportItemFailure)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportVendor)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportTransaction_Failure)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportInvoice)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportSales)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportMemberTier_Failure)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportMemberTierChanges)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportGamingTransfer)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_EmployeeImportCardActivation)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportJobFailuresReprocessAvailable)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportJobReprocessed)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportRewardsCustomer)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportTransaction)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportTimesheets)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportPayroll)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportSchedule)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportForecast)

        ' Events: Exports
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.RENVATECExport_XMLExport)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.RENVATECExport_XSLTExportLogRequestToExport)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.RENVATECExport_ExportLogFail)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.RENVATECExport_XSLTExport)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportLogRequestToExport)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_ExportLogFail)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExport)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportFile)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportFileTimesheets)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportOrderPayment)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportHostOrder)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportNonHostOrder)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportCreditMemo)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportRewardsPromotionCoupon)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportTransferBatch)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportRewardsGoal)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportRewardsCustomer)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportRewardsCustomerCard)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportRewardsCustomerTransaction)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportRewardsBalanceTransaction)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportRewardsCustomerContacts)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportRewardsCreditMemo)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportTimesheets)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportProductMix)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportBalanceSheet)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportDepartmentIncSt)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportCashDeposit)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportCashControl)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportInventory)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportInvoice)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportWaste)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportSales)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportTransfers)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportLabour)
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.FileExport_XSLTExportExportEmployee)
        ' A request that the destination type cannot take is logged under Exports with the
        ' successful export events.
        eventsByCategory(AuditCategory.Exports).Add(AuditEvent.DurableExports_XSLTExportRequestNotSupportedByDestinationType)

        ' Events: Configuration Copy
        eventsByCategory(AuditCategory.Configuration).Add(AuditEvent.Configuration_StartConfigCopy)
        eventsByCategory(AuditCategory.Configuration).Add(AuditEvent.Configuration_EndOfDay)
        eventsByCategory(AuditCategory.Configuration).Add(AuditEvent.Configuration_CopyConfigFileCreated)
        eventsByCategory(AuditCategory.Configuration).Add(AuditEvent.Configuration_CopyConfigTransferred)
        eventsByCategory(AuditCategory.Configuration).Add(AuditEvent.Configuration_CopyConfigComplete)
        eventsByCategory(AuditCategory.Configuration).Add(AuditEvent.Configuration_CopyConfigErrors_Configured)
        eventsByCategory(AuditCategory.Configuration).Add(AuditEvent.Configuration_CopyConfigErrors_NotConfigured)
        eventsByCategory(AuditCategory.Configuration).Add(AuditEvent.Configuration_CopyConfigCancelled)

        ' Events: MSS
        eventsByCategory(AuditCategory.MSS).Add(AuditEvent.MSSSettings_AddMSSRevenueOverride)
        eventsByCategory(AuditCategory.MSS).Add(AuditEvent.MSSSettings_EditMSSRevenueOverride)
        eventsByCategory(AuditCategory.MSS).Add(AuditEvent.MSSSettings_DeleteMSSRevenueOverride)
        eventsByCategory(AuditCategory.MSS).Add(AuditEvent.MSSSettings_UpdateMSSSettings)
        eventsByCategory(AuditCategory.MSS).Add(AuditEvent.MSSSettings_AddMSSTarget)
        eventsByCategory(AuditCategory.MSS).Add(AuditEvent.MSSSettings_EditMSSTarget)
        eventsByCategory(AuditCategory.MSS).Add(AuditEvent.MSSSettings_DeleteMSSTarget)

        ' Events: OU Entity
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Create_Store_Entity)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Create_OU_Entity)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Create_SWS_Entity)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Update_Store_Entity)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Update_OU_Entity)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Update_SWS_Entity)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Disable_Store_Entity)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Enable_Store_Entity)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_Entity_Relationship)
        eventsByCategory(AuditCategory.OUEntity).Add(AuditEvent.OUEntity_ChangeEntity)

        ' Events: Common Planning
        eventsByCategory(AuditCategory.CommonPlanning).Add(AuditEvent.CommonPlanning_UpdateStaffingScheduleLock)

        'Events: Forecast Adjustment
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_Delete)
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_AddOrUpdate)
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_Copy)
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_Import)
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_Approve)
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_Reject)
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_Recalculate)
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_EventAdd)
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_EventDelete)
        ' ForecastAdjustment_Imported is added here and again to ForecastImport at the end of the
        ' method, so both categories list it.
        eventsByCategory(AuditCategory.ForecastAdjustment).Add(AuditEvent.ForecastAdjustment_Imported)

        ' Events: Scheduler
        eventsByCategory(AuditCategory.Scheduler).Add(AuditEvent.ChangeOps_Scheduler_CreateScheduledTask)
        eventsByCategory(AuditCategory.Scheduler).Add(AuditEvent.ChangeOps_Scheduler_UpdateScheduledTask)
        eventsByCategory(AuditCategory.Scheduler).Add(AuditEvent.ChangeOps_Scheduler_DeleteScheduledTask)

        ' Events: Labour Mgmt Change Escalation
        eventsByCategory(AuditCategory.MSSLabourMgmtChangeEsc).Add(AuditEvent.RENVATECLabourMgmtChangeEsc_ProposeLabourDemand)
        eventsByCategory(AuditCategory.MSSLabourMgmtChangeEsc).Add(AuditEvent.RENVATECLabourMgmtChangeEsc_EscalateLabourDemand)
        eventsByCategory(AuditCategory.MSSLabourMgmtChangeEsc).Add(AuditEvent.RENVATECLabourMgmtChangeEsc_LabourDemandApproval)

        ' Events: Credit Memo
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Create)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Enquiry)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Update)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Submit)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Approve)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Reject)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Cancel)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Credit)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_AddLine)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_RemoveLine)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_AddNote)
        eventsByCategory(AuditCategory.CreditMemo).Add(AuditEvent.CreditMemo_Close)

        ' Events: Clean Seed Files
        eventsByCategory(AuditCategory.CleanSeedFiles).Add(AuditEvent.GDB_CleanSeedFiles)

        ' Events: Deployment
        eventsByCategory(AuditCategory.Deployment).Add(AuditEvent.Deployment_Completed)

        ' Events: Data Assurance
        eventsByCategory(AuditCategory.DataAssurance).Add(AuditEvent.DataAssurance_Running)
        eventsByCategory(AuditCategory.DataAssurance).Add(AuditEvent.DataAssurance_ActionUpdated)
        eventsByCategory(AuditCategory.DataAssurance).Add(AuditEvent.DataAssurance_DataTypeReprocessed)
        eventsByCategory(AuditCategory.DataAssurance).Add(AuditEvent.DataAssurance_ProblemAreaReprocessed)
        eventsByCategory(AuditCategory.DataAssurance).Add(AuditEvent.DataAssurance_CreateNonConformance)
        eventsByCategory(AuditCategory.DataAssurance).Add(AuditEvent.DataAssurance_CeaseFault)
        eventsByCategory(AuditCategory.DataAssurance).Add(AuditEvent.DataAssurance_CeaseNonConformance)

        ' An event with a DatesAndTimes_ prefix is filed under Ordering.
        eventsByCategory(AuditCategory.Ordering).Add(AuditEvent.DatesAndTimes_ReconcileStorePendingTanksRequests)

        ' Further import events extend the Imports list built earlier.
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportMenuItem)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportRecipe)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportPrice)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportInventory)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportOrder)
        eventsByCategory(AuditCategory.Imports).Add(AuditEvent.DataImports_ImportTransfer)

        ' Events: Banking
        eventsByCategory(AuditCategory.Banking).Add(AuditEvent.Banking_DepositCreated)
        eventsByCategory(AuditCategory.Banking).Add(AuditEvent.Banking_DepositUpdated)
        eventsByCategory(AuditCategory.Banking).Add(AuditEvent.Banking_DepositDeleted)

        ' Events: Labour Planning
        eventsByCategory(AuditCategory.LabourPlanning).Add(AuditEvent.LabourPlanning_ScheduleCreated)
        eventsByCategory(AuditCategory.LabourPlanning).Add(AuditEvent.LabourPlanning_SchedulePublished)
        eventsByCategory(AuditCategory.LabourPlanning).Add(AuditEvent.LabourPlanning_ScheduleDeleted)

        ' Two more list-change events extend ChangeOps after the other blocks.
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangeStationList)
        eventsByCategory(AuditCategory.ChangeOps).Add(AuditEvent.ChangeOps_ChangePositionList)

        ' Events: Planning Data Import
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_SalesHistField)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_WorkingForecastField)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_WorkingForecastRows)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_WorkingForecastBudget)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_FacilitySales)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_BespokeADOImport)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_UpdateOuShadowPhysicalCencusEntity)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_UpdateBusinessRule)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_DefaultBusinessRulesWorkingForecast)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_DefaultBusinessRulesLabourPlanning)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_DefaultBusinessRulesSalesHistory)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_LabourOU)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_UpdateOuSignificantOutsideFacility)
        eventsByCategory(AuditCategory.PlanningDataImport).Add(AuditEvent.PlanningDataImport_UpdateOuParentSignificantOutsideFacility)

        ' Events: Forecasting
        eventsByCategory(AuditCategory.Forecasting).Add(AuditEvent.Forecasting_ModelGenerated)
        eventsByCategory(AuditCategory.Forecasting).Add(AuditEvent.Forecasting_ModelApproved)
        eventsByCategory(AuditCategory.Forecasting).Add(AuditEvent.Forecasting_ModelRejected)

        ' Events: Forecast Import
        eventsByCategory(AuditCategory.ForecastImport).Add(AuditEvent.ForecastAdjustment_Imported)

        Return eventsByCategory
    End Function

    ''' <summary>
    ''' Referenced Task {T_ENQ_ALLAUDIT} - is not to be used as it is the declaration of the task. 
    ''' That Task Id is used to set the bit value on user security groups properties and is not intended to be used directly in code as a Task Function. 
    ''' </summary>
    Public Shared Function GetAuditSecurityByAuditCategory() As Dictionary(Of AuditCategory, Permission.Task)
        ' Each call returns a new dictionary pairing a category with the permission task that
        ' guards viewing its entries. Not every category has a pair: CleanSeedFiles and
        ' Deployment, which are given events above, have none. A caller must therefore use
        ' ContainsKey or TryGetValue, because the indexer throws KeyNotFoundException for a
        ' missing key. Forecasting and ForecastImport share one task. Exports, Configuration,
        ' Scheduler and several planning categories use general feature tasks rather than an audit
        ' enquiry task.
        Return New Dictionary(Of AuditCategory, Permission.Task) From
            {
                {AuditCategory.AttendanceMgmt, Permission.Task.T_ENQ_AUDIT_ATTENDANCE},
                {AuditCategory.CashierMgmt, Permission.Task.T_ENQ_AUDIT_CASHIER},
                {AuditCategory.Cash, Permission.Task.T_ENQ_AUDIT_CASH},
                {AuditCategory.Inventory, Permission.Task.T_ENQ_AUDIT_INVENTORY},
                {AuditCategory.Uniforms, Permission.Task.T_ENQ_AUDIT_UNIFORM},
                {AuditCategory.SecurityGroup, Permission.Task.T_ENQ_AUDIT_SECURITY_GROUP},
                {AuditCategory.Security, Permission.Task.T_ENQ_AUDIT_SECURITY},
                {AuditCategory.Reporting, Permission.Task.T_ENQ_AUDIT_REPORTING},
                {AuditCategory.Ordering, Permission.Task.T_ENQ_AUDIT_ORDERING},
                {AuditCategory.Accounts, Permission.Task.T_ENQ_AUDIT_ACCOUNTS},
                {AuditCategory.UserMgmt, Permission.Task.T_ENQ_AUDIT_USER_MGMT},
                {AuditCategory.Costing, Permission.Task.T_ENQ_AUDIT_COSTING},
                {AuditCategory.JobCode, Permission.Task.T_ENQ_AUDIT_JOB_CODE},
                {AuditCategory.SalesMgmt, Permission.Task.T_ENQ_AUDIT_SALES},
                {AuditCategory.ChangeOps, Permission.Task.T_ENQ_AUDIT_CHANGE_OPS},
                {AuditCategory.Rewards, Permission.Task.T_ENQ_AUDIT_REWARDS},
                {AuditCategory.Imports, Permission.Task.T_ENQ_AUDIT_IMPORTS},
                {AuditCategory.Exports, Permission.Task.T_DEPT_INC_STMT_EXPORT},
                {AuditCategory.Configuration, Permission.Task.T_CH_ENTITY_CONFIG},
                {AuditCategory.OUEntity, Permission.Task.T_OU_ENTITY_MGMT},
                {AuditCategory.CommonPlanning, Permission.Task.T_WF_VIEW_MANAGER_FCST},
                {AuditCategory.ForecastAdjustment, Permission.Task.T_ENQ_FORECAST_ADJUSTMENT_AUDIT},
                {AuditCategory.MSS, Permission.Task.T_VIEW_MSS_SETTING},
                {AuditCategory.Scheduler, Permission.Task.T_SCHEDULING},
                {AuditCategory.MSSLabourMgmtChangeEsc, Permission.Task.T_WF_ESCALATION_MGMT},
                {AuditCategory.CreditMemo, Permission.Task.T_CREDIT_MEMO},
                {AuditCategory.DataAssurance, Permission.Task.T_VIEW_DATA_ASSURANCE},
                {AuditCategory.Banking, Permission.Task.T_BANKING_MGMT},
                {AuditCategory.LabourPlanning, Permission.Task.T_LABOUR_PLANNING},
                {AuditCategory.PlanningDataImport, Permission.Task.T_WF_FILE_EXPORT_IMP},
                {AuditCategory.Forecasting, Permission.Task.T_ENQ_AUDIT_FORECASTING},
                {AuditCategory.CashControl, Permission.Task.T_CASH_CTRL_MGMT},
                {AuditCategory.ForecastImport, Permission.Task.T_ENQ_AUDIT_FORECASTING}
            }
    End Function

    '''<summary>Audit an event.</summary>
    Public Shared Sub Audit _
    (ByVal auditItem As BusinessObjects.AuditItem, _
     ByVal auditItemsDetail As AuditItemAttendanceList, _
     Optional ByVal requiresChildren As Boolean = False, _
     Optional ByVal transaction As SqlTransaction = Nothing)

        ' by default an item is audited without children
        ' this supports parent->child linkage when required
        ' auditItemsDetail should be null if audit category does not have attendance audit details

        Audit(New AuditableItemAttendance(auditItem, auditItemsDetail), requiresChildren, transaction)
    End Sub

    '''<summary>Audit an event.</summary>
    Public Shared Sub Audit _
    (ByVal auditItem As AuditableItemBase, _
     Optional ByVal requiresChildren As Boolean = False, _
     Optional ByVal transaction As SqlTransaction = Nothing)
        ' When the caller requires children and the wrapper reports none before insert, nothing is
        ' written: no header and no children. The attendance, cash-deposit, banking and
        ' forecast-adjustment writers turn this on for one event each, so for those events an
        ' entry with no child rows leaves no trace in the log.
        If requiresChildren AndAlso Not auditItem.HasChildrenBeforeInsert Then
            ' don't audit children if they are mandatory and it is not mandatory
        Else
            ' The header is inserted first, and then the wrapper writes its children in the same
            ' transaction, so the children follow their parent. The Audit*Action functions read
            ' ItemToAudit.AuditID after this returns as the new header's id.
            InsertAuditItem(auditItem.ItemToAudit, transaction)
            auditItem.Audit(transaction)
        End If

    End Sub

    '''<summary>Audit an event.</summary>
    Public Shared Sub Audit _
    (ByVal category As BusinessObjects.AuditItem.AuditCategory, _
     ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent, _
     ByVal auditText As String)
        ' The title is always the event's enum description, so all entries for one event share a
        ' title, and auditText goes into AuditDetails. No event store is resolved on this path, so
        ' the event-store fields stay as a new AuditItem leaves them.
        Dim auditTitle = EnumUtils(Of AuditEvent).GetDescription(auditEvent)
        Dim itemToAudit = GetStandardAuditItem(category, auditEvent, auditTitle, auditText)

        Const AUDIT_CHILDREN_FALSE As Boolean = False
        Audit(New AuditableItem(itemToAudit), AUDIT_CHILDREN_FALSE)
    End Sub

    '''<summary>Audit an event.</summary>
    Public Shared Sub Audit _
    (ByVal category As BusinessObjects.AuditItem.AuditCategory, _
     ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent, _
     ByVal auditTitle As String, _
     ByVal auditDetails As String, _
     ByVal eventEntityID As Integer)
        Const AUDIT_CHILDREN_FALSE As Boolean = False

        ' Here the caller supplies the title, and the event store is resolved. Its name, ID and
        ' store-local time are filled through the eventEntityID overload of GetStandardAuditItem.
        Dim itemToAudit = GetStandardAuditItem(category, auditEvent, auditTitle, auditDetails, eventEntityID)


        Audit(New AuditableItem(itemToAudit), AUDIT_CHILDREN_FALSE)
    End Sub

    ''' <summary>
    ''' Signature of a data-access method that loads the detail rows for one audit header. The
    ''' *ListByAuditID functions in this class take a Long ID and return a DataSet, so any of them
    ''' can be passed to GetAuditDetails.
    ''' </summary>
    Public Delegate Function GetAuditDetailsForAuditID(ByVal auditID As Long) As DataSet

    ''' <summary>
    ''' Pass in the DAL method (as a delegate) and the AuditID
    ''' </summary>
    ''' <param name="method"></param>
    ''' <param name="auditID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAuditDetails(ByVal method As GetAuditDetailsForAuditID, ByVal auditID As Long) As DataSet
        ' Only invokes the delegate. No exception policy is applied here, so error handling is
        ' whatever the passed method does.
        Return method(auditID)
    End Function

    ''' <summary>
    ''' Returns the AuditableItemBase type that matches the given AuditCategory, 
    '''  if there isn't one, thats ok, and Nothing is returned (it should never occur though)
    ''' </summary>
    ''' <param name="category"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAuditTypeByCategory(ByVal category As BusinessObjects.AuditItem.AuditCategory) As AuditableItemBase
        ' The class looked up is named by this service namespace followed by the category's
        ' extended description, so that description must name a class in this namespace.
        ' Type.GetType is called with throwOnError False, so an unknown name yields Nothing
        ' instead of a TypeLoadException. An unqualified name is searched only in the calling
        ' assembly and the core library.
        Dim typeName As String = String.Format("Brinofen.Services.{0}", EnumUtils(Of BusinessObjects.AuditItem.AuditCategory).GetExtendedDescription(category))
        ' New Object(1) {} is a two-element array of Nothing. The target type therefore needs one
        ' public constructor with two parameters that can take Nothing, because Activator chooses
        ' the constructor by matching these arguments.
        Return CType(System.Activator.CreateInstance(System.Type.GetType(typeName, False), New Object(1) {}), AuditableItemBase)
    End Function

    ''' <summary>
    ''' Assurance specific call
    ''' </summary>
    ''' <param name="auditCategoryIdList"></param>
    ''' <param name="userNameList"></param>
    ''' <param name="entityList"></param>
    ''' <param name="dateFrom"></param>
    ''' <param name="dateTo"></param>
    ''' <returns></returns>
    Public Shared Function List_By_AssuranceAudit _
            (ByVal auditCategoryIdList As String, _
             ByVal userNameList As String, _
            ByVal entityList As String, _
             ByVal dateFrom As DateTime, _
             ByVal dateTo As DateTime, _
             Optional ByVal descOrder As Boolean = False) As AuditItemList

        ' Starts as Nothing so that a failure absorbed by the exception policy can be noticed
        ' below.
        Dim auditItemList As AuditItemList = Nothing

        Try
            ' The list is built inside the Using block because the reader is closed at End Using,
            ' and it is closed even if building the list throws.
            Using reader As IDataReader = AuditData.qryRENVATECAudit_SelectByAuditCategoryAndUserNameAndEntity_Reader( _
                auditCategoryIdList, _
                userNameList, _
                entityList, _
                dateFrom, _
                dateTo)
                auditItemList = New AuditItemList(reader)
            End Using
        Catch ex As Exception
            ' HandleException returns True when the configured policy wants the exception
            ' rethrown. Otherwise the error is absorbed and the caller gets an empty list instead
            ' of an exception.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' Swapping Nothing for an empty list means neither the loop below nor the caller needs a
        ' Nothing check.
        If auditItemList Is Nothing Then auditItemList = New AuditItemList()
        'NOTE: MXD-2094 added the following so the 'Ou>1<' becomes 'Ou> 1<' so that it can have its values replaced for linkable properties
        For Each auditItem In auditItemList
            If auditItem.AuditDetails IsNot Nothing Then
                ' Replace puts a space between every adjacent closing and opening bracket, so an
                ' empty element such as "<Ou></Ou>" becomes "<Ou> </Ou>" and has a text value to
                ' substitute. Only the in-memory items change; stored rows keep their original
                ' text.
                auditItem.AuditDetails = auditItem.AuditDetails.Replace("><", "> <")
            End If
        Next
        Return auditItemList
    End Function


    '''<summary>
    '''Used to get the Audit Events for Ordering Issues
    ''' 200 Ordering Issue Created
    ''' 201 Ordering Issue Resolved
    ''' 100 Host Order Created =1
    ''' 101 Host Order Updated =1
    ''' 124 Host Order Cancel =1
    ''' 122 Host  Order Confirm =1
    ''' 102 Host Order Resubmit =1
    ''' 103 Host Order Unsubmit =1
    ''' 123 Warehouse Transfer Confirm =1
    ''' 158 Ordering Mgmt - Item Added to Host Order =1
    ''' 159 Ordering Mgmt - Item Removed from Host Order =1
    ''' 160 Ordering Mgmt - Item Added to NonHost Order =1
    ''' 161 Ordering Mgmt - Item Removed from NonHost Order =1
    ''' 162 Ware House Transfer Order Created  =1
    ''' 163 Ware House Transfer Order Updated =1
    ''' 164 Ware House Transfer Cancel  =1
    ''' 165 Ware House Transfer Confirm  =1
    ''' 166 Ware House Transfer Unsubmit  =1
    ''' 205 Ordering - Create Non Host Order  =1
    ''' 209 Ordering - Update Non Host Order  =1
    ''' 206 NON HOST ORDER - CONFIRM ORDER(S)  =1
    ''' 239 Non Host Order - Partial Batch Cancel Confirmation  =1
    ''' 260 Non Host Order Cancel Request  =1
    ''' 261 Non Host Order Cancel Respond  =1 
    ''' 460 Order Batch cancelled by ExerciseOrderingCancelBatchEvent
    ''' </summary>
    ''' <param name="category"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAuditEventsByCategory(ByVal category As BusinessObjects.AuditItem.AuditCategory) As DataView
        ' Builds a one-table DataSet with Text and Value columns for binding a list control. Text
        ' holds the event's description and Value holds its numeric ID as a string, the same kind
        ' of numbers the report helpers join into their event lists.
        Dim ds As New DataSet
        ds.Tables.Add(New DataTable)
        ds.Tables(0).Columns.Add("Text", GetType(String))
        ds.Tables(0).Columns.Add("Value", GetType(String))

        ' The whole category map is rebuilt for each call. The indexer cannot miss for a defined
        ' category because every enum value is seeded, but a number cast to AuditCategory that has
        ' no enum member raises KeyNotFoundException.
        Dim eventsByCategory = GetAuditEventsByAuditCategory()
        For Each cashAuditEvents In eventsByCategory(category)
            ' CInt before CStr stores the numeric ID rather than the member name, so an event
            ' whose value is 7 is stored as "7".
            ds.Tables(0).Rows.Add(New Object() {EnumUtils(Of [AuditEvent]).GetDescription(cashAuditEvents), CStr(CInt(cashAuditEvents))})
        Next
        ' Sorting the default view by description gives an alphabetical picker whatever order the
        ' map was built in. The returned view keeps a reference to its table, so the DataSet stays
        ' reachable through it.
        ds.Tables(0).DefaultView.Sort = "Text ASC"
        Dim view As DataView
        view = ds.Tables(0).DefaultView
        Return view
    End Function

    ''' <summary>
    ''' Keys are AuditItem property names, the same keys GetDisplayColumnsNames uses. The Boolean
    ''' says whether the column is visible, so UserName, UserEntity, EventEntityLocalDateTime and
    ''' SourceIP are available in the grid but hidden.
    ''' </summary>
    Public Shared Function GetDisplayColumns() As Dictionary(Of String, Boolean)
        Dim displayColumns As New Dictionary(Of String, Boolean)
        'add property name and Visible
        displayColumns.Add("AuditDateTime", True)
        displayColumns.Add("AuditCategoryID", True)
        displayColumns.Add("AuditEventID", True)
        displayColumns.Add("AuditTitle", True)
        displayColumns.Add("AuditDetails", True)
        displayColumns.Add("UserName", False)
        displayColumns.Add("FullName", True)
        displayColumns.Add("UserEntity", False)
        displayColumns.Add("EventEntity", True)
        displayColumns.Add("EventEntityLocalDateTime", False)
        displayColumns.Add("SourceIP", False)
        Return displayColumns
    End Function

    ''' <summary>
    ''' Maps the same property names to header captions. A column added to one of these two
    ''' dictionaries needs an entry in the other as well, because they are read by the same keys.
    ''' </summary>
    Public Shared Function GetDisplayColumnsNames() As Dictionary(Of String, String)
        Dim columnNameDisplay As New Dictionary(Of String, String)
        'add property name and Display name 
        columnNameDisplay.Add("AuditDateTime", "Audit Date")
        columnNameDisplay.Add("AuditCategoryID", "Category")
        columnNameDisplay.Add("AuditEventID", "Event")
        columnNameDisplay.Add("AuditTitle", "Audit Title")
        columnNameDisplay.Add("AuditDetails", "Audit Details")
        columnNameDisplay.Add("UserName", "Username")
        columnNameDisplay.Add("FullName", "Full Name")
        columnNameDisplay.Add("UserEntity", "User Store")
        columnNameDisplay.Add("EventEntity", "Event Store")
        columnNameDisplay.Add("EventEntityLocalDateTime", "Event Store Date")
        columnNameDisplay.Add("SourceIP", "Source IP")
        Return columnNameDisplay
    End Function

    ''' <summary>
    ''' Returns an item with only the user fields and a UTC timestamp. The public overloads then set
    ''' category, event, title and text through SetAuditItemDetails. The transaction is used only
    ''' for the lookup of the user's store.
    ''' </summary>
    Private Shared Function GetStandardAuditItem(Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.AuditItem
        Dim user As BusinessUser = MxProfile.CurrentOrSystemUser
        Dim actionOriginator As AuditActionOriginator

        ' if user is null then original replication change
        ' if the system user (which is a BusinessUser), we can no longer depend on the user object, as it may not be the original running version.
        ' so we will just look for username==System, as there may be other older profiles (user objects) after a system profile refresh with the username 'System' 
        If (user.UserName = "System" AndAlso user.UserID = 0) Then
            actionOriginator = New AuditActionOriginator("System")
        Else
            actionOriginator = New AuditActionOriginator(user)
        End If

        ' Both branches go through the same originator-based builder, so the current profile user
        ' and an explicit originator produce identical field layouts.
        Return GetStandardAuditItemWithActionOriginator(actionOriginator, transaction)
    End Function


    ''' <summary>
    ''' Auditing util will retrieve current user, date and time as well as the User Entity.
    ''' This allows you to set different parameters.
    ''' </summary>
    ''' <param name="auditCategory"></param>
    ''' <param name="auditEvent"></param>
    ''' <param name="title"></param>
    ''' <param name="message"></param>
    ''' <param name="eventEntityID"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetStandardAuditItem(ByVal auditCategory As BusinessObjects.AuditItem.AuditCategory,
                                                ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent,
                                                ByVal title As String,
                                                ByVal message As String,
                                                ByVal eventEntityID As Integer,
                                                Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.AuditItem
        ' User, category and text are set first, then the event store and its local time. This
        ' order means the local time is converted from the UTC stamp set when the item was
        ' created.
        Dim item As BusinessObjects.AuditItem = GetStandardAuditItem(auditCategory, auditEvent, title, message, transaction)
        SetAuditItemDetails(item, eventEntityID, transaction)
        Return item
    End Function

    Public Shared Function GetStandardAuditItemWithAuditDateTime(ByVal auditCategory As BusinessObjects.AuditItem.AuditCategory,
                                                ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent,
                                                ByVal title As String,
                                                ByVal message As String,
                                                ByVal eventEntityID As Integer,
                                                ByVal auditDateTime As Date,
                                                Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.AuditItem
        ' The supplied auditDateTime replaces the creation stamp inside SetAuditItemDetails before
        ' the local time is worked out, so both stored times describe the same moment.
        Dim item As BusinessObjects.AuditItem = GetStandardAuditItem(auditCategory, auditEvent, title, message, transaction)
        SetAuditItemDetails(item, eventEntityID, transaction, auditDateTime)
        Return item
    End Function

    ''' <summary>
    ''' Auditing util will retrieve current user, date and time as well as the User Entity.
    '''  This utility will run in an auditing transaction (as opposed to other elements of a business transaction), 
    '''  the result is that you may audit events where business transactions will be rolled back, 
    '''  or your business transactions might fail because the audit transaction (through table constraints on user and entity) fail.
    ''' This allows you to set different parameters.
    ''' </summary>
    ''' <param name="auditCategory"></param>
    ''' <param name="auditEvent"></param>
    ''' <param name="title"></param>
    ''' <param name="message"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetStandardAuditItem(
            ByVal auditCategory As BusinessObjects.AuditItem.AuditCategory,
            ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent,
            ByVal title As String,
            ByVal message As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.AuditItem
        ' The transaction reaches only the user-store lookup. Category, event, title and text are
        ' plain assignments made after the item exists.
        Dim result As BusinessObjects.AuditItem = GetStandardAuditItem(transaction)

        SetAuditItemDetails(result, auditCategory, auditEvent, title, message)

        Return result
    End Function

    ''' <summary>
    ''' Shared by every GetStandardAuditItem path. With a user, it copies the user's store name and
    ''' ID, the user name, the full name and the IP. Without one, the originator's Source text goes
    ''' into UserEntity, UserName and FullName alike, and UserEntityID and SourceIP are not
    ''' assigned.
    ''' </summary>
    Private Shared Function GetStandardAuditItemWithActionOriginator(ByVal actionOriginator As AuditActionOriginator, ByVal transaction As SqlTransaction) As BusinessObjects.AuditItem
        Dim result As New BusinessObjects.AuditItem

        With result
            ' The stamp is UTC. Store-local time is derived from it later, so it has to be set
            ' before SetAuditItemDetails fills EventEntityLocalDateTime.
            .AuditDateTime = Date.UtcNow
            If actionOriginator.HasUser Then
                ' The user's home store is looked up within the caller's transaction so its name
                ' can be copied. FullName below joins FirstName and LastName with no separator, so
                ' "Ann" and "Lee" are stored as "AnnLee".
                Dim entity = EntityService.GetEntityByEntityID(actionOriginator.User.EntityID, transaction, True)
                ' USER Entity
                .UserEntity = entity.Entity
                .UserEntityID = CInt(actionOriginator.User.EntityID)
                ' UserName
                .UserName = actionOriginator.User.UserName
                ' Full Name
                .FullName = actionOriginator.User.FirstName & actionOriginator.User.LastName
                .SourceIP = actionOriginator.User.IpAddress
            Else
                ' With no user, the same Source text is copied into all three name-like fields.
                .UserEntity = actionOriginator.Source
                .UserName = actionOriginator.Source
                .FullName = actionOriginator.Source
            End If
        End With

        Return result
    End Function

    ''' <summary>
    ''' Builds a complete item for an explicit originator rather than the current profile user, then
    ''' fills category, event, title and text.
    ''' </summary>
    Public Shared Function GetStandardAuditItemWithActionOriginator(ByVal actionOriginator As AuditActionOriginator,
                                                ByVal auditCategory As BusinessObjects.AuditItem.AuditCategory,
                                                ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent,
                                                ByVal title As String,
                                                ByVal message As String,
                                                Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.AuditItem
        Dim result As BusinessObjects.AuditItem = GetStandardAuditItemWithActionOriginator(actionOriginator, transaction)

        SetAuditItemDetails(result, auditCategory, auditEvent, title, message)

        Return result
    End Function

    Public Shared Function GetStandardAuditItemWithActionOriginator(
                ByVal actionOriginator As AuditActionOriginator,
                ByVal auditCategory As BusinessObjects.AuditItem.AuditCategory,
                ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent,
                ByVal title As String,
                ByVal message As String,
                ByVal eventEntityID As Integer,
                Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.AuditItem
        ' Category fields are set before the event store, and both come before the local-time
        ' conversion, which reads the UTC AuditDateTime set at creation.
        Dim result As BusinessObjects.AuditItem = GetStandardAuditItemWithActionOriginator(actionOriginator, auditCategory, auditEvent, title, message, transaction)

        SetAuditItemDetails(result, eventEntityID, transaction)

        Return result
    End Function

    ''' <summary>
    ''' Category and event are narrowed with CShort, so an enum value above 32767 raises
    ''' OverflowException here before anything is stored.
    ''' </summary>
    Private Shared Sub SetAuditItemDetails(ByVal auditItem As BusinessObjects.AuditItem, ByVal auditCategory As BusinessObjects.AuditItem.AuditCategory, ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent, ByVal title As String, ByVal message As String)
        With auditItem
            .AuditCategoryID = CShort(auditCategory)
            .AuditEventID = CShort(auditEvent)
            .AuditTitle = title
            .AuditDetails = message
        End With
    End Sub

    ''' <summary>
    ''' An auditDateTime other than MxConstants.DATETIME_NULL replaces the UTC creation stamp.
    ''' GetStandardAuditItemWithAuditDateTime uses this to record a time chosen by the caller.
    ''' </summary>
    Private Shared Sub SetAuditItemDetails(ByVal auditItem As BusinessObjects.AuditItem, ByVal eventEntityID As Integer, ByVal transaction As SqlTransaction, Optional auditDateTime As Date = Nothing)
        With auditItem
            ' The event store is looked up within the caller's transaction. An ID that resolves to
            ' nothing still records the ID, but EventEntity becomes an empty string.
            Dim eventEntity = EntityService.GetEntityByEntityID(eventEntityID, transaction, True)
            .EventEntityID = eventEntityID
            .EventEntity = If(eventEntity IsNot Nothing, eventEntity.Entity, String.Empty)
            If Not auditDateTime.Equals(MxConstants.DATETIME_NULL) Then
                .AuditDateTime = auditDateTime
            End If

            ' The local time is converted from the AuditDateTime on the item, after the
            ' optional override above, so it matches the stored stamp.
            .EventEntityLocalDateTime = EntityService.ConvertUTCTimeToStoreTime(.EventEntityID, auditItem.AuditDateTime, transaction)
        End With
    End Sub

    ''' <summary>
    ''' Returns the data layer's count, or -1 when the policy absorbed an exception, so -1 tells a
    ''' handled failure apart from an update that touched zero rows.
    ''' </summary>
    Public Shared Function UpdateHasChildren(ByVal auditID As Long, ByVal hasChildren As Boolean, ByVal transaction As SqlTransaction) As Integer
        Dim result As Integer = -1

        Try
            result = AuditData.qryRENVATECAudit_UpdateHasChildren(auditID, hasChildren, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reads only the first row for the ID. Nothing means either that no such audit exists or that
    ''' a failure was absorbed by the policy, and the caller cannot tell which.
    ''' </summary>
    Public Shared Function GetAuditItem(ByVal auditID As Long) As BusinessObjects.AuditItem
        Dim auditItem As BusinessObjects.AuditItem = Nothing

        Try
            Using reader As IDataReader = AuditData.qryRENVATECAudit_Select_Reader(auditID)
                If reader.Read Then
                    auditItem = New BusinessObjects.AuditItem(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return auditItem
    End Function

    ''' <summary>
    ''' Deletes an AuditItem from the database. No need to delete Child as cascade delete will do that.
    ''' </summary>
    ''' <param name="auditItem"></param>
    ''' <returns></returns>
    Public Shared Function DeleteAuditItem(ByVal auditItem As BusinessObjects.AuditItem) As Integer
        ' Only AuditID is read from the item, so a partly loaded item is enough. -1 remains when
        ' the policy absorbs a failure.
        Dim recordsAffected As Integer = -1
        Try
            recordsAffected = AuditData.qryRENVATECAudit_Delete(auditItem.AuditID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return recordsAffected
    End Function

    ''' <summary>
    ''' Fields are passed by position in the order the insert query declares them, so adding a
    ''' column means changing both together. AuditID is passed along with the transaction; callers
    ''' read ItemToAudit.AuditID after auditing as the new header's id.
    ''' </summary>
    Public Shared Function InsertAuditItem(ByVal auditItem As BusinessObjects.AuditItem, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' -1 marks a failure absorbed by the exception policy.
        Dim recordsAffected As Integer = -1

        Try
            With auditItem
                recordsAffected = AuditData.qryRENVATECAudit_Insert(.AuditDateTime, .AuditCategoryID, .AuditEventID, .AuditTitle, .AuditDetails, _
                                                               .UserName, .FullName, .UserEntityID, .UserEntity, .EventEntityID, _
                                                               .EventEntity, .EventEntityLocalDateTime, .SourceIP, .AuditID, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return recordsAffected
    End Function

    ''' <summary>
    ''' List all AuditItems.
    ''' </summary>
    ''' <returns>AuditItemList</returns>
    ''' <remarks></remarks>
    Public Shared Function ListByFilter(auditCategoryID As Short,
                                        auditEventList As String,
                                        entityList As String,
                                        dateFrom As Date,
                                        dateTo As Date,
                                        recordsReturned As Long,
                                        showNonEntityEvent As Boolean,
                                        userName As String,
                                        searchString As String,
                                        Optional ByVal descOrder As Boolean = False) As AuditItemList
        Dim auditItemList As AuditItemList = Nothing
        Try
            ' All filtering is done by the query: category, comma-separated event IDs, stores,
            ' date range, the recordsReturned row cap, store-less events, user name and search
            ' text. This method adds only the empty-list fallback and the bracket spacing.
            Using reader As IDataReader = AuditData.qryRENVATECAudit_ListByFilter_Reader(
                auditCategoryID,
                auditEventList,
                entityList,
                dateFrom,
                dateTo,
                recordsReturned,
                showNonEntityEvent,
                userName,
                searchString)
                auditItemList = New AuditItemList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If auditItemList Is Nothing Then auditItemList = New AuditItemList()
        'NOTE: MXD-2094 added the following so the 'Ou>1<' becomes 'Ou> 1<' so that it can have its values replaced for linkable properties
        For Each auditItem In auditItemList
            If auditItem.AuditDetails IsNot Nothing Then
                ' The same spacing as in List_By_AssuranceAudit, so "<A></A>" becomes "<A> </A>"
                ' and both read paths present details alike.
                auditItem.AuditDetails = auditItem.AuditDetails.Replace("><", "> <")
            End If
        Next
        Return auditItemList
    End Function

    Public Shared Function ListByForecastAdjustmentDate(entityID As Long,
                                        startDate As Date,
                                        endDate As Date) As AuditItemList

        Dim auditItemList As AuditItemList = Nothing
        Try
            ' Reads forecast-adjustment audit rows for one store and date range from the
            ' forecast-adjustment data layer instead of the general audit query.
            Using reader As IDataReader = AuditForecastAdjustmentData.qryRENVATECForecastingAuditLogDetails_ListByAdjustmentDate_Reader(entityID, startDate, endDate)
                auditItemList = New AuditItemList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If auditItemList Is Nothing Then auditItemList = New AuditItemList()


        Dim auditItemListOrdered As New AuditItemList()
        ' The query's own order is not relied on. Order By sorts ascending by AuditDateTime and is
        ' stable, so entries with equal timestamps keep the order the reader returned them in.
        auditItemListOrdered.AddRange((From a In auditItemList
                                       Order By a.AuditDateTime
                                       Select a).ToList())
        Return auditItemListOrdered
    End Function


    ''' <summary>
    ''' Formats the shift summary used as AuditDetails for shift events.
    ''' GetTimeAttendanceAuditReportData later parses this wording with regular expressions to
    ''' recover the employee number, start time and AttendShiftID. Changing the wording here breaks
    ''' that extraction unless the patterns change too.
    ''' </summary>
    Private Shared Function GenerateAuditAttendanceDetail(ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent _
                                                        , ByVal attendShift As AttendShift) As String
        Dim auditDescription As String = String.Empty
        Dim eventDesc As String = EnumUtils(Of AuditEvent).GetDescription(auditEvent)
        Dim user = UserService.GetByEmployeeID(attendShift.EmployeeID)

        ' When no user matches the shift's employee, the same format is kept with empty name, user
        ' name and number. The text therefore still has the EmployeeNumber and AttendShiftID
        ' markers the report parser looks for.
        If user IsNot Nothing Then
            auditDescription = String.Format("For {0} (Username:{1}, EmployeeNumber: {2}). Shift Started {3} (AttendShiftID: {4})", _
                                          user.FullName, user.UserName, user.EmployeeNumber, attendShift.StartTime, attendShift.AttendShiftID)
        Else
            auditDescription = String.Format("For {0} (Username:{1}, EmployeeNumber: {2}). Shift Started {3} (AttendShiftID: {4})", _
                                          "", "", "", attendShift.StartTime, attendShift.AttendShiftID)
        End If
        Return auditDescription
    End Function

    ''' <summary>
    ''' Must be called after the shift is saved, because it reloads the shift by ID and compares it
    ''' with the caller's copy from before the update. It adds one old/new row for each field that
    ''' differs. If nothing differs the list is empty, and AuditAttendanceAction then writes nothing
    ''' for a shift update, because that event requires children.
    ''' </summary>
    Public Shared Function GenerateAuditAttendanceDetailsForUpdate(ByVal attendShiftID As Long, ByVal oldAttendShift As AttendShift) As AuditItemAttendanceList
        Dim auditItemAttendanceList As New AuditItemAttendanceList()
        Dim updatedAttendShift As AttendShift = AttendShiftService.ListByAttendShiftID_Reader(attendShiftID)
        If oldAttendShift.StartTime <> updatedAttendShift.StartTime Then
            auditItemAttendanceList.Add(New AuditItemAttendance(Long.MinValue, Long.MinValue, String.Empty, "StartTime", oldAttendShift.StartTime.ToString, updatedAttendShift.StartTime.ToString))
        End If
        If oldAttendShift.EndTime <> updatedAttendShift.EndTime Then
            auditItemAttendanceList.Add(New AuditItemAttendance(Long.MinValue, Long.MinValue, String.Empty, "EndTime", oldAttendShift.EndTime.ToString, updatedAttendShift.EndTime.ToString))
        End If
        If oldAttendShift.PayStartTime <> updatedAttendShift.PayStartTime Then
            auditItemAttendanceList.Add(New AuditItemAttendance(Long.MinValue, Long.MinValue, String.Empty, "PayStartTime", oldAttendShift.PayStartTime.ToString, updatedAttendShift.PayStartTime.ToString))
        End If
        If oldAttendShift.PayEndTime <> updatedAttendShift.PayEndTime Then
            auditItemAttendanceList.Add(New AuditItemAttendance(Long.MinValue, Long.MinValue, String.Empty, "PayEndTime", oldAttendShift.PayEndTime.ToString, updatedAttendShift.PayEndTime.ToString))
        End If
        If oldAttendShift.JobID <> updatedAttendShift.JobID Then
            ' An old JobID of zero or less is shown as "No Job" without a lookup, while the new
            ' job is always looked up. A move from job 0 to job 5 records "No Job (0)" as the old
            ' value and the job's name followed by "(5)" as the new one.
            Dim oldJobName = If(oldAttendShift.JobID > 0, MxDataUtility.StringValue(JobService.GetByJobID(oldAttendShift.JobID)("Name")), "No Job")
            Dim newJobName = MxDataUtility.StringValue(JobService.GetByJobID(updatedAttendShift.JobID)("Name"))
            auditItemAttendanceList.Add(New AuditItemAttendance(Long.MinValue, Long.MinValue, String.Empty, "Job", String.Format("{0} ({1})", oldJobName, oldAttendShift.JobID), String.Format("{0} ({1})", newJobName, updatedAttendShift.JobID)))
        End If
        If oldAttendShift.PayRate <> updatedAttendShift.PayRate Then
            auditItemAttendanceList.Add(New AuditItemAttendance(Long.MinValue, Long.MinValue, String.Empty, "PayRate", oldAttendShift.PayRate.ToString, updatedAttendShift.PayRate.ToString))
        End If
        If oldAttendShift.EditedPunchReasonID <> updatedAttendShift.EditedPunchReasonID Then
            ' Both reason IDs are turned into their text, so the row shows readable reasons rather
            ' than numbers.
            auditItemAttendanceList.Add(New AuditItemAttendance(Long.MinValue, Long.MinValue, String.Empty, "Edited Punch Reason", ReferenceDataService.GetEditedPunchReasonText(oldAttendShift.EditedPunchReasonID), ReferenceDataService.GetEditedPunchReasonText(updatedAttendShift.EditedPunchReasonID)))
        End If

        Return auditItemAttendanceList
    End Function

    ''' <summary>
    ''' Builds the description for a punch when the employee is known only by POS ID name. With a
    ''' user on the originator, the name is FirstName, a space, then LastName. Otherwise the clerk
    ''' name is looked up from the POS ID name within the event store. An action of "IN" gives "For
    ''' &lt;name&gt;. Shift IN at &lt;actionDateTime&gt;".
    ''' </summary>
    Public Shared Function AuditAttendanceAction(ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent _
                                                , ByVal posIdName As String _
                                                , ByVal attendanceAction As String _
                                                , ByVal actionDateTime As DateTime _
                                                , ByVal actionOriginator As AuditActionOriginator _
                                                , ByVal eventEntityID As Long) As Long
        Dim auditDescription As String
        If actionOriginator.HasUser Then
            auditDescription = String.Format("For {0}. Shift {1} at {2}", (actionOriginator.User.FirstName & " " & actionOriginator.User.LastName), attendanceAction, actionDateTime)

            Return AuditAttendanceAction(auditEvent, auditDescription, actionOriginator, eventEntityID, Nothing)
        Else
            ' Get the info about the clerk.
            Dim clerkName As String = UserService.GetClerkNameByPOSIDName(eventEntityID, posIdName)
            auditDescription = String.Format("For {0}. Shift {1} at {2}", clerkName, attendanceAction, actionDateTime)

            Return AuditAttendanceAction(auditEvent, auditDescription, actionOriginator, eventEntityID, Nothing)
        End If
    End Function

    'REV CR 2924 Changes add audit imports for employees missing their last Punch-in/Punch-out.
    Public Shared Function AuditAttendanceAction(ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent _
                                                , ByVal employeeID As Long _
                                                , ByVal attendanceAction As String _
                                                , ByVal actionDateTime As DateTime _
                                                , ByVal actionOriginator As AuditActionOriginator _
                                                , ByVal eventEntityID As Long) As Long
        ' Same wording as the POS ID overload. When the originator has no user, the name comes
        ' from the user found by employeeID.
        Dim auditDescription As String

        If actionOriginator.HasUser Then
            auditDescription = String.Format("For {0}. Shift {1} at {2}", (actionOriginator.User.FirstName & " " & actionOriginator.User.LastName), attendanceAction, actionDateTime)
            Return AuditAttendanceAction(auditEvent, auditDescription, actionOriginator, eventEntityID, Nothing)
        Else
            Dim user = UserService.GetByEmployeeID(employeeID)
            auditDescription = String.Format("For {0}. Shift {1} at {2}", user.FullName, attendanceAction, actionDateTime)

            Return AuditAttendanceAction(auditEvent, auditDescription, actionOriginator, eventEntityID, Nothing)
        End If
    End Function

    Public Shared Function AuditAttendanceAction(ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent _
                                                , ByVal attendShift As AttendShift _
                                                , ByVal actionOriginator As AuditActionOriginator _
                                                , ByVal eventEntityID As Long _
                                                , ByVal auditDetails As AuditItemAttendanceList) As Long

        ' The description carries the shift's start time and ID. auditDetails become the child
        ' rows, which is how the field diffs from GenerateAuditAttendanceDetailsForUpdate reach
        ' the log.
        Dim auditDescription As String = GenerateAuditAttendanceDetail(auditEvent, attendShift)

        Return AuditAttendanceAction(auditEvent, auditDescription, actionOriginator, eventEntityID, auditDetails)
    End Function

    Public Shared Function AuditAttendanceAction(ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent _
                                                , ByVal attendanceBreakAction As String _
                                                , ByVal attendanceBreakStartTime As DateTime _
                                                , ByVal currentUser As BusinessUser _
                                                , ByVal attendShiftBreak As AttendShiftBreak) As Long

        ' The employee lookup supplies the name and the shift lookup supplies the event store. The
        ' entry is therefore filed against the shift's store, not the acting user's store.
        Dim user = UserService.GetByEmployeeID(attendShiftBreak.EmployeeID)
        Dim shift = AttendShiftService.ListByAttendShiftID_Reader(attendShiftBreak.AttendShiftID)
        ' A missing user gives an empty name but keeps the format, e.g. "For . Shift <action>.
        ' Break start at <time> (AttendShiftBreakID= 42)".
        Dim auditDescription As String = String.Format("For {0}. Shift {1}. Break start at {2} (AttendShiftBreakID= {3})", If(user IsNot Nothing, user.FullName, ""), attendanceBreakAction, attendanceBreakStartTime, attendShiftBreak.AttendShiftBreakID)

        Return AuditAttendanceAction(auditEvent, auditDescription, New AuditActionOriginator(currentUser), shift.EntityID, Nothing)
    End Function

    ''' <summary>
    ''' Core writer for attendance events. It fills the item directly instead of going through
    ''' GetStandardAuditItem, so the category is always AttendanceMgmt, and EventEntityLocalDateTime
    ''' is the store's current local time from GetLocalEntityTime rather than a conversion of
    ''' AuditDateTime. No transaction is passed, so the write is separate from any business
    ''' transaction the caller holds.
    ''' </summary>
    Private Shared Function AuditAttendanceAction(ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent _
                                                , ByVal auditDescription As String _
                                                , ByVal actionOriginator As AuditActionOriginator _
                                                , ByVal eventEntityID As Long _
                                                , ByVal auditDetails As AuditItemAttendanceList) As Long

        Dim auditItem As New BusinessObjects.AuditItem()
        Dim eventEntity = EntityService.GetEntityByEntityID(eventEntityID, True)

        With auditItem
            .AuditTitle = EnumUtils(Of AuditEvent).GetDescription(auditEvent)
            .AuditDateTime = Date.UtcNow
            .AuditCategoryID = CShort(AuditCategory.AttendanceMgmt)
            .AuditEventID = CShort(auditEvent)
            .AuditDetails = auditDescription
            .EventEntity = If(eventEntity Is Nothing, "", eventEntity.Entity)
            ' CInt narrows the Long store ID, so a value outside Integer range raises
            ' OverflowException before anything is written.
            .EventEntityID = CInt(eventEntityID)
            .EventEntityLocalDateTime = EntityService.GetLocalEntityTime(eventEntityID)

            If actionOriginator.HasUser Then
                Dim userEntity As Entity = EntityService.GetEntityByEntityID(actionOriginator.User.EntityID, True)
                ' USER Entity
                .UserEntity = userEntity.Entity
                .UserEntityID = CInt(actionOriginator.User.EntityID)
                ' UserName
                .UserName = actionOriginator.User.UserName
                ' Full Name
                .FullName = actionOriginator.User.FirstName & actionOriginator.User.LastName
                .SourceIP = actionOriginator.User.IpAddress
            Else
                .UserEntity = actionOriginator.Source
                .UserName = actionOriginator.Source
                .FullName = actionOriginator.Source
            End If
        End With

        Dim result As New AuditableItemAttendance(auditItem, auditDetails)

        ' Only the shift-update event requires children, so an update with no field changes
        ' produces no entry at all. Punches, breaks and deletes are always written, even when
        ' auditDetails is Nothing.
        Audit(result, (auditEvent = AuditEvent.RENVATECAttendanceOps_AttendShiftUpdate))

        ' When the header was skipped, this returns the AuditID the new item held before any
        ' insert.
        Return result.ItemToAudit.AuditID
    End Function

    Public Shared Function AuditItemAttendanceInsert(ByVal auditItemAttendance As AuditItemAttendance) As Integer
        Dim recordsAffected As Integer = -1

        Try
            With auditItemAttendance
                ' Writes one attendance child row, tied to its parent through .AuditID. Fields go
                ' by position in the query's parameter order.
                recordsAffected = AuditAttendanceData.qryRENVATECAuditAttendance_Insert(.AuditID, .AuditDetails, .AuditField, .OldValue, .NewValue, .AuditAttendanceID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return recordsAffected
    End Function

    Public Shared Function AuditItemAttendanceListByAuditID(ByVal auditID As Long) As DataSet
        Dim dataSet As DataSet = Nothing

        Try
            dataSet = AuditAttendanceData.qryRENVATECAuditAttendance_ListByAuditID(auditID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Anything ServicesUtility.DataSetValid rejects, and any failure the policy absorbs, comes
        ' back as Nothing. Callers should test for Nothing rather than for an empty table.
        If ServicesUtility.DataSetValid(dataSet) Then
            Return dataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Compares a deposit before and after an update and returns one child row per reportable
    ''' change. Current counts and deletions are read from the store rather than from
    ''' newTransactionCashDeposit, so this must run after the update is saved. Count rows are
    ''' compared only when the caller passes the old lists; summary amounts are compared on the two
    ''' deposit objects.
    ''' </summary>
    Public Shared Function GenerateAuditCashDepositDetailsForUpdate(ByVal transactionCashDepositID As Long,
                                                                    ByVal oldTransactionCashDeposit As TransactionCashDeposit,
                                                                    ByVal newTransactionCashDeposit As TransactionCashDeposit,
                                                                    Optional ByVal oldTransactionCashCountDetailList As CashCountDetailList = Nothing,
                                                                    Optional ByVal oldTransactionFloatCountDetailList As CashCountDetailList = Nothing,
                                                                    Optional ByVal oldTransactionControlInfoList As TransactionControlInfoList = Nothing) As AuditItemCashDepositList
        Dim auditItemCashDepositList As New AuditItemCashDepositList()
        ' Deletions and reductions for the deposit's store, date range and clerk feed the
        ' deletion-threshold check at the end of the method.
        Dim updatedTransactionControlInfoList = TransactionControlInfoService.GetForDeletionsAndReductions(newTransactionCashDeposit.EntityID,
                                                    newTransactionCashDeposit.StartDate, newTransactionCashDeposit.EndDate, newTransactionCashDeposit.ClerkName)
        ' Register and float counts are reloaded through the reference IDs on the new deposit.
        Dim updatedTransactionCashCountDetailList As CashCountDetailList = TransactionCashCountDetailService.GetTransactionCashCountDetailList(newTransactionCashDeposit.RegisterCountRefID)
        Dim updatedTransactionFloatCountDetailList As CashCountDetailList = TransactionCashCountDetailService.GetTransactionCashCountDetailList(newTransactionCashDeposit.FloatCountRefID)
        If oldTransactionCashCountDetailList IsNot Nothing Then
            ' Lists are paired by position, not by denomination. Item i of the old list is
            ' compared with item i of the reloaded list, and a row is added only when both hold
            ' the same denomination code and their totals differ. Changes are missed if the two
            ' lists order denominations differently. Because the loop runs to the old list's
            ' length, the reloaded list must be at least as long.
            For iIndex As Integer = 0 To oldTransactionCashCountDetailList.ToArray.Length - 1
                Dim oldTransactionCashCountDetail = oldTransactionCashCountDetailList.Item(iIndex)
                Dim updatedTransactionCashCountDetail = updatedTransactionCashCountDetailList.Item(iIndex)
                If oldTransactionCashCountDetail.DenominationCode.Equals(updatedTransactionCashCountDetail.DenominationCode) Then
                    If oldTransactionCashCountDetail.Total <> updatedTransactionCashCountDetail.Total Then
                        'change detected
                        Dim auditField As String = "Cash Count - " & GetDisplayDenomination(oldTransactionCashCountDetail.DenominationCode, newTransactionCashDeposit.EntityID)
                        ' The field label pairs the count type with the displayed denomination, so
                        ' it reads like "Cash Count - $20".
                        auditItemCashDepositList.Add(New AuditItemCashDeposit(
                             Long.MinValue,
                             Long.MinValue,
                             String.Empty,
                            auditField,
                            oldTransactionCashCountDetail.Total.ToString,
                            updatedTransactionCashCountDetail.Total.ToString,
                            transactionCashDepositID))

                    End If
                End If
            Next
        End If
        If oldTransactionFloatCountDetailList IsNot Nothing Then
            ' Float counts follow the same positional pairing as register counts, with labels
            ' starting "Float Count - ".
            For jIndex As Integer = 0 To oldTransactionFloatCountDetailList.ToArray.Length - 1
                Dim oldTransactionFloatCountDetail = oldTransactionFloatCountDetailList.Item(jIndex)
                Dim updatedTransactionFloatCountDetail = updatedTransactionFloatCountDetailList.Item(jIndex)
                If oldTransactionFloatCountDetail.DenominationCode.Equals(updatedTransactionFloatCountDetail.DenominationCode) Then
                    If oldTransactionFloatCountDetail.Total <> updatedTransactionFloatCountDetail.Total Then
                        'change detected
                        Dim auditField As String = "Float Count - " & GetDisplayDenomination(oldTransactionFloatCountDetail.DenominationCode, newTransactionCashDeposit.EntityID)
                        auditItemCashDepositList.Add(New AuditItemCashDeposit(
                                Long.MinValue,
                                Long.MinValue,
                                String.Empty,
                               auditField,
                                oldTransactionFloatCountDetail.Total.ToString,
                                updatedTransactionFloatCountDetail.Total.ToString,
                                transactionCashDepositID))
                    End If
                End If
            Next
        End If
        ' A change to EFTPOS is recorded under the label "Cards".
        If oldTransactionCashDeposit.EFTPOS <> newTransactionCashDeposit.EFTPOS Then
            Dim auditField As String = "Cards"
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
                                Long.MinValue,
                                Long.MinValue,
                                String.Empty,
                               auditField,
                                oldTransactionCashDeposit.EFTPOS.ToString,
                                newTransactionCashDeposit.EFTPOS.ToString,
                                transactionCashDepositID))
        End If
        If oldTransactionCashDeposit.CashOver <> newTransactionCashDeposit.CashOver Then
            ' A CashOver change is recorded only when the absolute new value exceeds the store's
            ' configured integer threshold. With a threshold of 20, a change from 5 to -25 adds a
            ' row because 25 > 20. A change from 5 to 15, or to exactly 20, adds nothing.
            Dim threshold = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.cash_var_AC_ID, newTransactionCashDeposit.EntityID)

            If Math.Abs(newTransactionCashDeposit.CashOver) > threshold Then
                auditItemCashDepositList.Add(New AuditItemCashDeposit(
                              Long.MinValue,
                              Long.MinValue,
                              String.Empty,
                             "Large Variance Threshold",
                              oldTransactionCashDeposit.CashOver.ToString,
                              newTransactionCashDeposit.CashOver.ToString,
                              transactionCashDepositID))
            End If

        End If
        ' Cash in drawer, checks, drawer pickups and coupon count are recorded whenever old and
        ' new differ, with no threshold.
        If oldTransactionCashDeposit.CashDeposit <> newTransactionCashDeposit.CashDeposit Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
                               Long.MinValue,
                               Long.MinValue,
                               String.Empty,
                              "Cash in Drawer",
                               oldTransactionCashDeposit.CashDeposit.ToString,
                               newTransactionCashDeposit.CashDeposit.ToString,
                               transactionCashDepositID))
        End If
        If oldTransactionCashDeposit.CheckDeposit <> newTransactionCashDeposit.CheckDeposit Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
                             Long.MinValue,
                             Long.MinValue,
                             String.Empty,
                            "Checks",
                             oldTransactionCashDeposit.CheckDeposit.ToString,
                             newTransactionCashDeposit.CheckDeposit.ToString,
                             transactionCashDepositID))
        End If
        If oldTransactionCashDeposit.Amt_Skims <> newTransactionCashDeposit.Amt_Skims Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
                           Long.MinValue,
                           Long.MinValue,
                           String.Empty,
                          "Drawer Pickups",
                           oldTransactionCashDeposit.Amt_Skims.ToString,
                           newTransactionCashDeposit.Amt_Skims.ToString,
                           transactionCashDepositID))
        End If

        If oldTransactionCashDeposit.CouponCount <> newTransactionCashDeposit.CouponCount Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
               Long.MinValue,
               Long.MinValue,
               String.Empty,
              "Net Discounts (Counted D&G)",
               oldTransactionCashDeposit.CouponCount.ToString,
               newTransactionCashDeposit.CouponCount.ToString,
               transactionCashDepositID))
        End If
        'NOTE: MXD-2650 DCS-238 Threshold Overage needs to be saved
        Dim thresholdDeletionOld As Double = 0
        Dim thresholdDeletionNew As Double = 0
        Dim originalPercentage As Double = 0
        Dim updatedPercentage As Double = 0
        ' Deletion totals are sums of ControlInfoAmount, and a missing or empty list counts as
        ' zero. The new total comes from the store and the old one from the caller's optional
        ' list, so leaving out the old list makes the old percentage zero.
        If updatedTransactionControlInfoList IsNot Nothing AndAlso updatedTransactionControlInfoList.Count <> 0 Then
            thresholdDeletionNew = Convert.ToDouble(updatedTransactionControlInfoList.Sum(Function(t) t.ControlInfoAmount))
        Else
            thresholdDeletionNew = Convert.ToDouble(Decimal.Zero)
        End If
        If oldTransactionControlInfoList IsNot Nothing AndAlso oldTransactionControlInfoList.Count <> 0 Then
            thresholdDeletionOld = Convert.ToDouble(oldTransactionControlInfoList.Sum(Function(t) t.ControlInfoAmount))
        Else
            thresholdDeletionOld = Convert.ToDouble(Decimal.Zero)
        End If
        originalPercentage = 0
        ' Percentages are 100 × deletions ÷ register sales, rounded to two places. Zero sales
        ' leaves the percentage at 0 instead of dividing by zero. Deletions of 30 on sales of 1200
        ' give 2.5.
        If oldTransactionCashDeposit.RegisterSales <> 0 Then
            originalPercentage = Math.Round(100 * (thresholdDeletionOld / oldTransactionCashDeposit.RegisterSales), 2)
        End If
        ' The check runs only when new sales are non-zero. A row is added whenever the new
        ' percentage is above the store's MaxPerDeletionId setting, even if it did not change:
        ' with a limit of 2 and 2.5 both before and after, the row shows 2.5 and 2.5.
        If newTransactionCashDeposit.RegisterSales <> 0 Then
            updatedPercentage = Math.Round(100 * (thresholdDeletionNew / newTransactionCashDeposit.RegisterSales), 2)
            Dim threshold = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.MaxPerDeletionId, newTransactionCashDeposit.EntityID)
            If updatedPercentage > threshold Then
                Dim auditField As String = "Deletion Threshold"
                auditItemCashDepositList.Add(New AuditItemCashDeposit(
                               Long.MinValue,
                               Long.MinValue,
                               String.Empty,
                              auditField,
                               originalPercentage.ToString,
                               updatedPercentage.ToString,
                               transactionCashDepositID))
            End If
        End If

        Return auditItemCashDepositList
    End Function

    ''' <summary>
    ''' Matches financial linked groups by FgID. Each old group is paired with the new group of the
    ''' same FgID, and a row labelled with the old group's description is added when the amounts
    ''' differ. SingleOrDefault raises InvalidOperationException if the new set holds that FgID
    ''' twice. Groups found only in the new set are not reported, and a Nothing old set gives an
    ''' empty list.
    ''' </summary>
    Public Shared Function GenerateFinanacialAuditCashDepositDetailsForUpdate(transactionCashDepositID As Long,
                                                                    oldFinancialGroup As IEnumerable(Of BusinessObjects.CashManagement.FinancialLinkedGroups), newFinancialGroup As IEnumerable(Of BusinessObjects.CashManagement.FinancialLinkedGroups)) As AuditItemCashDepositList
        Dim auditItemCashDepositList As New AuditItemCashDepositList()

        If oldFinancialGroup IsNot Nothing Then
            For Each financialGroup As BusinessObjects.CashManagement.FinancialLinkedGroups In oldFinancialGroup
                ''DCS-221 need to add financial group name to audit
                Dim financeGroupID = financialGroup.FgID
                Dim updatedFinancialGroup = newFinancialGroup.Where(Function(x) x.FgID = financeGroupID).SingleOrDefault()
                If updatedFinancialGroup.Amount <> financialGroup.Amount Then
                    'change detected
                    Dim auditField As String = financialGroup.FgDescription.ToString()
                    auditItemCashDepositList.Add(New AuditItemCashDeposit(
                                 Long.MinValue,
                                 Long.MinValue,
                                 String.Empty,
                                auditField,
                                financialGroup.Amount.ToString,
                                updatedFinancialGroup.Amount.ToString,
                                transactionCashDepositID))

                End If

            Next

        End If
        Return auditItemCashDepositList
    End Function

    ''' <summary>
    ''' Returns one row whose field is the caller's description and whose old and new values are
    ''' both Nothing, so it records the release itself rather than a value change.
    ''' </summary>
    Public Shared Function GenerateAuditCashDepositDetailsForManagerAuthorizedReleased(ByVal transactionCashDepositID As Long, ByVal auditDescription As String) As AuditItemCashDepositList
        Dim auditItemCashDepositList As New AuditItemCashDepositList()

        'change detected
        auditItemCashDepositList.Add(New AuditItemCashDeposit(
                                     Long.MinValue,
                                     Long.MinValue,
                                     String.Empty,
                                     auditDescription,
                                     Nothing,
                                     Nothing,
                                     transactionCashDepositID
                                     ))

        Return auditItemCashDepositList
    End Function

    ''' <summary>
    ''' Formats a denomination code for field labels. The first three characters are dropped, so a
    ''' shorter code makes Substring raise ArgumentOutOfRangeException. A code containing "Min"
    ''' (case-sensitive) gets the store currency's minor symbol after the value; any other code gets
    ''' the main symbol before it. With symbols "$" and "c", "Min50" shows as "50c" and "abc20" as
    ''' "$20".
    ''' </summary>
    Private Shared Function GetDisplayDenomination(denominationCode As String, ByVal entityID As Long) As String
        Dim displayDenomination As String
        Dim displayDenominationValue = denominationCode.Substring(3)
        Dim currencySymbol = EntityService.GetEntityCurrency(entityID).Symbol
        Dim currency = EntityService.GetEntityCurrency(entityID).MinorSymbol
        If denominationCode.Contains("Min") Then
            displayDenomination = displayDenominationValue & currency
        Else
            displayDenomination = currencySymbol & displayDenominationValue
        End If
        Return displayDenomination
    End Function

    ''' <summary>
    ''' Cash-deposit writer built like the attendance writer. It always files under CashierMgmt,
    ''' takes the store's current local time, and writes outside any transaction. A Nothing
    ''' originator is accepted and leaves every user field unset.
    ''' </summary>
    Public Shared Function AuditCashDepositAction(ByVal auditEvent As [AuditEvent],
                                                  ByVal auditDescription As String,
                                                  ByVal actionOriginator As IAuditActionOriginator,
                                                  ByVal eventEntityID As Long,
                                                  ByVal auditDetails As AuditItemCashDepositList) As Long
        Dim auditItem As New BusinessObjects.AuditItem()
        Dim eventEntity = EntityService.GetEntityByEntityID(eventEntityID, True)

        With auditItem
            .AuditTitle = EnumUtils(Of AuditEvent).GetDescription(auditEvent)
            .AuditDateTime = Date.UtcNow
            .AuditCategoryID = CShort(AuditCategory.CashierMgmt)
            .AuditEventID = CShort(auditEvent)
            .AuditDetails = auditDescription
            .EventEntity = If(eventEntity Is Nothing, "", eventEntity.Entity)
            .EventEntityID = CInt(eventEntityID)
            .EventEntityLocalDateTime = EntityService.GetLocalEntityTime(eventEntityID)
            If actionOriginator IsNot Nothing Then
                If actionOriginator.HasUser Then
                    Dim userEntity As Entity = EntityService.GetEntityByEntityID(actionOriginator.User.EntityID, True)
                    ' USER Entity
                    .UserEntity = userEntity.Entity
                    .UserEntityID = CInt(actionOriginator.User.EntityID)
                    ' UserName
                    .UserName = actionOriginator.User.UserName
                    ' Full Name
                    .FullName = actionOriginator.User.FirstName & actionOriginator.User.LastName
                    .SourceIP = actionOriginator.User.IpAddress
                Else
                    .UserEntity = actionOriginator.Source
                    .UserName = actionOriginator.Source
                    .FullName = actionOriginator.Source
                End If

            End If
        End With

        Dim result As New AuditableItemCashDeposit(auditItem, auditDetails)

        ' Only DailyCashDeposit requires children, so a deposit update with no detected change
        ' writes nothing. Other cash events are always written.
        Audit(result, auditEvent = AuditEvent.DailyCashDeposit)

        Return result.ItemToAudit.AuditID
    End Function

    Public Shared Function AuditItemCashDepositInsert(ByVal auditItemCash As AuditItemCashDeposit) As Integer
        Dim recordsAffected As Integer = -1

        Try
            With auditItemCash
                ' Writes one cash-deposit child row, tied to its header by .AuditID and to the
                ' deposit by .TransactionCashDepositID, with fields in the query's parameter
                ' order.
                recordsAffected = AuditCashDepositData.qryRENVATECAuditCashDeposit_Insert(.AuditID, .AuditDetails, .AuditField, .OldValue, .NewValue, .TransactionCashDepositID, .AuditCashDepositID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return recordsAffected
    End Function

    Public Shared Function AuditItemCashDepositListByAuditID(ByVal auditID As Long) As DataSet
        Dim dataSet As DataSet = Nothing

        Try
            dataSet = AuditCashDepositData.qryRENVATECAuditCashDeposit_ListByAuditID(auditID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Same Nothing-for-invalid convention as the attendance child list.
        If ServicesUtility.DataSetValid(dataSet) Then
            Return dataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds night-banking change rows. EFTPOS, rebank and withhold are compared only when the old
    ''' value is not Decimal.MinValue, so a close with no previous figure records none of those
    ''' three. Comments are compared with StrComp. The variance row is added whenever the new
    ''' variance is non-zero, even if unchanged, so -5 before and after still records -5 to -5.
    ''' </summary>
    Public Shared Function GenerateAuditBankingCloseDetailsForUpdate(ByVal oldBankingClose As BankingClose, ByVal updatedBankingClose As BankingClose) As AuditItemCashDepositList
        Dim auditItemCashDepositList As New AuditItemCashDepositList()

        If (oldBankingClose.Eftpos <> Decimal.MinValue) AndAlso (oldBankingClose.Eftpos <> updatedBankingClose.Eftpos) Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
               Long.MinValue, Long.MinValue, String.Empty, "Night Banking - EFTPOS", oldBankingClose.Eftpos.ToString, updatedBankingClose.Eftpos.ToString, Long.MinValue))
        End If

        If (oldBankingClose.Rebank <> Decimal.MinValue) AndAlso (oldBankingClose.Rebank <> updatedBankingClose.Rebank) Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
                Long.MinValue, Long.MinValue, String.Empty, "Night Banking - Rebank", oldBankingClose.Rebank.ToString, updatedBankingClose.Rebank.ToString, Long.MinValue))
        End If

        If (oldBankingClose.Withhold <> Decimal.MinValue) AndAlso (oldBankingClose.Withhold <> updatedBankingClose.Withhold) Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
               Long.MinValue, Long.MinValue, String.Empty, "Night Banking - Withhold", oldBankingClose.Withhold.ToString, updatedBankingClose.Withhold.ToString, Long.MinValue))
        End If

        If (StrComp(oldBankingClose.Comments, updatedBankingClose.Comments) <> 0) Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
                Long.MinValue, Long.MinValue, String.Empty, "Night Banking - Variance Explanation", oldBankingClose.Comments, updatedBankingClose.Comments, Long.MinValue))
        End If

        If (updatedBankingClose.CashVariance <> 0) Then
            auditItemCashDepositList.Add(New AuditItemCashDeposit(
                Long.MinValue, Long.MinValue, String.Empty, "Night Banking - Variance", oldBankingClose.CashVariance.ToString, updatedBankingClose.CashVariance.ToString, Long.MinValue))
        End If

        Return auditItemCashDepositList
    End Function

    ''' <summary>
    ''' Banking events are filed under CashierMgmt, not under the Banking category, so a report must
    ''' ask for the cashier category to find them. Only DailyBankingClose requires children, so a
    ''' close with no change rows is not logged.
    ''' </summary>
    Public Shared Function AuditBankingAction(ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent,
                                              ByVal auditDescription As String _
                                                , ByVal actionOriginator As AuditActionOriginator _
                                                , ByVal eventEntityID As Long _
                                                , ByVal auditDetails As AuditItemCashDepositList) As Long
        Dim auditItem As New BusinessObjects.AuditItem()
        Dim eventEntity = EntityService.GetEntityByEntityID(eventEntityID, True)

        With auditItem
            .AuditTitle = EnumUtils(Of AuditEvent).GetDescription(auditEvent)
            .AuditDateTime = Date.UtcNow
            .AuditCategoryID = CShort(AuditCategory.CashierMgmt)
            .AuditEventID = CShort(auditEvent)
            .AuditDetails = auditDescription
            .EventEntity = If(eventEntity Is Nothing, "", eventEntity.Entity)
            .EventEntityID = CInt(eventEntityID)
            .EventEntityLocalDateTime = EntityService.GetLocalEntityTime(eventEntityID)

            ' On this path actionOriginator must not be Nothing.
            If actionOriginator.HasUser Then
                Dim userEntity As Entity = EntityService.GetEntityByEntityID(actionOriginator.User.EntityID, True)
                ' USER Entity
                .UserEntity = userEntity.Entity
                .UserEntityID = CInt(actionOriginator.User.EntityID)
                ' UserName
                .UserName = actionOriginator.User.UserName
                ' Full Name
                .FullName = actionOriginator.User.FirstName & actionOriginator.User.LastName
                .SourceIP = actionOriginator.User.IpAddress
            Else
                .UserEntity = actionOriginator.Source
                .UserName = actionOriginator.Source
                .FullName = actionOriginator.Source
            End If
        End With

        Dim result As New AuditableItemCashDeposit(auditItem, auditDetails)

        Audit(result, auditEvent = AuditEvent.DailyBankingClose)

        Return result.ItemToAudit.AuditID
    End Function

    ''' <summary>
    ''' Retreives the information to be displayed in audit report
    ''' </summary>
    ''' <param name="auditCategoryID">Audit category to get report data for</param>
    ''' <param name="auditEventList">List of events to get for the given category</param>
    ''' <param name="startDate">UTC date to start retieving data</param>
    ''' <param name="endDate">UTC date at end of date range</param>
    ''' <param name="recordsReturned">Max number of rows to retrieve</param>
    ''' <param name="userName">Optional - limits the records returned to the given user's audit records</param>
    ''' <param name="searchString">Limits the records returned to the given search string</param>
    ''' <returns>The audit items in the auditCategoryID and auditEventList given that fall within the given time frame</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAuditReportData(ByVal auditCategoryID As Short, _
                                              ByVal auditEventList As String, _
                                              ByVal entityList As String, _
                                              ByVal startDate As Date, _
                                              ByVal endDate As Date, _
                                              ByVal recordsReturned As Long, _
                                              ByVal showNonEntityEvent As Boolean, _
                                              ByVal userName As String, _
                                              ByVal searchString As String, _
                                              ByVal useLocalTime As Boolean, _
                                              ByVal userEntityID As Long) As AuditItemList
        Dim start As DateTime
        Dim [end] As DateTime
        ' When useLocalTime is set and a user store is given, the date range is read as that
        ' store's local time and converted to UTC for the query, and each result's AuditDateTime
        ' is converted back to store time afterwards. Long.MinValue for userEntityID turns off
        ' both conversions, so the range is used as UTC. After conversion, the returned
        ' AuditDateTime values are no longer UTC.
        If useLocalTime AndAlso userEntityID <> Long.MinValue Then
            start = EntityService.ConvertStoreTimeToUTC(userEntityID, startDate)
            [end] = EntityService.ConvertStoreTimeToUTC(userEntityID, endDate)
        Else
            start = startDate
            [end] = endDate
        End If
        ' ListByFilter's descOrder stays at its default of False.
        Dim result As AuditItemList = ListByFilter( _
            auditCategoryID, _
            auditEventList, _
            entityList, _
            start, _
            [end], _
            recordsReturned, _
             showNonEntityEvent, userName, searchString)

        For Each auditItem In result
            If useLocalTime AndAlso userEntityID <> Long.MinValue Then
                auditItem.AuditDateTime = EntityService.ConvertUTCTimeToStoreTime(userEntityID, auditItem.AuditDateTime, Nothing)
            End If
        Next

        Return result
    End Function

    Public Shared Function GetDataAssuranceAuditReportData(ByVal auditCategoryIdList As String, _
                                           ByVal userNameList As String, _
                                           ByVal entityList As String, _
                                           ByVal startDate As Date, _
                                           ByVal endDate As Date) As AuditItemList


        ' Thin wrapper over List_By_AssuranceAudit with descOrder False and no time-zone
        ' conversion. ToString is called on both list arguments, so neither may be Nothing.
        Dim result As AuditItemList = List_By_AssuranceAudit( _
            auditCategoryIdList.ToString(), _
            userNameList.ToString(), _
            entityList, _
            startDate, _
            endDate, _
        False)

        Return result

    End Function

    Public Shared Function GetCashierManagementAuditReportData(ByVal entityList As String, _
                                                           ByVal startDate As Date, _
                                                           ByVal endDate As Date) As AuditItemList
        'Cashier Mgmt
        Dim auditCategoryID = 11

        ' Event IDs are joined as comma-separated numbers with no trailing comma, the form passed
        ' as auditEventList. Only the last AppendFormat leaves out the comma, so a new event must
        ' go before it or that line must gain a comma.
        Dim auditEvents As New Text.StringBuilder(200)
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_CashDetails))
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_Checks))
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.DailyCashDeposit))
        auditEvents.AppendFormat("{0}", CInt(AuditEvent.CashierMgmt_TransactionCashDeposit_Update_FloatCount))

        ' The fixed report settings are a cap of 1000 rows, no store-less events, no user or
        ' search filter, and dates taken as UTC.
        Dim result = GetAuditReportData(CShort(auditCategoryID), _
                                        auditEvents.ToString(), _
                                        entityList, _
                                        startDate, _
                                        endDate, _
                                        1000, _
                                        False, _
                                        String.Empty, _
                                        String.Empty, _
                                        False, _
                                        Long.MinValue)

        Return result
    End Function

    Public Shared Function GetAuditAttendanceMgmtReportData(ByVal entityList As String, _
                                                           ByVal startDate As Date, _
                                                           ByVal endDate As Date) As AuditItemList
        'Attendance Mgmt
        Dim auditCategoryID = 1

        ' Eight attendance events are requested. Break updates, deletes and log edits are not
        ' among them, so they never appear in this report.
        Dim auditEvents As New Text.StringBuilder(200)
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.RENVATECAttendanceOps_BreakIN))
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.RENVATECAttendanceOps_TransferredToTimeAttendImportFailed))
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.RENVATECAttendanceOps_EmployeeMissingLastPunchIn))
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.RENVATECAttendanceOps_AttendShiftBreakInsert))
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.RENVATECAttendanceOps_PunchIN))
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.RENVATECAttendanceOps_PunchOUT))
        auditEvents.AppendFormat("{0},", CInt(AuditEvent.RENVATECAttendanceOps_BreakOUT))
        auditEvents.AppendFormat("{0}", CInt(AuditEvent.RENVATECAttendanceOps_AttendShiftUpdate))

        ' Uses the same fixed settings as the cashier report.
        Dim result = GetAuditReportData(CShort(auditCategoryID), _
                                        auditEvents.ToString(), _
                                        entityList, _
                                        startDate, _
                                        endDate, _
                                        1000, _
                                        False, _
                                        String.Empty, _
                                        String.Empty, _
                                        False, _
                                        Long.MinValue)

        Return result
    End Function

    Public Shared Function GetBankingAuditReportData(ByVal entityList As String, _
                                                           ByVal startDate As Date, _
                                                           ByVal endDate As Date) As AuditItemList
        'Cashier Mgmt
        Dim auditCategoryID = 11

        Dim auditEvents As New Text.StringBuilder(200)
        ' A single event needs no separator. AuditBankingAction writes DailyBankingClose under
        ' CashierMgmt, so this report asks for the cashier category.
        auditEvents.AppendFormat("{0}", CInt(AuditEvent.DailyBankingClose))

        Dim result = GetAuditReportData(CShort(auditCategoryID), _
                                        auditEvents.ToString(), _
                                        entityList, _
                                        startDate, _
                                        endDate, _
                                        1000, _
                                        False, _
                                        String.Empty, _
                                        String.Empty, _
                                        False, _
                                        Long.MinValue)

        Return result
    End Function

    Public Shared Function GetTimeAttendanceAuditReportData(ByVal startDate As Date, _
                                                          ByVal endDate As Date) As TimeAttendanceAuditItemList
        ' Loads time-attendance audit rows and recovers structured fields by parsing each
        ' AuditDetails string, because the employee, shift times and shift ID are stored only
        ' inside that text. The patterns follow the wording built by GenerateAuditAttendanceDetail
        ' and the AuditAttendanceAction overloads, so changing that wording means changing these
        ' patterns too. The variable partnerFullNameMatches holds each match in turn, not only
        ' names.
        Dim result As TimeAttendanceAuditItemList = Nothing
        ' AuditDetail example: "For John Smith (Username:JSmith1,EmployeeNumber: 012345). Shift Started 2009-08-03 14:34:00 (AttendShiftID: 20761) Ended 2009-08-03 14:00:00 (AttendShiftID: 20761)."
        ' AuditDetail example: "For John Smith - GA. Shift Ended at 2009-07-24 15:15:00. (WorkedShiftId: 65516)."
        Dim partnerFullNameMatches As MatchCollection
        Try
            ' Captures the text between "For " and the last " - " followed by word characters.
            ' Descriptions in the "For name. Shift ..." form have no " - ", so they leave
            ' PartnerFullName empty.
            Dim partnerFullNameRegex As New Regex("For (.*) - \w*")
            ' Greedy capture that ends at the last ")" followed by any one character and a space.
            ' In the shift summary this is the ")." straight after the employee number.
            Dim partnerEmployeeNumberRegex As New Regex(".* EmployeeNumber: (.*)\). w*")
            ' Each time is tried first as a yyyy-MM-dd HH:mm:ss stamp, then as any text ending in
            ' AM or PM. Group 1 is the optional " at", so the time is always in group 2.
            Dim shiftStartRegex As New Regex(".*Started( at)? (.*[AP]M).*")
            Dim shiftStartWithDateRegex As New Regex(".*Started( at)? (\d{4}-\d\d-\d\d \d\d:\d\d:\d\d)\D*")
            Dim shiftEndRegex As New Regex(".*Ended( at)? (.*[AP]M).*")
            Dim shiftEndWithDateRegex As New Regex(".*Ended( at)? (\d{4}-\d\d-\d\d \d\d:\d\d:\d\d)\D*")
            ' Both ID patterns are greedy, so when an ID appears more than once the last one is
            ' captured. The worked-shift pattern also needs a "." right after the closing bracket.
            Dim attendShiftIDRegex As New Regex(".*AttendShiftID: (.*)\)")
            Dim workedShiftIdRegex As New Regex(".*WorkedShiftId: (.*)\)\.")
            Dim shiftID As Integer = -1
            Using reader As IDataReader = AuditAttendanceData.qryRENVATECReportData_TimeAttendanceAudit_Reader(startDate, _
                                                                                                          endDate)
                ' The list is built inside the Using block because the reader closes at End Using.
                ' All parsing below works on the in-memory items.
                result = New TimeAttendanceAuditItemList(reader)
            End Using
            For Each auditItem In result
                partnerFullNameMatches = partnerFullNameRegex.Matches(auditItem.AuditDetails)
                If partnerFullNameMatches.Count = 0 Then
                    auditItem.PartnerFullName = ""
                Else
                    auditItem.PartnerFullName = partnerFullNameMatches.Item(0).Groups(1).Value
                End If
                ' now get the username. First make sure AuditDetails matches the expected
                ' pattern. If the claim string got truncated, then it won't 
                ' and we need to just use empty string as the partner full name - we can't
                ' use the db as claim strings are deleted
                partnerFullNameMatches = partnerEmployeeNumberRegex.Matches(auditItem.AuditDetails)
                If partnerFullNameMatches.Count = 0 Then
                    auditItem.PartnerEmployeeNumber = ""
                Else
                    auditItem.PartnerEmployeeNumber = partnerFullNameMatches.Item(0).Groups(1).Value


                End If
                ' Get the start and end times from the AuditDetail
                partnerFullNameMatches = shiftStartWithDateRegex.Matches(auditItem.AuditDetails)
                ' Older entries hold only a time, so the date-stamped form is tried first and the
                ' AM/PM form only when it fails.
                If partnerFullNameMatches.Count = 0 Then
                    ' try to retrieve the time only, no date (in < QA83)
                    partnerFullNameMatches = shiftStartRegex.Matches(auditItem.AuditDetails)
                End If
                If partnerFullNameMatches.Count <> 0 Then
                    ' For some bizarre reason Date.TryParseExact throws an exception (last checked in trunk on 2011-10-07)
                    If Date.TryParse(partnerFullNameMatches(0).Groups(2).Value, auditItem.StartTime) = False Then
                        ' An unparseable start falls back to the same fixed early date this report
                        ' uses for every missing time.
                        auditItem.StartTime = CDate("1-Jan-1753")
                    End If
                    ' The end time is first read from the database by shift ID, but only when a
                    ' start time was found, and an AttendShiftID takes priority over a
                    ' WorkedShiftId. CInt raises an exception for a non-numeric ID; that exception
                    ' goes to the policy and stops processing of the remaining items.
                    partnerFullNameMatches = attendShiftIDRegex.Matches(auditItem.AuditDetails)
                    If partnerFullNameMatches.Count = 0 Then
                        ' no AttendShift ID - perhaps a worked shift then
                        partnerFullNameMatches = workedShiftIdRegex.Matches(auditItem.AuditDetails)
                        If partnerFullNameMatches.Count <> 0 Then
                            shiftID = CInt(partnerFullNameMatches.Item(0).Groups(1).Value)
                            auditItem.EndTime = AuditAttendanceData.qryRENVATECReportData_WorkedShiftByID_Scalar(shiftID)
                        End If
                    Else
                        shiftID = CInt(partnerFullNameMatches.Item(0).Groups(1).Value)
                        auditItem.EndTime = AuditAttendanceData.qryRENVATECReportData_AttendShiftByID_Scalar(shiftID)
                    End If

                End If

                ' Have just been checking for 'Shift Started' up till now - now we
                ' need to look for the 'Shift Ended' which occurs for several events.

                partnerFullNameMatches = shiftEndWithDateRegex.Matches(auditItem.AuditDetails)
                ' An explicit "Ended" time in the text overrides the end time read from the
                ' database.
                If partnerFullNameMatches.Count = 0 Then
                    partnerFullNameMatches = shiftEndRegex.Matches(auditItem.AuditDetails)
                End If

                If partnerFullNameMatches.Count <> 0 Then
                    If Date.TryParse(partnerFullNameMatches(0).Groups(2).Value, auditItem.EndTime) = False Then
                        auditItem.EndTime = CDate("1-Jan-1753")
                    End If
                End If

                ' Both the .NET minimum date and MxConstants.DATETIME_NULL are turned into the
                ' fixed fallback date, so every row ends up with a concrete start and end.
                If auditItem.EndTime = System.DateTime.MinValue OrElse _
                   auditItem.EndTime = MxConstants.DATETIME_NULL Then
                    auditItem.EndTime = CDate("1-Jan-1753")
                End If

                If auditItem.StartTime = System.DateTime.MinValue OrElse _
                   auditItem.StartTime = MxConstants.DATETIME_NULL Then
                    auditItem.StartTime = CDate("1-Jan-1753")
                End If

            Next
        Catch ex As Exception
            ' If the policy absorbs a failure in the middle of the loop, items already processed
            ' keep their parsed values, later ones stay unparsed, and the partly filled list is
            ' still returned. A failure in the query itself leaves result as Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    Public Shared Function AuditItemForecastAdjustmentInsert(ByVal auditItemForecastAdjustment As AuditItemForecastAdjustment) As Integer
        Dim recordsAffected As Integer = -1
        Try
            With auditItemForecastAdjustment
                ' AdjustmentType is passed as its integer value through CInt. Fields follow the
                ' query's parameter order.
                recordsAffected = AuditForecastAdjustmentData.qryRENVATECAuditForecastAdjustment_Insert(.AuditID, .StartDate, .EndDate, CInt(.AdjustmentType), .AdjustmentValue, .Reason)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return recordsAffected
    End Function

    Public Shared Function AuditItemForecastAdjustmentListByAuditID(ByVal auditID As Long) As DataSet
        Dim dataSet As DataSet = Nothing
        Try
            dataSet = AuditForecastAdjustmentData.qryRENVATECAuditForecastAdjustment_ListByAuditID(auditID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If ServicesUtility.DataSetValid(dataSet) Then
            Return dataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Forecast-adjustment writer built like the cash-deposit writer. It always files under
    ''' ForecastAdjustment, uses the store's current local time, writes with no transaction, and a
    ''' Nothing originator leaves the user fields unset.
    ''' </summary>
    Public Shared Function AuditForecastAdjustmentAction(ByVal auditEvent As BusinessObjects.AuditItem.AuditEvent _
                                                , ByVal auditDescription As String _
                                                , ByVal actionOriginator As AuditActionOriginator _
                                                , ByVal eventEntityID As Long _
                                                , ByVal auditDetails As AuditItemForecastAdjustmentList) As Long
        Dim auditItem As New BusinessObjects.AuditItem()
        Dim eventEntity = EntityService.GetEntityByEntityID(eventEntityID, True)

        With auditItem
            .AuditTitle = EnumUtils(Of AuditEvent).GetDescription(auditEvent)
            .AuditDateTime = Date.UtcNow
            .AuditCategoryID = CShort(AuditCategory.ForecastAdjustment)
            .AuditEventID = CShort(auditEvent)
            .AuditDetails = auditDescription
            .EventEntity = If(eventEntity Is Nothing, "", eventEntity.Entity)
            .EventEntityID = CInt(eventEntityID)
            .EventEntityLocalDateTime = EntityService.GetLocalEntityTime(eventEntityID)
            If actionOriginator IsNot Nothing Then
                If actionOriginator.HasUser Then
                    Dim userEntity As Entity = EntityService.GetEntityByEntityID(actionOriginator.User.EntityID, True)
                    ' USER Entity
                    .UserEntity = userEntity.Entity
                    .UserEntityID = CInt(actionOriginator.User.EntityID)
                    ' UserName
                    .UserName = actionOriginator.User.UserName
                    ' Full Name
                    .FullName = actionOriginator.User.FirstName & actionOriginator.User.LastName
                    .SourceIP = actionOriginator.User.IpAddress
                Else
                    .UserEntity = actionOriginator.Source
                    .UserName = actionOriginator.Source
                    .FullName = actionOriginator.Source
                End If
            End If
        End With

        Dim result As New AuditableItemForecastAdjustment(auditItem, auditDetails)

        ' Only ForecastAdjustment_AddOrUpdate requires child rows. Delete, Copy and the other
        ' adjustment events are written whether or not they have any.
        Audit(result, auditEvent = AuditEvent.ForecastAdjustment_AddOrUpdate)

        Return result.ItemToAudit.AuditID
    End Function


    ''' <summary>
    ''' Called from the OrderFactory.on update order line NewItem 
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AuditOrderingInsert(ByVal item As BusinessObjects.AuditOrdering) As Integer
        ' Hands the ordering child row to the repository with no exception policy of its own, so
        ' repository errors reach the caller unchanged.
        Return AuditLogs.AuditOrderingRepository.InsertAuditOrdering(item.AuditID,
                                                                     item.AuditDetails,
                                                                     item.AuditField,
                                                                     item.OldValue,
                                                                     item.NewValue,
                                                                     item.OrderNumber,
                                                                     item.OrderDetailID)
    End Function

    Public Shared Function AuditOrderingListByAuditId(auditId As Long) As DataSet
        Return AuditLogs.AuditOrderingRepository.ListAuditOrderingsByAuditId(auditId)
    End Function

    Public Shared Function AuditExportInsert(ByVal item As AuditExport) As Integer

        ' Writes the export child row for a header: start and end dates, current day,
        ' XSLTManagerId and status, in the repository's parameter order.
        Return AuditLogs.AuditExportRepository.InsertAuditExport(item.AuditID,
                                                                  item.StartDate,
                                                                  item.EndDate,
                                                                  item.CurrentDay,
                                                                  item.XSLTManagerId,
                                                                  item.Status)

    End Function

    Public Shared Function AuditExportListByAuditId(ByVal auditId As Long) As DataSet
        Return AuditLogs.AuditExportRepository.ListAuditExportByAuditId(auditId)

    End Function

    Public Shared Sub AuditCreditMemoItem(ByVal auditEvent As AuditEvent, ByVal auditTitle As String, ByVal auditNote As String, ByVal entityId As Long)
        Const ADD_CHILDREN_FALSE As Boolean = False
        ' Credit-memo entries go under CreditMemo with the caller's title and the note trimmed of
        ' surrounding white space. The note must not be Nothing because ToString is called on it,
        ' and entityId must fit in an Integer for CInt.
        Audit(New AuditableItem(GetStandardAuditItem(AuditCategory.CreditMemo, auditEvent, auditTitle, auditNote.ToString.Trim(), CInt(entityId))), ADD_CHILDREN_FALSE)
    End Sub

    Public Shared Sub LogAuditCardStatusChange(ByVal cardNumber As String,
                                                ByVal customerId As Long,
                                                ByVal oldStatus As Brinofen.BusinessObjects.RewardsCustomerCards.CustomerCardStatus,
                                                ByVal newStatus As Brinofen.BusinessObjects.RewardsCustomerCards.CustomerCardStatus,
                                                ByVal oldStatusReason As Brinofen.BusinessObjects.RewardsCustomerCards.CustomerCardStatusReason,
                                                ByVal newStatusReason As Brinofen.BusinessObjects.RewardsCustomerCards.CustomerCardStatusReason,
                                                ByVal source As String, ByVal success As Boolean)

        Const ADD_CHILDREN_FALSE As Boolean = False
        Dim updateStatusMsg As String = "Update card for card number:"
        If success = False Then
            updateStatusMsg = "Failed update card for card number:"
        End If
        ' The message starts "Failed update card..." instead of "Update card..." when success is
        ' False. It then gives the card number, the customer, old and new status and reason as
        ' enum descriptions, and the source.
        Dim auditMessage As String = String.Format("{0} {1}, Customer Id: {2},  Old Status: {3} Old Status Reason: {4}, New Status: {5}, New Status Reason: {6}, Source: {7}", updateStatusMsg, cardNumber, customerId, EnumUtils(Of Brinofen.BusinessObjects.RewardsCustomerCards.CustomerCardStatus).GetDescription(oldStatus), EnumUtils(Of Brinofen.BusinessObjects.RewardsCustomerCards.CustomerCardStatusReason).GetDescription(oldStatusReason), EnumUtils(Of Brinofen.BusinessObjects.RewardsCustomerCards.CustomerCardStatus).GetDescription(newStatus), EnumUtils(Of Brinofen.BusinessObjects.RewardsCustomerCards.CustomerCardStatusReason).GetDescription(newStatusReason), source)
        ' Every card status change is filed under Imports with the employee-import card-activation
        ' event, whatever the source. No event store is set.
        Audit(New AuditableItem(GetStandardAuditItem(AuditCategory.Imports, AuditEvent.DataImports_EmployeeImportCardActivation, EnumUtils(Of [AuditEvent]).GetDescription(AuditEvent.DataImports_EmployeeImportCardActivation), auditMessage)), ADD_CHILDREN_FALSE)
    End Sub

    Public Shared Function AuditDataImportListByAuditId(ByVal auditId As Long) As DataSet
        ' Reads the data-import child rows for a header straight from the repository.
        Return AuditLogs.AuditDataImportRepository.ListAuditDataImportsByAuditId(auditId)
    End Function


    Public Shared Function AuditDataImportInsert(ByVal item As AuditDataImport) As Integer

        ' The child row's own ID comes first, then the parent AuditID; the order must match the
        ' repository's parameter list.
        Return AuditLogs.AuditDataImportRepository.InsertAuditDataImport(item.AuditDataImportID,
                                                                   item.AuditID,
                                                                   item.RecordNumber,
                                                                   item.DataImportTypeID,
                                                                   item.DataImportEventTypeID,
                                                                   item.AuditDetails,
                                                                   item.DataImportOperationID,
                                                                   item.ImportType)

    End Function

#If TARGET_DB <> "INFORMIX" Then
    ''' <summary>
    ''' Compiled only when TARGET_DB is not INFORMIX. Writes one entry for each target ID that
    ''' General.GetIdList returns from setupIDs, filed against that target as its event store, so an
    ''' empty list writes nothing. With a vendor, the text names it too: defaultID 3, target 7 and
    ''' vendor 9 give "Default Entity ID=3, Target Entity ID=7, Vendor ID=9".
    ''' </summary>
    Public Shared Sub AuditCopyDefault(ByVal defaultID As Long,
                                       ByVal setupIDs As String,
                                        ByVal title As String,
                                       ByVal auditCategory As AuditCategory,
                                       ByVal auditEvent As [AuditEvent], Optional ByVal vendorId As Long? = Nothing)
        Dim ids As List(Of Long) = General.GetIdList(setupIDs)
        Dim auditDetails As String = ""
        Dim item As BusinessObjects.AuditItem = Nothing
        For Each id As Long In ids
            If vendorId.HasValue Then
                auditDetails = String.Format("Default Entity ID={0}, Target Entity ID={1}, Vendor ID={2}", defaultID, id, vendorId)
            Else
                auditDetails = String.Format("Default Entity ID={0}, Target Entity ID={1}", defaultID, id)
            End If
            ' CInt narrows each target ID. An ID outside Integer range raises OverflowException
            ' and stops the loop, and the entries already written stay in place.
            item = GetStandardAuditItem(auditCategory, [auditEvent], title, auditDetails, CInt(id))
            If item IsNot Nothing Then
                ' Each entry is written on its own, with no transaction and no required children.
                Audit(New AuditableItem(item))
            End If
        Next
    End Sub
#End If

End Class
