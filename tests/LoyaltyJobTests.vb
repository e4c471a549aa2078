Imports Brinofen.BusinessObjects

' Loyalty, rewards and customers, each through the program's own entry; rows seeded here
' (entity ids 20000-20999, other ids 200000-209999).
Public Class LoyaltyJobTests

    ''' <summary>
    ''' Two schemes share one reward type and only 200100 is flagged IsDefault, so the default
    ''' lookup must return that one while ListAll still returns the non-default scheme 200101. The
    ''' DELETEs run before the INSERTs so a rerun starts from the same rows.
    ''' </summary>
    <Fact>
    Public Sub DefaultSchemeOfATypeIsReadWithItsProductsAndGroupUpsells()
        ' The RewardType clause also removes any other scheme of 'Type 200100' left by earlier
        ' runs, so exactly one default of that type exists when GetDefaultScheme runs.
        Sql("DELETE FROM RewardsScheme WHERE RewardsSchemeID IN (200100, 200101) OR RewardType = 'Type 200100';
             DELETE FROM RewardsSchemeProduct WHERE RewardsSchemeID = 200100; DELETE FROM RewardsSchemeProductGroupUpsell WHERE RewardsSchemeID = 200100;
             DELETE FROM SalesItem WHERE SalesItemID IN (200102, 200103);
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (200102, 'SI200102', 'Muffin'), (200103, 'SI200103', 'Cookie');
             INSERT INTO RewardsScheme (RewardsSchemeID, SchemeName, RewardType, IsDefault) VALUES (200100, 'Beans 200100', 'Type 200100', TRUE), (200101, 'Old 200101', 'Type 200100', FALSE);
             INSERT INTO RewardsSchemeProduct (RewardsSchemeID, SalesItemID, RewardValue) VALUES (200100, 200102, 2), (200100, 200103, 1);
             INSERT INTO RewardsSchemeProductGroupUpsell (RewardsSchemeID, GroupID, UpsellSalesItemID, Message) VALUES (200100, 200104, 200103, 'Add a cookie?')")
        ' The default scheme comes back as something indexed by column name, unlike ListAll, whose
        ' items expose typed properties.
        Dim scheme = RewardsSchemeService.GetDefaultScheme("Type 200100")
        Assert.Equal("Beans 200100", scheme("SchemeName"))
        Assert.Equal("Old 200101", RewardsSchemeService.ListAll().Single(Function(s) s.RewardsSchemeID = 200101).SchemeName)
        ' The expected order is Cookie then Muffin, which is not the order of SalesItemID (200102
        ' Muffin, 200103 Cookie). Both alphabetical order of description and ascending RewardValue
        ' (Cookie 1, Muffin 2) give this order. Each row carries the item's Description from
        ' SalesItem, not only the scheme product's own columns.
        Assert.Equal({"Cookie", "Muffin"}, RewardsSchemeProductService.ListByRewardsSchemeID(200100).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
        ' UpsellDescription is the description of the upsell item 200103, so message and
        ' description join into "Add a cookie? Cookie". Single also asserts the scheme has exactly
        ' one upsell row.
        Assert.Equal("Add a cookie? Cookie", RewardsSchemeProductGroupUpsellService.ListByRewardsSchemeID(200100).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) $"{r("Message")} {r("UpsellDescription")}").Single())
    End Sub

    ''' <summary>
    ''' No scheme of 'Type 209999' is seeded, so the lookup yields Nothing instead of throwing.
    ''' </summary>
    <Fact>
    Public Sub RewardTypeWithoutADefaultSchemeHasNone()
        Assert.Null(RewardsSchemeService.GetDefaultScheme("Type 209999"))
    End Sub

    ''' <summary>
    ''' Two earn transactions for one customer and scheme must add up in a single balance row and
    ''' leave one log row each. A voucher inserted afterwards must then appear in the report for the
    ''' day it was inserted.
    ''' </summary>
    <Fact>
    Public Sub PointsAreLoggedAndAddedToTheBalanceAndAVoucherIsReportedForItsDay()
        Sql("DELETE FROM RewardsBalance WHERE CustomerInformationID = 200110; DELETE FROM RewardsCustomerPoints WHERE CustomerInformationID = 200110; DELETE FROM RewardsVoucher WHERE CustomerInformationID = 200110")
        ' Each pass passes points / 100 as the value, so 10 points gives 0.1 and 5 points gives
        ' 0.05. UpdateAndLog returns True on success.
        For Each points In {10.0, 5.0}
            Assert.True(RewardsBalanceService.UpdateAndLog(20020, 1, 0, "2026", #12/1/2026#, #12/31/2026#, 12, #12/14/2026 10:00:00 AM#, "December", 200111, "Ann", 1, 200112,
                                                           200110, 200100, 1, 12.5, 200113, "Points", 0.01, 1, "Earn", points, points / 100, 12.5D, 1, 1, 1, 1, 1, 1, "C200110"))
        Next
        ' 10 + 5 = 15 points with a TransactionCount of 2 shows that the second call updates the
        ' existing balance row instead of adding one.
        Assert.Equal("15 2", Sql("SELECT CONCAT(Points, ' ', TransactionCount) FROM RewardsBalance WHERE CustomerInformationID = 200110 AND RewardsSchemeID = 200100"))
        ' Each call writes one points log row carrying the card number passed as the last
        ' argument, so two calls give 2.
        Assert.Equal(2L, Sql("SELECT COUNT(*) FROM RewardsCustomerPoints WHERE CustomerInformationID = 200110 AND CardNumber = 'C200110'"))
        ' Insert returns the new voucher id, and the test expects it to be positive.
        Dim voucherId = RewardsVoucherService.Insert(200110, 200100, 20020, "Free coffee", 30)
        Assert.True(voucherId > 0)
        ' The report is filtered by the day the voucher is created, which is today, not by the
        ' December dates passed to UpdateAndLog. The same yyyy-MM-dd string is used as start and
        ' end, so the range is that one day.
        Dim today = Date.Today.ToString("yyyy-MM-dd")
        Dim vouchers = RewardsBalanceService.ReportVouchersByDateCustomer(today, today, 200110).Tables(0).Rows.Cast(Of DataRow)
        Assert.Equal($"{voucherId} Free coffee", vouchers.Select(Function(r) $"{r("RewardsVoucherID")} {r("Message")}").Single())
    End Sub

    ''' <summary>
    ''' A card number unknown to the scheme creates a customer and card on the first login. A second
    ''' login with the same card and PIN must find that same customer, and the balance read must
    ''' return the stored points.
    ''' </summary>
    <Fact>
    Public Sub NewCardLogsInAsANewCustomerWhoseBalanceIsThenRead()
        Sql("DELETE FROM RewardsScheme WHERE RewardsSchemeID = 200120; INSERT INTO RewardsScheme (RewardsSchemeID, SchemeName, RewardType) VALUES (200120, 'MELMEREX 200120', 'Points');
             DELETE FROM RewardsBalance WHERE RewardsSchemeID = 200120; DELETE FROM RewardsCustomerCards WHERE CardNumber = 'M200120'")
        ' The scheme is found by its SchemeName 'MELMEREX 200120'. The new customer is created at
        ' entity 20021, which the next assert checks.
        Dim created = LoyaltyMELMEREXService.CustomerLoginOrCreate("MELMEREX 200120", "M200120", "1234", 20021, "secret")
        Assert.Equal({"M200120", "20021"}, {created.Card.CardNumber, CStr(created.Customer.EntityID)})
        ' The repeat call must not create a second customer; the CustomerInformationID has to
        ' match the first result.
        Dim again = LoyaltyMELMEREXService.CustomerLoginOrCreate("MELMEREX 200120", "M200120", "1234", 20021, "secret")
        Assert.Equal(created.Customer.CustomerInformationID, again.Customer.CustomerInformationID)
        ' Points are written straight into the balance row so the later read shows that
        ' GetCustomerRewardsBalance returns the stored value, 42.
        Sql("UPDATE RewardsBalance SET Points = 42 WHERE RewardsSchemeID = 200120")
        Dim balance = LoyaltyMELMEREXService.GetCustomerRewardsBalance("MELMEREX 200120", "M200120", "1234", "secret")
        Assert.Equal(created.Customer.CustomerInformationID, balance.Customer.CustomerInformationID)
        Assert.Equal(42.0, balance.Balance.Points)
    End Sub

    ''' <summary>
    ''' Once the card exists with PIN 1234, PIN 9999 is refused in two different ways.
    ''' </summary>
    <Fact>
    Public Sub WrongPinIsRefused()
        Sql("DELETE FROM RewardsScheme WHERE RewardsSchemeID = 200121; INSERT INTO RewardsScheme (RewardsSchemeID, SchemeName, RewardType) VALUES (200121, 'MELMEREX 200121', 'Points');
             DELETE FROM RewardsCustomerCards WHERE CardNumber = 'M200121'")
        Assert.NotNull(LoyaltyMELMEREXService.CustomerLoginOrCreate("MELMEREX 200121", "M200121", "1234", 20021, "secret"))
        ' With the wrong PIN, login returns Nothing rather than throwing, while the balance read
        ' in the next line throws ApplicationException.
        Assert.Null(LoyaltyMELMEREXService.CustomerLoginOrCreate("MELMEREX 200121", "M200121", "9999", 20021, "secret"))
        Assert.Throws(Of ApplicationException)(Function() LoyaltyMELMEREXService.GetCustomerRewardsBalance("MELMEREX 200121", "M200121", "9999", "secret"))
    End Sub

    ''' <summary>
    ''' Updating an extended customer sets its TenantID but keeps its existing EntityID. The
    ''' EntityID passed in is written to the external-entity link table instead.
    ''' </summary>
    <Fact>
    Public Sub TenantsCustomerKeepsItsStoreAndIsLinkedToTheExternalEntity()
        Sql("DELETE FROM CustomerInformation WHERE CustomerInformationID = 200130; DELETE FROM ExtLinkCustomerInformationExternalEntity WHERE CustomerInformationID = 200130;
             INSERT INTO CustomerInformation (CustomerInformationID, EntityID) VALUES (200130, 20022)")
        Dim service = Global.Brinofen.Common.IoC.Resolve(Of Global.Brinofen.Services.Interfaces.ICustomerService)()
        ' The call returns 1 and passes EntityID 20077. The reread below still shows 20022 as the
        ' entity, and 20077 appears only as ExternalEntityID.
        Assert.Equal(1, service.UpdateCustomerInformationExtended(New CustomerInformationExtended With {.CustomerInformationID = 200130, .EntityID = 20077, .TenantID = 200131}))
        Dim customer = service.GetCustomerExtendedByCustomerID(200130).Single()
        Assert.Equal("20022 200131", $"{customer.EntityID} {customer.TenantID}")
        Assert.Equal(20077, Sql("SELECT ExternalEntityID FROM ExtLinkCustomerInformationExternalEntity WHERE CustomerInformationID = 200130"))
    End Sub

    ''' <summary>
    ''' Save both inserts and updates a communication; the date and type lists filter correctly;
    ''' moving the communications to another customer carries all of them; Delete removes the
    ''' record.
    ''' </summary>
    <Fact>
    Public Sub CustomersCommunicationsAreSavedListedMovedToAnotherCustomerAndDeleted()
        Sql("DELETE FROM CustomerCommunication WHERE CustomerInformationID IN (340050, 340051)")
        Dim letter As New Global.Brinofen.BusinessObjects.BaseSystem.Customer.CustomerCommunication With {.CustomerInformationID = 340050, .CommunicationType = 34050, .CommunicationDate = #12/1/2026 9:00:00 AM#}
        ' Saving a new communication returns its id, which is stored back on the object so the
        ' later Save of the same object updates it.
        letter.CustomerCommunicationID = CustomerCommunicationService.Save(letter)
        CustomerCommunicationService.Save(New Global.Brinofen.BusinessObjects.BaseSystem.Customer.CustomerCommunication With {.CustomerInformationID = 340050, .CommunicationType = 34050, .CommunicationDate = #12/10/2026#})
        letter.CommunicationDate = #12/5/2026#
        ' Saving an object that already has an id returns that same id, so the date change is an
        ' update, not a second row.
        Assert.Equal(letter.CustomerCommunicationID, CustomerCommunicationService.Save(letter))
        Assert.Equal(#12/5/2026#, CustomerCommunicationService.GetById(letter.CustomerCommunicationID).CommunicationDate)
        ' Only the letter moved to 5 December falls between 1 and 6 December. The other
        ' communication on 10 December lies outside the range.
        Assert.Equal({#12/5/2026#}, CustomerCommunicationService.ListByCustomerStartDateEndDate(340050, #12/1/2026#, #12/6/2026#).Select(Function(c) c.CommunicationDate))
        ' Both communications count, including the one dated exactly 10 December at midnight, so
        ' the end date of this range is inclusive for that value.
        Assert.Equal(2, CustomerCommunicationService.ListByCommunicationType(#12/1/2026#, #12/10/2026#, 34050).Count)
        ' Every communication of 340050 is reassigned to 340051, so 340051 then lists 2.
        CustomerCommunicationService.UpdateCustomerInformationId(340050, 340051)
        Assert.Equal(2, CustomerCommunicationService.ListByCustomer(340051).Count)
        ' Delete returns 1, the number of rows removed, and GetById afterwards yields Nothing.
        Assert.Equal(1, CustomerCommunicationService.Delete(letter))
        Assert.Null(CustomerCommunicationService.GetById(letter.CustomerCommunicationID))
    End Sub

    ''' <summary>
    ''' The store's currency and rate are taken from the Currency row its Entity points to. The
    ''' scheme's currency and rate come from the scheme row itself.
    ''' </summary>
    <Fact>
    Public Sub StoresAndRewardsSchemesCurrencyConversionsAreRead()
        Sql("DELETE FROM Currency WHERE CurrencyID = 34210; INSERT INTO Currency (CurrencyID, CurrencyCode, ConversionRate) VALUES (34210, 'NZD', 1.08);
             REPLACE INTO Entity (EntityID, CurrencyID) VALUES (34210, 34210);
             DELETE FROM RewardsScheme WHERE RewardsSchemeID = 340210; INSERT INTO RewardsScheme (RewardsSchemeID, SchemeName, CurrencyID, ConversionRate) VALUES (340210, 'Scheme 340210', 34211, 0.5)")
        ' These variables are filled through the ByRef output parameters of
        ' GetCurrencyConversions.
        Dim systemRate, entityRate, schemeRate As Double
        Dim systemCurrency, entityCurrency, schemeCurrency As Long
        ' The call returns True. The scheme yields CurrencyID 34211 and rate 0.5 from its own row,
        ' even though no Currency row 34211 is seeded here. The system rate and currency are not
        ' asserted.
        Assert.True(RewardsSchemeService.GetCurrencyConversions(34210, 340210, systemRate, systemCurrency, entityRate, entityCurrency, schemeRate, schemeCurrency))
        Assert.Equal("34210 1.08 34211 0.5", $"{entityCurrency} {entityRate} {schemeCurrency} {schemeRate}")
    End Sub

    ''' <summary>
    ''' Rows are inserted December first, but the expected list starts with November, so the
    ''' subscriptions come back in ascending StartDate.
    ''' </summary>
    <Fact>
    Public Sub MembershipsSubscriptionsAreListed()
        Sql("DELETE FROM Trans_Subscription WHERE MembershipID = 200140; INSERT INTO Trans_Subscription (MembershipID, CustomerInformationID, StartDate, Amount) VALUES (200140, 200130, '2026-12-01', 9.5), (200140, 200130, '2026-11-01', 9.5)")
        Assert.Equal({#11/1/2026#, #12/1/2026#}, SubscriptionService.GetSubscriptionByMembership(200140).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CDate(r("StartDate"))))
    End Sub

    ''' <summary>
    ''' Two queued benefit-point messages for one customer must add up in one balance row, and the
    ''' row keeps the reason.
    ''' </summary>
    <Fact>
    Public Sub BenefitPointsMessageAddsToTheCustomersSchemeBalance()
        Sql("DELETE FROM LoyaltySchemeCustomerBalance WHERE CustomerInformationID = 360001")
        ' Queue 1 of the Default type is emptied first so each Process call takes this test's
        ' message and no leftover one.
        QueueMessageJobTests.Drain(Brinofen.MessageQueuing.Queues.MxQueueType.Default, 1)
        For Each points In {10D, 2.5D}
            ' Send returns True once the message is on the queue.
            Assert.True(New Brinofen.Services.BaseSystem.Queues.LoyaltyBenefitPointsMessage(New LoyaltySchemeCustomerBalanceClass With {.CustomerInformationID = 360001, .BenefitPoints = points, .Reason = "Birthday"}).Send(Of Brinofen.Services.BaseSystem.Queues.LoyaltyBenefitPointsMessage)())
            ' Each message is processed right after it is sent, so the second one finds the
            ' balance row left by the first. This message type reports Success.
            Assert.Equal(Brinofen.MessageQueuing.Interfaces.ActionResult.Success, QueueMessageJobTests.Process(Brinofen.MessageQueuing.Queues.MxQueueType.Default, 1))
        Next
        ' 10 + 2.5 = 12.50 in a single row, so the second message adds to the existing balance
        ' instead of inserting a row.
        Assert.Equal("12.50 Birthday", Sql("SELECT CONCAT(BenefitPoints, ' ', Reason) FROM LoyaltySchemeCustomerBalance WHERE CustomerInformationID = 360001"))
    End Sub

    ''' <summary>
    ''' The grant message sets the allocation's batch and GrantedDate. A later apply message,
    ''' carrying only the allocation id, sets AppliedDate.
    ''' </summary>
    <Fact>
    Public Sub BenefitAllocationIsGrantedForItsBatchThenApplied()
        Sql("DELETE FROM LoyaltyBenefitAllocation WHERE BenefitAllocationID = 36002; INSERT INTO LoyaltyBenefitAllocation (BenefitAllocationID) VALUES (36002)")
        QueueMessageJobTests.Drain(Brinofen.MessageQueuing.Queues.MxQueueType.PrivateNormal, 3) ' Send gives its priority (Normal, 3) as the queue number
        Call New LoyaltyBenefitAllocationGrantMessage(36002, 36003).Send(Of LoyaltyBenefitAllocationGrantMessage)()
        ' These allocation messages report Completed, not the Success returned by the
        ' benefit-points message.
        Assert.Equal(Brinofen.MessageQueuing.Interfaces.ActionResult.Completed, QueueMessageJobTests.Process(Brinofen.MessageQueuing.Queues.MxQueueType.PrivateNormal, 3))
        ' In MySQL CONCAT the IS NOT NULL tests render as 1 and 0. After the grant, BatchID is
        ' 36003, GrantedDate is set and AppliedDate is still empty.
        Assert.Equal("36003 1 0", Sql("SELECT CONCAT(BatchID, ' ', GrantedDate IS NOT NULL, ' ', AppliedDate IS NOT NULL) FROM LoyaltyBenefitAllocation WHERE BenefitAllocationID = 36002"))
        Call New LoyaltyBenefitAllocationApplyMessage(36002).Send(Of LoyaltyBenefitAllocationApplyMessage)()
        Assert.Equal(Brinofen.MessageQueuing.Interfaces.ActionResult.Completed, QueueMessageJobTests.Process(Brinofen.MessageQueuing.Queues.MxQueueType.PrivateNormal, 3))
        ' The apply step is checked only by AppliedDate being filled.
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM LoyaltyBenefitAllocation WHERE BenefitAllocationID = 36002 AND AppliedDate IS NOT NULL"))
    End Sub

    ''' <summary>
    ''' Adding an extended customer stores both EntityID and TenantID. The name check then counts
    ''' customers of that store with the given name.
    ''' </summary>
    <Fact>
    Public Sub ExtendedCustomerIsAddedAndItsNameCountedForTheStore()
        Sql("DELETE FROM CustomerInformation WHERE EntityID = 36010")
        Dim service = Global.Brinofen.Common.IoC.Resolve(Of Global.Brinofen.Services.Interfaces.ICustomerService)()
        ' AddCustomerInformationExtended returns the new CustomerInformationID, which the SQL
        ' below reads back.
        Dim id = service.AddCustomerInformationExtended(New CustomerInformationExtended With {.EntityID = 36010, .TenantID = 36011})
        Assert.Equal("36010 36011", Sql($"SELECT CONCAT(EntityID, ' ', TenantID) FROM CustomerInformation WHERE CustomerInformationID = {id}"))
        Sql($"UPDATE CustomerInformation SET CustomerName = 'Ann 36010' WHERE CustomerInformationID = {id}")
        ' CheckForUniqueCustomerName returns the count of matching names at the store: 1 for the
        ' name just set, 0 for a name nobody has.
        Assert.Equal(1, service.CheckForUniqueCustomerName(36010, "Ann 36010"))
        Assert.Equal(0, service.CheckForUniqueCustomerName(36010, "Bob 36010"))
    End Sub

End Class
