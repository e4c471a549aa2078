Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data

' Jobs of the cash, banking, fees, fuel and sales-summary services; seeded rows use entities 700-799.
Public Class CashJobTests

    <Fact>
    Public Sub StoreIsNewUntilItsFirstFloatCount()
        ' Clearing every float count for the entity first makes IsNewStore true on any rerun,
        ' since the store counts as new only while it has no BankingFloatCount rows.
        Sql("DELETE FROM BankingFloatCount WHERE EntityID = 701")
        Assert.True(BankingFloatCountService.IsNewStore(701))
        Dim count As New FloatCount With {.EntityID = 701, .FloatDate = #12/14/2026#, .TimeStamp = "06:00", .Float = "200", .Total = 195D, .Variance = -5D, .Comments = "opening", .BankingTypeID = 1}
        ' InsertBankingFloatCount returns 1 for the single row written, and that one row is enough
        ' for IsNewStore to turn false.
        Assert.Equal(1, BankingFloatCountService.InsertBankingFloatCount(count))
        Assert.False(BankingFloatCountService.IsNewStore(701))
    End Sub

    <Fact>
    Public Sub AuthorisedFeeSummariesAreStoredWithTheirDaysAndReadBackForThePeriod()
        ' Detail rows are deleted through a join to their parent summaries before the summaries
        ' go, because once the parents are removed the entity filter can no longer reach the
        ' details.
        Sql("DELETE d FROM TransactionEntityFeeSummaryDetail d JOIN TransactionEntityFeeSummary s USING (TransactionEntityFeeSummaryID) WHERE s.EntityID = 702; DELETE FROM TransactionEntityFeeSummary WHERE EntityID = 702")
        Dim remittance As New EntityRemittance With {.EntityID = 702, .StartDate = #12/7/2026#, .EndDate = #12/13/2026#}
        Dim royalty As New TransactionEntityFeeSummary With {.EntityFeeID = 7001, .Title = "Royalty", .FeeNetTotal = 60D, .FeeTax = 6D, .FeeTotal = 66D, .PayAmount = 66D}
        ' The detail's base of 1000 at rate 0.06 gives net 60, and 6 tax makes 66, matching the
        ' royalty's own totals; the second argument is the FeeApplyBase checked after reading
        ' back.
        royalty.TransactionEntityFeeSummaryDetailList.Add(New TransactionEntityFeeSummaryDetail(#12/7/2026#, 1000D, 0.06, False, 0, #12/7/2026#, 60D, 6D, 66D))
        ' The marketing summary carries only a FeeTotal of 22 and no details, so it shows that a
        ' summary without days is still stored.
        Dim summaries As New TransactionEntityFeeSummaryCollection From {royalty, New TransactionEntityFeeSummary With {.EntityFeeID = 7002, .Title = "Marketing", .FeeTotal = 22D}}
        ' SaveToDatabase writes under the caller's transaction and takes the entity and period
        ' from the remittance, so nothing is read back until the commit.
        Dim transaction = DataUtility.BeginTransaction()
        TransactionEntityFeeSummaryService.SaveToDatabase(summaries, remittance, transaction)
        DataUtility.CommitTransaction(transaction)
        Dim stored = TransactionEntityFeeSummaryService.GetByEntityIDAndPeriod(702, #12/7/2026#, #12/13/2026#)
        ' The titles come back in the order they were saved.
        Assert.Equal({"Royalty", "Marketing"}, stored.Cast(Of TransactionEntityFeeSummary).Select(Function(s) s.Title))
        Assert.Equal(1000D, stored(0).TransactionEntityFeeSummaryDetailList.Single().FeeApplyBase)
        ' CalculateFeeTotal adds the summaries' FeeTotal values: 66 + 22 = 88.
        Assert.Equal(88D, TransactionEntityFeeSummaryService.CalculateFeeTotal(stored).FeeTotal)
    End Sub

    <Fact>
    Public Sub AuthorisedPaymentLinesAreStoredAndDeletedForThePeriod()
        ' Only this entity's payment lines are removed, so the single line saved below is the only
        ' one in the period.
        Sql("DELETE FROM TransactionEntityPaymentSummary WHERE EntityID = 703")
        Dim remittance As New EntityRemittance With {.EntityID = 703, .StartDate = #12/7/2026#, .EndDate = #12/13/2026#}
        Dim lines As New TransactionEntityPaymentSummaryCollection From {New TransactionEntityPaymentSummary With {.AccountsLinkID = 7003, .BankAccount = "Main", .TotalDue = 150D, .PayAmount = 140D}}
        Dim transaction = DataUtility.BeginTransaction()
        TransactionEntityPaymentSummaryService.SaveToDatabase(lines, remittance, transaction)
        DataUtility.CommitTransaction(transaction)
        ' The stored PayAmount is 140, not the TotalDue of 150, which shows the amount to pay is
        ' kept apart from the amount owed.
        Assert.Equal(140D, TransactionEntityPaymentSummaryService.GetByEntityIDAndPeriod(703, #12/7/2026#, #12/13/2026#).Single().PayAmount)
        transaction = DataUtility.BeginTransaction()
        ' Delete works by entity and period inside a transaction and returns the number of rows
        ' removed, one here.
        Assert.Equal(1, TransactionEntityPaymentSummaryService.Delete(703, #12/7/2026#, #12/13/2026#, transaction))
        DataUtility.CommitTransaction(transaction)
        Assert.Empty(TransactionEntityPaymentSummaryService.GetByEntityIDAndPeriod(703, #12/7/2026#, #12/13/2026#))
    End Sub

    <Fact>
    Public Sub FeeSettingIsReadFromTheStoredOne()
        ' The table is emptied and given exactly one row so that GetFeeSetting has a single stored
        ' setting to read.
        Sql("DELETE FROM FeeSetting; INSERT INTO FeeSetting (IncludeFeesInPayment, IncludeInvoicesInPayment, PolledSalesThreshold) VALUES (TRUE, FALSE, 500)")
        Dim setting = FeeService.GetFeeSetting()
        Assert.Equal({True, False}, {setting.IncludeFeesInPayment, setting.IncludeInvoicesInPayment})
        Assert.Equal(500D, setting.PolledSalesThreshold)
    End Sub

    <Fact>
    Public Sub NetSalesKpiIsTerminalLessSubAccountOverTheRange()
        ' Two of the three rows fall inside the range: (1000 - 100) + (500 - 0) = 1400; the third
        ' row lies after the range end and is left out.
        Sql("DELETE FROM TransactionCashDetail WHERE EntityID = 704; INSERT INTO TransactionCashDetail (EntityID, TransactionDate, Terminal, SubAccount) VALUES (704, '2026-12-07', 1000, 100), (704, '2026-12-08', 500, 0), (704, '2026-12-20', 900, 0)")
        ' The KPI is resolved from the container and its EntityId must be set before GetTotal,
        ' which takes only the date range.
        Dim kpi = IoC.Resolve(Of Services.Cash.Interfaces.INetSalesKpi)()
        kpi.EntityId = 704
        Assert.Equal(1400D, kpi.GetTotal(New MMS.Utilities.DateRange(#12/7/2026#, #12/13/2026#)))
    End Sub

    <Fact>
    Public Sub CashCountIsSavedWithItsDenominations()
        ' Currency and Entity rows are written with REPLACE so that reruns do not fail on existing
        ' keys and entity 707 always has a currency.
        Sql("DELETE d FROM TransactionCashCountDetail d JOIN TransactionCashCount c USING (TransactionCashCountID) WHERE c.EntityID = 707; DELETE FROM TransactionCashCount WHERE EntityID = 707; " &
            "REPLACE INTO Currency (CurrencyID, CurrencyCode) VALUES (707, 'QCC'); REPLACE INTO Entity (EntityID, CurrencyID) VALUES (707, 707)")
        ' The header total of 65 equals the two denomination totals, 50 + 15.
        Dim count As New CashCount With {.EntityID = 707, .Total = 65, .ClerkName = "Ann", .TimeStamp = #12/14/2026 10:00:00 PM#, .BusinessDay = #12/14/2026#}
        count.Details.Add(New CashCountDetail With {.DenominationCode = "50", .Loose = 1, .Total = 50D})
        count.Details.Add(New CashCountDetail With {.DenominationCode = "5", .Loose = 3, .Total = 15D})
        ' SaveCount stores the header and its details together and returns the new positive
        ' TransactionCashCountID.
        Dim id = TransactionCashCountService.SaveCount(count, count.Details, Nothing)
        Assert.True(id > 0)
        ' Details are read back in the order they were added.
        Assert.Equal({"50", "5"}, TransactionCashCountDetailService.GetTransactionCashCountDetailList(id).Select(Function(d) d.DenominationCode))
        Assert.Equal("Ann", TransactionCashCountService.GetCashCountWithDenominations(id).ClerkName)
        count.Total = 80
        ' This detail carries a much longer denomination code than the others, and the update
        ' below is expected to be rejected by the database.
        count.Details.Add(New CashCountDetail With {.DenominationCode = "Twenty-cent coin rolls", .Rolls = 1, .Total = 15D})
        Assert.Throws(Of SqlClient.SqlException)(Function() TransactionCashCountService.UpdateCount(count, count.Details))
        ' The header total is still 65 rather than the new 80, so the failed update left the
        ' stored count unchanged.
        Assert.Equal(65D, CDec(Sql("SELECT Total FROM TransactionCashCount WHERE TransactionCashCountID = " & id)))
    End Sub

    <Fact>
    Public Sub CashCountIsSavedWithTheFloatCountItUpdatesKeepingItsSafesAndPettyCash()
        ' The float count is seeded with both safes, their count references and petty cash so the
        ' test can check that saving a count leaves them in place.
        Sql("DELETE FROM TransactionCashCount WHERE EntityID = 719; DELETE FROM BankingFloatCount WHERE EntityID = 719; " &
            "INSERT INTO BankingFloatCount (FloatCountID, EntityID, FloatDate, TopSafe, BottomSafe, TopSafeCountRefID, BottomSafeCountRefID, PettyCash) VALUES (7190, 719, '2026-12-14', 500, 120, 7191, 7192, 30)")
        ' SaveCountAndFloat saves the count, links it to float count 7190 and returns the new
        ' count's id.
        Dim id = TransactionCashCountService.SaveCountAndFloat(New CashCount With {.EntityID = 719, .Total = 180, .ClerkName = "Ann", .TimeStamp = #12/14/2026 6:00:00 AM#, .BusinessDay = #12/14/2026#}, 7190)
        ' After the save the float's FloatCountRefID is the new count id and its Total is the
        ' count's 180, while safes 500 and 120, their references and petty cash 30 are kept; ROUND
        ' drops decimals for the string comparison.
        Assert.Equal($"{id} 180 500 120 7191 7192 30", Sql("SELECT CONCAT_WS(' ', FloatCountRefID, ROUND(Total), ROUND(TopSafe), ROUND(BottomSafe), TopSafeCountRefID, BottomSafeCountRefID, ROUND(PettyCash)) FROM BankingFloatCount WHERE FloatCountID = 7190"))
    End Sub

    <Fact>
    Public Sub ClerksDepositsOfTheDayAreListed()
        ' Of the three deposits only one matches entity, business day, clerk name and clerk id;
        ' the others differ by clerk or by day.
        Sql("DELETE FROM TransactionCashDeposit WHERE EntityID = 709; INSERT INTO TransactionCashDeposit (EntityID, `Type`, BusinessDay, StartDate, EndDate, ClerkName, ClerkID) VALUES " &
            "(709, 1, '2026-12-14', '2026-12-14 06:00', '2026-12-14 14:00', 'Ann', 7011), (709, 1, '2026-12-14', '2026-12-14 14:00', '2026-12-14 22:00', 'Bob', 7012), (709, 1, '2026-12-15', '2026-12-15 06:00', '2026-12-15 14:00', 'Ann', 7011)")
        Dim listed = IoC.Resolve(Of Interfaces.ITransactionCashDepositService)().ListByEntityIdDateClerkName(709, #12/14/2026#, "Ann", 7011)
        ' Single also asserts that exactly one deposit was listed.
        Assert.Equal(#12/14/2026 6:00:00 AM#, listed.Single().StartDate)
    End Sub

    <Fact>
    Public Sub FeesOfTheListedStoresAreRead()
        Sql("DELETE FROM EntityFee WHERE EntityID IN (710, 711, 712); INSERT INTO EntityFee (EntityID, FeeID, FeeTitle, Fee) VALUES (710, 7021, 'Royalty', 6), (711, 7021, 'Royalty', 5), (712, 7021, 'Royalty', 4)")
        ' The entities are passed as a comma-separated string, so the entity left out of the
        ' string is excluded and the rest come back in ascending order.
        Assert.Equal({710L, 712L}, EntityFeeService.GetEntityFeeListByEntityList("710,712").Select(Function(f) f.EntityID))
    End Sub

    <Fact>
    Public Sub StoreCloseDepositCoversItsBusinessDayAndIsAudited()
        ' Audit rows for the entity are also cleared because the test counts them afterwards.
        Sql("DELETE FROM TransactionCashDeposit WHERE EntityID = 705; DELETE FROM Audit WHERE EventEntityID = 705")
        Dim deposits = IoC.Resolve(Of Interfaces.ITransactionCashDepositService)()
        ' The period given runs before the closing timestamp, but the created deposit is expected
        ' to cover the timestamp's own business day instead.
        Dim created = deposits.CreateStoreCloseDeposit(705, 1, 700, #12/7/2026#, #12/13/2026#, 50, "2026", #12/14/2026 11:30:00 PM#)
        Assert.True(created.Result)
        Dim deposit = deposits.GetById(created.CashDepositId)
        Assert.Equal(#12/14/2026#, deposit.StartDate)
        ' EndDate must fall at the last second of that day or at the following midnight, so either
        ' way of closing the day passes.
        Assert.InRange(deposit.EndDate, #12/14/2026 11:59:59 PM#, #12/15/2026#)
        ' Creating the deposit writes exactly one audit row for the entity.
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM Audit WHERE EventEntityID = 705"))
        Assert.True(deposits.Delete(created.CashDepositId))
        ' After Delete returns True, GetById returns Nothing for the removed id.
        Assert.Null(deposits.GetById(created.CashDepositId))
    End Sub

    <Fact>
    Public Sub OnlyAManagerAuthorisesADeposit()
        ' INSERT IGNORE leaves an existing entity row alone, and one unauthorised deposit is
        ' seeded for the test.
        Sql("INSERT IGNORE INTO Entity (EntityID) VALUES (708); DELETE FROM TransactionCashDeposit WHERE EntityID = 708; INSERT INTO TransactionCashDeposit (EntityID, `Type`, StartDate, EndDate, ClerkName, CashDeposit) VALUES (708, 1, '2026-12-14 06:00', '2026-12-14 14:00', 'Ann', 420)")
        Dim id As Long = Sql("SELECT MAX(TransactionCashDepositID) FROM TransactionCashDeposit WHERE EntityID = 708")
        Dim deposits = IoC.Resolve(Of Interfaces.ITransactionCashDepositService)()
        Dim clerk As New BusinessUser With {.UserID = 7008, .UserName = "ann", .EntityID = 708}
        ' Only this user holds the ManagerAccess permission.
        Dim manager As New BusinessUser With {.UserID = 7009, .UserName = "max", .DisplayName = "Max", .EntityID = 708, .PermittedTasks = New List(Of Integer) From {Permission.ManagerAccess}}
        ' The third argument is the user who authorises; a user without manager access there
        ' causes MxUnauthorizedException.
        Assert.Throws(Of MxUnauthorizedException)(Sub() deposits.Authorize(deposits.GetById(id), clerk, clerk))
        ' The rejected attempt leaves the deposit unauthorised.
        Assert.False(deposits.GetById(id).IsAuthorized)
        deposits.Authorize(deposits.GetById(id), clerk, manager)
        Assert.True(deposits.GetById(id).IsAuthorized)
        ' Exactly one audit row exists, so the rejected attempt wrote none and only the successful
        ' authorisation was audited.
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM AuditCashDeposit WHERE TransactionCashDepositID = " & id))
    End Sub

    <Fact>
    Public Sub FuelEventIsAddedChangedAndRemoved()
        Sql("DELETE FROM TransactionFuelEvent WHERE EntityID = 706")
        Dim price As New FuelEvent(706, 1, FuelManagement.FuelEventType.FuelEventTypeEnum.Pump, 7006, #12/14/2026 7:00:00 AM#, #12/14/2026#, 1.899D, 1.859D, "price", 7)
        Assert.True(price.InsertEvent())
        ' The same event is rebuilt with its stored id as the last argument and a new value, 1.879
        ' instead of 1.899, so UpdateEvent changes the existing row.
        Dim changed As New FuelEvent(706, 1, FuelManagement.FuelEventType.FuelEventTypeEnum.Pump, 7006, #12/14/2026 7:00:00 AM#, #12/14/2026#, 1.879D, 1.859D, "price", 7, price.TransactionFuelEventID.Value)
        Assert.True(changed.UpdateEvent())
        Assert.Equal(1.879D, CDec(Sql("SELECT `Value` FROM TransactionFuelEvent WHERE EntityID = 706")))
        Assert.True(changed.DeleteEvent())
        ' After DeleteEvent no fuel event remains for the entity.
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM TransactionFuelEvent WHERE EntityID = 706"))
    End Sub

    <Fact>
    Public Sub TankEventClearsItsDipReconciliationWhenDeletedAndIsLockedOnceTheDipIsAuthorised()
        Sql("DELETE FROM TransactionFuelEvent WHERE EntityID = 34093; DELETE FROM EntityFuelTankRecon WHERE EntityID = 34093")
        ' The lambda builds the same tank delivery event for whichever tank id is passed.
        Dim delivery = Function(tank As Long) New TankEvent(34093, 5, FuelManagement.FuelEventType.FuelEventTypeEnum.Tank, 340093, #12/14/2026 8:00:00 AM#, #12/14/2026#, 20000D, 0D, "delivery", 7, tank)
        Dim dip = delivery(340094)
        Assert.True(dip.InsertEvent())
        ' The first tank's reconciliation is unauthorised and points at the dip event; the second
        ' tank's is authorised and has no dip.
        Sql($"INSERT INTO EntityFuelTankRecon (EntityID, BusinessDay, EntityTankID, Status, DipEventID) VALUES (34093, '2026-12-14', 340094, FALSE, {dip.TransactionFuelEventID.Value}), (34093, '2026-12-14', 340095, TRUE, NULL)")
        Assert.True(dip.DeleteEvent())
        ' Deleting the dip removed only the reconciliation row that referenced it, leaving the
        ' authorised one.
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM EntityFuelTankRecon WHERE EntityID = 34093"))
        ' InsertEvent returns False for the tank whose reconciliation is authorised, so no event
        ' is added there.
        Assert.False(delivery(340095).InsertEvent())
    End Sub

    <Fact>
    Public Sub PumpEventsAreLockedOnceThePumpsMeterReadingIsAuthorised()
        ' Pump 7031's meter reconciliation is authorised and pump 7032's is not.
        Sql("DELETE FROM TransactionFuelEvent WHERE EntityID = 713; DELETE FROM EntityFuelPumpRecon WHERE EntityID = 713; INSERT INTO EntityFuelPumpRecon (EntityID, BusinessDay, EntityPumpID, Status) VALUES (713, '2026-12-14', 7031, TRUE), (713, '2026-12-14', 7032, FALSE)")
        Dim reading = Function(pump As Long) New PumpEvent(713, 4, FuelManagement.FuelEventType.FuelEventTypeEnum.Pump, 7006, #12/14/2026 9:00:00 PM#, #12/14/2026#, 1500D, 1400D, "meter", 7, pump)
        Assert.False(reading(7031).InsertEvent())
        Assert.True(reading(7032).InsertEvent())
        ' Only the reading for the unauthorised pump was stored.
        Assert.Equal(7032L, Sql("SELECT EntityPumpID FROM TransactionFuelEvent WHERE EntityID = 713"))
    End Sub

    <Fact>
    Public Sub PaidOutsOfTheCashiersShiftGoToItsDeposit()
        Sql("DELETE FROM TransactionPettyCash WHERE EntityId = 714; INSERT INTO TransactionPettyCash (EntityId, Transactiondate, BusinessDay, ShiftNumber, ClerkIDName, ClerkID, TotalAmount) VALUES " &
            "(714, '2026-12-14 09:00', '2026-12-14', 1, 'Ann', 7041, 12), (714, '2026-12-14 15:00', '2026-12-14', 2, 'Ann', 7041, 8), (714, '2026-12-14 10:00', '2026-12-14', 1, 'Bob', 7042, 5)")
        ' The call selects the clerk's paid-outs for shift 1 between the shift's start and end on
        ' that business day and sets their deposit id to 7040.
        PettyCashService.UpdateTransactionCashDepositID(714, "Ann", #12/14/2026 6:00:00 AM#, #12/14/2026 2:00:00 PM#, #12/14/2026#, 7041, 1, 7040, False)
        ' Only the 12 paid-out matches: the 8 is in shift 2 outside the window, and the 5 belongs
        ' to another clerk.
        Assert.Equal(12D, CDec(Sql("SELECT SUM(TotalAmount) FROM TransactionPettyCash WHERE TransactioncashDepositId = 7040")))
    End Sub

    <Fact>
    Public Sub EditedDepositAuditsTheFieldsThatChanged()
        Sql("INSERT IGNORE INTO Entity (EntityID) VALUES (715); DELETE FROM TransactionCashDeposit WHERE EntityID = 715; INSERT INTO TransactionCashDeposit (EntityID, `Type`, StartDate, EndDate, ClerkName, CashDeposit, CheckDeposit) VALUES (715, 1, '2026-12-14 06:00', '2026-12-14 14:00', 'Ann', 420, 30)")
        Dim id As Long = Sql("SELECT MAX(TransactionCashDepositID) FROM TransactionCashDeposit WHERE EntityID = 715")
        Dim deposits = IoC.Resolve(Of Interfaces.ITransactionCashDepositService)()
        ' Only CashDeposit is changed from 420 to 400; CheckDeposit stays 30.
        Dim deposit = deposits.GetById(id)
        deposit.CashDeposit = 400D
        Assert.True(deposits.Update(deposit, New AuditActionOriginator(New BusinessUser With {.UserName = "max", .EntityID = 715})))
        Assert.Equal(400D, deposits.GetById(id).CashDeposit)
        ' The audit holds a single field label for the one changed value, so unchanged fields are
        ' not audited.
        Assert.Equal("Cash in Drawer", Sql("SELECT GROUP_CONCAT(AuditField) FROM AuditCashDeposit WHERE TransactionCashDepositID = " & id))
    End Sub

    <Fact>
    Public Sub LastClosingFloatIsTheRegistersLatest()
        Sql("DELETE FROM TransactionCashDeposit WHERE EntityID = 716; INSERT INTO TransactionCashDeposit (EntityID, `Type`, RegisterNumber, StartDate, EndDate, CashFloat2) VALUES " &
            "(716, 2, 1, '2026-12-13 06:00', '2026-12-13 22:00', 100), (716, 2, 1, '2026-12-14 06:00', '2026-12-14 22:00', 150), (716, 2, 2, '2026-12-15 06:00', '2026-12-15 22:00', 90)")
        ' Register 1 has floats of 100 and 150, and the later one, 150, is returned; register 2's
        ' row is later still but belongs to another register.
        Assert.Equal(150D, IoC.Resolve(Of Interfaces.ITransactionCashDepositService)().GetLastClosingFloatByRegister(716, 1))
    End Sub

    <Fact>
    Public Sub CashierCloseOfAPosShiftMakesOneDepositForItsStore()
        ' The shift row supplies the opening and closing times that the cashier close deposit
        ' takes.
        Sql("DELETE FROM TransactionCashDeposit WHERE EntityID = 717; REPLACE INTO MXShift (MXShiftID, EntityID, ShiftNumber, ShiftOpen, ShiftClose, BusinessDay, ClerkID, ClerkName) VALUES (7051, 717, 1, '2026-12-14 06:00', '2026-12-14 14:00', '2026-12-14', 7052, 'Ann')")
        Dim deposits = IoC.Resolve(Of Interfaces.ITransactionCashDepositService)()
        ' The lambda closes shift 7051 for the given entity with otherwise fixed arguments and
        ' returns the resulting deposit id.
        Dim close = Function(entityId As Long) deposits.CreateCashDeposit(7051, entityId, 1, 700, #12/7/2026#, #12/13/2026#, 50, "2026", "7052 Ann", 7052, 1).CashDepositId
        Dim id = close(717)
        ' Closing the same shift again returns the same deposit id, so each shift has one deposit.
        Assert.Equal(id, close(717))
        ' EndDate comes from the shift's close time, not from the period passed in.
        Assert.Equal(#12/14/2026 2:00:00 PM#, deposits.GetById(id).EndDate)
        ' The shift belongs to entity 717, so closing it for another entity throws MxException.
        Assert.Throws(Of RENVATEC.Utilities.MxException)(Function() close(718))
    End Sub

End Class
