Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

''' <summary>
''' Checks the container's lookups: by interface type, by registered name, and a sweep over the
''' interfaces the program resolves.
''' </summary>
Public Class IoCTests

    <Fact>
    Public Sub PluggableWrapperResolvesByItsInterface()
        ' Resolving by the interface type gives InventoryReportDataServiceWrapper itself.
        Assert.IsType(Of InventoryReportDataServiceWrapper)(IoC.Resolve(Of IInventoryReportDataService)())
    End Sub

    <Fact>
    Public Sub PluggableWrapperResolvesByItsPluggableNameAndAnUnknownNameByNothing()
        Assert.IsType(Of InventoryReportDataServiceWrapper)(IoC.ResolveByName(Of IInventoryReportDataService)("IInventoryReportDataService"))
        Assert.Null(IoC.ResolveByName(Of IInventoryReportDataService)("InventoryReportDataService"))
    End Sub

    ''' <summary>Each interface that the program takes from the container by IoC.Resolve has a class.</summary>
    <Fact>
    Public Sub EveryInterfaceTheProgramResolvesHasAClass()
        ' Interface short names are written one space apart and split into an array. Matching is
        ' by Type.Name, so only interfaces declared in IoC's assembly are checked, and a name that
        ' matches none of them adds no check.
        Dim names = ("IExportsQueue IAnnualPartitionMaintenanceRepository IArtsSpeedOfServiceRepository " &
            "IArtsTransactionDiscountRepository IArtsTransactionPaymentRepository " &
            "IArtsTransactionSalesItemRepository IArtsTransactionSummaryRepository IAttendShiftService " &
            "IBankingCreateService IBankingFloatCountValidationService IBaseOrder IBenefitAllocationService " &
            "ICFACustomerImportRepository ICFAOnAccountSalesImportRepository ICalendarService " &
            "ICashDepositFinancialGroupRepository ICashReconciliationBankingRepository IClientVersionRepository " &
            "IConfigurationService ICustomerCommunicationRepository IDLPSService IDaTransactionSummaryRepository " &
            "IDashboardReportCommandService IDataInquiryService IDaySegmentRepository IDropDownListService " &
            "IEntityDailyStockBalanceRepository IEntityItemClassService IEntityItemCostRepository " &
            "IEntityItemDailyStockBalanceRepository IEntitySalesItemUpdateRepository IEntityService " &
            "IFinancialGroupRepository IForecastRepository IForecastRestClient IForecastingService IFormService " &
            "IInvTransactionStockCountService IInventoryProcessService IItemToppingService IJobMaintenanceService " &
            "ILabourPayAllocationStatusService ILoyaltyCardService ILoyaltyCustomerSchemeService ILoyaltyService " &
            "ILoyaltyTransactionService IMxDayService IMxMessageUtility INetSalesKpi IOnAccountSalesService " &
            "IOrder IOrderHelperService IPeriodDetailService IPettyCashReimburseDepartmentRepository " &
            "IPettyCashReimburseSubjectRepository IProductCostClassificationService " &
            "IRetrieveForecastMessageService IRewardCardRepository IRoleMaintenanceService IRuleService " &
            "ISalesItemInventoryItemQuantityService ISalesItemRepository ISalesItemService ISchemeService " &
            "ISeasonRepository IServerRequestRepository IStockCountProcessService IStoredValueService " &
            "ITablePurgeInfoRepository ITimePunchService ITimeZoneRepository ITransactionBudgetDetailService " &
            "ITransactionItemClassAdjustService ITransactionItemClassService ITransactionItemRepository " &
            "ITransactionPettyCashReimbursableService ITransactionReceiveLogService " &
            "ITransactionSalesOrderDetailRepository ITransactionStockCountLocationDetailService " &
            "ITransactionStockCountLocationRepository ITransactionSummaryService ITransactionSupplyOrderService " &
            "ITransactionTransferRepository ITransferService ITransfersRepository IUPTComparisonRepository " &
            "IUsageCostService IUserDetailService IValidateCashierDetailRepository " &
            "IValidateCustomDetailRepository IValidateDetailRepository IValidateRepository " &
            "IValidationDetailRepository IValidationDetailTypeRepository IVendorEntityItemRepository " &
            "IVendorItemEntityRuleRepository IVendorItemZoneRuleRepository IVendorService IVoucherRepository " &
            "IWebServiceAuditDataRepository IWeelySalesYTDRepository IWorkFlowTemplateInstanceRepository").Split(" "c)
        ' Any exception from GetObjectFromType counts as unresolved. A missing registration or a
        ' failing constructor therefore fails the assertion instead of stopping the scan at the
        ' first error.
        Dim resolves = Function(face As Type)
                           Try
                               Return IoC.GetObjectFromType(face) IsNot Nothing
                           Catch
                               Return False
                           End Try
                       End Function
        ' Collects the FullName of every listed interface that fails to resolve, so Assert.Empty
        ' reports all of them together. Interfaces sharing a short name in different namespaces
        ' are each checked.
        Assert.Empty(From face In GetType(IoC).Assembly.GetTypes() Where face.IsInterface AndAlso names.Contains(face.Name) AndAlso Not resolves(face) Select face.FullName)
    End Sub

End Class
