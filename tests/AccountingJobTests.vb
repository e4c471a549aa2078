Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces

' Jobs of the accounting, billing and fee services; seeded rows use entities 21000-21999 and keys 210000-219999,
' and ids 31000-31999.
Public Class AccountingJobTests

    ''' <summary>
    ''' Runs the accounting, billing and fee services against the database and checks what they
    ''' store and return. Tests that need data first delete the rows under their own keys, then
    ''' reseed them with raw SQL through Sql, so a rerun starts from the same rows. Results are
    ''' checked either on the returned objects and DataSets or by reading the table back with Sql.
    ''' Services are called as shared members of the service classes or through IoC.Resolve(Of
    ''' IAccountingService). Long.MinValue stands for no accounts link, and Nothing stands for a
    ''' lookup that finds no row.
    ''' </summary>
    <Fact>
    Public Sub NumberRangeLinkedToAnAccountsLinkFindsItForANumberInTheRange()
        ' The link row is deleted before the range it names, and both are then recreated through
        ' the service rather than by SQL, so the insert methods are exercised as well as the
        ' lookup.
        Sql("DELETE FROM NumberRangeAccountsLink WHERE NumberRangeID = 210001; DELETE FROM NumberRange WHERE NumberRangeID = 210001")
        NumberRangeService.InsertNumberRange(New NumberRange With {.NumberRangeID = 210001, .NumberRangeTypeID = NumberRangeService.NumberRangeType.ExternalInvoice, .Description = "Acct invoices", .LowerLimit = "2100000", .UpperLimit = "2100999"})
        NumberRangeService.InsertNumberRangeAccountsLink(New NumberRangeAccountsLink With {.NumberRangeID = 210001, .AccountsLinkID = 210101})
        ' 2100500 lies between the limits 2100000 and 2100999, which are stored as strings, so
        ' range 210001 and its link 210101 are the match.
        Assert.Equal(210101L, NumberRangeService.GetAccountsLinkID(NumberRangeService.NumberRangeType.ExternalInvoice, 2100500))
    End Sub

    <Fact>
    Public Sub NumberOutsideEveryRangeHasNoAccountsLink()
        ' Nothing is seeded here. 2199999999 is above Integer.MaxValue, hence the Long literal,
        ' and it lies outside the ranges 210001 and 210002 that these tests insert, so
        ' Long.MinValue is the expected no-match result.
        Assert.Equal(Long.MinValue, NumberRangeService.GetAccountsLinkID(NumberRangeService.NumberRangeType.ExternalInvoice, 2199999999L))
    End Sub

    <Fact>
    Public Sub ExternalInvoiceIsStoredWithTheAccountsLinkOfItsNumbersRange()
        ' The range is seeded by SQL with type ID 1, so this test passes only if 1 is the range
        ' type that external invoices are looked up under.
        Sql("DELETE FROM InvoiceReconciliation WHERE EntityID = 21001; DELETE FROM NumberRangeAccountsLink WHERE NumberRangeID = 210002; DELETE FROM NumberRange WHERE NumberRangeID = 210002; " &
            "INSERT INTO NumberRange (NumberRangeID, NumberRangeTypeID, LowerLimit, UpperLimit) VALUES (210002, 1, '2101000', '2101999'); INSERT INTO NumberRangeAccountsLink (NumberRangeID, AccountsLinkID) VALUES (210002, 210102)")
        ' AccountsLinkID starts as Long.MinValue and the number 2101500 falls in 2101000-2101999,
        ' so InsertInvoice is expected to fill in link 210102. The check reads the stored column,
        ' not the object.
        Dim invoice As New Invoice(100D, 10D, 110D) With {.EntityID = 21001, .InvoiceNumber = "2101500", .OrderNumber = "210001", .IsExternal = True, .AccountsLinkID = Long.MinValue, .InvoiceDate = #12/7/2026#, .LineItems = New InvoiceReconciliationDetailList()}
        Assert.Equal(1, InvoiceService.InsertInvoice(invoice))
        Assert.Equal(210102L, CLng(Sql("SELECT AccountsLinkID FROM InvoiceReconciliation WHERE EntityID = 21001 AND InvoiceNumber = '2101500'")))
    End Sub

    <Fact>
    Public Sub ExternalInvoiceWhoseNumberIsNotANumberGetsNoAccountsLink()
        Sql("DELETE FROM InvoiceReconciliation WHERE EntityID = 21002")
        Dim invoice As New Invoice(100D, 10D, 110D) With {.EntityID = 21002, .InvoiceNumber = "INV-A", .OrderNumber = "210002", .IsExternal = True, .AccountsLinkID = Long.MinValue, .InvoiceDate = #12/7/2026#, .LineItems = New InvoiceReconciliationDetailList()}
        InvoiceService.InsertInvoice(invoice)
        ' No range can match a number like INV-A, so the object's AccountsLinkID must stay at its
        ' starting Long.MinValue. InsertInvoice's return value is not checked here.
        Assert.Equal(Long.MinValue, invoice.AccountsLinkID)
    End Sub

    <Fact>
    Public Sub DirectDebitAccountsLinkIsStoredAndListed()
        ' Cleanup goes by title because the AccountsLinkID is assigned by the insert and is only
        ' known afterwards.
        Sql("DELETE FROM AccountsLink WHERE BankAccountTitle = 'Acct 21003'")
        Dim id = AccountsLinkService.InsertAccountsLink("DD", "First Bank", "Ann", "210003", "Fees", "062-000", "21003001", "N", "13", "Acct 21003", "Fees 21003", "210003", "Brinofen", "ACH", "091000019", "First Bank", "1210003", "1210003000", "09100001")
        Assert.True(id > 0)
        ' Of the 19 positional arguments, only the 10th (BankAccountTitle) and the 15th
        ' (ACH_ImmedDest) are checked, once the row is found again in the full list by its new id.
        ' Single fails if the filter finds no row or several.
        Dim listed = AccountsLinkService.ListAllAccountsLink().Tables(0).Select("AccountsLinkID = " & id).Single()
        Assert.Equal({"Acct 21003", "091000019"}, {listed("BankAccountTitle"), listed("ACH_ImmedDest")})
    End Sub

    <Fact>
    Public Sub TaxZoneIsStoredForItsExportEntity()
        Sql("DELETE FROM TaxZone WHERE ExportEntityID = 21004")
        Dim zone As New BusinessObjects.ExportAndImports.AccountExportTaxMapping With {.ExportEntityID = 21004, .AccSystemID = 210004, .ItemMappingLevel = 1, .ItemMappingID = 210005, .TaxZoneDesc = "Acct zone 21004", .AccountName = "GST", .AccountNumber = "2-1004", .TaxTypeID = 210006, .TaxRate = 0.1D, .TaxMappingTypeID = 1}
        Assert.Equal(1, Services.ExportAndImports.TaxZoneService.InsertTaxZone(zone))
        Assert.Equal(1, Services.ExportAndImports.TaxZoneService.CheckTaxZoneExists("Acct zone 21004"))
        ' The format 0.0# prints the 0.1 rate as 0.1. Single requires the lookup for 21004/210004
        ' to return exactly the one zone stored above.
        Assert.Equal("GST 2-1004 0.1", Services.ExportAndImports.TaxZoneService.GetTaxZonesByExportEntityAccSystemItemMapping(21004, 210004, "1", 1).Select(Function(z) $"{z.AccountName} {z.AccountNumber} {z.TaxRate:0.0#}").Single())
        ' The same zone must also appear among the sales tax mappings, with its TaxMappingTypeID
        ' of 1.
        Assert.Contains(AccountingService.ListTaxMappingsByMappingType("1", AccountingService.TaxMappingType.Sales), Function(m) m.TaxZoneDesc = "Acct zone 21004" AndAlso m.TaxMappingTypeID = 1)
    End Sub

    <Fact>
    Public Sub FeeTotalsOfAMonthAreSummedPerEntityAndMovedToAnotherDirectDebitBatch()
        Sql("DELETE FROM TransactionFeeTotal WHERE EntityID = 21005; INSERT INTO TransactionFeeTotal (TransactionFeeTotalID, EntityID, FiscalYear, CalendarMonth, TransactionDate, FeeTotal, TransactionDirectDebitTotalID) VALUES " &
            "(210020, 21005, '2190', '12', '2190-12-07', 50, 210030), (210021, 21005, '2190', '12', '2190-12-14', 30, 210030), (210022, 21005, '2190', '11', '2190-11-30', 99, 210030)")
        ' Only the two December rows count: 50 + 30 = 80. The November row of 99 is left out even
        ' though it shares batch 210030.
        Dim month = TransactionFeeTotalService.GetRemittByFYMonth("2190", "12").Tables(0).Select("EntityID = 21005").Single()
        Assert.Equal(80D, CDec(month("FeeTotal")))
        ' Only row 210021 is moved from batch 210030 to 210031, and the call must report one row
        ' changed.
        Assert.Equal(1, TransactionFeeTotalService.ReprocessDirectDebit(210021, 210031))
        Assert.Equal(210031L, CLng(Sql("SELECT TransactionDirectDebitTotalID FROM TransactionFeeTotal WHERE TransactionFeeTotalID = 210021")))
    End Sub

    <Fact>
    Public Sub AchFileOfADirectDebitBatchHasTheHeaderOfItsAccountsLinkAndItsApprovedDebits()
        Sql("DELETE FROM TransactionDirectDebitDetail WHERE EntityID IN (21007, 21008); DELETE FROM TransactionDirectDebitTotal WHERE AccountsLinkID = 210040; DELETE FROM AccountsLink WHERE AccountsLinkID = 210040; " &
            "INSERT INTO AccountsLink (AccountsLinkID, ACH_ImmedDest, ACH_ImmedOrig, ACH_ImmedDestName, RemitterName, ACH_ODFI) VALUES (210040, '091000019', '1210040000', 'FIRST BANK', 'BRINOFEN', '09100001')")
        ' The batch is created through the service so that its generated ID can be used by the
        ' detail rows inserted next.
        Dim batchID = TransactionDirectDebitTotalService.Insert(210040, #12/14/2026#)
        Sql("INSERT INTO TransactionDirectDebitDetail (TransactionDirectDebitTotalID, EntityID, TransactionCode, BSBNumber, BankAccountNumber, BankAccountTitle, Amount, Approved, Void) VALUES " &
            "(" & batchID & ", 21007, '27', '021000021', '21007001', 'STORE 21007', 125.5, 1, 0), (" & batchID & ", 21008, '27', '021000021', '21008001', 'STORE 21008', 80, 1, 1)")
        Dim header = CStr(TransactionDirectDebitTotalService.ACHDirectDebit_FileHeaderRecord(batchID).Tables(0).Rows(0)("Record"))
        ' ACH records are 94 characters long. Record type 1 and priority 01 give 101, followed by
        ' the blank-padded routing number in 10 places, the 10-place origin, the creation date as
        ' yyMMdd (261214 comes from the batch date, not today) and the destination name in places
        ' 41 to 63.
        Assert.Equal(94, header.Length)
        Assert.Equal({"101", " 091000019", "1210040000", "261214", "FIRST BANK"}, {header.Substring(0, 3), header.Substring(3, 10), header.Substring(13, 10), header.Substring(23, 6), header.Substring(40, 23).Trim()})
        ' Both debits are approved, but 21008 is marked Void, so only 21007 may be listed for the
        ' file.
        Assert.Equal(21007L, CLng(TransactionDirectDebitDetailService.ListForFileOutput(batchID).Tables(0).Rows.Cast(Of DataRow)().Single()("EntityID")))
        Dim detail = CStr(TransactionDirectDebitTotalService.ACHDirectDebit_PPDRecords(batchID).Tables(0).Rows.Cast(Of DataRow)().Single()("Record"))
        ' The PPD detail starts with record type 6 and transaction code 27. It is followed by the
        ' 9-digit routing number, the 17-place account, the amount in cents in 10 digits (125.5
        ' gives 0000012550) and the 22-place name starting at position 55.
        Assert.Equal({"627", "021000021", "21007001", "0000012550", "STORE 21007"}, {detail.Substring(0, 3), detail.Substring(3, 9), detail.Substring(12, 17).Trim(), detail.Substring(29, 10), detail.Substring(54, 22).Trim()})
    End Sub

    <Fact>
    Public Sub HeadOfficeBillingOfAPeriodTotalsEachEntitysFees()
        Sql("DELETE FROM TransactionHOBilling WHERE FiscalYear = '2191'; DELETE FROM TransactionFeeTotal WHERE EntityID = 21009; INSERT INTO TransactionFeeTotal (TransactionFeeTotalID, EntityID, FiscalYear, TransactionDate, FeeTotal) VALUES " &
            "(210050, 21009, '2191', '2191-01-07', 40), (210051, 21009, '2191', '2191-01-14', 25), (210052, 21009, '2191', '2191-02-04', 99)")
        Assert.Equal(1, TransactionHOBillingService.Insert("2191", #1/1/2191#, #1/31/2191#, 1))
        ' The period covers January only, so entity 21009's fees are 40 + 25 = 65 and the February
        ' row of 99 is left out. Both values are converted to Decimal so that they compare with
        ' the Decimal literals whatever the column types are.
        Dim billed = TransactionHOBillingService.ListByFiscalYearPeriodNo_New("2191", 1).Tables(0).Rows.Cast(Of DataRow)().Single()
        Assert.Equal({21009D, 65D}, {CDec(billed("EntityID")), CDec(billed("FeeTotal"))})
    End Sub

    <Fact>
    Public Sub ExportMappingsOfAnAccountingSystemAreSavedAndListedForTheirExport()
        Sql("DELETE FROM EntityAccSystemAccountMapping WHERE ExportEntityID = 31001; DELETE FROM EntityAccSystemSalesItemMapping WHERE ExportEntityID = 31001; DELETE FROM EntityAccSystemPettyCashMapping WHERE ExportEntityID = 31001")
        Dim account As New ExportEntityAccSystemAccountMapping With {.ExportEntityID = 31001, .AccSystemID = 31002, .AccountMappingID = 31003, .AccountName = "Sales", .AccountNumber = "4-1000", .AccountKey3 = "K3"}
        Assert.Equal(1, AccountingService.InsertUpdateExportEntityAccSystemAccountMapping(account))
        account.AccountNumber = "4-1100"
        ' The second call keeps the same keys with a new number, so it must update the row rather
        ' than add one: Single proves there is no second row, and the listed number is the new
        ' 4-1100.
        AccountingService.InsertUpdateExportEntityAccSystemAccountMapping(account)
        Dim listed = AccountingService.ListAllExportEntityAccSystemAccountMappings(31001, 31002).Single()
        Assert.Equal({"Sales", "4-1100", "K3"}, {listed.AccountName, listed.AccountNumber, listed.AccountKey3})
        AccountingService.InsertUpdateExportEntityAccSystemSalesItemMapping(New ExportEntityAccSystemSalesItemMapping With {.ExportEntityID = 31001, .AccSystemID = 31002, .SalesItemMappingID = 3, .SalesItemCategoryID = 31004, .AccountName = "Drinks", .AccountNumber = "4-2000"})
        ' The sales item mapping is listed by the same mapping ID 3. Single with a predicate
        ' allows other categories but not a duplicate row for category 31004.
        Assert.Equal("4-2000", AccountingService.ListAllExportEntityAccSystemSalesItemMappings(31001, 31002, 3, 0).Single(Function(m) m.SalesItemCategoryID = 31004).AccountNumber)
        ' The petty cash mapping goes through the interface resolved from IoC, so the container
        ' must return a working IAccountingService.
        Dim service = IoC.Resolve(Of IAccountingService)()
        service.InsertUpdateExportEntityAccSystemPettyCashTypeMapping(New ExportEntityAccSystemPettyCashTypeMapping With {.ExportEntityID = 31001, .AccSystemID = 31002, .PettyCashTypeID = 31005, .AccountNumber = "6-3000", .AccountName = "Petty cash"})
        Assert.Equal("6-3000", service.ListAllExportEntityAccSystemPettyCashTypeMappings(31001, 31002).Single().AccountNumber)
    End Sub

    <Fact>
    Public Sub UnknownAccountingSystemNameFindsNoSystem()
        ' Nothing, and not an exception, is expected for a system name that no row has.
        Assert.Null(IoC.Resolve(Of IAccountingService)().GetAccSystemBySystem("No system 31006"))
    End Sub

    <Fact>
    Public Sub EntityAccountCodeChartOfAccountsAndVendorAccountCodesOfTheConfiguredAccountingSystem()
        ' Seeds what the accounting-system reads below need: chart rows for 31010, for no entity
        ' and for another entity, accounting system 31013 with its vendors, and a configuration
        ' row naming Acc 31013.
        Sql("DELETE FROM EntityAccSystemAccCode WHERE EntityID = 31010; DELETE FROM ChartOfAccounts WHERE LedgerChartOfAccountsID BETWEEN 31020 AND 31022; " &
            "INSERT INTO ChartOfAccounts (LedgerChartOfAccountsID, EntityID, GLAccountNumber, MXAccountUsage) VALUES (31020, NULL, '6-1000', 1048576), (31021, 31010, '6-1100', 1048576), (31022, 31011, '6-1200', 1048576); " &
            "DELETE FROM AccSystem WHERE AccSystemID = 31013; INSERT INTO AccSystem (AccSystemID, AccSystem) VALUES (31013, 'Acc 31013'); DELETE FROM EntityAccSystemVendorMapping WHERE AccSystemID = 31013; " &
            "INSERT INTO EntityAccSystemVendorMapping (ExportEntityID, AccSystemID, VendorID, AccountName, AccountNumber) VALUES (1, 31013, 31014, 'Bakery', '2-3100'), (1, 31013, 31015, 'Bakery two', '2-3100'), (1, 31013, 31016, 'Dairy', '2-3000'); " &
            "DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = 1; INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (31017, 1, 'Acc 31013')")
        ' The setting is written with SQL, bypassing ConfigurationService, so the service's cache
        ' is cleared before the service calls below.
        ConfigurationService.ClearConfigurationCache(ConfigurationEnum.AccSystem)
        Assert.Equal(1, EntityAccountsLinkService.InsertEntityAccSystemAccCode(31010, 31013, "Sales", 4100, "Sale", "A"))
        Assert.Equal("Sales", EntityAccountsLinkService.EntityAccSystemAccCode_ListSaleByAccSystemID(31010, 31013).Tables(0).Rows.Cast(Of DataRow)().Single()("AccCode"))
        ' The ChartOfAccounts row with no EntityID is expected as a default alongside 31010's own
        ' row, while 31011's 6-1200 must not appear. The expected order is 6-1000, then 6-1100.
        Assert.Equal({"6-1000", "6-1100"}, ChartOfAccountsService.ListAccountsByMxUsageWithDefaults(31010, 1048576).Select(Function(a) a.GLAccountNumber))
        ' Two vendors share 2-3100, yet only one entry, named Bakery, is expected for it. The list
        ' therefore holds one "number - name" entry per account number, in the order 2-3000,
        ' 2-3100.
        Assert.Equal({"2-3000 - Dairy", "2-3100 - Bakery"}, AccSystemAccCodeService.GetVendorAccountCodeList().Select(Function(v) v.AccountName))
    End Sub

    <Fact>
    Public Sub EntityWithoutAccountsOfAnAccountingSystemHasNoAccountsRow()
        ' Entity 31018 has no accounts row, and Nothing is expected rather than an empty object.
        Assert.Null(EntityAccService.GetByEntityIDAccSystemID(31018, 31013))
    End Sub

    <Fact>
    Public Sub SetFeeOfAWeekIsSummedAndSavedWithTheEntitysRemittance()
        ' Summary detail rows are selected through their summaries' IDs, so they must be deleted
        ' before the summaries; otherwise the subquery would find nothing and the details would
        ' remain.
        Sql("DELETE FROM EntityFee WHERE EntityID = 31030; DELETE FROM EntityRemittance WHERE EntityID = 31030; DELETE FROM TransactionEntityFeeSummaryDetail WHERE TransactionEntityFeeSummaryID IN (SELECT TransactionEntityFeeSummaryID FROM TransactionEntityFeeSummary WHERE EntityID = 31030); " &
            "DELETE FROM TransactionEntityFeeSummary WHERE EntityID = 31030; INSERT INTO EntityFee (EntityID, FeeID, FeeTitle, FeeTypeID, Fee, CurrentFee, `Date`) VALUES (31030, 31031, 'Marketing 31030', 2, 70, 70, '2230-01-01')")
        ' The fee row is dated a year before the week and is still counted in full, giving 70.
        Dim fees = RemittanceService.GetEntityFeeSummaryForDateRange(31030, #1/7/2231#, #1/13/2231#)
        Assert.Equal(70D, fees.Single().FeeTotal)
        Dim remittance As New EntityRemittance(31030, #1/7/2231#, #1/13/2231#, True, False, False) With {.FeeTotal = 70D}
        ' SaveToDatabase gets the fees with empty invoice and payment lists and must return True.
        ' The saved remittance and the summary row titled Marketing 31030 are then read back.
        Assert.True(RemittanceService.SaveToDatabase(fees, New InvoiceList(), New TransactionEntityPaymentSummaryCollection(), remittance, True, False, False))
        Dim saved = EntityRemittanceService.GetByEntityIDAndPeriod(31030, #1/7/2231#, #1/13/2231#)
        Assert.Equal({True, False}, {saved.FeesAuthorised, saved.PaymentAuthorised})
        Assert.Equal(70D, saved.FeeTotal)
        Assert.Equal(70D, CDec(Sql("SELECT FeeTotal FROM TransactionEntityFeeSummary WHERE EntityID = 31030 AND Title = 'Marketing 31030'")))
    End Sub

    <Fact>
    Public Sub FeeTheEntityDoesNotPayHasNoFeeData()
        ' Fee 31031 is seeded only for entity 31030, so for entity 31032 the lookup must give
        ' Nothing.
        Assert.Null(RemittanceService.GetEntityFeeDataForDateRange(31032, 31031, #1/7/2231#, #1/13/2231#))
    End Sub

    <Fact>
    Public Sub BillingOverviewOfAPeriodShowsTheFeesAndKeepsTheirAuthorisation()
        Sql("DELETE FROM EntityFee WHERE EntityID = 31040; DELETE FROM EntityRemittance WHERE EntityID = 31040; DELETE FROM TransactionEntityFeeSummaryDetail WHERE TransactionEntityFeeSummaryID IN (SELECT TransactionEntityFeeSummaryID FROM TransactionEntityFeeSummary WHERE EntityID = 31040); " &
            "DELETE FROM TransactionEntityFeeSummary WHERE EntityID = 31040; DELETE FROM TransactionEntityPaymentSummary WHERE EntityID = 31040; DELETE FROM PeriodDetail WHERE PeriodDetailID = 31041; " &
            "INSERT INTO PeriodDetail (PeriodDetailID, sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES (31041, '2232', 1, '2232-01-07', '2232-01-13'); " &
            "INSERT INTO EntityFee (EntityID, FeeID, FeeTitle, FeeTypeID, Fee, CurrentFee, `Date`) VALUES (31040, 31042, 'Royalty 31040', 2, 140, 140, '2231-01-01')")
        Dim period As New MxPeriod With {.FiscalYear = "2232", .PeriodNo = 1, .StartDate = #1/7/2232#, .EndDate = #1/13/2232#}
        Dim stores As New SimpleEntityList From {New SimpleEntity With {.EntityID = 31040, .Entity = "Store 31040"}}
        Dim overview = BillingService.GetBillingOverviewList(stores, period).Single()
        ' The overview has one row for the single entity passed in, and the 140 fee shows both as
        ' its total and as its one summary line.
        Assert.Equal({140D, 140D}, {overview.FeeTotal, overview.FeeSummaryList.Single().FeeTotal})
        ' Both authorisations run in one RepeatableRead transaction, which is committed before the
        ' overview is loaded again.
        Dim transaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
        BillingService.AuthoriseFees(overview, transaction)
        BillingService.AuthorisePayment(overview, transaction)
        DataUtility.CommitTransaction(transaction)
        Dim saved = BillingService.GetBillingOverviewList(stores, period).Single()
        ' InvoicesAuthorised is expected to be True as well, although only fees and payment were
        ' authorised explicitly. The format 0 renders the 140 total without decimals.
        Assert.Equal({True, True, True}, {saved.FeesAuthorised, saved.InvoicesAuthorised, saved.PaymentAuthorised})
        Assert.Equal({"2232", "140"}, {saved.FiscalYear, saved.FeeTotal.ToString("0")})
    End Sub

    <Fact>
    Public Sub FeesAuthorisedAlreadyAreNotSavedAgain()
        Sql("DELETE FROM EntityRemittance WHERE EntityID = 31043")
        ' AuthoriseFees gets a remittance whose first flag is True, and no transaction. A count of
        ' 0 shows that it wrote no EntityRemittance row.
        BillingService.AuthoriseFees(New EntityRemittance(31043, #1/7/2232#, #1/13/2232#, True, False, False), Nothing)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM EntityRemittance WHERE EntityID = 31043")))
    End Sub

End Class
