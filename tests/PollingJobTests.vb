Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.BaseSystem.Polling

' Jobs of POS polling and the sales it stores, each through the program's own entry; rows seeded here use entity ids 16000-16999 and other ids 160000-169999.
Public Class PollingJobTests

    <Fact>
    Public Sub StoresPollConfigurationIsUpdatedAndItsRegistersAreListed()
        Sql("DELETE FROM PollConfiguration WHERE EntityID = 16010; DELETE FROM PollPOSRegister WHERE EntityID = 16010; INSERT INTO PollConfiguration (PollConfigurationID, EntityID, POSSystem, IsPolled) VALUES (160010, 16010, '1', TRUE); " &
            "INSERT INTO PollPOSRegister (EntityID, PollPOSID, RegisterID, RegisterNumber) VALUES (16010, 1, 160012, 2), (16010, 1, 160011, 1)")
        Dim config = PollConfigurationService.GetPollConfigurationByEntity(16010)
        config.POSStoreCode = "PJ16010"
        config.AllowPOSProductUpdate = True
        config.Sched_Retries = 3
        Assert.Equal(1, PollConfigurationService.PollConfiguration_Update(config))
        Assert.Equal("1 PJ16010 1 3 1", Sql("SELECT CONCAT(POSSystem, ' ', POSStoreCode, ' ', AllowPOSProductUpdate, ' ', Sched_Retries, ' ', IsPolled) FROM PollConfiguration WHERE EntityID = 16010"))
        Assert.Equal(16010L, PollConfigurationService.GetPollConfiguration_ByPOSStoreCode("PJ16010").EntityID)
        Assert.Equal({160011L, 160012L}, PollPOSRegisterService.GetRegistersByEntityID(16010).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("RegisterID"))))
    End Sub

    <Fact>
    Public Sub PolledSaleIsStoredWithItsModifierAndTheStockItUsed()
        Sql("DELETE m FROM TransactionSalesItemModifier m JOIN TransactionSalesItem s ON s.TransactionSalesItemID = m.ParentID WHERE s.EntityID = 16030; DELETE FROM TransactionSalesItem WHERE EntityID = 16030; DELETE FROM TransactionItem WHERE EntityID = 16030")
        Dim lines = {(160030L, 5.5D), (160031L, 0.5D)}.Select(Function(line) TransactionSalesItemService.TransactionSalesItem_Insert_POS(16030, 1, 1, "2026", #12/14/2026#, #12/20/2026#, 12, line.Item1, 1, line.Item2, line.Item2 / 1.1D, 0.1, 1, #12/14/2026 12:00:00 PM#, 0,
            0, Date.MinValue, 0, Date.MinValue, 0, Date.MinValue, "December", 160032, "7 Ann", 1, 0, Date.MinValue, 0, Date.MinValue, 0, Nothing, 1, 1, Nothing, Nothing, 0, "Standard", Nothing, 0, 160033, #12/14/2026#, Nothing, 1, Nothing, Nothing, Nothing, Nothing, Nothing)).ToArray()
        Assert.True(lines.All(Function(id) id > 0))
        Assert.Equal(1, TransactionSalesItemModifierService.Insert(lines(1), lines(0)))
        Dim parent As Long
        Assert.True(TransactionSalesItemModifierService.IsChildInModifier(lines(1), parent))
        Assert.Equal(lines(0), parent)
        Assert.Equal(1, TransactionItemService.Insert(16030, 160034, 0.25, #12/14/2026 12:00:00 PM#, 1.2, lines(0), "kg", #12/14/2026#, Nothing))
        Assert.Equal("160030 5.5000 160032 0.25 kg", Sql($"SELECT CONCAT(s.SalesItemID, ' ', s.Sales_Incl_GST, ' ', s.POSTransactionID, ' ', i.InventoryQty, ' ', i.InventoryUnit) FROM TransactionSalesItem s JOIN TransactionItem i ON i.TransactionSalesItemID = s.TransactionSalesItemID WHERE s.TransactionSalesItemID = {lines(0)}"))
    End Sub

    <Fact>
    Public Sub OffsiteLocationOfAnotherStoreIsUnknown()
        Sql("DELETE FROM OffsiteSalesLocation WHERE OffsiteSalesLocationID = 160035; INSERT INTO OffsiteSalesLocation (OffsiteSalesLocationID, EntityID, Description) VALUES (160035, 16035, 'Stadium kiosk')")
        Assert.True(Sales.OffsiteSalesLocationService.CheckLocationExists(160035, 16035))
        Assert.False(Sales.OffsiteSalesLocationService.CheckLocationExists(160035, 16036))
    End Sub

    <Fact>
    Public Sub PolledPaymentsDiscountsAndRefundsAreStoredAgainstTheirTransaction()
        Sql("DELETE FROM TransactionPayment WHERE TransactionSummaryID = 160040; DELETE FROM TransactionDiscount WHERE TransactionSummaryID = 160040; DELETE FROM TransactionRefund WHERE TransactionSummaryID = 160040")
        Assert.NotNull(Sales.TransactionPaymentService.InsertAndReturn(160040, 3, 12.5D, 1, 1))
        Dim discountId As Long?
        Assert.True(Sales.TransactionDiscountService.Insert(160040, 4, 1.5D, 1, 2, Nothing, "Staff", discountId))
        Assert.True(discountId > 0)
        Assert.True(Common.IoC.Resolve(Of Interfaces.ITransactionRefundService)().Insert(160040, 5, 160041, "Ann", 160042, Nothing))
        Assert.Equal("3 12.5000|4 1.5000 Staff|5 Ann 160042", Sql("SELECT CONCAT_WS('|', (SELECT CONCAT(PaymentTypeID, ' ', Amount) FROM TransactionPayment WHERE TransactionSummaryID = 160040), " &
            "(SELECT CONCAT(DiscountTypeID, ' ', Amount, ' ', Comment) FROM TransactionDiscount WHERE TransactionSummaryID = 160040), (SELECT CONCAT(RefundTypeID, ' ', AuthoriserName, ' ', ParentPOSTransactionID) FROM TransactionRefund WHERE TransactionSummaryID = 160040))"))
    End Sub

    <Fact>
    Public Sub TillVoidCodeIsStoredOnFirstSightAndFoundAfterwards()
        Sql("DELETE FROM VoidType WHERE PollPOSID = 160050")
        Assert.NotNull(Sales.VoidTypeService.TranslateType(160050, "V1", "Manager void"))
        Assert.NotNull(Sales.VoidTypeService.TranslateType(160050, "V1", "Other text"))
        Assert.Equal("1 Manager void", Sql("SELECT CONCAT(COUNT(*), ' ', MAX(Description)) FROM VoidType WHERE PollPOSID = 160050"))
    End Sub

    <Fact>
    Public Sub PolledTransactionIsStoredOnceAndASecondOfTheSameIsRefused()
        Sql("DELETE FROM PolledDataTransactionHeader WHERE EntityID = 16000")
        For Each expected In {True, False}
            Dim transaction = DataUtility.BeginTransaction()
            Assert.Equal(expected, PolledDataTransactionService.CheckUniqueAndInsert(16000, 160000, 2, #12/14/2026 10:15:00 AM#, #12/14/2026#, 1, True, transaction))
            DataUtility.CommitTransaction(transaction)
        Next
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM PolledDataTransactionHeader WHERE EntityID = 16000 AND POSTransactionID = 160000"))
    End Sub

    <Fact>
    Public Sub UniqueMessageProcessingOutsideATransactionIsRefused()
        Assert.Throws(Of MMS.Utilities.MxException)(Sub() PolledDataTransactionService.BeginUniqueMessageProcessing("PJ160001", Nothing))
    End Sub

    <Fact>
    Public Sub LeasedMachineRetrievesItsStoresPosCommandAndTheResponseIsReadBack()
        Sql("DELETE FROM SessionCommandResponse WHERE EntityID = 16001; DELETE FROM SessionCommand WHERE EntityID = 16001; DELETE FROM Session WHERE MachineID = '160001'; " &
            "REPLACE INTO PollConfiguration (EntityID, POSSystem, AllowPOSStaffUpdate) VALUES (16001, '1', TRUE)")
        Assert.NotNull(SessionService.CreateLease("160001", "LiveLink", "K160001", 30, "127.0.0.1", "5.1"))
        SessionService.ActivateService("160001", SessionServiceType.LiveLink, 16001)
        Assert.Equal(1, SessionService.SendPosCommand(16001, SessionService.IposCommandType.iPOSStaffUpdate.ToString(), 0))
        Dim message = SessionService.RetrieveMessage("160001", "LiveLink").Tables(0).Rows.Cast(Of DataRow)().Single()
        Assert.Equal("iPOSStaffUpdate", message("CommandType"))
        Dim commandId = CInt(message("SessionCommandID"))
        Dim response As New SessionCommandResponse With {.SessionCommandID = commandId, .EntityID = 16001, .MachineID = 160001, .ResponseID = 160002, .ResponseDate = #12/14/2026 10:00:00 AM#, .Response = "Staff updated", .Status = 1}
        Assert.True(SessionService.AddResponseIfNotExists(response))
        Assert.Equal("Staff updated", SessionService.GetLastResponse(commandId).Response)
    End Sub

    <Fact>
    Public Sub PosCommandIsNotSentToAStoreThatIsNotOnIpos()
        Sql("DELETE FROM SessionCommand WHERE EntityID = 16002; REPLACE INTO PollConfiguration (EntityID, POSSystem, AllowPOSStaffUpdate) VALUES (16002, '7', TRUE)")
        Assert.Equal(-1, SessionService.SendPosCommand(16002, SessionService.IposCommandType.iPOSStaffUpdate.ToString(), 0))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM SessionCommand WHERE EntityID = 16002"))
    End Sub

End Class
