''' <summary>Finance One accounting exports: the CSV text each export returns, read back line by line.
''' Seeded ids: export entity 30001, stores 30002-30004, other keys 300000-300999.</summary>
Public Class FinanceOneExportJobTests

    Public Sub New()
        ' Builds seventeen accounts, each with id 300001 plus its index. 'CashClearing 1100'
        ' becomes (300001, CashClearing, 1100), and 'StockMovement 5100' becomes (300017,
        ' StockMovement, 5100).
        Dim accounts = {"CashClearing 1100", "DebtorClearing 1200", "Discount 4100", "GST 2100", "SalesCatering 4200", "SalesDefault 4000", "SalesVoucher 4300", "UnRedeemedVoucher 2200",
                        "PettyCashGST 2150", "PettyCashClearing 1150", "RegisterErrors 6100", "CompanyTransfer 1300", "FranchiseeTransferDr 1310", "FranchiseeTransferCr 1320",
                        "FranchiseeTransferTax 2120", "Inventory 1400", "StockMovement 5100"}.Select(Function(a, i) (Id:=300001 + i, Name:=a.Split(" "c)(0), Number:=a.Split(" "c)(1))).ToList()
        ' Six classes, with ids 30001 to 30006 in this order.
        Dim classes = {"Company", "Country", "Brand", "CostCentre", "State", "Debtor"}
        ' Each string is a store's entity id followed by its code for each class, in class order.
        ' Store 30002 has Company C1, Country AU, Brand 7, CostCentre CC02, State NSW and Debtor
        ' D30002.
        Dim stores = {"30002 C1 AU 7 CC02 NSW D30002", "30003 C1 AU 7 CC03 VIC D30003", "30004 C2 AU 8 CC04 QLD D30004"}
        ' For export entity 30001 with accounting system 30001, each account is mapped to its
        ' number and each store's classes to their codes. TakeANumber starts GL at 300100 and AR
        ' at 300200, and the exports below use 300101 and 300201. Because this runs before every
        ' test, each test sees those same numbers.
        Sql("DELETE FROM AccountMapping WHERE AccountMappingID BETWEEN 300001 AND 300099; DELETE FROM AccountClass WHERE AccountClassID BETWEEN 30001 AND 30009;" &
            "DELETE FROM EntityAccSystemAccountMapping WHERE ExportEntityID = 30001; DELETE FROM ExportEntityAccSystemAccountClass WHERE ExportEntityID = 30001;" &
            "DELETE FROM TakeANumber WHERE EntityID = 30001;" &
            "INSERT INTO TakeANumber (EntityID, TakeANumber, Number) VALUES (30001, 'FinanceOneExportGL', 300100), (30001, 'FinanceOneExportAR', 300200);" &
            "INSERT INTO AccountMapping (AccountMappingID, AccountMapping) VALUES " & String.Join(", ", accounts.Select(Function(a) $"({a.Id}, '{a.Name}')")) & ";" &
            "INSERT INTO EntityAccSystemAccountMapping (ExportEntityID, AccSystemID, AccountMappingID, AccountNumber) VALUES " & String.Join(", ", accounts.Select(Function(a) $"(30001, 30001, {a.Id}, '{a.Number}')")) & ";" &
            "INSERT INTO AccountClass (AccountClassID, AccountClass) VALUES " & String.Join(", ", classes.Select(Function(c, i) $"({30001 + i}, '{c}')")) & ";" &
            "INSERT INTO ExportEntityAccSystemAccountClass (ExportEntityID, AccSystemID, EntityID, AccountClassID, AccountCode) VALUES " &
            String.Join(", ", stores.SelectMany(Function(s) s.Split(" "c).Skip(1).Select(Function(code, i) $"(30001, 30001, {s.Split(" "c)(0)}, {30001 + i}, '{code}')"))))
    End Sub

    ''' <summary>Each data line as (account, amount); the two header lines are checked and left out.</summary>
    Private Shared Function Lines(ByVal text As String, ByVal header As String) As String()
        ' Splits on Environment.NewLine and drops empty lines. The first two lines are compared
        ' with the expected header, and the rest are returned.
        Dim all = text.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(header.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries), all.Take(2).ToArray())
        Return all.Skip(2).ToArray()
    End Function

    Private Shared Function AccountAmounts(ByVal lines As String(), ByVal accountField As Integer, ByVal amountField As Integer) As String()
        ' Joins the account field with the amount field, which is reparsed and written with two
        ' decimals in invariant culture. For example, '-10' becomes '-10.00', so the checks do not
        ' depend on how the export formats numbers.
        Return lines.Select(Function(l) l.Split(","c)(accountField) & " " & Decimal.Parse(l.Split(","c)(amountField), Globalization.CultureInfo.InvariantCulture).ToString("0.00", Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    <Fact>
    Public Sub TheGeneralLedgerExportsTheDaysSalesPettyCashAndRegisterErrorsUnderOneDocument()
        Sql("DELETE FROM TransactionSummary WHERE TransactionSummaryID BETWEEN 300000 AND 300009; DELETE FROM BankingPettyCashRecon WHERE EntityID IN (30002, 30003); DELETE FROM CashOverUnder WHERE EntityID IN (30002, 30003)")
        ' On the export day, store 30002 has sale 300001 (gross 60, tax 10, discount 5) and sale
        ' 300002 (gross 50). Sale 300003 falls on the next day and 300004 belongs to store 30003,
        ' so both are outside the export.
        Sql("INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate, GrossSales, Tax, Discounts, Voucher, InOutDel, AccountTransaction) VALUES " &
            "(300001, 30002, '2026-03-02 10:00', 60, 10, 5, 0, 1, 0), (300002, 30002, '2026-03-02 12:00', 50, 0, 0, 0, 1, 0), (300003, 30002, '2026-03-03 12:00', 70, 7, 0, 0, 1, 0), (300004, 30003, '2026-03-02 12:00', 80, 8, 0, 0, 1, 0)")
        ' Only INV300 is confirmed by head office. INV301 has no confirming user and gives no
        ' lines.
        Sql("INSERT INTO BankingPettyCashRecon (EntityID, TransactionDate, ReconGLAccountNumber, ReconInvoiceNumber, AmountDeposit, GST, HOConfirmedByUserID) VALUES " &
            "(30002, '2026-03-02 15:00', '5500', 'INV300', 55, 5, 300001), (30002, '2026-03-02 16:00', '5500', 'INV301', 20, 0, NULL)")
        Sql("INSERT INTO CashOverUnder (EntityID, TransactionDate, Amount) VALUES (30002, '2026-03-02 22:00', 3.5)")
        Dim fileName As String = Nothing

        ' fileName is filled through the last argument. Only store 30002 is exported, for a single
        ' day.
        Dim text As String = AccountingExportService.ExportstringFinanceOneGeneralLedger(30001, 30001, #3/2/2026#, #3/2/2026#, "30002", fileName)

        ' The file name is built from the export entity, document number 300101 and the date, with
        ' the day 02 in it.
        Assert.Equal(AccountingExportService.SetExportFileName_GeneralLedger(30001, 300101, #3/2/2026#), fileName)
        Assert.StartsWith("GLREIPCU-30001-300101-02-", fileName)
        Dim data = Lines(text, AccountingExportService.FinanceOneGeneralLedgerHeader())
        ' Every line starts with document 300101 and the export day written as dd/MM/yyyy.
        Assert.All(data, Sub(l) Assert.StartsWith("300101,,02/03/2026,GL,,S,", l))
        Assert.Equal({"1", "2", "3", "4", "5", "6", "7", "8", "9"}, data.Select(Function(l) l.Split(","c)(6)).ToArray())
        ' The sales lines balance: cash clearing 110 (60 + 50 gross), discount 5, GST -10 and
        ' sales -105, since 110 + 5 - 10 - 105 = 0. For petty cash INV300, expense 5500 gets 50
        ' (55 less GST 5), GST gets 5 and clearing gets -55. The register error of 3.5 posts -3.50
        ' to 6100 and +3.50 to cash clearing. Each code starts with C1AU7 (company, country,
        ' brand), followed by the segment shown in each expected string.
        Assert.Equal({"C1AU7NSW1100 110.00", "C1AU7CC024100 5.00", "C1AU7HGOF2100 -10.00", "C1AU7CC024000 -105.00",
                      "C1AU7CC025500 50.00", "C1AU7HGOF2150 5.00", "C1AU7NSW1150 -55.00",
                      "C1AU7CC026100 -3.50", "C1AU7NSW1100 3.50"}, AccountAmounts(data, 9, 10))
        ' Line five is the petty cash expense line, described with its invoice number and date.
        Assert.Equal("PETTY CASH - Invoice #INV300 - 02/03/2026", data(4).Split(","c)(11))
    End Sub

    <Fact>
    Public Sub PettyCashNotYetConfirmedByHeadOfficeGivesNoExport()
        Sql("DELETE FROM BankingPettyCashRecon WHERE EntityID IN (30002, 30003)")
        ' Store 30003's only petty cash on the export day is not confirmed by head office.
        Sql("INSERT INTO BankingPettyCashRecon (EntityID, TransactionDate, ReconGLAccountNumber, ReconInvoiceNumber, AmountDeposit, GST, HOConfirmedByUserID) VALUES (30003, '2026-03-09 16:00', '5500', 'INV302', 20, 0, NULL)")
        Dim fileName As String = Nothing

        ' With nothing confirmed, the export text is empty. fileName is still set, again with
        ' 300101, because the constructor reset the counter.
        Assert.Equal("", AccountingExportService.ExportstringFinanceOnePettyCash(30001, 30001, #3/9/2026#, #3/9/2026#, "30003", fileName))
        Assert.StartsWith("GLREIPCU-30001-300101-09-", fileName)
    End Sub

    <Fact>
    Public Sub AccountsReceivableExportsTheDaysChargesLessVouchersAgainstTheDebtorAndItsClearingAccount()
        Sql("DELETE FROM TransactionCustomerCharge WHERE EntityID IN (30002, 30003)")
        ' Store 30003 within the range: 110 less a voucher of 10 is 100, plus 20 makes 120. The
        ' third charge falls after the range's end.
        Sql("INSERT INTO TransactionCustomerCharge (EntityID, TransactionDate, CustomerInformationID, TotalAmount, Voucher) VALUES " &
            "(30003, '2026-03-02 11:00', 300001, 110, 10), (30003, '2026-03-02 13:00', 300002, 20, 0), (30003, '2026-03-04 13:00', 300002, 99, 0)")
        Dim fileName As String = Nothing

        ' Both stores are listed, but only 30003 has charges.
        Dim text As String = AccountingExportService.ExportstringFinanceOneAccountsReceivable(30001, 30001, #3/1/2026#, #3/2/2026#, "30002,30003", fileName)

        Assert.Equal(AccountingExportService.SetExportFileName_AccountsReceivable(30001, 300201, #3/2/2026#), fileName)
        Assert.StartsWith("ARREIPCU-30001-300201-02-", fileName)
        Dim data = Lines(text, AccountingExportService.FinanceOneAccountsReceivableHeader())
        ' There is one debtor line against D30003 and one GL line against clearing account 1200,
        ' numbered 1 and 2. The first field is 1 rather than the document number used in the file
        ' name.
        Assert.Equal({"1,,02/03/2026,AR,,S,1,RR,D30003,I,NA", "1,,02/03/2026,AR,,S,2,GL,C1AU7HGOF1200,I,NA"}, data.Select(Function(l) String.Join(",", l.Split(","c).Take(11))).ToArray())
        ' The debtor gets +120 and clearing gets -120; in this layout the amount is field 11.
        Assert.Equal({"D30003 120.00", "C1AU7HGOF1200 -120.00"}, AccountAmounts(data, 8, 11))
    End Sub

    <Fact>
    Public Sub ReceivedTransfersExportAsCompanyPairsThenFranchiseeLinesWithTax()
        Sql("DELETE FROM TransactionTransferDetail WHERE TransactionTransferID BETWEEN 300001 AND 300099; DELETE FROM TransactionTransfer WHERE TransactionTransferID BETWEEN 300001 AND 300099")
        ' Received transfers (status 2) on the export day are 300001 from 30002 to 30003, 300002
        ' from 30002 to 30004, and 300004 from 30003 to 30002. Transfer 300003 has status 1 and is
        ' left out.
        Sql("INSERT INTO TransactionTransfer (TransactionTransferID, FromEntityID, ToEntityID, Status, ReceiveDate) VALUES " &
            "(300001, 30002, 30003, 2, '2026-03-02 10:00'), (300002, 30002, 30004, 2, '2026-03-02 11:00'), (300003, 30002, 30003, 1, '2026-03-02 12:00'), (300004, 30003, 30002, 2, '2026-03-02 13:00')")
        ' Transfer 300001 costs 30 + 20 = 50 and 300002 costs 200. Transfer 300004 has no details
        ' and adds no lines.
        Sql("INSERT INTO TransactionTransferDetail (TransactionTransferID, ItemID, TransferQty, TransferCost) VALUES (300001, 300001, 1, 30), (300001, 300002, 2, 20), (300002, 300001, 4, 200), (300003, 300001, 1, 70)")
        Dim fileName As String = Nothing

        ' Even with an empty store list, the transfers between all three stores are exported.
        Dim text As String = AccountingExportService.ExportstringFinanceOneStoreTransfer(30001, 30001, #3/2/2026#, #3/2/2026#, "", fileName)

        Dim data = Lines(text, AccountingExportService.FinanceOneGeneralLedgerHeader())
        Assert.Equal({"1", "2", "3", "4", "5"}, data.Select(Function(l) l.Split(","c)(6)).ToArray())
        ' Stores 30002 and 30003 share company C1, so 300001 posts 1300 +50 at the receiver CC03
        ' and -50 at the sender CC02. Store 30004 is company C2, so 300002 posts franchisee lines:
        ' debit 1310 of 220 at the sender, then credit 1320 of -200 and tax 2120 of -20 at the
        ' receiver, where 220 = 200 + 20.
        Assert.Equal({"C1AU7CC031300 50.00", "C1AU7CC021300 -50.00", "C1AU7NSW1310 220.00", "C2AU8CC041320 -200.00", "C2AU8CC042120 -20.00"}, AccountAmounts(data, 9, 10))
        Assert.All(data, Sub(l) Assert.Equal("INTER-STORE TRANSFER - 02/03/2026", l.Split(","c)(11)))
    End Sub

    <Fact>
    Public Sub TheInventoryExportLeavesOutAStoreWithUncountedWeeklyItemsAndExportsTheCountedOnesValue()
        ' The entity names appear in the rows WeeklyStockTakeCheck returns.
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (30002, 'Finance One Store 2'), (30003, 'Finance One Store 3'), (30004, 'Finance One Store 4')")
        Sql("DELETE FROM TransactionStockCountLocationDetail WHERE TransactionStockCountLocationID BETWEEN 300001 AND 300099; DELETE FROM TransactionStockCountLocation WHERE TransactionStockCountLocationID BETWEEN 300001 AND 300099")
        Sql("DELETE FROM EntityItem WHERE EntityID IN (30002, 30003, 30004); DELETE FROM Item WHERE ItemID IN (300001, 300002)")
        Sql("INSERT INTO Item (ItemID, ItemCode, Description) VALUES (300001, 'FO300001', 'Buns'), (300002, 'FO300002', 'Patties')")
        ' The items cost 1.5 and 4. At store 30003 both items have count type 2, while at store
        ' 30002 item 300002 has type 1.
        Sql("INSERT INTO EntityItem (EntityID, ItemID, CountTypeDefault, InventoryUnitCost) VALUES (30002, 300001, 2, 1.5), (30002, 300002, 1, 4), (30003, 300001, 2, 1.5), (30003, 300002, 2, 4)")
        Sql("INSERT INTO TransactionStockCountLocation (TransactionStockCountLocationID, EntityID, Status, ApplyDate) VALUES " &
            "(300001, 30002, 'Applied', '2026-03-06 20:00'), (300002, 30002, 'Applied', '2026-03-08 20:00'), (300003, 30003, 'Applied', '2026-03-08 20:00')")
        ' Store 30002 counts 999 buns in an earlier count, then 100 buns and 50 patties on the
        ' range's last day. Store 30003 counts only buns, so its patties stay uncounted.
        Sql("INSERT INTO TransactionStockCountLocationDetail (TransactionStockCountLocationID, ItemID, StockCount) VALUES " &
            "(300001, 300001, 999), (300002, 300001, 100), (300002, 300002, 50), (300003, 300001, 10)")
        Dim fileName As String = Nothing

        Dim text As String = AccountingExportService.ExportstringFinanceOneInventory(30001, 30001, #3/2/2026#, #3/8/2026#, "30002,30003", fileName)

        Dim ds As DataSet = Nothing
        ' Store 30003 fails the weekly check, and ds lists its uncounted item, Patties.
        Assert.False(AccountingExportService.WeeklyStockTakeCheck(30003, #3/8/2026#, ds))
        Assert.Equal("Finance One Store 3 FO300002 Patties", String.Join(" ", ds.Tables(0).Rows(0)("Entity"), ds.Tables(0).Rows(0)("ItemCode"), ds.Tables(0).Rows(0)("Description")))
        Dim data = Lines(text, AccountingExportService.FinanceOneGeneralLedgerHeader())
        ' Only store 30002 is exported, valued from its latest count: 100 × 1.5 + 50 × 4 = 150 +
        ' 200 = 350. The earlier count of 999 is not used. Stock movement gets -350 and inventory
        ' gets +350.
        Assert.Equal({"C1AU7CC025100 -350.00", "C1AU7HGOF1400 350.00"}, AccountAmounts(data, 9, 10))
        Assert.All(data, Sub(l) Assert.Equal("INVENTORY AT - 08/03/2026", l.Split(","c)(11)))
    End Sub

End Class
