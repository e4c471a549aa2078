Imports Brinofen.Services.Interfaces.Reporting.Exports

''' <summary>ARTS POS transaction data for the exports and the exports' high watermark.
''' Seeded ids: entity 30040, export entity 30041, accounting system 30040, payment types 30040-30041, transactions and items 300040-300049.</summary>
Public Class ArtsExportJobTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this reseed runs before every test and each
    ''' one starts from the same rows, including no high watermark row for entity 30040, which the
    ''' watermark test then advances.
    ''' </summary>
    Public Sub New()
        ' The deletes run before the inserts and span the seeded id ranges, so a rerun does not
        ' collide with its own earlier rows. Transaction 300042 pays 5 cash plus 15 card, matching
        ' its NetSales of 20. The sales item rows carry summary ids in POSTransactionID, and items
        ' reach accounts 4-1000 and 4-2000 through their SalesCategoryID.
        Sql("DELETE FROM TransactionPayment WHERE TransactionSummaryID BETWEEN 300040 AND 300049; DELETE FROM TransactionSalesItem WHERE EntityID = 30040;" &
            "DELETE FROM TransactionSummary WHERE TransactionSummaryID BETWEEN 300040 AND 300049; DELETE FROM PaymentType WHERE PaymentTypeID IN (30040, 30041);" &
            "DELETE FROM SalesItem WHERE SalesItemID BETWEEN 300040 AND 300049; DELETE FROM EntityAccSystemSalesItemMapping WHERE ExportEntityID = 30041; DELETE FROM EntityAccSystemPaymentTypeMapping WHERE ExportEntityID = 30041;" &
            "DELETE FROM XSLTManagerHighWatermark WHERE EntityID = 30040;" &
            "INSERT INTO PaymentType (PaymentTypeID, PollPOSID, Code, Description) VALUES (30040, 300040, 'CASH300', 'Cash'), (30041, 300040, 'CARD300', 'Card');" &
            "INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate, NetSales) VALUES (300041, 30040, '2026-06-01 09:00', 10), (300042, 30040, '2026-06-01 13:00', 20), (300043, 30040, '2026-06-02 09:00', 30);" &
            "INSERT INTO TransactionPayment (TransactionSummaryID, PaymentTypeID, Amount, Quantity) VALUES (300041, 30040, 10, 1), (300042, 30040, 5, 1), (300042, 30041, 15, 1), (300043, 30040, 30, 1);" &
            "INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesCategoryID) VALUES (300040, 'AR300040', 'Burger', 300040), (300041, 'AR300041', 'Fries', 300041);" &
            "INSERT INTO EntityAccSystemSalesItemMapping (ExportEntityID, AccSystemID, SalesItemMappingID, SalesItemCategoryID, AccountNumber) VALUES (30041, 30040, 1, 300040, '4-1000'), (30041, 30040, 1, 300041, '4-2000');" &
            "INSERT INTO TransactionSalesItem (EntityID, SalesItemID, POSTransactionID, TransactionTime, Quantity, Sales_Incl_GST, Sales_Excl_GST, SequenceNo) VALUES " &
            "(30040, 300041, 300042, '2026-06-01 13:00', 2, 6.6, 6, 2), (30040, 300040, 300042, '2026-06-01 13:00', 1, 13.2, 12, 1), (30040, 300040, 300041, '2026-06-01 09:00', 1, 11, 10, 1)")
    End Sub

    <Fact>
    Public Sub ATransactionsSalesItemsComeWithTheirFiguresAndMappedAccounts()
        ' The ids passed match the seed: transaction 300042, entity 30040, 1 June, export entity
        ' 30041 and accounting system 30040.
        Dim items As DataTable = Common.IoC.Resolve(Of IArtsTransactionSalesItemService)().GetPosSalesItemByEntityIDTransactionSummaryID(300042, 30040, #6/1/2026#, 30041, 30040)

        ' Only the two rows of transaction 300042 come back. Burger (SequenceNo 1) is expected
        ' before Fries (SequenceNo 2) although Fries was inserted first, and Fries' 6.6 prints as
        ' 6.60.
        Assert.Equal({"AR300040 1 13.20 4-1000", "AR300041 2 6.60 4-2000"}, items.Rows.Cast(Of DataRow)().Select(Function(r) $"{r("ItemCode")} {r("Quantity")} {CDec(r("Sales_Incl_GST")):0.00} {r("AccountNumber")}").ToArray())
    End Sub

    <Fact>
    Public Sub TheTenderSummaryHasOneRowPerTenderOfTheDayAndATransactionsDiscountsAreRead()
        ' For 1 June only 300041 and 300042 count: cash is 10 + 5 = 15 and card is 15, while
        ' 300043's 30 cash on 2 June stays out.
        Assert.Equal({"CASH300 15", "CARD300 15"}, Common.IoC.Resolve(Of IArtsTransactionPaymentService)().GetTenderSummaryFromTransactionPayment(30040, #6/1/2026#, 30041, 30040).Select(Function(p) $"{p.Code} {p.Amount:0}"))
        ' The constructor does not clear TransactionDiscount, so the row is removed here first;
        ' otherwise Single on the next line would fail on a second row.
        Sql("DELETE FROM TransactionDiscount WHERE TransactionSummaryID = 300042; INSERT INTO TransactionDiscount (TransactionSummaryID, DiscountTypeID, Amount, Quantity, Comment) VALUES (300042, 30040, 2, 1, 'Staff 300042')")
        Assert.Equal("Staff 300042", Common.IoC.Resolve(Of IArtsTransactionDiscountService)().GetArtsTransactionDiscountByTransactionSummaryId(300042).Single().Comment)
    End Sub

    <Fact>
    Public Sub TheHighWatermarkLeavesOnlyLaterTransactionsForTheNextExport()
        ' This is a lambda, so each call queries again and sees the watermark written in between.
        ' The cutoff at the end of 2 June takes in all three seeded transactions.
        Dim pending = Function() Common.IoC.Resolve(Of IArtsTransactionSummaryService)().GetTransactionSummaryByHighwatermark(30040, #6/2/2026 23:59:59#, 30040).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("TransactionSummaryID"))).ToArray()
        ' With no watermark row yet, all three transactions are pending, in id order.
        Assert.Equal({300041L, 300042L, 300043L}, pending())

        ' One row is affected, making 300042 the last exported transaction of entity 30040.
        Assert.Equal(1, Common.IoC.Resolve(Of IXSLTManagerHighWatermarkService)().UpdateHighWatermark(30040, 30040, 300042))

        ' Only the id above the watermark, 300043, is left.
        Assert.Equal({300043L}, pending())
    End Sub

End Class
