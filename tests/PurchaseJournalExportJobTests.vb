''' <summary>Purchase journal for the accounting export: rebuilt from received supply orders, posted with GST and payables accounts, listed for MYOB.
''' Seeded ids: entities 30020-30021, accounting system 30020, orders, lines and tax code 300020-300029.</summary>
Public Class PurchaseJournalExportJobTests

    Public Sub New()
        ' Dependent rows are deleted before their parents, then both stores are seeded. Store
        ' 30020 has an EntityAcc row with tax class GST and both accounts. Store 30021 has no
        ' AccSystemID and no EntityAcc row. For 30020, orders 300020 and 300021 are received
        ' inside the 6–12 April window, 300022 is still open and 300023 is received on 1 May.
        ' Order 300024 belongs to 30021.
        Sql("DELETE FROM TransactionPurchaseJournalExport WHERE EntityID IN (30020, 30021); DELETE FROM TransactionPurchaseJournal WHERE EntityID IN (30020, 30021);" &
            "DELETE FROM TransactionReceiveLog WHERE EntityID IN (30020, 30021); DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num BETWEEN 300020 AND 300029;" &
            "DELETE FROM TransactionSupplyOrder WHERE iTransaction_num BETWEEN 300020 AND 300029; DELETE FROM EntityAcc WHERE EntityID IN (30020, 30021); DELETE FROM TaxCode WHERE TaxCodeID = 300020;" &
            "REPLACE INTO Entity (EntityID, Entity, PurchaseJournal, AccSystemID) VALUES (30020, 'Journal Store', 1, 30020), (30021, 'Journal Store No Accounts', 1, NULL);" &
            "INSERT INTO EntityAcc (EntityID, AccSystemID, TaxClass, TaxFreeClass, GSTPayableACC, AccountsPayableACC, GSTPayableAccClass, AccountsPayableAccClass) VALUES (30020, 30020, 'GST', 'FRE', '2-1310', '2-1200', 'L', 'AP');" &
            "INSERT INTO TaxCode (TaxCodeID, Tax, AccSystemID, TaxClass) VALUES (300020, 10, 30020, 'GST');" &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, sStatus, InvoiceNumber, ReceiveDate) VALUES " &
            "(300020, 30020, 'V1', '2026-04-01', 'Received', 'INV1', '2026-04-06 10:00'), (300021, 30020, 'V2', '2026-04-01', 'Received', 'INV2', '2026-04-07 10:00'), " &
            "(300022, 30020, 'V1', '2026-04-01', 'Open', NULL, NULL), (300023, 30020, 'V1', '2026-04-01', 'Received', 'INV3', '2026-05-01 10:00'), (300024, 30021, 'V3', '2026-04-01', 'Received', 'INV4', '2026-04-08 10:00');" &
            "INSERT INTO TransactionSupplyOrderDetail (TransactionSupplyOrderDetailID, iTransaction_num, EntityID, ItemID) VALUES (300020, 300020, 30020, 1), (300021, 300020, 30020, 2), (300022, 300021, 30020, 1), (300023, 300023, 30020, 1), (300024, 300024, 30021, 1);" &
            "INSERT INTO TransactionReceiveLog (TransactionSupplyOrderDetailID, EntityID, PurchaseAmt, ApplyDate) VALUES (300020, 30020, 100, '2026-04-06'), (300021, 30020, 50, '2026-04-06'), (300022, 30020, 80, '2026-04-07'), (300023, 30020, 70, '2026-05-01'), (300024, 30021, 40, '2026-04-08')")
    End Sub

    ''' <summary>
    ''' Each MYOB export row becomes one space-joined string. DBNull fields convert to empty text,
    ''' so a row with no tax class or accounts ends in blank fields separated by spaces.
    ''' </summary>
    Private Shared Function Journal(ByVal entityID As Long) As String()
        Return TransactionPurchaseJournalService.GetListPurchaseToExportByDate_MYOB(entityID, #4/6/2026#, #4/12/2026#).Tables(0).Rows.Cast(Of DataRow)().
            Select(Function(r) String.Join(" ", r("VendorCode"), r("InvoiceNumber"), CDec(r("PurchaseAmount")).ToString("0.00"), CDec(r("GSTAmount")).ToString("0.00"), CDec(r("TotalAmount")).ToString("0.00"), r("TaxClass"), r("GSTPayableACC"), r("AccountsPayableACC"))).ToArray()
    End Function

    <Fact>
    Public Sub TheRegeneratedJournalPostsReceivedOrdersWithGSTAndLeavesNoGapOnceExported()
        ' The journal for store 30020 is rebuilt from its receive logs over the same 6–12 April
        ' window that Journal queries.
        TransactionPurchaseJournalService.RegenAndRecreate(30020, "2026", #4/6/2026#, #4/12/2026#, 4, #4/6/2026#, #4/12/2026#)

        ' Order 300020 has two received lines, 100 + 50 = 150, and 10% tax from TaxCode 300020
        ' gives 15, so 165 in total. Order 300021 gives 80 + 8 = 88. The open order 300022 and
        ' order 300023, received on 1 May, do not appear.
        Assert.Equal({"V1 INV1 150.00 15.00 165.00 GST 2-1310 2-1200", "V2 INV2 80.00 8.00 88.00 GST 2-1310 2-1200"}, Journal(30020))
        Dim ids = TransactionPurchaseJournalService.GetListPurchaseToExportByDate_MYOB(30020, #4/6/2026#, #4/12/2026#).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("TransactionPurchaseJournalID"))).ToList()
        ' Before anything is exported, the gap query returns both journal rows of the window.
        Assert.Equal(2, TransactionPurchaseJournalService.GetTransactionPurchaseJournalExport_GapByDate(30020, #4/6/2026#, #4/12/2026#, "MYOB").Tables(0).Rows.Count)
        ' One export record covers the whole id range, from the smallest to the largest listed
        ' journal id.
        Assert.Equal(1, TransactionPurchaseJournalService.InsertTransactionPurchaseJournalExport(30020, ids.Min(), ids.Max(), "MYOB"))
        ' Once that range is recorded for MYOB, no journal row in the window is left unexported.
        Assert.Equal(0, TransactionPurchaseJournalService.GetTransactionPurchaseJournalExport_GapByDate(30020, #4/6/2026#, #4/12/2026#, "MYOB").Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub AStoreWithoutAnAccountingSystemGetsItsPurchasesWithoutGST()
        ' Store 30021 has no accounting system, so there is no EntityAcc class or account to post
        ' with.
        TransactionPurchaseJournalService.RegenAndRecreate(30021, "2026", #4/6/2026#, #4/12/2026#, 4, #4/6/2026#, #4/12/2026#)

        ' The 40 purchase comes out with 0.00 GST and a total of 40.00. The empty tax class and
        ' the two empty account fields leave three trailing spaces.
        Assert.Equal({"V3 INV4 40.00 0.00 40.00   "}, Journal(30021))
    End Sub

End Class
