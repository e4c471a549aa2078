Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces

' Operational jobs that go through ServiceCache. Seeded rows use entity ids 730-749 and other ids 7500-7999,
' which no other test uses, since cached values last for the whole run.
Public Class CachedOperationsJobTests

    <Fact>
    Public Sub MobileReceiptUpdatesTheLinePostsItsStockInTheInventoryUnitAndIsAudited()
        ' Removes what earlier runs left for store 730 and order 7500, and sets offset 0 so local
        ' time is UTC. It then seeds one open order with milk (10 ordered, conversion rate 12) and
        ' eggs (4 ordered, rate 1).
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 730; DELETE FROM Audit WHERE EventEntityID = 730; DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 7500; " &
            "REPLACE INTO TimeZoneOffsets VALUES (730, 0); REPLACE INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, sStatus) VALUES (7500, 730, '7500', '2026-12-01', 'Open'); " &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, EntityID, ItemID, sDescription, fOrdered_qty, fConversionRate) VALUES (7500, 730, 7500, 'Milk', 10, 12), (7500, 730, 7501, 'Eggs', 4, 1)")
        ' The line is loaded through the service so milk carries its
        ' TransactionSupplyOrderDetailID for the check below.
        Dim lines = TransactionSupplyOrderDetailService.ListByOrderID(7500)
        Dim milk = lines.Cast(Of TransactionSupplyOrderDetail)().First(Function(d) d.ItemID = 7500)
        milk.fShipped_qty = 8
        milk.mUnitPrice_amt = 2D
        ' Only milk is in the received list, so the eggs line is not received.
        Dim received As New TransactionSupplyOrderDetailList From {milk}
        Assert.True(InventoryProcessing.MobileReceiveSupplyOrder(New TransactionSupplyOrder With {.iTransaction_num = 7500, .EntityID = 730, .iApply_dt = #12/14/2026#}, received))
        ' Stock is posted in the inventory unit: 8 shipped × conversion rate 12 = 96.
        Assert.Equal(96.0, Sql("SELECT SUM(Quantity) FROM InventoryTransaction WHERE EntityID = 730 AND ItemID = 7500 AND TransactionType = 'Purchase'"))
        ' The line's extended amount is 8 × 2 = 16. The order becomes Received even though the
        ' eggs line was not received.
        Assert.Equal("8.0000 16.0000 Received", Sql($"SELECT CONCAT(d.fShipped_qty, ' ', d.mExtended_amt, ' ', o.sStatus) FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o USING (iTransaction_num) WHERE TransactionSupplyOrderDetailID = {milk.TransactionSupplyOrderDetailID}"))
        ' A single audit row for store 730 is expected, so the earlier DELETE of its audits is
        ' needed for this read.
        Assert.Equal("Purchase Order Detail Update Received", Sql("SELECT AuditTitle FROM Audit WHERE EventEntityID = 730"))
    End Sub

    <Fact>
    Public Sub ChangedCountInTheStoresUnitIsReprocessedFromItsTimeOnlyAtTheStoresCost()
        ' Seeds period 11 of fiscal 2033 as the week of 14–20 March, and item 7510 counted in 'ea'
        ' with a store cost of 2 at store 731.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 731; DELETE FROM PeriodDetail WHERE sFiscalyear = '2033'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2033', 11, '2033-03-14', '2033-03-20'); " &
            "REPLACE INTO Item (ItemID, InventoryUnit, ItemType) VALUES (7510, 'ea', 'Regular'); REPLACE INTO EntityItem (EntityID, ItemID, InventoryUnit, InventoryUnitCost) VALUES (731, 7510, 'ea', 2)")
        Dim day = #3/15/2033#
        ' Three counts on 15 March: 4 at 06:00, 7 at 08:00 and 7 at 09:00.
        For Each count In {(6, 4.0), (8, 7.0), (9, 7.0)}
            Assert.True(New RegularInventoryItem(731, 7510, day.AddHours(count.Item1), count.Item2, 0).CreateInventory_StockCount(0, "Ann"))
        Next
        ' Records a stock count change for the 08:00 count; the 6 among its arguments is the new
        ' figure the assertion below reflects.
        Assert.True(New RegularInventoryItem(731, 7510, day, 0, 0).UpdateInventory_StockCountChange(0, 0, "Ann", 0, 0, 6, 0, day.AddHours(8), Nothing))
        ' Processing the change message reprocesses the counts from 08:00 onward.
        IoC.Resolve(Of IStockCountProcessService)().ProcessStockCountMessage(731, 7510, day.AddHours(8), StockCountProcessType.StockCountChange)
        ' The StockCount quantities in time order must be 0, 6 and 1. Their cost is 7 units × the
        ' store's cost 2 = 14.
        Assert.Equal("0,6,1 14.0000", Sql("SELECT CONCAT(GROUP_CONCAT(Quantity ORDER BY TransactionTime), ' ', SUM(Cost)) FROM InventoryTransaction WHERE EntityID = 731 AND TransactionType = 'StockCount'"))
    End Sub

    <Fact>
    Public Sub StoresPollPosIsTheOneItsPollConfigurationNames()
        ' Store 732's configuration names PollPOS 7520 through POSSystem. Store 733 names 'Other',
        ' which has no PollPOS row.
        Sql("REPLACE INTO PollPOS (PollPOSID, DayShiftProcessing, FilePathName) VALUES (7520, TRUE, '/polls/732'); REPLACE INTO PollConfiguration (EntityID, POSSystem) VALUES (732, '7520'), (733, 'Other')")
        Dim pos = PollPOSService.GetPollPOSByEntityID(732)
        Assert.Equal({"7520", "True", "/polls/732"}, {CStr(pos.PollPOSID), CStr(pos.DayShiftProcessing), pos.FilePathName})
        ' There is no matching PollPOS, so Nothing is returned.
        Assert.Null(PollPOSService.GetPollPOSByEntityID(733))
    End Sub

    <Fact>
    Public Sub NewSalesItemAsksEachIposStoreThatTakesProductUpdatesToFetchTheProducts()
        ' Store 734 is on POSSystem '1' and takes product updates, 735 is on '1' but does not, and
        ' 736 takes them on another system.
        Sql("DELETE FROM SessionCommand WHERE EntityID BETWEEN 734 AND 736; REPLACE INTO Entity (EntityID) VALUES (734), (735), (736); " &
            "REPLACE INTO PollConfiguration (EntityID, POSSystem, AllowPOSProductUpdate) VALUES (734, '1', TRUE), (735, '1', FALSE), (736, '7520', TRUE)")
        Assert.True(SalesItemService.AddSalesItem(New Global.Brinofen.BusinessObjects.SalesItem With {.ItemCode = "T7540", .Description = "Toastie"}) > 0)
        Dim update = SessionService.IposCommandType.iPOSProductUpdate.ToString()
        ' Only store 734 is expected to have a pending iPOSProductUpdate command after the item is
        ' added.
        Assert.Equal({True, False, False}, {734, 735, 736}.Select(Function(store) SessionService.CheckPosCommand(store, update) IsNot Nothing))
    End Sub

    <Fact>
    Public Sub StoreSalesItemImportAddsThenUpdatesTheStoresPriceAndFlags()
        ' The last statement selects LAST_INSERT_ID, so id is the new SalesItem's id.
        Dim id = Sql("DELETE FROM SalesItem WHERE ItemCode = 'T7550'; REPLACE INTO Entity (EntityID, StoreNumber) VALUES (737, 'S737'); INSERT INTO SalesItem (ItemCode, Description) VALUES ('T7550', 'Scone'); SELECT LAST_INSERT_ID()")
        Dim provider As IImportProvider = New EntitySalesItemImportProvider(ImportService.ImportLoggingLevel.Basic, Nothing)
        ' The master audit is inserted, and the provider gets an audit log, before any record is
        ' imported.
        provider.MasterAudit = ImportService.GetAuditItem(ImportService.ImportEvent.LogEvent, "Data Import 7550", "Starting Data Import")
        provider.AuditLog = New AuditDataImportList
        AuditService.InsertAuditItem(provider.MasterAudit)
        ' Each call imports one record for item T7550 at store S737 with the given status and
        ' price and Taxable Y, checks it with the validator, and returns whether it succeeded.
        Dim import = Function(status As String, price As Decimal) ImportService.ImportRecord(provider, New EntitySalesItemImportMapProvider().CreateRecord(New Hashtable From {{"ItemCode", "T7550"}, {"StoreNumber", "S737"}, {"Status", status}, {"UnitSellingPrice", price}, {"Taxable", "Y"}}),
            New Global.Brinofen.BusinessObjects.DataImports.ImportRecordArgs With {.Validator = New EntitySalesItemImportValidator}).ImportSuccessfull
        Assert.True(import("A", 4.5D))
        ' Status A adds the store's row at price 4.5, in use, taxable and not waste.
        Assert.Equal("4.5000 1 1 0", Sql($"SELECT CONCAT_WS(' ', SalesUnitPrice, InUse, Taxable, Waste) FROM EntitySalesItem WHERE EntityID = 737 AND SalesItemID = {id}"))
        Assert.True(import("I", 5D))
        Assert.Equal("5.0000 0 1 0", Sql($"SELECT CONCAT_WS(' ', SalesUnitPrice, InUse, Taxable, Waste) FROM EntitySalesItem WHERE EntityID = 737 AND SalesItemID = {id}"))
    End Sub

    <Fact>
    Public Sub SalesItemGoesOutOfUseAtTheStoresOfItsCountryOnly()
        Sql("REPLACE INTO Entity (EntityID, CountryCode) VALUES (738, 'NZ'), (739, 'AU'); REPLACE INTO EntitySalesItem (EntityID, SalesItemID, InUse) VALUES (738, 7560, TRUE), (739, 7560, TRUE)")
        ' UpdateInUse returns the number of rows it changed: only the row of the NZ store 738.
        Assert.Equal(1, EntitySalesItemService.UpdateInUse(7560, 0, "NZ"))
        Assert.Equal("0,1", Sql("SELECT GROUP_CONCAT(InUse ORDER BY EntityID) FROM EntitySalesItem WHERE SalesItemID = 7560"))
    End Sub

End Class
