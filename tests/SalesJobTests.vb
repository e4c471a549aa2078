Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.Services.BaseSystem.Queues

' Jobs of sales items, loyalty, customers and polling, each through the program's own entry; rows seeded here (entity ids 800-899, other ids 8000-8999).
Public Class SalesJobTests

    <Fact>
    Public Sub SalesItemMasterImportAddsANewCodeThenUpdatesIt()
        Sql("DELETE FROM SalesItem WHERE ItemCode = 'SJ8000'")
        ' Silent logging; a MasterAudit is set before any import.
        Dim provider As New SalesItemMasterImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing) With {.MasterAudit = New AuditItem}
        ' The same code is imported twice, so the second run must update the row made by the
        ' first.
        For Each description In {"Flat white", "Flat white large"}
            provider.Import(New SalesItemMasterImport(New Hashtable From {{"ItemCode", "SJ8000"}, {"Description", description}, {"ItemType", "Standard"}, {"UnitSellingPrice", 4.5D}}) With {.ItemGroupID = 8001, .ItemDepartmentID = 8002, .ItemCategoryID = 8003})
        Next
        ' One row with the later description, department 8002 and price 4.5000.
        Assert.Equal("1 Flat white large 8002 4.5000", Sql("SELECT CONCAT(COUNT(*), ' ', MAX(Description), ' ', MAX(SalesItemDeptID), ' ', MAX(SalesUnitPrice)) FROM SalesItem WHERE ItemCode = 'SJ8000'"))
    End Sub

    <Fact>
    Public Sub DepartmentImportInsertsANewCodeThenUpdatesItByCode()
        Sql("DELETE FROM SalesItemDept WHERE SalesItemDept = 'SJ8050'")
        Dim provider As New SalesItemDepartmentImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing) With {.MasterAudit = New AuditItem}
        ' The same code with status A, then N.
        For Each row In {({"Drinks", "A"}), ({"Hot drinks", "N"})}
            provider.Import(New SalesItemDepartmentImport(New Hashtable From {{"SalesItemDeptCode", "SJ8050"}, {"Description", row(0)}, {"Status", row(1)}, {"SortCode", 7L}}))
        Next
        ' One row with the later description; status N is stored as 0 and the sort code as 7.
        Assert.Equal("1 Hot drinks 0 7", Sql("SELECT CONCAT(COUNT(*), ' ', MAX(Description), ' ', MAX(Status), ' ', MAX(SortCode)) FROM SalesItemDept WHERE SalesItemDept = 'SJ8050'"))
    End Sub

    <Fact>
    Public Sub CategoryImportInsertsANewCodeUnderItsDepartmentThenUpdatesIt()
        ' The department is seeded so the category's department code has a row to belong to.
        Sql("DELETE FROM SalesItemDept WHERE SalesItemDeptID = 8100; DELETE FROM ItemSalesCategory WHERE SalesItemDeptID = 8100; INSERT INTO SalesItemDept (SalesItemDeptID, SalesItemDept, SortCode) VALUES (8100, 'SJ8100', 1)")
        Dim provider As New SalesItemCategoryImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing) With {.MasterAudit = New AuditItem}
        For Each description In {"Coffee", "Hot coffee"}
            provider.Import(New SalesItemCategoryImport(New Hashtable From {{"SalesItemCategoryCode", "SJ8101"}, {"Description", description}, {"SalesItemDeptCode", "SJ8100"}, {"PosDepartmentCode", "P1"}, {"SortCode", "3"}, {"Status", "A"}}) With {.SalesItemDeptID = 8100})
        Next
        ' One category row under department 8100 with the second description, POS department code
        ' P1 and sort code 3.
        Assert.Equal("1 Hot coffee P1 3", Sql("SELECT CONCAT(COUNT(*), ' ', MAX(Description), ' ', MAX(PosDepartmentCode), ' ', MAX(SortCode)) FROM ItemSalesCategory WHERE SalesItemDeptID = 8100 AND ItemSalesCategory = 'SJ8101'"))
    End Sub

    <Fact>
    Public Sub MovedCardBelongsToTheNewCustomerOnTheNewScheme()
        ' The card starts on customer 8010 at store 800.
        Sql("DELETE FROM RewardsCustomerCards WHERE CardNumber = 'SJ8010'; DELETE FROM LoyaltySchemeCustomer WHERE CustomerInformationID = 8011; INSERT INTO RewardsCustomerCards (CardNumber, CustomerInformationID, EntityID) VALUES ('SJ8010', 8010, 800)")
        QueueMessageJobTests.Drain(MessageQueuing.Queues.MxQueueType.Finalisation, 1)
        Assert.True(New LoyaltyMoveCustomerMessage(8011, 8010, "SJ8010", #12/14/2026#, 800, 8012).Send())
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MessageQueuing.Queues.MxQueueType.Finalisation, 1))
        ' The card now belongs to customer 8011; the lookup returns the customer id as a Long.
        Assert.Equal(8011L, RewardsCustomerCardsService.GetByCardNumber("SJ8010"))
        ' The new customer's scheme is 8012.
        Assert.Equal(8012L, Common.IoC.Resolve(Of Loyalty.Interfaces.ILoyaltyCustomerSchemeService)().GetByCustomerID(8011).NewLoyaltySchemeID)
    End Sub

    <Fact>
    Public Sub EmployeeImportSetsTheCardsStatusAndComment()
        Sql("DELETE FROM RewardsCustomerCards WHERE CardNumber = 'SJ8070'; INSERT INTO RewardsCustomerCards (CardNumber, CustomerInformationID, ActualStatus, ActualStatusReason) VALUES ('SJ8070', 8071, 0, 1)")
        Dim record As New LoyaltyEmployeeImport(New Hashtable From {{"CardNumber", "SJ8070"}, {"EmployeeNumber", "E8070"}, {"EmploymentStatus", "Left"}, {"CardComment", "Left in May"}}) With
            {.ActualCardStatus = RewardsCustomerCards.CustomerCardStatus.Inactive, .ActualCardStatusReason = RewardsCustomerCards.CustomerCardStatusReason.NO_LONGER_EMPLOYED}
        Dim provider As New LoyaltyEmployeeImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing) With {.MasterAudit = New AuditItem}
        provider.Import(record)
        Dim card = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber("SJ8070")
        ' The status and reason set on the record and the imported CardComment all land on the
        ' card.
        Assert.Equal({"Inactive", "NO_LONGER_EMPLOYED", "Left in May"}, {card.ActualStatus.ToString(), card.ActualStatusReason.ToString(), card.Comment})
    End Sub

    <Fact>
    Public Sub GoldCardImportSavesTheOrdersCardOnTheCustomersSchemeAndRegistersIt()
        Sql("DELETE FROM RewardsCustomerCards WHERE CardNumber = 'SJ8080'; DELETE FROM CustomerInformation WHERE CustomerInformationID = 8080; DELETE FROM LoyaltySchemeCustomer WHERE CustomerInformationID = 8080; DELETE FROM WebOrder WHERE WebOrderID = 'W8080';
             INSERT INTO CustomerInformation (CustomerInformationID, EntityID) VALUES (8080, 802); INSERT INTO LoyaltySchemeCustomer VALUES (8080, 8081, NULL); INSERT INTO WebOrder VALUES ('W8080', 8080, 8082, NULL)")
        ' The map provider builds the record from text fields; it is cast to the order line type
        ' the validator and provider take.
        Dim line = DirectCast(New GoldCardImportMapProvider().CreateRecord(New Hashtable From {{"CustomerInformationID", "8080"}, {"CardNumber", "SJ8080"}, {"PINCode", "1234"}, {"DateIssued", "2026-12-14"}, {"WebOrderID", "W8080"}}), GoldCardOrderLineItem)
        Assert.True(New GoldCardImportValidator().Validate(line))
        Dim provider As New GoldCardImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing) With {.MasterAudit = New AuditItem}
        provider.Import(line)
        Dim card = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber("SJ8080")
        Assert.Equal({"Registered", "Registered", "802 8081 8082 1234"}, {card.ActualStatus.ToString(), card.ActualStatusReason.ToString(), $"{card.EntityID} {card.NewLoyaltySchemeID} {card.CurrencyID} {card.PINCode}"})
        ' The web order is given the card number.
        Assert.Equal("SJ8080", Sql("SELECT GoldCardNumber FROM WebOrder WHERE WebOrderID = 'W8080'"))
    End Sub

    <Fact>
    Public Sub VoucherImportGivesTheCardsCustomerAVoucherOnTheNamedScheme()
        Sql("DELETE FROM RewardsCustomerCards WHERE CardNumber = 'SJ8090'; DELETE FROM LoyaltyVoucher WHERE CustomerInformationID = 8090; REPLACE INTO LoyaltyScheme VALUES (8091, 'Gold 8091');
             INSERT INTO RewardsCustomerCards (CardNumber, CustomerInformationID) VALUES ('SJ8090', 8090)")
        Dim record As New LoyaltyVoucherImport(New Hashtable From {{"CardNumber", "SJ8090"}, {"LoyaltyScheme", "Gold 8091"}, {"VoucherValue", 12.5D}, {"DateIssued", #12/14/2026#}, {"DateExpires", #3/14/2027#}})
        ' as LoyaltyVoucherImportMapProvider.PopulateRecordInternals does (its constructor clears a ServiceCache entry, which tests avoid)
        record.CustomerInformationID = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber(record.CardNumber).CustomerInformationID
        record.LoyaltySchemeID = Common.IoC.Resolve(Of Loyalty.Interfaces.ISchemeService)().GetScheme(record.LoyaltyScheme).SchemeId
        ' Call is needed because a Visual Basic statement cannot begin with New.
        Call New LoyaltyVoucherImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing) With {.MasterAudit = New AuditItem}.Import(record)
        ' The voucher carries scheme 8091, the value at four decimals and the expiry date.
        Assert.Equal("8091 12.5000 2027-03-14", Sql("SELECT CONCAT(LoyaltySchemeID, ' ', VoucherValue, ' ', DATE(DateExpires)) FROM LoyaltyVoucher WHERE CustomerInformationID = 8090"))
    End Sub

    <Fact>
    Public Sub BatchActivationActivatesEachCardAtTheStore()
        Sql("DELETE FROM RewardsCustomerCards WHERE CardNumber IN ('SJ8020', 'SJ8021'); INSERT INTO RewardsCustomerCards (CardNumber) VALUES ('SJ8020'), ('SJ8021')")
        Dim cards As New LoyaltyBatchActivationCardsList From {New LoyaltyBatchActivationCards With {.CardNumber = "SJ8020"}, New LoyaltyBatchActivationCards With {.CardNumber = "SJ8021"}}
        ' Every card in the list is activated at store 801.
        Common.IoC.Resolve(Of Loyalty.Interfaces.ILoyaltyCardService)().ProcessBatchActivateCards(New LoyaltyBatchActivation With {.LoyaltyBatchActivationID = 8022, .BatchID = 8022}, cards, 801)
        For Each card In cards
            Dim activated = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber(card.CardNumber)
            ' Each card checks both its status and its store.
            Assert.Equal({RewardsCustomerCards.CustomerCardStatus.Active, 801L}, {activated.ActualStatus, activated.EntityID})
        Next
    End Sub

    <Fact>
    Public Sub TenantsAreTheExternalOnesWhoseNameHoldsTheText()
        ' Joanne contains ann, so the match ignores case; Annex Points also contains it but is
        ' left out by its FALSE column.
        Sql("DELETE FROM LoyaltyTenant WHERE Id BETWEEN 8030 AND 8039; INSERT INTO LoyaltyTenant VALUES (8030, 'Joanne Club', TRUE), (8031, 'Annex Points', FALSE), (8032, 'Harbour', TRUE)")
        Dim tenants = Common.IoC.Resolve(Of Interfaces.IReferenceDataService)().ListTenantsByName("ANN")
        ' Only this test's id range is checked, since other tenants may match ANN.
        Assert.Equal({8030L}, tenants.Select(Function(t) t.Value).Where(Function(v) v >= 8030 AndAlso v <= 8039))
    End Sub

    <Fact>
    Public Sub UndefinedSalesArePointedAtTheMappedItemUntilNoneAreLeft()
        ' Item 8040 has sales with NULL, 0 and 8042; item 8041 has one with 0.
        Sql("DELETE FROM TransactionSalesItem WHERE PollItemID IN (8040, 8041); INSERT INTO TransactionSalesItem (EntityID, PollItemID, SalesItemID) VALUES (800, 8040, NULL), (800, 8040, 0), (800, 8040, 8042), (800, 8041, 0)")
        QueueMessageJobTests.Drain(MessageQueuing.Queues.MxQueueType.Transaction, 71) ' no caller here sends it: the polling server's queue, as the task server takes it
        Assert.True(MessageQueuing.MessageUtility.Send(New UndefinedSalesMessage(8040, 8043, "Brinofen"), MessageQueuing.Queues.MxQueueType.Transaction, 71))
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MessageQueuing.Queues.MxQueueType.Transaction, 71))
        ' For 8040 the NULL and 0 sales now point at 8043 while 8042 is kept; 8041's sale is
        ' untouched.
        Assert.Equal("8041:0,8040:8042,8040:8043,8040:8043", Sql("SELECT GROUP_CONCAT(PollItemID, ':', SalesItemID ORDER BY PollItemID DESC, SalesItemID) FROM TransactionSalesItem WHERE PollItemID IN (8040, 8041)"))
    End Sub

    <Fact>
    Public Sub ToppingsAreThoseOfTheBreakSet()
        Sql("DELETE FROM ItemTopping WHERE BreakSetID IN (8060, 8061); INSERT INTO ItemTopping VALUES (8060, 8062, 2, 0.5, 'oz'), (8061, 8063, 1, 1, 'ea')")
        Dim toppings = Common.IoC.Resolve(Of Global.Brinofen.Inventory.Services.Interfaces.IItemToppingService)().GetByBreakSetID(8060)
        ' Only break set 8060's topping comes back; 0.0 prints the quantity as 0.5.
        Assert.Equal({"8062 2 0.5 oz"}, toppings.Select(Function(t) $"{t.ItemID} {t.ToppingCount} {t.ToppingQty:0.0} {t.ToppingUnit}"))
    End Sub

End Class
