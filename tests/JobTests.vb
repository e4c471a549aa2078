Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.Interfaces

' Jobs of the program from its start: each resolves or calls a service, which runs its data class's
' procedure through the SQL Server stand-in on MariaDB (db/); rows are seeded here.
Public Class JobTests

    <Fact>
    Public Sub CurrencyInsertedIsFoundByCodeAndById()
        ' Inserting returns one row changed. The id is then found by currency code and the record
        ' by that id.
        Assert.Equal(1, CurrencyService.InsertCurrency("SEK", "Swedish krona", 0.09, 0.09, "kr"))
        Dim currencies = IoC.Resolve(Of ICurrencyService)()
        Dim info = currencies.GetByCurrencyId(currencies.GetCurrencyId("SEK"))
        Assert.Equal({"SEK", "kr"}, {info.CurrencyCode, info.Symbol})
    End Sub

    <Fact>
    Public Sub ConfigurationSettingIsTheFirstOfItsNameAndKey()
        ' Mail has two Host rows, and the Other row shares the key Host, so the lookup must match
        ' on both name and key.
        Sql("DELETE FROM AppSettings WHERE SettingName IN ('Mail', 'WebChat', 'WalkMe'); INSERT INTO AppSettings (SettingName, SettingKey, SettingValue) VALUES ('Other', 'Host', 'other'), ('Mail', 'Port', '25'), ('Mail', 'Host', 'first'), ('Mail', 'Host', 'second'),
             ('WebChat', 'Script', 'chat.js'), ('WalkMe', 'Key', 'wm1')")
        ' Of two rows with the same name and key, the first inserted is returned.
        Assert.Equal("first", AppSettingsService.GetAppSettingBySettingNameAndKey("Mail", "Host"))
        ' Single() requires WebChat and WalkMe to return exactly one setting each.
        Assert.Equal({"Script chat.js", "Key wm1"}, {AppSettingsService.GetWebChatSettings().Settings.Single(), AppSettingsService.GetWalkMeSettings().Settings.Single()}.Select(Function(s) $"{s.SettingKey} {s.SettingValue}"))
    End Sub

    <Fact>
    Public Sub EntitySiteNameComesFromItsSkin()
        ' REPLACE with positional values links entity 41 to skin 3, whose name is the site name.
        Sql("REPLACE INTO Skin VALUES (3, 'Harbour Foods', 'HF'); REPLACE INTO Entity VALUES (41, 3)")
        Assert.Equal("Harbour Foods", SiteIdentityService.GetSiteName(41))
    End Sub

    <Fact>
    Public Sub CalendarImportTakesOnlyWeeksAfterTheStoredOnes()
        ' All periods are cleared, so the week 50 row is the only stored week.
        Sql("DELETE FROM PeriodDetail")
        Assert.Equal(1, BusinessCalendarService.BusinessCalendarWeek_Insert("2026", 50, #12/7/2026#, #12/13/2026#, "Week 50", 4, "December", 12, 100))
        ' Builds an import row from a Hashtable, ending six days after its start, with a sequence
        ' of week + 50.
        Dim week = Function(no As Integer, start As Date) New BusinessCalendarImport(New Hashtable From {{"FiscalYear", "2026"}, {"WeekPeriodNo", no}, {"WeekStartDate", start}, {"WeekEndDate", start.AddDays(6)}, {"Sequence", no + 50}})
        Dim again = week(50, #12/7/2026#)
        Assert.False(New BusinessCalendarImportValidator().Validate(again))
        ' Re-importing the stored week fails with four validation errors, while the following week
        ' passes.
        Assert.Equal(4, again.ValidationErrors.Count)
        Assert.True(New BusinessCalendarImportValidator().Validate(week(51, #12/14/2026#)))
    End Sub

    <Fact>
    Public Sub UserGetsAccessToEachEntityOfTheList()
        Sql("DELETE FROM EntityUser WHERE UserID = 77")
        ' The comma list gives one EntityUser row per entity, two in all.
        Assert.Equal(2, EntityUserService.AddEntityUserList("41,42", 77, False))
        Assert.Equal({41L, 42L}, EntityUserService.GetEntityUsers_ByUserID(77).Select(Function(u) u.EntityID))
    End Sub

    <Fact>
    Public Sub PackSizeIsAddedAndRenamed()
        ' All pack sizes are cleared, so Rows(0) below is the one just inserted.
        Sql("DELETE FROM SalesItemPackSize")
        Assert.Equal(1, Inventory.InventoryItems.PackSizeService.InsertSalesItemPackSize("6x1L", "Six litres"))
        Dim id = Inventory.InventoryItems.PackSizeService.GetAllSalesItemPackSize().Tables(0).Rows(0)("SalesItemPackSizeID")
        Assert.Equal(1, Inventory.InventoryItems.PackSizeService.UpdateSalesItemPackSize(id, "6x1L", "Six bottles"))
        Assert.Equal("Six bottles", Inventory.InventoryItems.PackSizeService.GetAllSalesItemPackSize().Tables(0).Rows(0)("Description"))
    End Sub

    <Fact>
    Public Sub CashDepositsAreListedByTheirWeek()
        Sql("DELETE FROM TransactionControlInfo WHERE EntityID = 41; DELETE FROM PeriodDetail WHERE sFiscalyear = '2027'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2027', 2, '2027-01-04', '2027-01-10')")
        ' The first deposit falls at 18:30 on the period's last day and the second on the day
        ' after, so the week's list must hold only the first.
        Assert.Equal(1, CashDepositsService.Insert(41, #1/10/2027 6:30:00 PM#, 250.5, "Ann"))
        CashDepositsService.Insert(41, #1/11/2027#, 80, "Ann")
        Dim rows = CashDepositsService.ListAllByWeek(41, "2027", 2).Tables(0).Rows
        Assert.Equal(1, rows.Count)
        Assert.Equal({250.5D, "Ann"}, {rows(0)("ControlInfoAmount"), rows(0)("ClerkName")})
    End Sub

    <Fact>
    Public Sub CustomisationOfTheEntityComesBeforeTheOneForAll()
        Sql("REPLACE INTO Customisation VALUES (1, 0, 1), (1, 41, 2)")
        ' Entity 41 gets its own value 2. Entity 42 has no row and falls back to the entity 0
        ' row's value 1.
        Assert.Equal({2L, 1L}, {CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.ClubToHO_PettyCashCollected_Update_HOClerkAuth, 41),
                                CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.ClubToHO_PettyCashCollected_Update_HOClerkAuth, 42)})
    End Sub

    <Fact>
    Public Sub RejectedForecastMessageMailsTheEntitysNotification()
        Dim mails As String = "/tmp/brinofen-services/mail" ' stubs/Smtp's MailDirectory
        ' The mail folder is emptied so that Single() below finds only the mail this action
        ' writes.
        Array.ForEach(IO.Directory.GetFiles(mails), AddressOf IO.File.Delete)
        ' Both rows have notice type 18, but only entity 41's is mailed. Its subject's placeholder
        ' is filled in by the action.
        Sql("DELETE FROM AutoNotification; INSERT INTO AutoNotification (NoticeType, EntityID, EmailAddress, Subject, Body) VALUES (18, 41, 'store41@example.com', 'Store: [SystemGeneratedSubject]', NULL), (18, 42, 'store42@example.com', NULL, NULL)")
        Dim rejected As New ForecastAPIRejected With {.StoreNumber = "41", .ApplyDate = #12/14/2026#, .RejectionMessage = "the week is closed", .EntityId = 41}
        Assert.Equal(ActionResult.Success, New ForecastAPIRejectedMessage(rejected).PerformAction(Nothing, Nothing))
        Dim mail As String = IO.File.ReadAllText(IO.Directory.GetFiles(mails).Single())
        Assert.Contains("store41@example.com", mail)
        Assert.Contains("Store: Forecast Import Request Error", mail)
    End Sub

    <Fact>
    Public Sub BusinessDayOpenedIsFoundByItsDayNumber()
        Sql("DELETE FROM POSDay WHERE EntityID = 41")
        ' InsertBusinessDay returns the new POSDay id, which the lookup by day number must give
        ' back.
        Dim id As Long = POSDayService.InsertBusinessDay("POS", 41, #12/14/2026 6:00:00 AM#, #12/15/2026 5:59:00 AM#, #12/14/2026#, 348)
        Assert.Equal(id, POSDayService.GetByCurrentDay(41, 348)("POSDayID"))
        Assert.Equal(#12/14/2026 6:00:00 AM#, POSDayService.GetOpenDateFromCurrentDay(41, 348))
    End Sub

    <Fact>
    Public Sub UserEventIsStampedInUtcInTheCallersTransaction()
        Sql("DELETE FROM UserEvent WHERE UserID = 77")
        Dim transaction = DataUtility.BeginTransaction()
        ' The event time passed in is ignored; the stored time is the current UTC time. The row is
        ' read only after the commit.
        Assert.Equal(1, Labour.UserEventService.InsertUserEvent(New Global.Brinofen.BusinessObjects.Labour.UserEvent With {.UserID = 77, .EventDateTime = #1/1/2000#, .ByUserFullName = "Ann Admin"}, transaction))
        DataUtility.CommitTransaction(transaction)
        Dim stamped As Date = Sql("SELECT EventDateTime FROM UserEvent WHERE UserID = 77 AND ByUserFullName = 'Ann Admin'")
        Assert.InRange(stamped, Date.UtcNow.AddMinutes(-1), Date.UtcNow.AddMinutes(1))
    End Sub

    <Fact>
    Public Sub ImportedRoleResolvesByIdAndByNameThroughIoC()
        Sql("REPLACE INTO LabourRole VALUES (5, 'Cook')")
        Dim roles = IoC.Resolve(Of Interfaces.Labour.IRoleMaintenanceService)()
        ' An unknown role name compares equal to the Nothing in the expected array.
        Assert.Equal({5, 5, Nothing}, {roles.GetRoleIdById(5), roles.GetRoleIdByName("Cook"), roles.GetRoleIdByName("Juggler")})
    End Sub

    <Fact>
    Public Sub PosChargeToAnUnknownCardCreatesItsCustomerOnce()
        Sql("DELETE FROM TransactionCustomerCharge WHERE EntityID = 41; DELETE FROM RewardsCustomerCards WHERE CardNumber = '6001'")
        Dim transaction = DataUtility.BeginTransaction()
        ' Two charges with different summary ids go to the same unknown card inside one
        ' transaction.
        For Each summaryId In {900, 901}
            Assert.Equal(1, TransactionCustomerChargeService.InsertFromPOS(41, #12/14/2026#, 1, 10D, 1.5D, 11.5D, 0D, summaryId, "6001", "1234", 0D, transaction))
        Next
        DataUtility.CommitTransaction(transaction)
        ' The first charge creates the customer and the second reuses it, so there are two charges
        ' but one distinct customer.
        Assert.Equal("2 charges, 1 customer", Sql("SELECT CONCAT(COUNT(*), ' charges, ', COUNT(DISTINCT CustomerInformationID), ' customer') FROM TransactionCustomerCharge WHERE EntityID = 41"))
        Assert.Equal("1234", RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber("6001").PINCode)
    End Sub

End Class
