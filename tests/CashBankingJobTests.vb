Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data

' Jobs of the cash and banking services (J57-J77); seeded rows use entities 13000-13999 and keys 130000-139999.
Public Class CashBankingJobTests

    <Fact>
    Public Sub ManagerShiftIsAddedThenItsHoursAndRatesAreStored()
        Sql("DELETE FROM TransactionManagerShift WHERE EntityID = 13001")
        Assert.Equal(1, TransactionManagerShiftService.InsertManagerShifts(New TransactionManagerShiftTotal With {.EntityID = 13001, .FiscalYear = 2026, .PeriodNo = 12, .EmployeeID = 130001}))
        Dim shift As New TransactionManagerShift With {.EntityID = 13001, .FiscalYear = 2026, .PeriodNo = 12, .EmployeeID = 130001, .ShiftType = 1, .Shift1 = 8D, .Shift2 = 6.5D, .Rate1 = 20D}
        Assert.Equal(1, TransactionManagerShiftService.UpdateManagerShifts(shift))
        Dim listed = TransactionManagerShiftService.ListManagerShifts(13001, "2026", 12, 130001).Single()
        Assert.Equal({8D, 6.5D, 20D}, {listed.Shift1, listed.Shift2, listed.Rate1})
        Assert.Equal(130001L, TransactionManagerShiftService.ListManagerShiftTotal(13001, "2026", 12).Single().EmployeeID)
    End Sub

    <Fact>
    Public Sub CashAccountabilityCountsAreAuthorisedAndTotalledByReasonGroup()
        Sql("DELETE FROM TransactionCashAccountability WHERE EntityID = 13002; DELETE FROM CashAccountabilityReason WHERE ReasonID IN (130011, 130012); " &
            "INSERT INTO CashAccountabilityReason (ReasonID, Reason, ReasonGroup, `Type`) VALUES (130011, 'Safe', 'Safe', 'Count'), (130012, 'Till', 'Drawer', 'Count')")
        Assert.Equal(1, TransactionCashAccountabilityService.Insert(13002, 13000, 1, "2026", 12, #12/14/2026#, 130011, 500, 130021, 0, 0, 1, 0, 1))
        TransactionCashAccountabilityService.Insert(13002, 13000, 1, "2026", 12, #12/14/2026#, 130012, 150, 130021, 0, 0, 1, 0, 1)
        Dim id As Long = Sql("SELECT TransactionCashAccountabilityID FROM TransactionCashAccountability WHERE EntityID = 13002 AND ReasonID = 130011")
        Assert.Equal(1, TransactionCashAccountabilityService.UpdateAuthorisedBy(id, #12/14/2026#, 130011, "Safe", 1, "EUR", 130022, "Max", #12/14/2026 11:00:00 PM#, "checked", 1))
        Assert.Equal("Max", Sql("SELECT AuthorisedBy FROM TransactionCashAccountability WHERE TransactionCashAccountabilityID = " & id))
        Assert.Equal(2, TransactionCashAccountabilityService.GetGroupTotals(13002, #12/14/2026#, #12/14/2026#).Count)
    End Sub

    <Fact>
    Public Sub DepositBagIsStoredItsCollectedAmountRecordedAndListedUntilConfirmed()
        Sql("DELETE FROM BankingDeposit WHERE BankingID = 130031; DELETE FROM Banking WHERE EntityID = 13003; DELETE FROM Entity WHERE EntityID = 13003; " &
            "INSERT INTO Entity (EntityID, StoreNumber) VALUES (13003, 'S13003'); INSERT INTO Banking (BankingID, EntityID, TransactionDate, BankingTypeID) VALUES (130031, 13003, '2026-12-14', 1)")
        Assert.Equal(1, BankingDepositService.Insert(130031, #12/14/2026 10:00:00 PM#, "B1", 420D, 0D, 400D, 20D, False, 130032, 130033, "Wes", 0))
        BankingDepositService.Insert(130031, #12/14/2026 11:00:00 PM#, "B2", 100D, 0D, 100D, 0D, False, 130032, 130033, "Wes", 0)
        Assert.Equal(1, BankingDepositService.UpdateAmountCollected("S13003", #12/14/2026#, "B1", 415D))
        Dim withSummary = BankingDepositService.ListUnconfirmedByEntityId(13003, #12/14/2026#, #12/14/2026#).Tables(0).Rows
        Assert.Equal(520D, CDec(withSummary(2)("AmountDeposit")))
        Dim rows = BankingDepositService.ListUnconfirmedByEntityId(13003, #12/14/2026#, #12/14/2026#, False).Tables(0).Rows
        Assert.Equal({"B1", "B2"}, rows.Cast(Of DataRow).Select(Function(r) CStr(r("BagNo"))))
        Assert.Equal({415D, -5D}, {CDec(rows(0)("AmountCollected")), CDec(rows(0)("Variance"))})
    End Sub

    <Fact>
    Public Sub PosControlInfoOfAnUnknownCodeIsDefinedOnceAndListedForTheDaysCashup()
        Sql("DELETE FROM TransactionControlInfo WHERE EntityID = 13004; DELETE FROM ControlInfo WHERE ControlInfoSystemCode = 'C13004'")
        Dim id = ControlInfoService.GetUndefinedId("No Sale", "C13004")
        Assert.True(id > 0)
        Assert.Equal(id, CLng(Sql("SELECT MAX(ControlInfoID) FROM ControlInfo WHERE ControlInfoSystemCode = 'C13004'")))
        Dim added = TransactionControlInfoService.InsertPOS(id, 13004, 1, 13000, "2026", #12/14/2026#, #12/14/2026#, 12, #12/14/2026 1:00:00 PM#, 2, "Ann", 0D, 3, 0, 130041, "", 1, 1, "", "", 130042, #12/14/2026#, 130043)
        Assert.True(added > 0)
        Dim row = TransactionControlInfoService.ListByDayForCashup(13004, #12/14/2026#).Tables(0).Rows.Cast(Of DataRow).Single()
        Assert.Equal({"No Sale", "3"}, {CStr(row("Description")), CStr(row("ControlInfoCount"))})
    End Sub

    <Fact>
    Public Sub PosDayGoesToItsWeekAndTakesTheDaysCashDeposits()
        Sql("DELETE d FROM TransactionCashDetail d WHERE d.EntityID = 13005; DELETE FROM TransactionCashTotal WHERE EntityID = 13005; DELETE FROM TransactionCashDeposit WHERE EntityID = 13005; " &
            "INSERT INTO TransactionCashDeposit (EntityID, `Type`, BusinessDay, StartDate, EndDate, CashDeposit, CheckDeposit) VALUES (13005, 1, '2026-12-14', '2026-12-14 06:00', '2026-12-14 14:00', 300, 20), (13005, 1, '2026-12-14', '2026-12-14 14:00', '2026-12-14 22:00', 200, 0)")
        Assert.Equal(2, TransactionCashDetailService.InsertOrUpdateFromPOS(13005, "2026", #12/14/2026#, #12/20/2026#, #12/14/2026#, 80, 510, 46, 1, 13000, 12, 0.1))
        Assert.Equal(1, TransactionCashDetailService.InsertOrUpdateFromPOS(13005, "2026", #12/14/2026#, #12/20/2026#, #12/14/2026#, 85, 515, 47, 1, 13000, 12, 0.1))
        Assert.Equal(1, TransactionCashDetailService.UpdateFromCashDeposit(13005, "2026", #12/14/2026#, #12/20/2026#, #12/14/2026#))
        Dim day = TransactionCashTotalService.GetTransactionByWeek(13005, "2026", #12/14/2026#, #12/20/2026#).Tables(0).Rows.Cast(Of DataRow).Single()
        Assert.Equal({85D, 515D, 500D, 20D}, {CDec(day("CustomerCount")), CDec(day("Cash_In_Draw")), CDec(day("CashDeposit")), CDec(day("CheckDeposit"))})
    End Sub

    <Fact>
    Public Sub NewFinancialGroupOfTheCashDepositTypeIsLinkedWithTheDepositsAmount()
        Sql("DELETE FROM TransactionCashDepositFinancial WHERE TransactionCashDepositID = 130061; DELETE m FROM FinancialTypeMember m JOIN FinancialGroups g USING (FinancialGroupID) WHERE g.Description = 'Safe drop 13006'; DELETE FROM FinancialGroups WHERE Description = 'Safe drop 13006'")
        Dim groupId As Short
        Assert.Equal(1, CashManagement.FinancialGroupService.InsertFinancialGroup("Safe drop 13006", groupId))
        Dim memberId As Short
        Assert.Equal(1, CashManagement.FinancialGroupService.InsertFinancialTypeMember(BusinessObjects.CashManagement.FinancialType.Type.CashDeposit, groupId, memberId, 1, 5, True, 0, 0, 0))
        Assert.True(groupId > 0 AndAlso memberId > 0)
        Sql($"INSERT INTO TransactionCashDepositFinancial (TransactionCashDepositID, FinancialTypeID, FinancialGroupID, Amount) VALUES (130061, 2, {groupId}, 250)")
        Dim linked = IoC.Resolve(Of Interfaces.CashManagement.IFinancialGroupService)().GetLinkedGroupsByCashDeposit(BusinessObjects.CashManagement.FinancialType.Type.CashDeposit, 130061)
        Assert.Equal(250D, linked.Single(Function(g) g.FgID = groupId).Amount)
        Assert.Equal("Safe drop 13006", linked.Single(Function(g) g.FgID = groupId).FgDescription)
    End Sub

End Class
